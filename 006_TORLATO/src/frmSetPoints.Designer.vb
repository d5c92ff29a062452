Partial Public Class frmSetPoints
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GrOutput As System.Windows.Forms.GroupBox
    Friend WithEvents txtSetpoint As System.Windows.Forms.TextBox
    Friend WithEvents CbxOutputMode As System.Windows.Forms.ComboBox
    Friend WithEvents LbLOutputMode As System.Windows.Forms.Label
    Friend WithEvents LbLUnit As System.Windows.Forms.Label
    Friend WithEvents LbLSetpoint As System.Windows.Forms.Label
    Friend WithEvents ImsSwitchOutput As IMSSwitch.IMSSwitch
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnSaveToBord As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents txtWork As System.Windows.Forms.TextBox
    Friend WithEvents ChkEnableGenSPinMode As System.Windows.Forms.CheckBox
    Friend WithEvents txtWiM_modeIndication As System.Windows.Forms.TextBox
    Friend WithEvents LbLWiM_modeIndication As System.Windows.Forms.Label
    Friend WithEvents lblErrMessage As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetPoints))
        Me.GrOutput = New System.Windows.Forms.GroupBox
        Me.ImsSwitchOutput = New IMSSwitch.IMSSwitch
        Me.LbLSetpoint = New System.Windows.Forms.Label
        Me.LbLUnit = New System.Windows.Forms.Label
        Me.txtSetpoint = New System.Windows.Forms.TextBox
        Me.CbxOutputMode = New System.Windows.Forms.ComboBox
        Me.LbLOutputMode = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.btnSaveToBord = New JalveVex.Win.Widgets.MultimediaButton
        Me.lblErrMessage = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtWork = New System.Windows.Forms.TextBox
        Me.ChkEnableGenSPinMode = New System.Windows.Forms.CheckBox
        Me.txtWiM_modeIndication = New System.Windows.Forms.TextBox
        Me.LbLWiM_modeIndication = New System.Windows.Forms.Label
        Me.GrOutput.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrOutput
        '
        Me.GrOutput.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.GrOutput.Controls.Add(Me.ImsSwitchOutput)
        Me.GrOutput.Controls.Add(Me.LbLSetpoint)
        Me.GrOutput.Controls.Add(Me.LbLUnit)
        Me.GrOutput.Controls.Add(Me.txtSetpoint)
        Me.GrOutput.Controls.Add(Me.CbxOutputMode)
        Me.GrOutput.Controls.Add(Me.LbLOutputMode)
        Me.GrOutput.Location = New System.Drawing.Point(348, 21)
        Me.GrOutput.Name = "GrOutput"
        Me.GrOutput.Size = New System.Drawing.Size(156, 189)
        Me.GrOutput.TabIndex = 3
        Me.GrOutput.TabStop = False
        Me.GrOutput.Text = "Output"
        '
        'ImsSwitchOutput
        '
        Me.ImsSwitchOutput.ActiveLedColor = System.Drawing.Color.Red
        Me.ImsSwitchOutput.Bevel.InnerBorder = True
        Me.ImsSwitchOutput.Bevel.OutterBorder = True
        Me.ImsSwitchOutput.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat3D
        Me.ImsSwitchOutput.Checked = True
        Me.ImsSwitchOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ImsSwitchOutput.Location = New System.Drawing.Point(17, 114)
        Me.ImsSwitchOutput.Name = "ImsSwitchOutput"
        Me.ImsSwitchOutput.Size = New System.Drawing.Size(77, 65)
        Me.ImsSwitchOutput.TabIndex = 8
        Me.ImsSwitchOutput.Text = "0"
        Me.ImsSwitchOutput.Text_Off = "0"
        '
        'LbLSetpoint
        '
        Me.LbLSetpoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLSetpoint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLSetpoint.Location = New System.Drawing.Point(13, 55)
        Me.LbLSetpoint.Name = "LbLSetpoint"
        Me.LbLSetpoint.Size = New System.Drawing.Size(133, 26)
        Me.LbLSetpoint.TabIndex = 7
        Me.LbLSetpoint.Text = "Setpoint:"
        '
        'LbLUnit
        '
        Me.LbLUnit.Location = New System.Drawing.Point(103, 90)
        Me.LbLUnit.Name = "LbLUnit"
        Me.LbLUnit.Size = New System.Drawing.Size(44, 18)
        Me.LbLUnit.TabIndex = 6
        Me.LbLUnit.Text = "kg"
        '
        'txtSetpoint
        '
        Me.txtSetpoint.Location = New System.Drawing.Point(13, 84)
        Me.txtSetpoint.Name = "txtSetpoint"
        Me.txtSetpoint.Size = New System.Drawing.Size(83, 22)
        Me.txtSetpoint.TabIndex = 5
        Me.txtSetpoint.Text = "0"
        '
        'CbxOutputMode
        '
        Me.CbxOutputMode.Items.AddRange(New Object() {"Manual", "Setpoint"})
        Me.CbxOutputMode.Location = New System.Drawing.Point(75, 27)
        Me.CbxOutputMode.Name = "CbxOutputMode"
        Me.CbxOutputMode.Size = New System.Drawing.Size(73, 24)
        Me.CbxOutputMode.TabIndex = 4
        Me.CbxOutputMode.Text = "Manual"
        '
        'LbLOutputMode
        '
        Me.LbLOutputMode.Location = New System.Drawing.Point(11, 30)
        Me.LbLOutputMode.Name = "LbLOutputMode"
        Me.LbLOutputMode.Size = New System.Drawing.Size(61, 19)
        Me.LbLOutputMode.TabIndex = 3
        Me.LbLOutputMode.Text = "Mode:"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(167, 283)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(554, 14)
        Me.ProgressBar1.TabIndex = 4
        '
        'btnSaveToBord
        '
        Me.btnSaveToBord.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.None
        Me.btnSaveToBord.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveToBord.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnSaveToBord.HighlightColor = System.Drawing.Color.LightSteelBlue
        Me.btnSaveToBord.Location = New System.Drawing.Point(12, 237)
        Me.btnSaveToBord.Name = "btnSaveToBord"
        Me.btnSaveToBord.Size = New System.Drawing.Size(146, 60)
        Me.btnSaveToBord.TabIndex = 111
        Me.btnSaveToBord.Text = "Save to             Board"
        '
        'lblErrMessage
        '
        Me.lblErrMessage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblErrMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblErrMessage.Location = New System.Drawing.Point(168, 270)
        Me.lblErrMessage.Name = "lblErrMessage"
        Me.lblErrMessage.Size = New System.Drawing.Size(518, 22)
        Me.lblErrMessage.TabIndex = 113
        Me.lblErrMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErrMessage.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'txtWork
        '
        Me.txtWork.Location = New System.Drawing.Point(2, 12)
        Me.txtWork.Name = "txtWork"
        Me.txtWork.Size = New System.Drawing.Size(56, 22)
        Me.txtWork.TabIndex = 115
        Me.txtWork.Text = "0"
        Me.txtWork.Visible = False
        '
        'ChkEnableGenSPinMode
        '
        Me.ChkEnableGenSPinMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkEnableGenSPinMode.Location = New System.Drawing.Point(171, 244)
        Me.ChkEnableGenSPinMode.Name = "ChkEnableGenSPinMode"
        Me.ChkEnableGenSPinMode.Size = New System.Drawing.Size(379, 21)
        Me.ChkEnableGenSPinMode.TabIndex = 116
        Me.ChkEnableGenSPinMode.Text = "Enable General Setpoints in WiM-mode"
        Me.ChkEnableGenSPinMode.Visible = False
        '
        'txtWiM_modeIndication
        '
        Me.txtWiM_modeIndication.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtWiM_modeIndication.Location = New System.Drawing.Point(400, 210)
        Me.txtWiM_modeIndication.Name = "txtWiM_modeIndication"
        Me.txtWiM_modeIndication.Size = New System.Drawing.Size(30, 27)
        Me.txtWiM_modeIndication.TabIndex = 117
        Me.txtWiM_modeIndication.Text = "0"
        Me.txtWiM_modeIndication.Visible = False
        '
        'LbLWiM_modeIndication
        '
        Me.LbLWiM_modeIndication.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWiM_modeIndication.Location = New System.Drawing.Point(174, 213)
        Me.LbLWiM_modeIndication.Name = "LbLWiM_modeIndication"
        Me.LbLWiM_modeIndication.Size = New System.Drawing.Size(220, 22)
        Me.LbLWiM_modeIndication.TabIndex = 118
        Me.LbLWiM_modeIndication.Text = "WiM-mode Indication:"
        Me.LbLWiM_modeIndication.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLWiM_modeIndication.Visible = False
        '
        'frmSetPoints
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(554, 309)
        Me.Controls.Add(Me.LbLWiM_modeIndication)
        Me.Controls.Add(Me.txtWiM_modeIndication)
        Me.Controls.Add(Me.txtWork)
        Me.Controls.Add(Me.ChkEnableGenSPinMode)
        Me.Controls.Add(Me.lblErrMessage)
        Me.Controls.Add(Me.btnSaveToBord)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.GrOutput)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSetPoints"
        Me.Text = "General Setpoints"
        Me.GrOutput.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

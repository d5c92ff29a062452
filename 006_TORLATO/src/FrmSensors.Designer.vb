<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSensors
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GrSensorPolarity As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LbLFreeSensor As System.Windows.Forms.Label
    Friend WithEvents TxtSensorPolarityIndex As System.Windows.Forms.TextBox
    Friend WithEvents RBNormalyClose As System.Windows.Forms.RadioButton
    Friend WithEvents RBNormalyOpen As System.Windows.Forms.RadioButton
    Friend WithEvents GrSensorSensitivity As System.Windows.Forms.GroupBox
    Friend WithEvents txtSensorSensitivity As System.Windows.Forms.TextBox
    Friend WithEvents chkSensorsIN_USE As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveToBoard As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents progBarSensor As System.Windows.Forms.ProgressBar
    Friend WithEvents txtSensorsIN_USE As System.Windows.Forms.TextBox
    Friend WithEvents lblErrMessage As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GrSensorPolarity = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.LbLFreeSensor = New System.Windows.Forms.Label
        Me.TxtSensorPolarityIndex = New System.Windows.Forms.TextBox
        Me.RBNormalyClose = New System.Windows.Forms.RadioButton
        Me.RBNormalyOpen = New System.Windows.Forms.RadioButton
        Me.GrSensorSensitivity = New System.Windows.Forms.GroupBox
        Me.txtSensorSensitivity = New System.Windows.Forms.TextBox
        Me.chkSensorsIN_USE = New System.Windows.Forms.CheckBox
        Me.btnSaveToBoard = New JalveVex.Win.Widgets.MultimediaButton
        Me.progBarSensor = New System.Windows.Forms.ProgressBar
        Me.txtSensorsIN_USE = New System.Windows.Forms.TextBox
        Me.lblErrMessage = New System.Windows.Forms.Label
        Me.GrSensorPolarity.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GrSensorSensitivity.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrSensorPolarity
        '
        Me.GrSensorPolarity.Controls.Add(Me.GroupBox2)
        Me.GrSensorPolarity.Controls.Add(Me.TxtSensorPolarityIndex)
        Me.GrSensorPolarity.Controls.Add(Me.RBNormalyClose)
        Me.GrSensorPolarity.Controls.Add(Me.RBNormalyOpen)
        Me.GrSensorPolarity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GrSensorPolarity.Location = New System.Drawing.Point(24, 14)
        Me.GrSensorPolarity.Name = "GrSensorPolarity"
        Me.GrSensorPolarity.Size = New System.Drawing.Size(210, 73)
        Me.GrSensorPolarity.TabIndex = 170
        Me.GrSensorPolarity.TabStop = False
        Me.GrSensorPolarity.Text = "Sensor Polarity"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LbLFreeSensor)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(132, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(64, 55)
        Me.GroupBox2.TabIndex = 166
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Free Sensor"
        '
        'LbLFreeSensor
        '
        Me.LbLFreeSensor.BackColor = System.Drawing.Color.Red
        Me.LbLFreeSensor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLFreeSensor.Location = New System.Drawing.Point(23, 30)
        Me.LbLFreeSensor.Name = "LbLFreeSensor"
        Me.LbLFreeSensor.Size = New System.Drawing.Size(24, 18)
        Me.LbLFreeSensor.TabIndex = 0
        Me.LbLFreeSensor.Text = "Off"
        Me.LbLFreeSensor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtSensorPolarityIndex
        '
        Me.TxtSensorPolarityIndex.BackColor = System.Drawing.SystemColors.Highlight
        Me.TxtSensorPolarityIndex.Location = New System.Drawing.Point(116, 42)
        Me.TxtSensorPolarityIndex.Name = "TxtSensorPolarityIndex"
        Me.TxtSensorPolarityIndex.Size = New System.Drawing.Size(24, 20)
        Me.TxtSensorPolarityIndex.TabIndex = 165
        Me.TxtSensorPolarityIndex.Text = "0"
        Me.TxtSensorPolarityIndex.Visible = False
        '
        'RBNormalyClose
        '
        Me.RBNormalyClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.RBNormalyClose.Location = New System.Drawing.Point(12, 45)
        Me.RBNormalyClose.Name = "RBNormalyClose"
        Me.RBNormalyClose.Size = New System.Drawing.Size(116, 20)
        Me.RBNormalyClose.TabIndex = 2
        Me.RBNormalyClose.Tag = "0"
        Me.RBNormalyClose.Text = "Normally Close"
        '
        'RBNormalyOpen
        '
        Me.RBNormalyOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.RBNormalyOpen.Location = New System.Drawing.Point(12, 20)
        Me.RBNormalyOpen.Name = "RBNormalyOpen"
        Me.RBNormalyOpen.Size = New System.Drawing.Size(115, 20)
        Me.RBNormalyOpen.TabIndex = 1
        Me.RBNormalyOpen.Tag = "1"
        Me.RBNormalyOpen.Text = "Normally Open"
        '
        'GrSensorSensitivity
        '
        Me.GrSensorSensitivity.Controls.Add(Me.txtSensorSensitivity)
        Me.GrSensorSensitivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GrSensorSensitivity.Location = New System.Drawing.Point(23, 96)
        Me.GrSensorSensitivity.Name = "GrSensorSensitivity"
        Me.GrSensorSensitivity.Size = New System.Drawing.Size(179, 44)
        Me.GrSensorSensitivity.TabIndex = 171
        Me.GrSensorSensitivity.TabStop = False
        Me.GrSensorSensitivity.Text = "Sensor Sensitivity"
        '
        'txtSensorSensitivity
        '
        Me.txtSensorSensitivity.BackColor = System.Drawing.SystemColors.Info
        Me.txtSensorSensitivity.Location = New System.Drawing.Point(127, 17)
        Me.txtSensorSensitivity.Name = "txtSensorSensitivity"
        Me.txtSensorSensitivity.Size = New System.Drawing.Size(40, 20)
        Me.txtSensorSensitivity.TabIndex = 165
        Me.txtSensorSensitivity.Text = "50"
        '
        'chkSensorsIN_USE
        '
        Me.chkSensorsIN_USE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkSensorsIN_USE.Location = New System.Drawing.Point(27, 146)
        Me.chkSensorsIN_USE.Name = "chkSensorsIN_USE"
        Me.chkSensorsIN_USE.Size = New System.Drawing.Size(117, 24)
        Me.chkSensorsIN_USE.TabIndex = 172
        Me.chkSensorsIN_USE.Text = "Sensors IN USE"
        '
        'btnSaveToBoard
        '
        Me.btnSaveToBoard.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
        Me.btnSaveToBoard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveToBoard.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnSaveToBoard.HighlightColor = System.Drawing.Color.LightSteelBlue
        Me.btnSaveToBoard.Location = New System.Drawing.Point(52, 174)
        Me.btnSaveToBoard.Name = "btnSaveToBoard"
        Me.btnSaveToBoard.Size = New System.Drawing.Size(160, 47)
        Me.btnSaveToBoard.TabIndex = 173
        Me.btnSaveToBoard.Text = "Save to Board"
        '
        'progBarSensor
        '
        Me.progBarSensor.Location = New System.Drawing.Point(8, 252)
        Me.progBarSensor.Name = "progBarSensor"
        Me.progBarSensor.Size = New System.Drawing.Size(242, 10)
        Me.progBarSensor.TabIndex = 174
        '
        'txtSensorsIN_USE
        '
        Me.txtSensorsIN_USE.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtSensorsIN_USE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtSensorsIN_USE.Location = New System.Drawing.Point(148, 148)
        Me.txtSensorsIN_USE.Name = "txtSensorsIN_USE"
        Me.txtSensorsIN_USE.Size = New System.Drawing.Size(20, 20)
        Me.txtSensorsIN_USE.TabIndex = 175
        Me.txtSensorsIN_USE.Text = "2"
        Me.txtSensorsIN_USE.Visible = False
        '
        'lblErrMessage
        '
        Me.lblErrMessage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblErrMessage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblErrMessage.Location = New System.Drawing.Point(-151, 230)
        Me.lblErrMessage.Name = "lblErrMessage"
        Me.lblErrMessage.Size = New System.Drawing.Size(558, 19)
        Me.lblErrMessage.TabIndex = 176
        Me.lblErrMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErrMessage.Visible = False
        '
        'FrmSensors
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(256, 266)
        Me.Controls.Add(Me.lblErrMessage)
        Me.Controls.Add(Me.txtSensorsIN_USE)
        Me.Controls.Add(Me.progBarSensor)
        Me.Controls.Add(Me.btnSaveToBoard)
        Me.Controls.Add(Me.chkSensorsIN_USE)
        Me.Controls.Add(Me.GrSensorSensitivity)
        Me.Controls.Add(Me.GrSensorPolarity)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmSensors"
        Me.Text = "Sensors"
        Me.GrSensorPolarity.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GrSensorSensitivity.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

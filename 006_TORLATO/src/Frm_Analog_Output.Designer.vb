<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Analog_Output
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

    Friend WithEvents Gr_Analog_Out_Auto As System.Windows.Forms.GroupBox
    Friend WithEvents LbLMin As System.Windows.Forms.Label
    Friend WithEvents LbLMax As System.Windows.Forms.Label
    Friend WithEvents Gr_Limits As System.Windows.Forms.GroupBox
    Friend WithEvents LbLMaxVoltage As System.Windows.Forms.Label
    Friend WithEvents txtMaxVoltage As System.Windows.Forms.TextBox
    Friend WithEvents LbL_Unit_Wgt_min As System.Windows.Forms.Label
    Friend WithEvents LbL_Unit_V As System.Windows.Forms.Label
    Friend WithEvents LbL_Unit_Wgt_max As System.Windows.Forms.Label
    Friend WithEvents LED_A_O As JalveVex.Win.Widgets.DigitalLED
    Friend WithEvents LbLVoltage As System.Windows.Forms.Label
    Friend WithEvents LbL_Unit_curV As System.Windows.Forms.Label
    Friend WithEvents LbL_Unit_CurWgt As System.Windows.Forms.Label
    Friend WithEvents lblErrMessage As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DLED_WGT_A_O As JalveVex.Win.Widgets.DigitalLED
    Friend WithEvents Cbx_Unit As System.Windows.Forms.ComboBox
    Friend WithEvents LBLWork As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents GrManualMode As System.Windows.Forms.GroupBox
    Friend WithEvents LbLOk As System.Windows.Forms.Label
    Friend WithEvents btnGetAnalogOutput As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents txtAnalog_Output As System.Windows.Forms.TextBox
    Friend WithEvents LbLUpdateFreq As System.Windows.Forms.Label
    Friend WithEvents txtUpdateFreq As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitUpdateFreq As System.Windows.Forms.Label
    Friend WithEvents txtMinWgt As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxWgt As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxVoltageAbs As System.Windows.Forms.TextBox
    Friend WithEvents chkActivateAutoMode As System.Windows.Forms.CheckBox
    Friend WithEvents txtVoltage_Limit_Type As System.Windows.Forms.TextBox
    Friend WithEvents LbLWeight_N As System.Windows.Forms.Label
    Friend WithEvents LbLWeight As System.Windows.Forms.Label
    Friend WithEvents btnSaveToBoard_AO As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents LbL_Unit_manV As System.Windows.Forms.Label
    Friend WithEvents LbLVoltageManual As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Frm_Analog_Output))
        Me.Gr_Analog_Out_Auto = New System.Windows.Forms.GroupBox
        Me.txtVoltage_Limit_Type = New System.Windows.Forms.TextBox
        Me.chkActivateAutoMode = New System.Windows.Forms.CheckBox
        Me.Cbx_Unit = New System.Windows.Forms.ComboBox
        Me.LBLWork = New System.Windows.Forms.Label
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.LbL_Unit_CurWgt = New System.Windows.Forms.Label
        Me.LbL_Unit_curV = New System.Windows.Forms.Label
        Me.LbLVoltage = New System.Windows.Forms.Label
        Me.LbLWeight_N = New System.Windows.Forms.Label
        Me.LED_A_O = New JalveVex.Win.Widgets.DigitalLED
        Me.DLED_WGT_A_O = New JalveVex.Win.Widgets.DigitalLED
        Me.Gr_Limits = New System.Windows.Forms.GroupBox
        Me.txtMaxVoltageAbs = New System.Windows.Forms.TextBox
        Me.lblUnitUpdateFreq = New System.Windows.Forms.Label
        Me.LbLUpdateFreq = New System.Windows.Forms.Label
        Me.txtUpdateFreq = New System.Windows.Forms.TextBox
        Me.LbL_Unit_V = New System.Windows.Forms.Label
        Me.LbL_Unit_Wgt_min = New System.Windows.Forms.Label
        Me.LbL_Unit_Wgt_max = New System.Windows.Forms.Label
        Me.LbLMaxVoltage = New System.Windows.Forms.Label
        Me.txtMaxVoltage = New System.Windows.Forms.TextBox
        Me.LbLMin = New System.Windows.Forms.Label
        Me.LbLMax = New System.Windows.Forms.Label
        Me.txtMinWgt = New System.Windows.Forms.TextBox
        Me.txtMaxWgt = New System.Windows.Forms.TextBox
        Me.btnSaveToBoard_AO = New JalveVex.Win.Widgets.MultimediaButton
        Me.lblErrMessage = New System.Windows.Forms.Label
        Me.LbLWeight = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GrManualMode = New System.Windows.Forms.GroupBox
        Me.LbL_Unit_manV = New System.Windows.Forms.Label
        Me.LbLVoltageManual = New System.Windows.Forms.Label
        Me.LbLOk = New System.Windows.Forms.Label
        Me.btnGetAnalogOutput = New JalveVex.Win.Widgets.MultimediaButton
        Me.txtAnalog_Output = New System.Windows.Forms.TextBox
        Me.Gr_Analog_Out_Auto.SuspendLayout()
        Me.Gr_Limits.SuspendLayout()
        Me.GrManualMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'Gr_Analog_Out_Auto
        '
        Me.Gr_Analog_Out_Auto.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.txtVoltage_Limit_Type)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.chkActivateAutoMode)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.Cbx_Unit)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.LBLWork)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.ProgressBar2)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.LbL_Unit_CurWgt)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.LbL_Unit_curV)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.LbLVoltage)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.LbLWeight_N)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.LED_A_O)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.DLED_WGT_A_O)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.Gr_Limits)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.btnSaveToBoard_AO)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.lblErrMessage)
        Me.Gr_Analog_Out_Auto.Controls.Add(Me.LbLWeight)
        Me.Gr_Analog_Out_Auto.Location = New System.Drawing.Point(11, 91)
        Me.Gr_Analog_Out_Auto.Name = "Gr_Analog_Out_Auto"
        Me.Gr_Analog_Out_Auto.Size = New System.Drawing.Size(419, 418)
        Me.Gr_Analog_Out_Auto.TabIndex = 131
        Me.Gr_Analog_Out_Auto.TabStop = False
        Me.Gr_Analog_Out_Auto.Text = "Auto Mode"
        '
        'txtVoltage_Limit_Type
        '
        Me.txtVoltage_Limit_Type.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtVoltage_Limit_Type.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtVoltage_Limit_Type.Location = New System.Drawing.Point(338, 138)
        Me.txtVoltage_Limit_Type.Name = "txtVoltage_Limit_Type"
        Me.txtVoltage_Limit_Type.Size = New System.Drawing.Size(17, 23)
        Me.txtVoltage_Limit_Type.TabIndex = 151
        Me.txtVoltage_Limit_Type.Text = "1"
        Me.txtVoltage_Limit_Type.Visible = False
        '
        'chkActivateAutoMode
        '
        Me.chkActivateAutoMode.Location = New System.Drawing.Point(23, 23)
        Me.chkActivateAutoMode.Name = "chkActivateAutoMode"
        Me.chkActivateAutoMode.Size = New System.Drawing.Size(233, 17)
        Me.chkActivateAutoMode.TabIndex = 150
        Me.chkActivateAutoMode.Text = "Activate Auto Mode"
        '
        'Cbx_Unit
        '
        Me.Cbx_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Cbx_Unit.Items.AddRange(New Object() {"g", "kg", "ton", "oz", "lb"})
        Me.Cbx_Unit.Location = New System.Drawing.Point(7, 343)
        Me.Cbx_Unit.Name = "Cbx_Unit"
        Me.Cbx_Unit.Size = New System.Drawing.Size(57, 28)
        Me.Cbx_Unit.TabIndex = 149
        Me.Cbx_Unit.Text = "kg"
        Me.Cbx_Unit.Visible = False
        '
        'LBLWork
        '
        Me.LBLWork.Location = New System.Drawing.Point(324, 348)
        Me.LBLWork.Name = "LBLWork"
        Me.LBLWork.Size = New System.Drawing.Size(37, 18)
        Me.LBLWork.TabIndex = 148
        Me.LBLWork.Text = "Work"
        Me.LBLWork.Visible = False
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ProgressBar2.Location = New System.Drawing.Point(17, 387)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(391, 16)
        Me.ProgressBar2.Step = 1
        Me.ProgressBar2.TabIndex = 145
        Me.ProgressBar2.Visible = False
        '
        'LbL_Unit_CurWgt
        '
        Me.LbL_Unit_CurWgt.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbL_Unit_CurWgt.BackColor = System.Drawing.Color.Black
        Me.LbL_Unit_CurWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit_CurWgt.ForeColor = System.Drawing.Color.Red
        Me.LbL_Unit_CurWgt.Location = New System.Drawing.Point(344, 88)
        Me.LbL_Unit_CurWgt.Name = "LbL_Unit_CurWgt"
        Me.LbL_Unit_CurWgt.Size = New System.Drawing.Size(54, 39)
        Me.LbL_Unit_CurWgt.TabIndex = 142
        Me.LbL_Unit_CurWgt.Text = "kg"
        Me.LbL_Unit_CurWgt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbL_Unit_curV
        '
        Me.LbL_Unit_curV.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbL_Unit_curV.BackColor = System.Drawing.Color.Black
        Me.LbL_Unit_curV.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit_curV.ForeColor = System.Drawing.Color.Red
        Me.LbL_Unit_curV.Location = New System.Drawing.Point(344, 51)
        Me.LbL_Unit_curV.Name = "LbL_Unit_curV"
        Me.LbL_Unit_curV.Size = New System.Drawing.Size(54, 31)
        Me.LbL_Unit_curV.TabIndex = 141
        Me.LbL_Unit_curV.Text = "V"
        Me.LbL_Unit_curV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbL_Unit_curV.Visible = False
        '
        'LbLVoltage
        '
        Me.LbLVoltage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbLVoltage.BackColor = System.Drawing.Color.Black
        Me.LbLVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLVoltage.ForeColor = System.Drawing.Color.Red
        Me.LbLVoltage.Location = New System.Drawing.Point(24, 51)
        Me.LbLVoltage.Name = "LbLVoltage"
        Me.LbLVoltage.Size = New System.Drawing.Size(140, 31)
        Me.LbLVoltage.TabIndex = 140
        Me.LbLVoltage.Text = "Voltage"
        Me.LbLVoltage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLWeight_N
        '
        Me.LbLWeight_N.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbLWeight_N.BackColor = System.Drawing.Color.Black
        Me.LbLWeight_N.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWeight_N.ForeColor = System.Drawing.Color.Red
        Me.LbLWeight_N.Location = New System.Drawing.Point(24, 88)
        Me.LbLWeight_N.Name = "LbLWeight_N"
        Me.LbLWeight_N.Size = New System.Drawing.Size(140, 39)
        Me.LbLWeight_N.TabIndex = 139
        Me.LbLWeight_N.Text = "Weight"
        Me.LbLWeight_N.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LED_A_O
        '
        Me.LED_A_O.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LED_A_O.BackColor = System.Drawing.Color.Black
        Me.LED_A_O.Bevel.InnerBorder = True
        Me.LED_A_O.Bevel.OutterBorder = True
        Me.LED_A_O.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Raised
        Me.LED_A_O.Digits.ActiveColor = System.Drawing.Color.Red
        Me.LED_A_O.Digits.AntiAlias = True
        Me.LED_A_O.Digits.DigitHeight = 20
        Me.LED_A_O.Digits.InactiveColor = System.Drawing.Color.Black
        Me.LED_A_O.Digits.SegmentSpace = 0
        Me.LED_A_O.Digits.SegmentThickness = 4
        Me.LED_A_O.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LED_A_O.ForeColor = System.Drawing.Color.Black
        Me.LED_A_O.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.LED_A_O.Location = New System.Drawing.Point(172, 51)
        Me.LED_A_O.Name = "LED_A_O"
        Me.LED_A_O.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LED_A_O.Size = New System.Drawing.Size(168, 31)
        Me.LED_A_O.TabIndex = 138
        Me.LED_A_O.Text = "7899543"
        '
        'DLED_WGT_A_O
        '
        Me.DLED_WGT_A_O.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DLED_WGT_A_O.BackColor = System.Drawing.Color.Black
        Me.DLED_WGT_A_O.Bevel.InnerBorder = True
        Me.DLED_WGT_A_O.Bevel.OutterBorder = True
        Me.DLED_WGT_A_O.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Raised
        Me.DLED_WGT_A_O.Digits.ActiveColor = System.Drawing.Color.Red
        Me.DLED_WGT_A_O.Digits.AntiAlias = True
        Me.DLED_WGT_A_O.Digits.DigitSpace = 4
        Me.DLED_WGT_A_O.Digits.InactiveColor = System.Drawing.Color.Black
        Me.DLED_WGT_A_O.Digits.SegmentSpace = 0
        Me.DLED_WGT_A_O.Digits.SegmentThickness = 4
        Me.DLED_WGT_A_O.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.DLED_WGT_A_O.ForeColor = System.Drawing.Color.Black
        Me.DLED_WGT_A_O.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DLED_WGT_A_O.Location = New System.Drawing.Point(172, 88)
        Me.DLED_WGT_A_O.Name = "DLED_WGT_A_O"
        Me.DLED_WGT_A_O.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DLED_WGT_A_O.Size = New System.Drawing.Size(168, 39)
        Me.DLED_WGT_A_O.TabIndex = 137
        Me.DLED_WGT_A_O.Text = "7899543"
        Me.DLED_WGT_A_O.Visible = False
        '
        'Gr_Limits
        '
        Me.Gr_Limits.Controls.Add(Me.txtMaxVoltageAbs)
        Me.Gr_Limits.Controls.Add(Me.lblUnitUpdateFreq)
        Me.Gr_Limits.Controls.Add(Me.LbLUpdateFreq)
        Me.Gr_Limits.Controls.Add(Me.txtUpdateFreq)
        Me.Gr_Limits.Controls.Add(Me.LbL_Unit_V)
        Me.Gr_Limits.Controls.Add(Me.LbL_Unit_Wgt_min)
        Me.Gr_Limits.Controls.Add(Me.LbL_Unit_Wgt_max)
        Me.Gr_Limits.Controls.Add(Me.LbLMaxVoltage)
        Me.Gr_Limits.Controls.Add(Me.txtMaxVoltage)
        Me.Gr_Limits.Controls.Add(Me.LbLMin)
        Me.Gr_Limits.Controls.Add(Me.LbLMax)
        Me.Gr_Limits.Controls.Add(Me.txtMinWgt)
        Me.Gr_Limits.Controls.Add(Me.txtMaxWgt)
        Me.Gr_Limits.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Gr_Limits.Location = New System.Drawing.Point(43, 134)
        Me.Gr_Limits.Name = "Gr_Limits"
        Me.Gr_Limits.Size = New System.Drawing.Size(337, 166)
        Me.Gr_Limits.TabIndex = 133
        Me.Gr_Limits.TabStop = False
        Me.Gr_Limits.Text = "Limits"
        '
        'txtMaxVoltageAbs
        '
        Me.txtMaxVoltageAbs.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtMaxVoltageAbs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMaxVoltageAbs.Location = New System.Drawing.Point(153, 2)
        Me.txtMaxVoltageAbs.Name = "txtMaxVoltageAbs"
        Me.txtMaxVoltageAbs.Size = New System.Drawing.Size(41, 23)
        Me.txtMaxVoltageAbs.TabIndex = 142
        Me.txtMaxVoltageAbs.Text = "3.000"
        Me.txtMaxVoltageAbs.Visible = False
        '
        'lblUnitUpdateFreq
        '
        Me.lblUnitUpdateFreq.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnitUpdateFreq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUnitUpdateFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblUnitUpdateFreq.Location = New System.Drawing.Point(252, 130)
        Me.lblUnitUpdateFreq.Name = "lblUnitUpdateFreq"
        Me.lblUnitUpdateFreq.Size = New System.Drawing.Size(60, 23)
        Me.lblUnitUpdateFreq.TabIndex = 141
        Me.lblUnitUpdateFreq.Text = "Hz"
        Me.lblUnitUpdateFreq.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLUpdateFreq
        '
        Me.LbLUpdateFreq.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUpdateFreq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLUpdateFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLUpdateFreq.Location = New System.Drawing.Point(10, 130)
        Me.LbLUpdateFreq.Name = "LbLUpdateFreq"
        Me.LbLUpdateFreq.Size = New System.Drawing.Size(173, 23)
        Me.LbLUpdateFreq.TabIndex = 140
        Me.LbLUpdateFreq.Text = "Update Frequency"
        Me.LbLUpdateFreq.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUpdateFreq
        '
        Me.txtUpdateFreq.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtUpdateFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtUpdateFreq.Location = New System.Drawing.Point(187, 130)
        Me.txtUpdateFreq.Name = "txtUpdateFreq"
        Me.txtUpdateFreq.Size = New System.Drawing.Size(57, 23)
        Me.txtUpdateFreq.TabIndex = 139
        Me.txtUpdateFreq.Text = "0"
        '
        'LbL_Unit_V
        '
        Me.LbL_Unit_V.BackColor = System.Drawing.SystemColors.Control
        Me.LbL_Unit_V.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbL_Unit_V.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit_V.Location = New System.Drawing.Point(252, 24)
        Me.LbL_Unit_V.Name = "LbL_Unit_V"
        Me.LbL_Unit_V.Size = New System.Drawing.Size(60, 23)
        Me.LbL_Unit_V.TabIndex = 138
        Me.LbL_Unit_V.Text = "V"
        Me.LbL_Unit_V.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbL_Unit_Wgt_min
        '
        Me.LbL_Unit_Wgt_min.BackColor = System.Drawing.SystemColors.Control
        Me.LbL_Unit_Wgt_min.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbL_Unit_Wgt_min.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit_Wgt_min.Location = New System.Drawing.Point(252, 97)
        Me.LbL_Unit_Wgt_min.Name = "LbL_Unit_Wgt_min"
        Me.LbL_Unit_Wgt_min.Size = New System.Drawing.Size(60, 23)
        Me.LbL_Unit_Wgt_min.TabIndex = 137
        Me.LbL_Unit_Wgt_min.Text = "kg"
        Me.LbL_Unit_Wgt_min.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbL_Unit_Wgt_max
        '
        Me.LbL_Unit_Wgt_max.BackColor = System.Drawing.SystemColors.Control
        Me.LbL_Unit_Wgt_max.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbL_Unit_Wgt_max.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit_Wgt_max.Location = New System.Drawing.Point(252, 60)
        Me.LbL_Unit_Wgt_max.Name = "LbL_Unit_Wgt_max"
        Me.LbL_Unit_Wgt_max.Size = New System.Drawing.Size(60, 23)
        Me.LbL_Unit_Wgt_max.TabIndex = 136
        Me.LbL_Unit_Wgt_max.Text = "kg"
        Me.LbL_Unit_Wgt_max.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLMaxVoltage
        '
        Me.LbLMaxVoltage.BackColor = System.Drawing.SystemColors.Control
        Me.LbLMaxVoltage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLMaxVoltage.Location = New System.Drawing.Point(10, 24)
        Me.LbLMaxVoltage.Name = "LbLMaxVoltage"
        Me.LbLMaxVoltage.Size = New System.Drawing.Size(141, 23)
        Me.LbLMaxVoltage.TabIndex = 135
        Me.LbLMaxVoltage.Text = "Voltage Max."
        Me.LbLMaxVoltage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMaxVoltage
        '
        Me.txtMaxVoltage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtMaxVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMaxVoltage.Location = New System.Drawing.Point(155, 25)
        Me.txtMaxVoltage.Name = "txtMaxVoltage"
        Me.txtMaxVoltage.Size = New System.Drawing.Size(89, 23)
        Me.txtMaxVoltage.TabIndex = 134
        Me.txtMaxVoltage.Text = "100"
        '
        'LbLMin
        '
        Me.LbLMin.BackColor = System.Drawing.SystemColors.Control
        Me.LbLMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLMin.Location = New System.Drawing.Point(10, 97)
        Me.LbLMin.Name = "LbLMin"
        Me.LbLMin.Size = New System.Drawing.Size(141, 23)
        Me.LbLMin.TabIndex = 133
        Me.LbLMin.Text = "Weight Min."
        Me.LbLMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLMax
        '
        Me.LbLMax.BackColor = System.Drawing.SystemColors.Control
        Me.LbLMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLMax.Location = New System.Drawing.Point(10, 60)
        Me.LbLMax.Name = "LbLMax"
        Me.LbLMax.Size = New System.Drawing.Size(141, 23)
        Me.LbLMax.TabIndex = 132
        Me.LbLMax.Text = "Weight Max."
        Me.LbLMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMinWgt
        '
        Me.txtMinWgt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtMinWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMinWgt.Location = New System.Drawing.Point(155, 98)
        Me.txtMinWgt.Name = "txtMinWgt"
        Me.txtMinWgt.Size = New System.Drawing.Size(89, 23)
        Me.txtMinWgt.TabIndex = 131
        Me.txtMinWgt.Text = "0"
        '
        'txtMaxWgt
        '
        Me.txtMaxWgt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtMaxWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMaxWgt.Location = New System.Drawing.Point(155, 61)
        Me.txtMaxWgt.Name = "txtMaxWgt"
        Me.txtMaxWgt.Size = New System.Drawing.Size(89, 23)
        Me.txtMaxWgt.TabIndex = 130
        Me.txtMaxWgt.Text = "100"
        '
        'btnSaveToBoard_AO
        '
        Me.btnSaveToBoard_AO.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSaveToBoard_AO.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
        Me.btnSaveToBoard_AO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveToBoard_AO.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSaveToBoard_AO.HighlightColor = System.Drawing.Color.LightSteelBlue
        Me.btnSaveToBoard_AO.Location = New System.Drawing.Point(84, 337)
        Me.btnSaveToBoard_AO.Name = "btnSaveToBoard_AO"
        Me.btnSaveToBoard_AO.Size = New System.Drawing.Size(246, 43)
        Me.btnSaveToBoard_AO.TabIndex = 135
        Me.btnSaveToBoard_AO.Text = "Save to Board"
        '
        'lblErrMessage
        '
        Me.lblErrMessage.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblErrMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblErrMessage.Location = New System.Drawing.Point(25, 308)
        Me.lblErrMessage.Name = "lblErrMessage"
        Me.lblErrMessage.Size = New System.Drawing.Size(374, 23)
        Me.lblErrMessage.TabIndex = 144
        Me.lblErrMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErrMessage.Visible = False
        '
        'LbLWeight
        '
        Me.LbLWeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLWeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLWeight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbLWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLWeight.Location = New System.Drawing.Point(167, 88)
        Me.LbLWeight.Name = "LbLWeight"
        Me.LbLWeight.Size = New System.Drawing.Size(135, 39)
        Me.LbLWeight.TabIndex = 153
        Me.LbLWeight.Text = "LbLWgt_PC"
        Me.LbLWeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLWeight.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'GrManualMode
        '
        Me.GrManualMode.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.GrManualMode.Controls.Add(Me.LbL_Unit_manV)
        Me.GrManualMode.Controls.Add(Me.LbLVoltageManual)
        Me.GrManualMode.Controls.Add(Me.LbLOk)
        Me.GrManualMode.Controls.Add(Me.btnGetAnalogOutput)
        Me.GrManualMode.Controls.Add(Me.txtAnalog_Output)
        Me.GrManualMode.Location = New System.Drawing.Point(11, 10)
        Me.GrManualMode.Name = "GrManualMode"
        Me.GrManualMode.Size = New System.Drawing.Size(419, 75)
        Me.GrManualMode.TabIndex = 132
        Me.GrManualMode.TabStop = False
        Me.GrManualMode.Text = "Manual Mode"
        '
        'LbL_Unit_manV
        '
        Me.LbL_Unit_manV.BackColor = System.Drawing.SystemColors.Control
        Me.LbL_Unit_manV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbL_Unit_manV.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit_manV.Location = New System.Drawing.Point(160, 28)
        Me.LbL_Unit_manV.Name = "LbL_Unit_manV"
        Me.LbL_Unit_manV.Size = New System.Drawing.Size(43, 22)
        Me.LbL_Unit_manV.TabIndex = 129
        Me.LbL_Unit_manV.Text = "V"
        Me.LbL_Unit_manV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLVoltageManual
        '
        Me.LbLVoltageManual.BackColor = System.Drawing.SystemColors.Control
        Me.LbLVoltageManual.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLVoltageManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLVoltageManual.Location = New System.Drawing.Point(4, 20)
        Me.LbLVoltageManual.Name = "LbLVoltageManual"
        Me.LbLVoltageManual.Size = New System.Drawing.Size(92, 33)
        Me.LbLVoltageManual.TabIndex = 128
        Me.LbLVoltageManual.Text = "Voltage"
        Me.LbLVoltageManual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLOk
        '
        Me.LbLOk.BackColor = System.Drawing.SystemColors.Control
        Me.LbLOk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLOk.Location = New System.Drawing.Point(308, 28)
        Me.LbLOk.Name = "LbLOk"
        Me.LbLOk.Size = New System.Drawing.Size(98, 22)
        Me.LbLOk.TabIndex = 127
        Me.LbLOk.Text = "Err"
        Me.LbLOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLOk.Visible = False
        '
        'btnGetAnalogOutput
        '
        Me.btnGetAnalogOutput.ActiveLedColor = System.Drawing.Color.Red
        Me.btnGetAnalogOutput.Bevel.InnerBorder = True
        Me.btnGetAnalogOutput.Bevel.OutterBorder = True
        Me.btnGetAnalogOutput.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
        Me.btnGetAnalogOutput.Checked = True
        Me.btnGetAnalogOutput.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGetAnalogOutput.FaceColor = System.Drawing.SystemColors.Control
        Me.btnGetAnalogOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnGetAnalogOutput.LedShape = JalveVex.Win.Widgets.ShapeKinds.Rectangle
        Me.btnGetAnalogOutput.Location = New System.Drawing.Point(208, 14)
        Me.btnGetAnalogOutput.Name = "btnGetAnalogOutput"
        Me.btnGetAnalogOutput.PushDepth = 4
        Me.btnGetAnalogOutput.Shape = JalveVex.Win.Widgets.ShapeKinds.RoundedRectangle
        Me.btnGetAnalogOutput.Size = New System.Drawing.Size(100, 43)
        Me.btnGetAnalogOutput.TabIndex = 126
        Me.btnGetAnalogOutput.Text = "Send    "
        '
        'txtAnalog_Output
        '
        Me.txtAnalog_Output.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtAnalog_Output.Location = New System.Drawing.Point(100, 23)
        Me.txtAnalog_Output.Name = "txtAnalog_Output"
        Me.txtAnalog_Output.Size = New System.Drawing.Size(62, 29)
        Me.txtAnalog_Output.TabIndex = 125
        Me.txtAnalog_Output.Text = "0"
        '
        'Frm_Analog_Output
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(439, 515)
        Me.Controls.Add(Me.GrManualMode)
        Me.Controls.Add(Me.Gr_Analog_Out_Auto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Frm_Analog_Output"
        Me.Text = "Analog Output"
        Me.Gr_Analog_Out_Auto.ResumeLayout(False)
        Me.Gr_Limits.ResumeLayout(False)
        Me.GrManualMode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

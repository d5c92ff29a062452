Partial Class FrmDataLoggerParameters
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Friend WithEvents GrWeight_Limits As System.Windows.Forms.GroupBox
    Friend WithEvents LbLMaxWgt As System.Windows.Forms.Label
    Friend WithEvents LbLMinWgt As System.Windows.Forms.Label
    Friend WithEvents LbLSumplingRate_sec As System.Windows.Forms.Label
    Friend WithEvents LbLErr_Msg As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TxtGraphMinWgt As System.Windows.Forms.TextBox
    Friend WithEvents TxtGraphMaxWgt As System.Windows.Forms.TextBox
    Friend WithEvents GrLoggingWeightLimits As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Log_IN As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Log_OUT As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Log_ALL As System.Windows.Forms.RadioButton
    Friend WithEvents GrLogRange As System.Windows.Forms.GroupBox
    Friend WithEvents LbLLogMin As System.Windows.Forms.Label
    Friend WithEvents txtLogMin As System.Windows.Forms.TextBox
    Friend WithEvents LbLLogMax As System.Windows.Forms.Label
    Friend WithEvents txtLogMax As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GrSamplingRate As System.Windows.Forms.GroupBox
    Friend WithEvents TxtWgtSamplingRate_sec As System.Windows.Forms.TextBox
    Friend WithEvents Log_AlsoTemperature As System.Windows.Forms.GroupBox
    Friend WithEvents LbLUnitSec As System.Windows.Forms.Label
    Friend WithEvents LbLTemperatureSumpRate As System.Windows.Forms.Label
    Friend WithEvents LbLWeightSamples As System.Windows.Forms.Label
    Friend WithEvents txtTemperatureSumpFactor As System.Windows.Forms.TextBox
    Friend WithEvents chkLog_AlsoTemperature As System.Windows.Forms.CheckBox
    Friend WithEvents LbLTemperatureEach As System.Windows.Forms.Label
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmDataLoggerParameters))
        Me.GrWeight_Limits = New System.Windows.Forms.GroupBox
        Me.LbLMinWgt = New System.Windows.Forms.Label
        Me.TxtGraphMinWgt = New System.Windows.Forms.TextBox
        Me.LbLMaxWgt = New System.Windows.Forms.Label
        Me.TxtGraphMaxWgt = New System.Windows.Forms.TextBox
        Me.GrSamplingRate = New System.Windows.Forms.GroupBox
        Me.Log_AlsoTemperature = New System.Windows.Forms.GroupBox
        Me.chkLog_AlsoTemperature = New System.Windows.Forms.CheckBox
        Me.LbLUnitSec = New System.Windows.Forms.Label
        Me.LbLTemperatureSumpRate = New System.Windows.Forms.Label
        Me.LbLWeightSamples = New System.Windows.Forms.Label
        Me.txtTemperatureSumpFactor = New System.Windows.Forms.TextBox
        Me.LbLTemperatureEach = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LbLSumplingRate_sec = New System.Windows.Forms.Label
        Me.TxtWgtSamplingRate_sec = New System.Windows.Forms.TextBox
        Me.LbLErr_Msg = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GrLoggingWeightLimits = New System.Windows.Forms.GroupBox
        Me.GrLogRange = New System.Windows.Forms.GroupBox
        Me.LbLLogMin = New System.Windows.Forms.Label
        Me.txtLogMin = New System.Windows.Forms.TextBox
        Me.LbLLogMax = New System.Windows.Forms.Label
        Me.txtLogMax = New System.Windows.Forms.TextBox
        Me.RB_Log_ALL = New System.Windows.Forms.RadioButton
        Me.RB_Log_OUT = New System.Windows.Forms.RadioButton
        Me.RB_Log_IN = New System.Windows.Forms.RadioButton
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GrWeight_Limits.SuspendLayout()
        Me.GrSamplingRate.SuspendLayout()
        Me.Log_AlsoTemperature.SuspendLayout()
        Me.GrLoggingWeightLimits.SuspendLayout()
        Me.GrLogRange.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrWeight_Limits
        '
        Me.GrWeight_Limits.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrWeight_Limits.Controls.Add(Me.LbLMinWgt)
        Me.GrWeight_Limits.Controls.Add(Me.TxtGraphMinWgt)
        Me.GrWeight_Limits.Controls.Add(Me.LbLMaxWgt)
        Me.GrWeight_Limits.Controls.Add(Me.TxtGraphMaxWgt)
        Me.GrWeight_Limits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrWeight_Limits.Location = New System.Drawing.Point(16, 16)
        Me.GrWeight_Limits.Name = "GrWeight_Limits"
        Me.GrWeight_Limits.Size = New System.Drawing.Size(168, 88)
        Me.GrWeight_Limits.TabIndex = 0
        Me.GrWeight_Limits.TabStop = False
        Me.GrWeight_Limits.Text = "Graph Weight Limits (kg)"
        '
        'LbLMinWgt
        '
        Me.LbLMinWgt.Location = New System.Drawing.Point(16, 59)
        Me.LbLMinWgt.Name = "LbLMinWgt"
        Me.LbLMinWgt.Size = New System.Drawing.Size(32, 16)
        Me.LbLMinWgt.TabIndex = 3
        Me.LbLMinWgt.Text = "Min.:"
        '
        'TxtGraphMinWgt
        '
        Me.TxtGraphMinWgt.Location = New System.Drawing.Point(64, 55)
        Me.TxtGraphMinWgt.Name = "TxtGraphMinWgt"
        Me.TxtGraphMinWgt.Size = New System.Drawing.Size(53, 20)
        Me.TxtGraphMinWgt.TabIndex = 2
        Me.TxtGraphMinWgt.Text = "0"
        '
        'LbLMaxWgt
        '
        Me.LbLMaxWgt.Location = New System.Drawing.Point(16, 24)
        Me.LbLMaxWgt.Name = "LbLMaxWgt"
        Me.LbLMaxWgt.Size = New System.Drawing.Size(40, 16)
        Me.LbLMaxWgt.TabIndex = 1
        Me.LbLMaxWgt.Text = "Max.:"
        '
        'TxtGraphMaxWgt
        '
        Me.TxtGraphMaxWgt.Location = New System.Drawing.Point(64, 20)
        Me.TxtGraphMaxWgt.Name = "TxtGraphMaxWgt"
        Me.TxtGraphMaxWgt.Size = New System.Drawing.Size(53, 20)
        Me.TxtGraphMaxWgt.TabIndex = 0
        Me.TxtGraphMaxWgt.Text = "0"
        '
        'GrSamplingRate
        '
        Me.GrSamplingRate.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrSamplingRate.Controls.Add(Me.Log_AlsoTemperature)
        Me.GrSamplingRate.Controls.Add(Me.Label3)
        Me.GrSamplingRate.Controls.Add(Me.LbLSumplingRate_sec)
        Me.GrSamplingRate.Controls.Add(Me.TxtWgtSamplingRate_sec)
        Me.GrSamplingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrSamplingRate.Location = New System.Drawing.Point(16, 224)
        Me.GrSamplingRate.Name = "GrSamplingRate"
        Me.GrSamplingRate.Size = New System.Drawing.Size(360, 136)
        Me.GrSamplingRate.TabIndex = 1
        Me.GrSamplingRate.TabStop = False
        Me.GrSamplingRate.Text = "Sampling Rate"
        '
        'Log_AlsoTemperature
        '
        Me.Log_AlsoTemperature.Controls.Add(Me.chkLog_AlsoTemperature)
        Me.Log_AlsoTemperature.Controls.Add(Me.LbLUnitSec)
        Me.Log_AlsoTemperature.Controls.Add(Me.LbLTemperatureSumpRate)
        Me.Log_AlsoTemperature.Controls.Add(Me.LbLWeightSamples)
        Me.Log_AlsoTemperature.Controls.Add(Me.txtTemperatureSumpFactor)
        Me.Log_AlsoTemperature.Controls.Add(Me.LbLTemperatureEach)
        Me.Log_AlsoTemperature.Location = New System.Drawing.Point(8, 48)
        Me.Log_AlsoTemperature.Name = "Log_AlsoTemperature"
        Me.Log_AlsoTemperature.Size = New System.Drawing.Size(344, 80)
        Me.Log_AlsoTemperature.TabIndex = 8
        Me.Log_AlsoTemperature.TabStop = False
        '
        'chkLog_AlsoTemperature
        '
        Me.chkLog_AlsoTemperature.Location = New System.Drawing.Point(17, 20)
        Me.chkLog_AlsoTemperature.Name = "chkLog_AlsoTemperature"
        Me.chkLog_AlsoTemperature.Size = New System.Drawing.Size(151, 17)
        Me.chkLog_AlsoTemperature.TabIndex = 13
        Me.chkLog_AlsoTemperature.Text = "Log alsoTemperature"
        '
        'LbLUnitSec
        '
        Me.LbLUnitSec.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.LbLUnitSec.Location = New System.Drawing.Point(295, 50)
        Me.LbLUnitSec.Name = "LbLUnitSec"
        Me.LbLUnitSec.Size = New System.Drawing.Size(33, 16)
        Me.LbLUnitSec.TabIndex = 12
        Me.LbLUnitSec.Text = " sec."
        '
        'LbLTemperatureSumpRate
        '
        Me.LbLTemperatureSumpRate.AutoSize = True
        Me.LbLTemperatureSumpRate.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTemperatureSumpRate.Location = New System.Drawing.Point(272, 50)
        Me.LbLTemperatureSumpRate.Name = "LbLTemperatureSumpRate"
        Me.LbLTemperatureSumpRate.Size = New System.Drawing.Size(17, 16)
        Me.LbLTemperatureSumpRate.TabIndex = 11
        Me.LbLTemperatureSumpRate.Text = "20"
        Me.LbLTemperatureSumpRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLWeightSamples
        '
        Me.LbLWeightSamples.Location = New System.Drawing.Point(170, 50)
        Me.LbLWeightSamples.Name = "LbLWeightSamples"
        Me.LbLWeightSamples.Size = New System.Drawing.Size(102, 16)
        Me.LbLWeightSamples.TabIndex = 10
        Me.LbLWeightSamples.Text = "weight samples ="
        '
        'txtTemperatureSumpFactor
        '
        Me.txtTemperatureSumpFactor.Location = New System.Drawing.Point(120, 44)
        Me.txtTemperatureSumpFactor.Name = "txtTemperatureSumpFactor"
        Me.txtTemperatureSumpFactor.Size = New System.Drawing.Size(48, 20)
        Me.txtTemperatureSumpFactor.TabIndex = 9
        Me.txtTemperatureSumpFactor.Text = "987"
        '
        'LbLTemperatureEach
        '
        Me.LbLTemperatureEach.Location = New System.Drawing.Point(9, 50)
        Me.LbLTemperatureEach.Name = "LbLTemperatureEach"
        Me.LbLTemperatureEach.Size = New System.Drawing.Size(105, 16)
        Me.LbLTemperatureEach.TabIndex = 8
        Me.LbLTemperatureEach.Text = "Temperature: Each"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(142, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "sec."
        '
        'LbLSumplingRate_sec
        '
        Me.LbLSumplingRate_sec.Location = New System.Drawing.Point(14, 24)
        Me.LbLSumplingRate_sec.Name = "LbLSumplingRate_sec"
        Me.LbLSumplingRate_sec.Size = New System.Drawing.Size(78, 16)
        Me.LbLSumplingRate_sec.TabIndex = 1
        Me.LbLSumplingRate_sec.Text = "Weight: Each"
        '
        'TxtWgtSamplingRate_sec
        '
        Me.TxtWgtSamplingRate_sec.Location = New System.Drawing.Point(96, 20)
        Me.TxtWgtSamplingRate_sec.Name = "TxtWgtSamplingRate_sec"
        Me.TxtWgtSamplingRate_sec.Size = New System.Drawing.Size(48, 20)
        Me.TxtWgtSamplingRate_sec.TabIndex = 0
        Me.TxtWgtSamplingRate_sec.Text = "0.02"
        '
        'LbLErr_Msg
        '
        Me.LbLErr_Msg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbLErr_Msg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLErr_Msg.Location = New System.Drawing.Point(22, 384)
        Me.LbLErr_Msg.Name = "LbLErr_Msg"
        Me.LbLErr_Msg.Size = New System.Drawing.Size(346, 16)
        Me.LbLErr_Msg.TabIndex = 3
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'GrLoggingWeightLimits
        '
        Me.GrLoggingWeightLimits.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrLoggingWeightLimits.Controls.Add(Me.GrLogRange)
        Me.GrLoggingWeightLimits.Controls.Add(Me.RB_Log_ALL)
        Me.GrLoggingWeightLimits.Controls.Add(Me.RB_Log_OUT)
        Me.GrLoggingWeightLimits.Controls.Add(Me.RB_Log_IN)
        Me.GrLoggingWeightLimits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrLoggingWeightLimits.Location = New System.Drawing.Point(16, 118)
        Me.GrLoggingWeightLimits.Name = "GrLoggingWeightLimits"
        Me.GrLoggingWeightLimits.Size = New System.Drawing.Size(360, 96)
        Me.GrLoggingWeightLimits.TabIndex = 5
        Me.GrLoggingWeightLimits.TabStop = False
        Me.GrLoggingWeightLimits.Text = "Logging Criterion '<<<'"
        '
        'GrLogRange
        '
        Me.GrLogRange.Controls.Add(Me.LbLLogMin)
        Me.GrLogRange.Controls.Add(Me.txtLogMin)
        Me.GrLogRange.Controls.Add(Me.LbLLogMax)
        Me.GrLogRange.Controls.Add(Me.txtLogMax)
        Me.GrLogRange.Location = New System.Drawing.Point(204, 11)
        Me.GrLogRange.Name = "GrLogRange"
        Me.GrLogRange.Size = New System.Drawing.Size(136, 77)
        Me.GrLogRange.TabIndex = 7
        Me.GrLogRange.TabStop = False
        Me.GrLogRange.Text = "Range (kg)"
        '
        'LbLLogMin
        '
        Me.LbLLogMin.Location = New System.Drawing.Point(16, 52)
        Me.LbLLogMin.Name = "LbLLogMin"
        Me.LbLLogMin.Size = New System.Drawing.Size(40, 16)
        Me.LbLLogMin.TabIndex = 7
        Me.LbLLogMin.Text = "Min.:"
        '
        'txtLogMin
        '
        Me.txtLogMin.Location = New System.Drawing.Point(64, 48)
        Me.txtLogMin.Name = "txtLogMin"
        Me.txtLogMin.Size = New System.Drawing.Size(56, 20)
        Me.txtLogMin.TabIndex = 6
        Me.txtLogMin.Text = "0"
        '
        'LbLLogMax
        '
        Me.LbLLogMax.Location = New System.Drawing.Point(16, 24)
        Me.LbLLogMax.Name = "LbLLogMax"
        Me.LbLLogMax.Size = New System.Drawing.Size(40, 16)
        Me.LbLLogMax.TabIndex = 5
        Me.LbLLogMax.Text = "Max.:"
        '
        'txtLogMax
        '
        Me.txtLogMax.Location = New System.Drawing.Point(64, 20)
        Me.txtLogMax.Name = "txtLogMax"
        Me.txtLogMax.Size = New System.Drawing.Size(56, 20)
        Me.txtLogMax.TabIndex = 4
        Me.txtLogMax.Text = "0"
        '
        'RB_Log_ALL
        '
        Me.RB_Log_ALL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.RB_Log_ALL.Location = New System.Drawing.Point(17, 21)
        Me.RB_Log_ALL.Name = "RB_Log_ALL"
        Me.RB_Log_ALL.Size = New System.Drawing.Size(151, 24)
        Me.RB_Log_ALL.TabIndex = 6
        Me.RB_Log_ALL.Text = "Log All"
        '
        'RB_Log_OUT
        '
        Me.RB_Log_OUT.Checked = True
        Me.RB_Log_OUT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.RB_Log_OUT.Location = New System.Drawing.Point(16, 62)
        Me.RB_Log_OUT.Name = "RB_Log_OUT"
        Me.RB_Log_OUT.Size = New System.Drawing.Size(176, 24)
        Me.RB_Log_OUT.TabIndex = 5
        Me.RB_Log_OUT.TabStop = True
        Me.RB_Log_OUT.Text = "Log Outside Range"
        '
        'RB_Log_IN
        '
        Me.RB_Log_IN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.RB_Log_IN.Location = New System.Drawing.Point(16, 42)
        Me.RB_Log_IN.Name = "RB_Log_IN"
        Me.RB_Log_IN.Size = New System.Drawing.Size(168, 24)
        Me.RB_Log_IN.TabIndex = 4
        Me.RB_Log_IN.Text = "Log Inside Range"
        '
        'FrmDataLoggerParameters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(386, 416)
        Me.Controls.Add(Me.GrLoggingWeightLimits)
        Me.Controls.Add(Me.LbLErr_Msg)
        Me.Controls.Add(Me.GrSamplingRate)
        Me.Controls.Add(Me.GrWeight_Limits)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmDataLoggerParameters"
        Me.Text = "'Data Logger' Parameters"
        Me.GrWeight_Limits.ResumeLayout(False)
        Me.GrSamplingRate.ResumeLayout(False)
        Me.Log_AlsoTemperature.ResumeLayout(False)
        Me.GrLoggingWeightLimits.ResumeLayout(False)
        Me.GrLogRange.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

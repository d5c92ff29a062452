Option Strict Off
Option Explicit On
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(A2d_Weight))
		Me.fraParameters = New System.Windows.Forms.GroupBox
		Me.txtAverNumber = New System.Windows.Forms.TextBox
		Me.CMnuSave2BrdEffectRate = New System.Windows.Forms.ContextMenu
		Me.CMenuSave2Board = New System.Windows.Forms.MenuItem
		Me.CMenuReject = New System.Windows.Forms.MenuItem
		Me.CMenuSetMaxValue = New System.Windows.Forms.MenuItem
		Me.MenuDoGraphFile = New System.Windows.Forms.MenuItem
		Me.LbLUnitSpeed = New System.Windows.Forms.Label
		Me.txtEffectiveRate = New System.Windows.Forms.TextBox
		Me.LbLEffectiveRate = New System.Windows.Forms.Label
		Me.LbLSecUnit = New System.Windows.Forms.Label
		Me.txtAutoStopTime = New System.Windows.Forms.TextBox
		Me.LbLStopTime = New System.Windows.Forms.Label
		Me.LbLUnitOut = New System.Windows.Forms.Label
		Me.LbLUnitIn = New System.Windows.Forms.Label
		Me.txtMinWgtOUT = New System.Windows.Forms.TextBox
		Me.cmbFilterLevel = New System.Windows.Forms.ComboBox
		Me.txtMinPoints2 = New System.Windows.Forms.TextBox
		Me.txtProcentOfMaxWeight = New System.Windows.Forms.TextBox
		Me.txtMinWgtIN = New System.Windows.Forms.TextBox
		Me.LbLMinWgtOut = New System.Windows.Forms.Label
		Me.lblMinPoints = New System.Windows.Forms.Label
		Me.lblProcentofMaxWeight = New System.Windows.Forms.Label
		Me.LblMinWeight = New System.Windows.Forms.Label
		Me.CbxEffectiveRate = New System.Windows.Forms.ComboBox
		Me.GrCurrentReading = New System.Windows.Forms.GroupBox
		Me.LbLSerialNumberD = New System.Windows.Forms.Label
		Me.LbLStability = New System.Windows.Forms.Label
		Me.LbLStabilityComments = New System.Windows.Forms.Label
		Me.GrLoopTime = New System.Windows.Forms.GroupBox
		Me.LbLLoopTime_ms = New System.Windows.Forms.Label
		Me.GrPortName = New System.Windows.Forms.GroupBox
		Me.LbLShortPortName = New System.Windows.Forms.Label
		Me.LbLReadingCounter = New System.Windows.Forms.Label
		Me.LbLCounterD = New System.Windows.Forms.Label
		Me.LbLWeight2 = New System.Windows.Forms.Label
		Me.LBLCurA2D = New System.Windows.Forms.Label
		Me.DLED_A2D = New JalveVex.Win.Widgets.DigitalLED
		Me.lblUnitNameWGT = New System.Windows.Forms.Label
		Me.Matrix1 = New JalveVex.Win.Widgets.Matrix
		Me.DLED_Weight = New JalveVex.Win.Widgets.DigitalLED
		Me.LbLWeight = New System.Windows.Forms.Label
		Me.btnStart = New JalveVex.Win.Widgets.MultimediaButton
		Me.btnStop = New JalveVex.Win.Widgets.MultimediaButton
		Me.btnStartSave2file = New JalveVex.Win.Widgets.MultimediaButton
		Me.btnShowHistGraph = New JalveVex.Win.Widgets.MultimediaButton
		Me.ProgressBar0 = New JalveVex.Win.Widgets.ProgressBar
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		Me.MenuExit = New System.Windows.Forms.MenuItem
		Me.MenuDataLoggerParam = New System.Windows.Forms.MenuItem
		Me.clstPorts = New System.Windows.Forms.CheckedListBox
		Me.txtStatus = New System.Windows.Forms.TextBox
		Me.btnZero = New JalveVex.Win.Widgets.MultimediaButton
		Me.LBLWork = New System.Windows.Forms.Label
		Me.Cbx_Unit = New System.Windows.Forms.ComboBox
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.Gr_In_Out = New System.Windows.Forms.GroupBox
		Me.Gr_Analog_Out = New System.Windows.Forms.GroupBox
		Me.LbLChange = New System.Windows.Forms.Label
		Me.LbLActual = New System.Windows.Forms.Label
		Me.LbLCurr_A_O_I = New System.Windows.Forms.Label
		Me.txtCurr_A_O_Out = New System.Windows.Forms.TextBox
		Me.btnA_I_O_OK = New JalveVex.Win.Widgets.MultimediaButton
		Me.Gr_Outputs = New System.Windows.Forms.GroupBox
		Me.ImsSwitchOUT = New IMSSwitch.IMSSwitch
		Me.ChkScan_Outputs = New System.Windows.Forms.CheckBox
		Me.Gr_Inputs = New System.Windows.Forms.GroupBox
		Me.ChkActivateOnlyInputs = New System.Windows.Forms.CheckBox
		Me.Light_In = New JalveVex.Win.Widgets.Light
		Me.LBL_In = New System.Windows.Forms.Label
		Me.btnShow_I_O = New JalveVex.Win.Widgets.MultimediaButton
		Me.Thermometer1 = New JalveVex.Win.Widgets.Thermometer
		Me.Gr_Filters = New System.Windows.Forms.GroupBox
		Me.LbLDecimatorD = New System.Windows.Forms.Label
		Me.LbLDecimator = New System.Windows.Forms.Label
		Me.ChkFilter2 = New System.Windows.Forms.CheckBox
		Me.LbLFilter2D = New System.Windows.Forms.Label
		Me.LbLFilter2 = New System.Windows.Forms.Label
		Me.LbLFilter1D = New System.Windows.Forms.Label
		Me.LbLFilter1 = New System.Windows.Forms.Label
		Me.LbLErrorMessage = New System.Windows.Forms.Label
		Me.ProgressBar_0 = New System.Windows.Forms.ProgressBar
		Me.LblWelcome = New System.Windows.Forms.Label
		Me.btnSuspendResume = New System.Windows.Forms.Button
		Me.ContextMenuSelectAddress = New System.Windows.Forms.ContextMenu
		Me.GrZero = New System.Windows.Forms.GroupBox
		Me.btnZeroOff = New JalveVex.Win.Widgets.MultimediaButton
		Me.btnZeroOn = New JalveVex.Win.Widgets.MultimediaButton
		Me.txtZeroMax = New System.Windows.Forms.TextBox
		Me.txtZeroMin = New System.Windows.Forms.TextBox
		Me.TxtBoardResetByInp4 = New System.Windows.Forms.TextBox
		Me.btnLineAlgol = New JalveVex.Win.Widgets.MultimediaButton
		Me.Gr_Limits = New System.Windows.Forms.GroupBox
		Me.chkActivateAutoMode = New System.Windows.Forms.CheckBox
		Me.txtVoltage_Limit_Type = New System.Windows.Forms.TextBox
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
		Me.GrUsersNotes = New System.Windows.Forms.GroupBox
		Me.txtUsersNote = New System.Windows.Forms.TextBox
		Me.btnShowRT_Graph = New JalveVex.Win.Widgets.MultimediaButton
		Me.AxMSComm1 = New AxMSCommLib.AxMSComm
		Me.TimerMainLoop = New System.Windows.Forms.Timer(Me.components)
		Me.txtBufferSize = New System.Windows.Forms.TextBox
		Me.fraParameters.SuspendLayout()
		Me.GrCurrentReading.SuspendLayout()
		Me.GrLoopTime.SuspendLayout()
		Me.GrPortName.SuspendLayout()
		Me.Gr_In_Out.SuspendLayout()
		Me.Gr_Analog_Out.SuspendLayout()
		Me.Gr_Outputs.SuspendLayout()
		Me.Gr_Inputs.SuspendLayout()
		Me.Gr_Filters.SuspendLayout()
		Me.GrZero.SuspendLayout()
		Me.Gr_Limits.SuspendLayout()
		Me.GrUsersNotes.SuspendLayout()
		CType(Me.AxMSComm1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'fraParameters
		'
		Me.fraParameters.BackColor = System.Drawing.SystemColors.Control
		Me.fraParameters.Controls.Add(Me.txtAverNumber)
		Me.fraParameters.Controls.Add(Me.LbLUnitSpeed)
		Me.fraParameters.Controls.Add(Me.txtEffectiveRate)
		Me.fraParameters.Controls.Add(Me.LbLEffectiveRate)
		Me.fraParameters.Controls.Add(Me.LbLSecUnit)
		Me.fraParameters.Controls.Add(Me.txtAutoStopTime)
		Me.fraParameters.Controls.Add(Me.LbLStopTime)
		Me.fraParameters.Controls.Add(Me.LbLUnitOut)
		Me.fraParameters.Controls.Add(Me.LbLUnitIn)
		Me.fraParameters.Controls.Add(Me.txtMinWgtOUT)
		Me.fraParameters.Controls.Add(Me.cmbFilterLevel)
		Me.fraParameters.Controls.Add(Me.txtMinPoints2)
		Me.fraParameters.Controls.Add(Me.txtProcentOfMaxWeight)
		Me.fraParameters.Controls.Add(Me.txtMinWgtIN)
		Me.fraParameters.Controls.Add(Me.LbLMinWgtOut)
		Me.fraParameters.Controls.Add(Me.lblMinPoints)
		Me.fraParameters.Controls.Add(Me.lblProcentofMaxWeight)
		Me.fraParameters.Controls.Add(Me.LblMinWeight)
		Me.fraParameters.Controls.Add(Me.CbxEffectiveRate)
		Me.fraParameters.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraParameters.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraParameters.Location = New System.Drawing.Point(156, 171)
		Me.fraParameters.Name = "fraParameters"
		Me.fraParameters.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraParameters.Size = New System.Drawing.Size(355, cB__SR000400)
		Me.fraParameters.TabIndex = 81
		Me.fraParameters.TabStop = False
		Me.fraParameters.Text = "  Parameters "
		'
		'txtAverNumber
		'
		Me.txtAverNumber.AcceptsReturn = True
		Me.txtAverNumber.AutoSize = False
		Me.txtAverNumber.BackColor = System.Drawing.SystemColors.Window
		Me.txtAverNumber.ContextMenu = Me.CMnuSave2BrdEffectRate
		Me.txtAverNumber.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAverNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtAverNumber.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAverNumber.Location = New System.Drawing.Point(11, 46)
		Me.txtAverNumber.MaxLength = 6
		Me.txtAverNumber.Name = "txtAverNumber"
		Me.txtAverNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAverNumber.Size = New System.Drawing.Size(30, 22)
		Me.txtAverNumber.TabIndex = 134
		Me.txtAverNumber.Text = "0"
		Me.txtAverNumber.Visible = False
		'
		'CMnuSave2BrdEffectRate
		'
		Me.CMnuSave2BrdEffectRate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMenuSave2Board, Me.CMenuReject, Me.CMenuSetMaxValue, Me.MenuDoGraphFile})
		'
		'CMenuSave2Board
		'
		Me.CMenuSave2Board.Index = 0
		Me.CMenuSave2Board.Text = "Confirm"
		'
		'CMenuReject
		'
		Me.CMenuReject.Index = 1
		Me.CMenuReject.Text = "Reject"
		'
		'CMenuSetMaxValue
		'
		Me.CMenuSetMaxValue.Index = 2
		Me.CMenuSetMaxValue.Text = "Set to Maximal"
		'
		'MenuDoGraphFile
		'
		Me.MenuDoGraphFile.Index = 3
		Me.MenuDoGraphFile.Text = "DoGraphFile"
		'
		'LbLUnitSpeed
		'
		Me.LbLUnitSpeed.BackColor = System.Drawing.SystemColors.Control
		Me.LbLUnitSpeed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLUnitSpeed.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLUnitSpeed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLUnitSpeed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLUnitSpeed.Location = New System.Drawing.Point(221, 18)
		Me.LbLUnitSpeed.Name = "LbLUnitSpeed"
		Me.LbLUnitSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLUnitSpeed.Size = New System.Drawing.Size(125, 22)
		Me.LbLUnitSpeed.TabIndex = 132
		Me.LbLUnitSpeed.Text = "readings/sec."
		Me.LbLUnitSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtEffectiveRate
		'
		Me.txtEffectiveRate.AcceptsReturn = True
		Me.txtEffectiveRate.AutoSize = False
		Me.txtEffectiveRate.BackColor = System.Drawing.SystemColors.Window
		Me.txtEffectiveRate.ContextMenu = Me.CMnuSave2BrdEffectRate
		Me.txtEffectiveRate.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEffectiveRate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtEffectiveRate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEffectiveRate.Location = New System.Drawing.Point(cB__SR004000, 93)
		Me.txtEffectiveRate.MaxLength = 6
		Me.txtEffectiveRate.Name = "txtEffectiveRate"
		Me.txtEffectiveRate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEffectiveRate.Size = New System.Drawing.Size(30, 22)
		Me.txtEffectiveRate.TabIndex = 130
		Me.txtEffectiveRate.Text = cD_A_O_MaxWeight
		Me.txtEffectiveRate.Visible = False
		'
		'LbLEffectiveRate
		'
		Me.LbLEffectiveRate.BackColor = System.Drawing.SystemColors.Control
		Me.LbLEffectiveRate.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLEffectiveRate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLEffectiveRate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLEffectiveRate.Location = New System.Drawing.Point(5, 18)
		Me.LbLEffectiveRate.Name = "LbLEffectiveRate"
		Me.LbLEffectiveRate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLEffectiveRate.Size = New System.Drawing.Size(125, 22)
		Me.LbLEffectiveRate.TabIndex = cB__SR000400
		Me.LbLEffectiveRate.Text = "Effective Rate ~"
		Me.LbLEffectiveRate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LbLSecUnit
		'
		Me.LbLSecUnit.BackColor = System.Drawing.SystemColors.Control
		Me.LbLSecUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLSecUnit.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLSecUnit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLSecUnit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLSecUnit.Location = New System.Drawing.Point(283, 60)
		Me.LbLSecUnit.Name = "LbLSecUnit"
		Me.LbLSecUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLSecUnit.Size = New System.Drawing.Size(59, 22)
		Me.LbLSecUnit.TabIndex = 126
		Me.LbLSecUnit.Text = "sec."
		Me.LbLSecUnit.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'txtAutoStopTime
		'
		Me.txtAutoStopTime.AcceptsReturn = True
		Me.txtAutoStopTime.AutoSize = False
		Me.txtAutoStopTime.BackColor = System.Drawing.SystemColors.Window
		Me.txtAutoStopTime.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAutoStopTime.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtAutoStopTime.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAutoStopTime.Location = New System.Drawing.Point(197, 60)
		Me.txtAutoStopTime.MaxLength = 0
		Me.txtAutoStopTime.Name = "txtAutoStopTime"
		Me.txtAutoStopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAutoStopTime.Size = New System.Drawing.Size(81, 22)
		Me.txtAutoStopTime.TabIndex = 124
		Me.txtAutoStopTime.Text = "5"
		'
		'LbLStopTime
		'
		Me.LbLStopTime.BackColor = System.Drawing.SystemColors.Control
		Me.LbLStopTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLStopTime.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLStopTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLStopTime.Location = New System.Drawing.Point(38, 60)
		Me.LbLStopTime.Name = "LbLStopTime"
		Me.LbLStopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLStopTime.Size = New System.Drawing.Size(152, 22)
		Me.LbLStopTime.TabIndex = 125
		Me.LbLStopTime.Text = "Auto Stop After"
		Me.LbLStopTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LbLUnitOut
		'
		Me.LbLUnitOut.BackColor = System.Drawing.SystemColors.Control
		Me.LbLUnitOut.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLUnitOut.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLUnitOut.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLUnitOut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLUnitOut.Location = New System.Drawing.Point(254, 138)
		Me.LbLUnitOut.Name = "LbLUnitOut"
		Me.LbLUnitOut.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLUnitOut.Size = New System.Drawing.Size(48, 22)
		Me.LbLUnitOut.TabIndex = 116
		Me.LbLUnitOut.Text = "ton"
		Me.LbLUnitOut.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.LbLUnitOut.Visible = False
		'
		'LbLUnitIn
		'
		Me.LbLUnitIn.BackColor = System.Drawing.SystemColors.Control
		Me.LbLUnitIn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLUnitIn.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLUnitIn.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLUnitIn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLUnitIn.Location = New System.Drawing.Point(283, 97)
		Me.LbLUnitIn.Name = "LbLUnitIn"
		Me.LbLUnitIn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLUnitIn.Size = New System.Drawing.Size(58, 22)
		Me.LbLUnitIn.TabIndex = 115
		Me.LbLUnitIn.Text = "ton"
		Me.LbLUnitIn.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'txtMinWgtOUT
		'
		Me.txtMinWgtOUT.AcceptsReturn = True
		Me.txtMinWgtOUT.AutoSize = False
		Me.txtMinWgtOUT.BackColor = System.Drawing.SystemColors.Window
		Me.txtMinWgtOUT.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMinWgtOUT.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtMinWgtOUT.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMinWgtOUT.Location = New System.Drawing.Point(192, 138)
		Me.txtMinWgtOUT.MaxLength = 0
		Me.txtMinWgtOUT.Name = "txtMinWgtOUT"
		Me.txtMinWgtOUT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMinWgtOUT.Size = New System.Drawing.Size(58, 22)
		Me.txtMinWgtOUT.TabIndex = ciStatus_Before_IN_Threshold
		Me.txtMinWgtOUT.Text = "100"
		Me.txtMinWgtOUT.Visible = False
		'
		'cmbFilterLevel
		'
		Me.cmbFilterLevel.BackColor = System.Drawing.SystemColors.Window
		Me.cmbFilterLevel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbFilterLevel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbFilterLevel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbFilterLevel.Location = New System.Drawing.Point(-25, 60)
		Me.cmbFilterLevel.Name = "cmbFilterLevel"
		Me.cmbFilterLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbFilterLevel.Size = New System.Drawing.Size(54, 24)
		Me.cmbFilterLevel.TabIndex = 110
		Me.cmbFilterLevel.Text = "5"
		Me.cmbFilterLevel.Visible = False
		'
		'txtMinPoints2
		'
		Me.txtMinPoints2.AcceptsReturn = True
		Me.txtMinPoints2.AutoSize = False
		Me.txtMinPoints2.BackColor = System.Drawing.SystemColors.Window
		Me.txtMinPoints2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMinPoints2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtMinPoints2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMinPoints2.Location = New System.Drawing.Point(205, 164)
		Me.txtMinPoints2.MaxLength = 0
		Me.txtMinPoints2.Name = "txtMinPoints2"
		Me.txtMinPoints2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMinPoints2.Size = New System.Drawing.Size(25, 22)
		Me.txtMinPoints2.TabIndex = 83
		Me.txtMinPoints2.Text = "10"
		Me.txtMinPoints2.Visible = False
		'
		'txtProcentOfMaxWeight
		'
		Me.txtProcentOfMaxWeight.AcceptsReturn = True
		Me.txtProcentOfMaxWeight.AutoSize = False
		Me.txtProcentOfMaxWeight.BackColor = System.Drawing.SystemColors.Window
		Me.txtProcentOfMaxWeight.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtProcentOfMaxWeight.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtProcentOfMaxWeight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtProcentOfMaxWeight.Location = New System.Drawing.Point(-5, 133)
		Me.txtProcentOfMaxWeight.MaxLength = 0
		Me.txtProcentOfMaxWeight.Name = "txtProcentOfMaxWeight"
		Me.txtProcentOfMaxWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtProcentOfMaxWeight.Size = New System.Drawing.Size(33, 22)
		Me.txtProcentOfMaxWeight.TabIndex = 82
		Me.txtProcentOfMaxWeight.Text = "20"
		Me.txtProcentOfMaxWeight.Visible = False
		'
		'txtMinWgtIN
		'
		Me.txtMinWgtIN.AcceptsReturn = True
		Me.txtMinWgtIN.AutoSize = False
		Me.txtMinWgtIN.BackColor = System.Drawing.SystemColors.Window
		Me.txtMinWgtIN.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMinWgtIN.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtMinWgtIN.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMinWgtIN.Location = New System.Drawing.Point(221, 97)
		Me.txtMinWgtIN.MaxLength = 0
		Me.txtMinWgtIN.Name = "txtMinWgtIN"
		Me.txtMinWgtIN.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMinWgtIN.Size = New System.Drawing.Size(57, 22)
		Me.txtMinWgtIN.TabIndex = 81
		Me.txtMinWgtIN.Text = "200"
		'
		'LbLMinWgtOut
		'
		Me.LbLMinWgtOut.BackColor = System.Drawing.SystemColors.Control
		Me.LbLMinWgtOut.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLMinWgtOut.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLMinWgtOut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLMinWgtOut.Location = New System.Drawing.Point(12, 138)
		Me.LbLMinWgtOut.Name = "LbLMinWgtOut"
		Me.LbLMinWgtOut.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLMinWgtOut.Size = New System.Drawing.Size(174, 22)
		Me.LbLMinWgtOut.TabIndex = 112
		Me.LbLMinWgtOut.Text = "OUT Threshold"
		Me.LbLMinWgtOut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.LbLMinWgtOut.Visible = False
		'
		'lblMinPoints
		'
		Me.lblMinPoints.BackColor = System.Drawing.SystemColors.Control
		Me.lblMinPoints.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMinPoints.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMinPoints.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMinPoints.Location = New System.Drawing.Point(-23, 108)
		Me.lblMinPoints.Name = "lblMinPoints"
		Me.lblMinPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMinPoints.Size = New System.Drawing.Size(41, 32)
		Me.lblMinPoints.TabIndex = 86
		Me.lblMinPoints.Text = "Filter level:"
		Me.lblMinPoints.Visible = False
		'
		'lblProcentofMaxWeight
		'
		Me.lblProcentofMaxWeight.BackColor = System.Drawing.SystemColors.Control
		Me.lblProcentofMaxWeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblProcentofMaxWeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProcentofMaxWeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProcentofMaxWeight.Location = New System.Drawing.Point(-62, 134)
		Me.lblProcentofMaxWeight.Name = "lblProcentofMaxWeight"
		Me.lblProcentofMaxWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblProcentofMaxWeight.Size = New System.Drawing.Size(99, cB__SR003000)
		Me.lblProcentofMaxWeight.TabIndex = 85
		Me.lblProcentofMaxWeight.Text = "%Deviation"
		Me.lblProcentofMaxWeight.Visible = False
		'
		'LblMinWeight
		'
		Me.LblMinWeight.BackColor = System.Drawing.SystemColors.Control
		Me.LblMinWeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblMinWeight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblMinWeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblMinWeight.Location = New System.Drawing.Point(10, 97)
		Me.LblMinWeight.Name = "LblMinWeight"
		Me.LblMinWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblMinWeight.Size = New System.Drawing.Size(199, 22)
		Me.LblMinWeight.TabIndex = 84
		Me.LblMinWeight.Text = "Threshold"
		Me.LblMinWeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'CbxEffectiveRate
		'
		Me.CbxEffectiveRate.AllowDrop = True
		Me.CbxEffectiveRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CbxEffectiveRate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CbxEffectiveRate.Items.AddRange(New Object() {"17578", "8789", "5859", "4396"})
		Me.CbxEffectiveRate.Location = New System.Drawing.Point(134, 14)
		Me.CbxEffectiveRate.Name = "CbxEffectiveRate"
		Me.CbxEffectiveRate.Size = New System.Drawing.Size(82, 27)
		Me.CbxEffectiveRate.TabIndex = 133
		'
		'GrCurrentReading
		'
		Me.GrCurrentReading.BackColor = System.Drawing.SystemColors.Control
		Me.GrCurrentReading.Controls.Add(Me.LbLSerialNumberD)
		Me.GrCurrentReading.Controls.Add(Me.LbLStability)
		Me.GrCurrentReading.Controls.Add(Me.LbLStabilityComments)
		Me.GrCurrentReading.Controls.Add(Me.GrLoopTime)
		Me.GrCurrentReading.Controls.Add(Me.GrPortName)
		Me.GrCurrentReading.Controls.Add(Me.LbLReadingCounter)
		Me.GrCurrentReading.Controls.Add(Me.LbLCounterD)
		Me.GrCurrentReading.Controls.Add(Me.LbLWeight2)
		Me.GrCurrentReading.Controls.Add(Me.LBLCurA2D)
		Me.GrCurrentReading.Controls.Add(Me.DLED_A2D)
		Me.GrCurrentReading.Controls.Add(Me.lblUnitNameWGT)
		Me.GrCurrentReading.Controls.Add(Me.Matrix1)
		Me.GrCurrentReading.Controls.Add(Me.DLED_Weight)
		Me.GrCurrentReading.Controls.Add(Me.LbLWeight)
		Me.GrCurrentReading.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GrCurrentReading.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GrCurrentReading.Location = New System.Drawing.Point(12, 10)
		Me.GrCurrentReading.Name = "GrCurrentReading"
		Me.GrCurrentReading.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GrCurrentReading.Size = New System.Drawing.Size(804, 152)
		Me.GrCurrentReading.TabIndex = 82
		Me.GrCurrentReading.TabStop = False
		Me.GrCurrentReading.Text = " Current Reading "
		Me.GrCurrentReading.Visible = False
		'
		'LbLSerialNumberD
		'
		Me.LbLSerialNumberD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLSerialNumberD.Location = New System.Drawing.Point(461, 51)
		Me.LbLSerialNumberD.Name = "LbLSerialNumberD"
		Me.LbLSerialNumberD.Size = New System.Drawing.Size(143, 27)
		Me.LbLSerialNumberD.TabIndex = 104
		Me.LbLSerialNumberD.Text = "Ser.N"
		Me.LbLSerialNumberD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.LbLSerialNumberD.Visible = False
		'
		'LbLStability
		'
		Me.LbLStability.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLStability.Location = New System.Drawing.Point(460, 19)
		Me.LbLStability.Name = "LbLStability"
		Me.LbLStability.Size = New System.Drawing.Size(152, 25)
		Me.LbLStability.TabIndex = 102
		Me.LbLStability.Text = "Stability 100 %"
		Me.LbLStability.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.LbLStability.Visible = False
		'
		'LbLStabilityComments
		'
		Me.LbLStabilityComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLStabilityComments.Location = New System.Drawing.Point(458, 51)
		Me.LbLStabilityComments.Name = "LbLStabilityComments"
		Me.LbLStabilityComments.Size = New System.Drawing.Size(208, 27)
		Me.LbLStabilityComments.TabIndex = 103
		Me.LbLStabilityComments.Text = "(100% = Best Stability)"
		Me.LbLStabilityComments.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.LbLStabilityComments.Visible = False
		'
		'GrLoopTime
		'
		Me.GrLoopTime.Controls.Add(Me.LbLLoopTime_ms)
		Me.GrLoopTime.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.GrLoopTime.Location = New System.Drawing.Point(394, 97)
		Me.GrLoopTime.Name = "GrLoopTime"
		Me.GrLoopTime.Size = New System.Drawing.Size(130, 44)
		Me.GrLoopTime.TabIndex = 101
		Me.GrLoopTime.TabStop = False
		Me.GrLoopTime.Text = "Loop Time, (ms.)"
		'
		'LbLLoopTime_ms
		'
		Me.LbLLoopTime_ms.BackColor = System.Drawing.SystemColors.Control
		Me.LbLLoopTime_ms.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLLoopTime_ms.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLLoopTime_ms.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLLoopTime_ms.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLLoopTime_ms.Location = New System.Drawing.Point(24, 18)
		Me.LbLLoopTime_ms.Name = "LbLLoopTime_ms"
		Me.LbLLoopTime_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLLoopTime_ms.Size = New System.Drawing.Size(73, 19)
		Me.LbLLoopTime_ms.TabIndex = 99
		Me.LbLLoopTime_ms.Text = "0"
		Me.LbLLoopTime_ms.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'GrPortName
		'
		Me.GrPortName.Controls.Add(Me.LbLShortPortName)
		Me.GrPortName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GrPortName.Location = New System.Drawing.Point(614, 14)
		Me.GrPortName.Name = "GrPortName"
		Me.GrPortName.Size = New System.Drawing.Size(178, 51)
		Me.GrPortName.TabIndex = 100
		Me.GrPortName.TabStop = False
		Me.GrPortName.Text = "Communication type"
		'
		'LbLShortPortName
		'
		Me.LbLShortPortName.BackColor = System.Drawing.SystemColors.Control
		Me.LbLShortPortName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLShortPortName.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLShortPortName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLShortPortName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLShortPortName.Location = New System.Drawing.Point(10, 23)
		Me.LbLShortPortName.Name = "LbLShortPortName"
		Me.LbLShortPortName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLShortPortName.Size = New System.Drawing.Size(158, 23)
		Me.LbLShortPortName.TabIndex = 99
		Me.LbLShortPortName.Text = "USB port COM254"
		Me.LbLShortPortName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'LbLReadingCounter
		'
		Me.LbLReadingCounter.BackColor = System.Drawing.SystemColors.Control
		Me.LbLReadingCounter.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLReadingCounter.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLReadingCounter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLReadingCounter.Location = New System.Drawing.Point(cB__SR004000, 115)
		Me.LbLReadingCounter.Name = "LbLReadingCounter"
		Me.LbLReadingCounter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLReadingCounter.Size = New System.Drawing.Size(210, cB__SR002000)
		Me.LbLReadingCounter.TabIndex = 92
		Me.LbLReadingCounter.Text = "Reading Counter"
		Me.LbLReadingCounter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LbLCounterD
		'
		Me.LbLCounterD.BackColor = System.Drawing.SystemColors.Control
		Me.LbLCounterD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLCounterD.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLCounterD.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLCounterD.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLCounterD.Location = New System.Drawing.Point(230, 115)
		Me.LbLCounterD.Name = "LbLCounterD"
		Me.LbLCounterD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLCounterD.Size = New System.Drawing.Size(135, 23)
		Me.LbLCounterD.TabIndex = 91
		Me.LbLCounterD.Text = "0"
		Me.LbLCounterD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'LbLWeight2
		'
		Me.LbLWeight2.BackColor = System.Drawing.SystemColors.Control
		Me.LbLWeight2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLWeight2.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLWeight2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLWeight2.Location = New System.Drawing.Point(11, 29)
		Me.LbLWeight2.Name = "LbLWeight2"
		Me.LbLWeight2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLWeight2.Size = New System.Drawing.Size(134, 66)
		Me.LbLWeight2.TabIndex = 88
		Me.LbLWeight2.Text = "Weight"
		Me.LbLWeight2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LBLCurA2D
		'
		Me.LBLCurA2D.BackColor = System.Drawing.SystemColors.Control
		Me.LBLCurA2D.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBLCurA2D.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LBLCurA2D.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBLCurA2D.Location = New System.Drawing.Point(528, 106)
		Me.LBLCurA2D.Name = "LBLCurA2D"
		Me.LBLCurA2D.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBLCurA2D.Size = New System.Drawing.Size(79, 29)
		Me.LBLCurA2D.TabIndex = 86
		Me.LBLCurA2D.Text = " A / D"
		Me.LBLCurA2D.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'DLED_A2D
		'
		Me.DLED_A2D.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.DLED_A2D.BackColor = System.Drawing.Color.Black
		Me.DLED_A2D.Bevel.InnerBorder = True
		Me.DLED_A2D.Bevel.OutterBorder = True
		Me.DLED_A2D.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.WellFrame
		Me.DLED_A2D.Digits.ActiveColor = System.Drawing.Color.Red
		Me.DLED_A2D.Digits.AntiAlias = True
		Me.DLED_A2D.Digits.DigitSpace = 4
		Me.DLED_A2D.Digits.InactiveColor = System.Drawing.Color.Black
		Me.DLED_A2D.Digits.SegmentSpace = 0
		Me.DLED_A2D.Digits.SegmentThickness = 4
		Me.DLED_A2D.Enabled = False
		Me.DLED_A2D.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.DLED_A2D.ForeColor = System.Drawing.Color.Black
		Me.DLED_A2D.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.DLED_A2D.Location = New System.Drawing.Point(610, 103)
		Me.DLED_A2D.Name = "DLED_A2D"
		Me.DLED_A2D.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.DLED_A2D.Size = New System.Drawing.Size(177, cB__SR001500)
		Me.DLED_A2D.TabIndex = 84
		Me.DLED_A2D.Text = "7899543"
		'
		'lblUnitNameWGT
		'
		Me.lblUnitNameWGT.BackColor = System.Drawing.SystemColors.Control
		Me.lblUnitNameWGT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblUnitNameWGT.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUnitNameWGT.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.lblUnitNameWGT.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUnitNameWGT.Location = New System.Drawing.Point(418, 51)
		Me.lblUnitNameWGT.Name = "lblUnitNameWGT"
		Me.lblUnitNameWGT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUnitNameWGT.Size = New System.Drawing.Size(66, 34)
		Me.lblUnitNameWGT.TabIndex = 41
		Me.lblUnitNameWGT.Text = "ton"
		Me.lblUnitNameWGT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Matrix1
		'
		Me.Matrix1.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.Matrix1.Location = New System.Drawing.Point(504, 28)
		Me.Matrix1.Name = "Matrix1"
		Me.Matrix1.ScrollInterval = 50
		Me.Matrix1.ScrollStyle = JalveVex.Win.Widgets.TextScrollStyle.UseCapAndBase
		Me.Matrix1.ScrollText = True
		Me.Matrix1.Size = New System.Drawing.Size(290, cB__SR000800)
		Me.Matrix1.TabIndex = 93
		Me.Matrix1.Text = "Fast Mode"
		Me.Matrix1.Visible = False
		'
		'DLED_Weight
		'
		Me.DLED_Weight.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.DLED_Weight.BackColor = System.Drawing.Color.Black
		Me.DLED_Weight.Bevel.InnerBorder = True
		Me.DLED_Weight.Bevel.OutterBorder = True
		Me.DLED_Weight.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.WellFrame
		Me.DLED_Weight.Digits.ActiveColor = System.Drawing.Color.GreenYellow
		Me.DLED_Weight.Digits.AntiAlias = True
		Me.DLED_Weight.Digits.DigitHeight = 48
		Me.DLED_Weight.Digits.DigitSpace = 5
		Me.DLED_Weight.Digits.DigitWidth = 34
		Me.DLED_Weight.Digits.InactiveColor = System.Drawing.Color.Black
		Me.DLED_Weight.Digits.SegmentThickness = 7
		Me.DLED_Weight.Enabled = False
		Me.DLED_Weight.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.DLED_Weight.ForeColor = System.Drawing.Color.Black
		Me.DLED_Weight.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.DLED_Weight.Location = New System.Drawing.Point(149, 22)
		Me.DLED_Weight.Name = "DLED_Weight"
		Me.DLED_Weight.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.DLED_Weight.Size = New System.Drawing.Size(261, 75)
		Me.DLED_Weight.TabIndex = 87
		Me.DLED_Weight.Text = "-7899.1234"
		'
		'LbLWeight
		'
		Me.LbLWeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLWeight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.LbLWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLWeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLWeight.Location = New System.Drawing.Point(150, 38)
		Me.LbLWeight.Name = "LbLWeight"
		Me.LbLWeight.Size = New System.Drawing.Size(256, 45)
		Me.LbLWeight.TabIndex = 97
		Me.LbLWeight.Text = csOverflow
		Me.LbLWeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.LbLWeight.Visible = False
		'
		'btnStart
		'
		Me.btnStart.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnStart.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.btnStart.Location = New System.Drawing.Point(cB__SR002000, 172)
		Me.btnStart.Name = "btnStart"
		Me.btnStart.PushDepth = 3
		Me.btnStart.Shape = JalveVex.Win.Widgets.ShapeKinds.Round4
		Me.btnStart.Size = New System.Drawing.Size(123, 68)
		Me.btnStart.TabIndex = 83
		Me.btnStart.Text = "Start      "
		'
		'btnStop
		'
		Me.btnStop.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnStop.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnStop.Enabled = False
		Me.btnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.btnStop.Location = New System.Drawing.Point(694, 172)
		Me.btnStop.Name = "btnStop"
		Me.btnStop.Shape = JalveVex.Win.Widgets.ShapeKinds.Round3
		Me.btnStop.Size = New System.Drawing.Size(115, 68)
		Me.btnStop.TabIndex = 84
		Me.btnStop.Text = "Stop"
		'
		'btnStartSave2file
		'
		Me.btnStartSave2file.ActiveLedColor = System.Drawing.Color.Red
		Me.btnStartSave2file.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnStartSave2file.Checked = True
		Me.btnStartSave2file.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnStartSave2file.Enabled = False
		Me.btnStartSave2file.FaceColor = System.Drawing.SystemColors.Control
		Me.btnStartSave2file.HighlightColor = System.Drawing.SystemColors.Control
		Me.btnStartSave2file.LedShape = JalveVex.Win.Widgets.ShapeKinds.Ellipse
		Me.btnStartSave2file.Location = New System.Drawing.Point(689, 255)
		Me.btnStartSave2file.Name = "btnStartSave2file"
		Me.btnStartSave2file.PushDepth = 4
		Me.btnStartSave2file.Shape = JalveVex.Win.Widgets.ShapeKinds.ArrowWide
		Me.btnStartSave2file.Size = New System.Drawing.Size(127, 51)
		Me.btnStartSave2file.TabIndex = 85
		Me.btnStartSave2file.Text = "Save to File"
		Me.btnStartSave2file.Visible = False
		'
		'btnShowHistGraph
		'
		Me.btnShowHistGraph.ActiveLedColor = System.Drawing.Color.Red
		Me.btnShowHistGraph.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnShowHistGraph.Checked = True
		Me.btnShowHistGraph.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnShowHistGraph.FaceColor = System.Drawing.SystemColors.Control
		Me.btnShowHistGraph.LedShape = JalveVex.Win.Widgets.ShapeKinds.Ellipse
		Me.btnShowHistGraph.Location = New System.Drawing.Point(22, 250)
		Me.btnShowHistGraph.Name = "btnShowHistGraph"
		Me.btnShowHistGraph.PushDepth = 4
		Me.btnShowHistGraph.Shape = JalveVex.Win.Widgets.ShapeKinds.ArrowWide
		Me.btnShowHistGraph.Size = New System.Drawing.Size(124, 51)
		Me.btnShowHistGraph.TabIndex = 86
		Me.btnShowHistGraph.Text = "ShowHistGraph"
		'
		'ProgressBar0
		'
		Me.ProgressBar0.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.ProgressBar0.EndColor = System.Drawing.Color.LightSkyBlue
		Me.ProgressBar0.Location = New System.Drawing.Point(188, 411)
		Me.ProgressBar0.Name = "ProgressBar0"
		Me.ProgressBar0.Size = New System.Drawing.Size(623, 18)
		Me.ProgressBar0.Smooth = True
		Me.ProgressBar0.TabIndex = 87
		Me.ProgressBar0.Visible = False
		'
		'MainMenu1
		'
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuExit, Me.MenuDataLoggerParam})
		'
		'MenuExit
		'
		Me.MenuExit.Index = 0
		Me.MenuExit.Text = "&Exit"
		'
		'MenuDataLoggerParam
		'
		Me.MenuDataLoggerParam.Index = 1
		Me.MenuDataLoggerParam.Text = "'Data Logger' Parameters"
		'
		'clstPorts
		'
		Me.clstPorts.AccessibleDescription = "Checked ListBox to display the 4 main COM ports."
		Me.clstPorts.AccessibleName = "ComPorts CheckedListBox"
		Me.clstPorts.Enabled = False
		Me.clstPorts.Location = New System.Drawing.Point(896, 314)
		Me.clstPorts.Name = "clstPorts"
		Me.clstPorts.Size = New System.Drawing.Size(110, 89)
		Me.clstPorts.TabIndex = 88
		Me.clstPorts.TabStop = False
		Me.clstPorts.Visible = False
		'
		'txtStatus
		'
		Me.txtStatus.AccessibleDescription = "TextBox to display information and status."
		Me.txtStatus.AccessibleName = "Status TextBox"
		Me.txtStatus.Location = New System.Drawing.Point(894, 129)
		Me.txtStatus.Multiline = True
		Me.txtStatus.Name = "txtStatus"
		Me.txtStatus.ReadOnly = True
		Me.txtStatus.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.txtStatus.Size = New System.Drawing.Size(428, 84)
		Me.txtStatus.TabIndex = 89
		Me.txtStatus.Text = ""
		Me.txtStatus.Visible = False
		'
		'btnZero
		'
		Me.btnZero.ActiveLedColor = System.Drawing.Color.Red
		Me.btnZero.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnZero.Checked = True
		Me.btnZero.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnZero.FaceColor = System.Drawing.SystemColors.Control
		Me.btnZero.LedShape = JalveVex.Win.Widgets.ShapeKinds.Ellipse
		Me.btnZero.Location = New System.Drawing.Point(722, 335)
		Me.btnZero.Name = "btnZero"
		Me.btnZero.PushDepth = 4
		Me.btnZero.Shape = JalveVex.Win.Widgets.ShapeKinds.RectBevel60
		Me.btnZero.Size = New System.Drawing.Size(83, 58)
		Me.btnZero.TabIndex = 117
		Me.btnZero.Text = "Zero"
		'
		'LBLWork
		'
		Me.LBLWork.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.LBLWork.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LBLWork.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LBLWork.ForeColor = System.Drawing.Color.RosyBrown
		Me.LBLWork.Location = New System.Drawing.Point(839, 412)
		Me.LBLWork.Name = "LBLWork"
		Me.LBLWork.Size = New System.Drawing.Size(69, cB__SR002000)
		Me.LBLWork.TabIndex = 118
		Me.LBLWork.Text = "Work"
		Me.LBLWork.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.LBLWork.Visible = False
		'
		'Cbx_Unit
		'
		Me.Cbx_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.Cbx_Unit.Items.AddRange(New Object() {"g", "kg", "ton", "oz", "lb"})
		Me.Cbx_Unit.Location = New System.Drawing.Point(848, 445)
		Me.Cbx_Unit.Name = "Cbx_Unit"
		Me.Cbx_Unit.Size = New System.Drawing.Size(57, 28)
		Me.Cbx_Unit.TabIndex = 119
		Me.Cbx_Unit.Text = "kg"
		Me.Cbx_Unit.Visible = False
		'
		'Timer1
		'
		Me.Timer1.Interval = cSR200
		'
		'Gr_In_Out
		'
		Me.Gr_In_Out.Controls.Add(Me.Gr_Analog_Out)
		Me.Gr_In_Out.Controls.Add(Me.Gr_Outputs)
		Me.Gr_In_Out.Controls.Add(Me.Gr_Inputs)
		Me.Gr_In_Out.Location = New System.Drawing.Point(12, 448)
		Me.Gr_In_Out.Name = "Gr_In_Out"
		Me.Gr_In_Out.Size = New System.Drawing.Size(889, 153)
		Me.Gr_In_Out.TabIndex = 121
		Me.Gr_In_Out.TabStop = False
		Me.Gr_In_Out.Text = " Inputs / Outputs "
		Me.Gr_In_Out.Visible = False
		'
		'Gr_Analog_Out
		'
		Me.Gr_Analog_Out.BackColor = System.Drawing.SystemColors.InactiveBorder
		Me.Gr_Analog_Out.Controls.Add(Me.LbLChange)
		Me.Gr_Analog_Out.Controls.Add(Me.LbLActual)
		Me.Gr_Analog_Out.Controls.Add(Me.LbLCurr_A_O_I)
		Me.Gr_Analog_Out.Controls.Add(Me.txtCurr_A_O_Out)
		Me.Gr_Analog_Out.Controls.Add(Me.btnA_I_O_OK)
		Me.Gr_Analog_Out.Location = New System.Drawing.Point(cB__SR004000, 23)
		Me.Gr_Analog_Out.Name = "Gr_Analog_Out"
		Me.Gr_Analog_Out.Size = New System.Drawing.Size(223, 120)
		Me.Gr_Analog_Out.TabIndex = 124
		Me.Gr_Analog_Out.TabStop = False
		Me.Gr_Analog_Out.Text = "Analog Output  (V)"
		'
		'LbLChange
		'
		Me.LbLChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLChange.Location = New System.Drawing.Point(8, 81)
		Me.LbLChange.Name = "LbLChange"
		Me.LbLChange.Size = New System.Drawing.Size(98, 21)
		Me.LbLChange.TabIndex = 132
		Me.LbLChange.Text = "Change:"
		Me.LbLChange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LbLActual
		'
		Me.LbLActual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLActual.Location = New System.Drawing.Point(38, 32)
		Me.LbLActual.Name = "LbLActual"
		Me.LbLActual.Size = New System.Drawing.Size(58, 21)
		Me.LbLActual.TabIndex = cB__SR000400
		Me.LbLActual.Text = "Actual:"
		Me.LbLActual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'LbLCurr_A_O_I
		'
		Me.LbLCurr_A_O_I.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLCurr_A_O_I.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLCurr_A_O_I.Location = New System.Drawing.Point(101, 32)
		Me.LbLCurr_A_O_I.Name = "LbLCurr_A_O_I"
		Me.LbLCurr_A_O_I.Size = New System.Drawing.Size(51, 21)
		Me.LbLCurr_A_O_I.TabIndex = 130
		Me.LbLCurr_A_O_I.Text = "0"
		Me.LbLCurr_A_O_I.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'txtCurr_A_O_Out
		'
		Me.txtCurr_A_O_Out.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtCurr_A_O_Out.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtCurr_A_O_Out.Location = New System.Drawing.Point(106, 77)
		Me.txtCurr_A_O_Out.Name = "txtCurr_A_O_Out"
		Me.txtCurr_A_O_Out.Size = New System.Drawing.Size(cB__SR001000, cB__SR002000)
		Me.txtCurr_A_O_Out.TabIndex = 129
		Me.txtCurr_A_O_Out.Text = "0"
		'
		'btnA_I_O_OK
		'
		Me.btnA_I_O_OK.ActiveLedColor = System.Drawing.Color.Red
		Me.btnA_I_O_OK.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnA_I_O_OK.Checked = True
		Me.btnA_I_O_OK.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnA_I_O_OK.FaceColor = System.Drawing.SystemColors.Control
		Me.btnA_I_O_OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.btnA_I_O_OK.Location = New System.Drawing.Point(163, 67)
		Me.btnA_I_O_OK.Name = "btnA_I_O_OK"
		Me.btnA_I_O_OK.PushDepth = 4
		Me.btnA_I_O_OK.Size = New System.Drawing.Size(cB__SR001000, 41)
		Me.btnA_I_O_OK.TabIndex = 128
		Me.btnA_I_O_OK.Text = "OK"
		'
		'Gr_Outputs
		'
		Me.Gr_Outputs.BackColor = System.Drawing.SystemColors.InactiveBorder
		Me.Gr_Outputs.Controls.Add(Me.ImsSwitchOUT)
		Me.Gr_Outputs.Controls.Add(Me.ChkScan_Outputs)
		Me.Gr_Outputs.Location = New System.Drawing.Point(245, 23)
		Me.Gr_Outputs.Name = "Gr_Outputs"
		Me.Gr_Outputs.Size = New System.Drawing.Size(307, 120)
		Me.Gr_Outputs.TabIndex = 123
		Me.Gr_Outputs.TabStop = False
		Me.Gr_Outputs.Text = " Outputs"
		'
		'ImsSwitchOUT
		'
		Me.ImsSwitchOUT.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.ImsSwitchOUT.Location = New System.Drawing.Point(58, 28)
		Me.ImsSwitchOUT.Name = "ImsSwitchOUT"
		Me.ImsSwitchOUT.Size = New System.Drawing.Size(44, 55)
		Me.ImsSwitchOUT.TabIndex = 124
		Me.ImsSwitchOUT.Text = "ImsSwitch2"
		'
		'ChkScan_Outputs
		'
		Me.ChkScan_Outputs.Location = New System.Drawing.Point(30, 92)
		Me.ChkScan_Outputs.Name = "ChkScan_Outputs"
		Me.ChkScan_Outputs.Size = New System.Drawing.Size(118, 16)
		Me.ChkScan_Outputs.TabIndex = 123
		Me.ChkScan_Outputs.Text = "Scan Outputs"
		Me.ChkScan_Outputs.Visible = False
		'
		'Gr_Inputs
		'
		Me.Gr_Inputs.BackColor = System.Drawing.SystemColors.InactiveBorder
		Me.Gr_Inputs.Controls.Add(Me.ChkActivateOnlyInputs)
		Me.Gr_Inputs.Controls.Add(Me.Light_In)
		Me.Gr_Inputs.Controls.Add(Me.LBL_In)
		Me.Gr_Inputs.Location = New System.Drawing.Point(562, 23)
		Me.Gr_Inputs.Name = "Gr_Inputs"
		Me.Gr_Inputs.Size = New System.Drawing.Size(307, 120)
		Me.Gr_Inputs.TabIndex = 122
		Me.Gr_Inputs.TabStop = False
		Me.Gr_Inputs.Text = " Inputs "
		'
		'ChkActivateOnlyInputs
		'
		Me.ChkActivateOnlyInputs.Location = New System.Drawing.Point(30, 92)
		Me.ChkActivateOnlyInputs.Name = "ChkActivateOnlyInputs"
		Me.ChkActivateOnlyInputs.Size = New System.Drawing.Size(118, 16)
		Me.ChkActivateOnlyInputs.TabIndex = 6
		Me.ChkActivateOnlyInputs.Text = "Scan Inputs"
		Me.ChkActivateOnlyInputs.Visible = False
		'
		'Light_In
		'
		Me.Light_In.BackColor = System.Drawing.Color.Red
		Me.Light_In.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Raised
		Me.Light_In.ForeColor = System.Drawing.Color.Yellow
		Me.Light_In.Increment = 100
		Me.Light_In.Location = New System.Drawing.Point(29, 24)
		Me.Light_In.Name = "Light_In"
		Me.Light_In.Size = New System.Drawing.Size(48, 42)
		Me.Light_In.TabIndex = 0
		Me.Light_In.Value = 100
		'
		'LBL_In
		'
		Me.LBL_In.BackColor = System.Drawing.Color.LightCyan
		Me.LBL_In.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LBL_In.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LBL_In.Location = New System.Drawing.Point(29, cB__SR000800)
		Me.LBL_In.Name = "LBL_In"
		Me.LBL_In.Size = New System.Drawing.Size(49, 24)
		Me.LBL_In.TabIndex = 1
		Me.LBL_In.Text = "0"
		Me.LBL_In.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'btnShow_I_O
		'
		Me.btnShow_I_O.ActiveLedColor = System.Drawing.Color.Red
		Me.btnShow_I_O.Bevel.InnerBorder = True
		Me.btnShow_I_O.Bevel.OutterBorder = True
		Me.btnShow_I_O.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnShow_I_O.Checked = True
		Me.btnShow_I_O.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnShow_I_O.FaceColor = System.Drawing.SystemColors.Control
		Me.btnShow_I_O.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.btnShow_I_O.LedShape = CType(3, JalveVex.Win.Widgets.ShapeKinds)
		Me.btnShow_I_O.Location = New System.Drawing.Point(29, 332)
		Me.btnShow_I_O.Name = "btnShow_I_O"
		Me.btnShow_I_O.PushDepth = 4
		Me.btnShow_I_O.Shape = CType(3, JalveVex.Win.Widgets.ShapeKinds)
		Me.btnShow_I_O.Size = New System.Drawing.Size(117, 89)
		Me.btnShow_I_O.TabIndex = 122
		Me.btnShow_I_O.Text = "Show             I / O       "
		'
		'Thermometer1
		'
		Me.Thermometer1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
		Me.Thermometer1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Thermometer1.BackColor = System.Drawing.SystemColors.ControlLightLight
		Me.Thermometer1.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Raised
		Me.Thermometer1.CausesValidation = False
		Me.Thermometer1.Location = New System.Drawing.Point(846, 3)
		Me.Thermometer1.Minimum = -20
		Me.Thermometer1.Name = "Thermometer1"
		Me.Thermometer1.NumberFrequency = 10
		Me.Thermometer1.NumberScale = 2
		Me.Thermometer1.Size = New System.Drawing.Size(90, 386)
		Me.Thermometer1.SmallTickFrequency = 1
		Me.Thermometer1.TabIndex = 126
		Me.Thermometer1.Text = "Temperature, C"
		Me.Thermometer1.Value = 56
		Me.Thermometer1.Visible = False
		'
		'Gr_Filters
		'
		Me.Gr_Filters.Controls.Add(Me.LbLDecimatorD)
		Me.Gr_Filters.Controls.Add(Me.LbLDecimator)
		Me.Gr_Filters.Controls.Add(Me.ChkFilter2)
		Me.Gr_Filters.Controls.Add(Me.LbLFilter2D)
		Me.Gr_Filters.Controls.Add(Me.LbLFilter2)
		Me.Gr_Filters.Controls.Add(Me.LbLFilter1D)
		Me.Gr_Filters.Controls.Add(Me.LbLFilter1)
		Me.Gr_Filters.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.Gr_Filters.Location = New System.Drawing.Point(518, 171)
		Me.Gr_Filters.Name = "Gr_Filters"
		Me.Gr_Filters.Size = New System.Drawing.Size(164, cB__SR000400)
		Me.Gr_Filters.TabIndex = 127
		Me.Gr_Filters.TabStop = False
		Me.Gr_Filters.Text = "  Filters "
		'
		'LbLDecimatorD
		'
		Me.LbLDecimatorD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLDecimatorD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLDecimatorD.ForeColor = System.Drawing.SystemColors.ControlDark
		Me.LbLDecimatorD.Location = New System.Drawing.Point(101, 102)
		Me.LbLDecimatorD.Name = "LbLDecimatorD"
		Me.LbLDecimatorD.Size = New System.Drawing.Size(50, 30)
		Me.LbLDecimatorD.TabIndex = 7
		Me.LbLDecimatorD.Text = "1000"
		Me.LbLDecimatorD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LbLDecimator
		'
		Me.LbLDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLDecimator.ForeColor = System.Drawing.SystemColors.ControlDark
		Me.LbLDecimator.Location = New System.Drawing.Point(11, 102)
		Me.LbLDecimator.Name = "LbLDecimator"
		Me.LbLDecimator.Size = New System.Drawing.Size(84, 30)
		Me.LbLDecimator.TabIndex = 6
		Me.LbLDecimator.Text = "Decimator"
		Me.LbLDecimator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ChkFilter2
		'
		Me.ChkFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.ChkFilter2.Location = New System.Drawing.Point(5, 51)
		Me.ChkFilter2.Name = "ChkFilter2"
		Me.ChkFilter2.Size = New System.Drawing.Size(140, 19)
		Me.ChkFilter2.TabIndex = 5
		Me.ChkFilter2.Text = "Filter2 is off"
		'
		'LbLFilter2D
		'
		Me.LbLFilter2D.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLFilter2D.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLFilter2D.ForeColor = System.Drawing.SystemColors.ControlDark
		Me.LbLFilter2D.Location = New System.Drawing.Point(110, 74)
		Me.LbLFilter2D.Name = "LbLFilter2D"
		Me.LbLFilter2D.Size = New System.Drawing.Size(39, 21)
		Me.LbLFilter2D.TabIndex = 3
		Me.LbLFilter2D.Text = "100"
		Me.LbLFilter2D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LbLFilter2
		'
		Me.LbLFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLFilter2.ForeColor = System.Drawing.SystemColors.ControlDark
		Me.LbLFilter2.Location = New System.Drawing.Point(6, 74)
		Me.LbLFilter2.Name = "LbLFilter2"
		Me.LbLFilter2.Size = New System.Drawing.Size(98, 21)
		Me.LbLFilter2.TabIndex = 2
		Me.LbLFilter2.Text = "Filter2"
		Me.LbLFilter2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LbLFilter1D
		'
		Me.LbLFilter1D.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLFilter1D.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLFilter1D.Location = New System.Drawing.Point(110, 27)
		Me.LbLFilter1D.Name = "LbLFilter1D"
		Me.LbLFilter1D.Size = New System.Drawing.Size(41, 30)
		Me.LbLFilter1D.TabIndex = 1
		Me.LbLFilter1D.Text = "100"
		Me.LbLFilter1D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LbLFilter1
		'
		Me.LbLFilter1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLFilter1.Location = New System.Drawing.Point(14, 28)
		Me.LbLFilter1.Name = "LbLFilter1"
		Me.LbLFilter1.Size = New System.Drawing.Size(93, 29)
		Me.LbLFilter1.TabIndex = 0
		Me.LbLFilter1.Text = "Filter1"
		Me.LbLFilter1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LbLErrorMessage
		'
		Me.LbLErrorMessage.BackColor = System.Drawing.SystemColors.Control
		Me.LbLErrorMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLErrorMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLErrorMessage.Location = New System.Drawing.Point(166, 600)
		Me.LbLErrorMessage.Name = "LbLErrorMessage"
		Me.LbLErrorMessage.Size = New System.Drawing.Size(621, 24)
		Me.LbLErrorMessage.TabIndex = 128
		Me.LbLErrorMessage.Text = "Err"
		Me.LbLErrorMessage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ProgressBar_0
		'
		Me.ProgressBar_0.Location = New System.Drawing.Point(403, 411)
		Me.ProgressBar_0.Maximum = cSR10000
		Me.ProgressBar_0.Name = "ProgressBar_0"
		Me.ProgressBar_0.Size = New System.Drawing.Size(120, 14)
		Me.ProgressBar_0.Step = 1
		Me.ProgressBar_0.TabIndex = 136
		Me.ProgressBar_0.Value = 234
		'
		'LblWelcome
		'
		Me.LblWelcome.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.LblWelcome.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LblWelcome.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LblWelcome.ForeColor = System.Drawing.Color.RosyBrown
		Me.LblWelcome.Location = New System.Drawing.Point(428, 346)
		Me.LblWelcome.Name = "LblWelcome"
		Me.LblWelcome.Size = New System.Drawing.Size(70, 27)
		Me.LblWelcome.TabIndex = 137
		Me.LblWelcome.Text = "Work"
		Me.LblWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.LblWelcome.Visible = False
		'
		'btnSuspendResume
		'
		Me.btnSuspendResume.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.btnSuspendResume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.btnSuspendResume.Location = New System.Drawing.Point(432, 322)
		Me.btnSuspendResume.Name = "btnSuspendResume"
		Me.btnSuspendResume.Size = New System.Drawing.Size(91, 33)
		Me.btnSuspendResume.TabIndex = 138
		Me.btnSuspendResume.Text = csStop
		Me.btnSuspendResume.Visible = False
		'
		'GrZero
		'
		Me.GrZero.BackColor = System.Drawing.SystemColors.InactiveBorder
		Me.GrZero.Controls.Add(Me.btnZeroOff)
		Me.GrZero.Controls.Add(Me.btnZeroOn)
		Me.GrZero.Location = New System.Drawing.Point(643, 309)
		Me.GrZero.Name = "GrZero"
		Me.GrZero.Size = New System.Drawing.Size(169, cB__SR000800)
		Me.GrZero.TabIndex = 139
		Me.GrZero.TabStop = False
		Me.GrZero.Text = "Zero"
		Me.GrZero.Visible = False
		'
		'btnZeroOff
		'
		Me.btnZeroOff.ActiveLedColor = System.Drawing.Color.Red
		Me.btnZeroOff.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnZeroOff.Checked = True
		Me.btnZeroOff.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnZeroOff.FaceColor = System.Drawing.SystemColors.Control
		Me.btnZeroOff.LedShape = JalveVex.Win.Widgets.ShapeKinds.Ellipse
		Me.btnZeroOff.Location = New System.Drawing.Point(96, 16)
		Me.btnZeroOff.Name = "btnZeroOff"
		Me.btnZeroOff.PushDepth = 4
		Me.btnZeroOff.Shape = JalveVex.Win.Widgets.ShapeKinds.RectBevel60
		Me.btnZeroOff.Size = New System.Drawing.Size(cB__SR000800, 42)
		Me.btnZeroOff.TabIndex = 119
		Me.btnZeroOff.Text = "Off"
		'
		'btnZeroOn
		'
		Me.btnZeroOn.ActiveLedColor = System.Drawing.Color.Red
		Me.btnZeroOn.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnZeroOn.Checked = True
		Me.btnZeroOn.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnZeroOn.FaceColor = System.Drawing.SystemColors.Control
		Me.btnZeroOn.LedShape = JalveVex.Win.Widgets.ShapeKinds.Ellipse
		Me.btnZeroOn.Location = New System.Drawing.Point(19, 16)
		Me.btnZeroOn.Name = "btnZeroOn"
		Me.btnZeroOn.PushDepth = 4
		Me.btnZeroOn.Shape = JalveVex.Win.Widgets.ShapeKinds.RectBevel60
		Me.btnZeroOn.Size = New System.Drawing.Size(cB__SR000800, 42)
		Me.btnZeroOn.TabIndex = 118
		Me.btnZeroOn.Text = "On"
		'
		'txtZeroMax
		'
		Me.txtZeroMax.AcceptsReturn = True
		Me.txtZeroMax.AutoSize = False
		Me.txtZeroMax.BackColor = System.Drawing.SystemColors.Window
		Me.txtZeroMax.ContextMenu = Me.CMnuSave2BrdEffectRate
		Me.txtZeroMax.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtZeroMax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtZeroMax.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtZeroMax.Location = New System.Drawing.Point(24, 602)
		Me.txtZeroMax.MaxLength = 6
		Me.txtZeroMax.Name = "txtZeroMax"
		Me.txtZeroMax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtZeroMax.Size = New System.Drawing.Size(30, 22)
		Me.txtZeroMax.TabIndex = 140
		Me.txtZeroMax.Text = "0"
		Me.txtZeroMax.Visible = False
		'
		'txtZeroMin
		'
		Me.txtZeroMin.AcceptsReturn = True
		Me.txtZeroMin.AutoSize = False
		Me.txtZeroMin.BackColor = System.Drawing.SystemColors.Window
		Me.txtZeroMin.ContextMenu = Me.CMnuSave2BrdEffectRate
		Me.txtZeroMin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtZeroMin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtZeroMin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtZeroMin.Location = New System.Drawing.Point(56, 585)
		Me.txtZeroMin.MaxLength = 6
		Me.txtZeroMin.Name = "txtZeroMin"
		Me.txtZeroMin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtZeroMin.Size = New System.Drawing.Size(44, 22)
		Me.txtZeroMin.TabIndex = 141
		Me.txtZeroMin.Text = "0"
		Me.txtZeroMin.Visible = False
		'
		'TxtBoardResetByInp4
		'
		Me.TxtBoardResetByInp4.AcceptsReturn = True
		Me.TxtBoardResetByInp4.AutoSize = False
		Me.TxtBoardResetByInp4.BackColor = System.Drawing.SystemColors.Window
		Me.TxtBoardResetByInp4.ContextMenu = Me.CMnuSave2BrdEffectRate
		Me.TxtBoardResetByInp4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtBoardResetByInp4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.TxtBoardResetByInp4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtBoardResetByInp4.Location = New System.Drawing.Point(101, 609)
		Me.TxtBoardResetByInp4.MaxLength = 6
		Me.TxtBoardResetByInp4.Name = "TxtBoardResetByInp4"
		Me.TxtBoardResetByInp4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtBoardResetByInp4.Size = New System.Drawing.Size(43, 22)
		Me.TxtBoardResetByInp4.TabIndex = 142
		Me.TxtBoardResetByInp4.Text = "0"
		Me.TxtBoardResetByInp4.Visible = False
		'
		'btnLineAlgol
		'
		Me.btnLineAlgol.ActiveLedColor = System.Drawing.Color.Red
		Me.btnLineAlgol.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnLineAlgol.Checked = True
		Me.btnLineAlgol.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnLineAlgol.FaceColor = System.Drawing.SystemColors.Control
		Me.btnLineAlgol.Location = New System.Drawing.Point(830, 595)
		Me.btnLineAlgol.Name = "btnLineAlgol"
		Me.btnLineAlgol.PushDepth = 4
		Me.btnLineAlgol.Size = New System.Drawing.Size(76, cB__SR001500)
		Me.btnLineAlgol.TabIndex = 143
		Me.btnLineAlgol.Text = "LA"
		Me.btnLineAlgol.Visible = False
		'
		'Gr_Limits
		'
		Me.Gr_Limits.Controls.Add(Me.chkActivateAutoMode)
		Me.Gr_Limits.Controls.Add(Me.txtVoltage_Limit_Type)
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
		Me.Gr_Limits.Location = New System.Drawing.Point(226, 203)
		Me.Gr_Limits.Name = "Gr_Limits"
		Me.Gr_Limits.Size = New System.Drawing.Size(298, 184)
		Me.Gr_Limits.TabIndex = 144
		Me.Gr_Limits.TabStop = False
		Me.Gr_Limits.Text = "Limits"
		'
		'chkActivateAutoMode
		'
		Me.chkActivateAutoMode.Location = New System.Drawing.Point(84, 163)
		Me.chkActivateAutoMode.Name = "chkActivateAutoMode"
		Me.chkActivateAutoMode.Size = New System.Drawing.Size(181, cB__SR003000)
		Me.chkActivateAutoMode.TabIndex = 153
		Me.chkActivateAutoMode.Text = "Activate Auto Mode"
		'
		'txtVoltage_Limit_Type
		'
		Me.txtVoltage_Limit_Type.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtVoltage_Limit_Type.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtVoltage_Limit_Type.Location = New System.Drawing.Point(221, 55)
		Me.txtVoltage_Limit_Type.Name = "txtVoltage_Limit_Type"
		Me.txtVoltage_Limit_Type.Size = New System.Drawing.Size(cB__SR003000, 23)
		Me.txtVoltage_Limit_Type.TabIndex = 152
		Me.txtVoltage_Limit_Type.Text = "1"
		Me.txtVoltage_Limit_Type.Visible = False
		'
		'txtMaxVoltageAbs
		'
		Me.txtMaxVoltageAbs.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtMaxVoltageAbs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtMaxVoltageAbs.Location = New System.Drawing.Point(134, 12)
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
		Me.lblUnitUpdateFreq.Location = New System.Drawing.Point(235, 130)
		Me.lblUnitUpdateFreq.Name = "lblUnitUpdateFreq"
		Me.lblUnitUpdateFreq.Size = New System.Drawing.Size(43, 23)
		Me.lblUnitUpdateFreq.TabIndex = 141
		Me.lblUnitUpdateFreq.Text = "Hz"
		Me.lblUnitUpdateFreq.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LbLUpdateFreq
		'
		Me.LbLUpdateFreq.BackColor = System.Drawing.SystemColors.Control
		Me.LbLUpdateFreq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLUpdateFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLUpdateFreq.Location = New System.Drawing.Point(19, 130)
		Me.LbLUpdateFreq.Name = "LbLUpdateFreq"
		Me.LbLUpdateFreq.Size = New System.Drawing.Size(143, 23)
		Me.LbLUpdateFreq.TabIndex = 140
		Me.LbLUpdateFreq.Text = "Update Frequency"
		Me.LbLUpdateFreq.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtUpdateFreq
		'
		Me.txtUpdateFreq.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtUpdateFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtUpdateFreq.Location = New System.Drawing.Point(163, 140)
		Me.txtUpdateFreq.Name = "txtUpdateFreq"
		Me.txtUpdateFreq.Size = New System.Drawing.Size(48, 23)
		Me.txtUpdateFreq.TabIndex = 139
		Me.txtUpdateFreq.Text = "0"
		'
		'LbL_Unit_V
		'
		Me.LbL_Unit_V.BackColor = System.Drawing.SystemColors.Control
		Me.LbL_Unit_V.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbL_Unit_V.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbL_Unit_V.Location = New System.Drawing.Point(235, 24)
		Me.LbL_Unit_V.Name = "LbL_Unit_V"
		Me.LbL_Unit_V.Size = New System.Drawing.Size(43, 23)
		Me.LbL_Unit_V.TabIndex = 138
		Me.LbL_Unit_V.Text = "V"
		Me.LbL_Unit_V.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LbL_Unit_Wgt_min
		'
		Me.LbL_Unit_Wgt_min.BackColor = System.Drawing.SystemColors.Control
		Me.LbL_Unit_Wgt_min.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbL_Unit_Wgt_min.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbL_Unit_Wgt_min.Location = New System.Drawing.Point(235, 97)
		Me.LbL_Unit_Wgt_min.Name = "LbL_Unit_Wgt_min"
		Me.LbL_Unit_Wgt_min.Size = New System.Drawing.Size(43, 23)
		Me.LbL_Unit_Wgt_min.TabIndex = 137
		Me.LbL_Unit_Wgt_min.Text = "kg"
		Me.LbL_Unit_Wgt_min.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LbL_Unit_Wgt_max
		'
		Me.LbL_Unit_Wgt_max.BackColor = System.Drawing.SystemColors.Control
		Me.LbL_Unit_Wgt_max.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbL_Unit_Wgt_max.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbL_Unit_Wgt_max.Location = New System.Drawing.Point(235, 60)
		Me.LbL_Unit_Wgt_max.Name = "LbL_Unit_Wgt_max"
		Me.LbL_Unit_Wgt_max.Size = New System.Drawing.Size(43, 23)
		Me.LbL_Unit_Wgt_max.TabIndex = 136
		Me.LbL_Unit_Wgt_max.Text = "kg"
		Me.LbL_Unit_Wgt_max.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LbLMaxVoltage
		'
		Me.LbLMaxVoltage.BackColor = System.Drawing.SystemColors.Control
		Me.LbLMaxVoltage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLMaxVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLMaxVoltage.Location = New System.Drawing.Point(18, 24)
		Me.LbLMaxVoltage.Name = "LbLMaxVoltage"
		Me.LbLMaxVoltage.Size = New System.Drawing.Size(101, 23)
		Me.LbLMaxVoltage.TabIndex = 135
		Me.LbLMaxVoltage.Text = "Voltage Max."
		Me.LbLMaxVoltage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtMaxVoltage
		'
		Me.txtMaxVoltage.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtMaxVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtMaxVoltage.Location = New System.Drawing.Point(136, cB__SR001500)
		Me.txtMaxVoltage.Name = "txtMaxVoltage"
		Me.txtMaxVoltage.Size = New System.Drawing.Size(76, 23)
		Me.txtMaxVoltage.TabIndex = 134
		Me.txtMaxVoltage.Text = "100"
		'
		'LbLMin
		'
		Me.LbLMin.BackColor = System.Drawing.SystemColors.Control
		Me.LbLMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLMin.Location = New System.Drawing.Point(18, 97)
		Me.LbLMin.Name = "LbLMin"
		Me.LbLMin.Size = New System.Drawing.Size(101, 23)
		Me.LbLMin.TabIndex = 133
		Me.LbLMin.Text = "Weight Min."
		Me.LbLMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LbLMax
		'
		Me.LbLMax.BackColor = System.Drawing.SystemColors.Control
		Me.LbLMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.LbLMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.LbLMax.Location = New System.Drawing.Point(18, 60)
		Me.LbLMax.Name = "LbLMax"
		Me.LbLMax.Size = New System.Drawing.Size(101, 23)
		Me.LbLMax.TabIndex = 132
		Me.LbLMax.Text = "Weight Max."
		Me.LbLMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtMinWgt
		'
		Me.txtMinWgt.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtMinWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtMinWgt.Location = New System.Drawing.Point(136, 107)
		Me.txtMinWgt.Name = "txtMinWgt"
		Me.txtMinWgt.Size = New System.Drawing.Size(76, 23)
		Me.txtMinWgt.TabIndex = cB__SR000400
		Me.txtMinWgt.Text = "0"
		'
		'txtMaxWgt
		'
		Me.txtMaxWgt.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtMaxWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtMaxWgt.Location = New System.Drawing.Point(136, 70)
		Me.txtMaxWgt.Name = "txtMaxWgt"
		Me.txtMaxWgt.Size = New System.Drawing.Size(76, 23)
		Me.txtMaxWgt.TabIndex = 130
		Me.txtMaxWgt.Text = "100"
		'
		'GrUsersNotes
		'
		Me.GrUsersNotes.Controls.Add(Me.txtUsersNote)
		Me.GrUsersNotes.Location = New System.Drawing.Point(168, 309)
		Me.GrUsersNotes.Name = "GrUsersNotes"
		Me.GrUsersNotes.Size = New System.Drawing.Size(256, 82)
		Me.GrUsersNotes.TabIndex = 145
		Me.GrUsersNotes.TabStop = False
		Me.GrUsersNotes.Text = "User's Notes"
		'
		'txtUsersNote
		'
		Me.txtUsersNote.AcceptsReturn = True
		Me.txtUsersNote.AutoSize = False
		Me.txtUsersNote.BackColor = System.Drawing.SystemColors.Window
		Me.txtUsersNote.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtUsersNote.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtUsersNote.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtUsersNote.Location = New System.Drawing.Point(12, 18)
		Me.txtUsersNote.MaxLength = 0
		Me.txtUsersNote.Multiline = True
		Me.txtUsersNote.Name = "txtUsersNote"
		Me.txtUsersNote.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtUsersNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.txtUsersNote.Size = New System.Drawing.Size(236, 50)
		Me.txtUsersNote.TabIndex = 116
		Me.txtUsersNote.Text = "Type here your notes"
		'
		'btnShowRT_Graph
		'
		Me.btnShowRT_Graph.ActiveLedColor = System.Drawing.Color.Red
		Me.btnShowRT_Graph.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Flat
		Me.btnShowRT_Graph.Checked = True
		Me.btnShowRT_Graph.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnShowRT_Graph.FaceColor = System.Drawing.SystemColors.Control
		Me.btnShowRT_Graph.LedShape = JalveVex.Win.Widgets.ShapeKinds.Ellipse
		Me.btnShowRT_Graph.Location = New System.Drawing.Point(528, 314)
		Me.btnShowRT_Graph.Name = "btnShowRT_Graph"
		Me.btnShowRT_Graph.PushDepth = 4
		Me.btnShowRT_Graph.Shape = JalveVex.Win.Widgets.ShapeKinds.ArrowWide
		Me.btnShowRT_Graph.Size = New System.Drawing.Size(106, 59)
		Me.btnShowRT_Graph.TabIndex = 146
		Me.btnShowRT_Graph.Text = "Data Logger"
		'
		'AxMSComm1
		'
		Me.AxMSComm1.Enabled = True
		Me.AxMSComm1.Location = New System.Drawing.Point(-7, 9)
		Me.AxMSComm1.Name = "AxMSComm1"
		Me.AxMSComm1.OcxState = CType(resources.GetObject("AxMSComm1.OcxState"), System.Windows.Forms.AxHost.State)
		Me.AxMSComm1.Size = New System.Drawing.Size(47, 47)
		Me.AxMSComm1.TabIndex = 125
		'
		'TimerMainLoop
		'
		Me.TimerMainLoop.Interval = cSR200
		'
		'txtBufferSize
		'
		Me.txtBufferSize.AcceptsReturn = True
		Me.txtBufferSize.AutoSize = False
		Me.txtBufferSize.BackColor = System.Drawing.SystemColors.Window
		Me.txtBufferSize.ContextMenu = Me.CMnuSave2BrdEffectRate
		Me.txtBufferSize.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtBufferSize.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.txtBufferSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtBufferSize.Location = New System.Drawing.Point(900, 546)
		Me.txtBufferSize.MaxLength = 6
		Me.txtBufferSize.Name = "txtBufferSize"
		Me.txtBufferSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtBufferSize.Size = New System.Drawing.Size(43, 22)
		Me.txtBufferSize.TabIndex = 147
		Me.txtBufferSize.Text = "0"
		Me.txtBufferSize.Visible = False
		'
		'A2d_Weight
		'
		Me.AutoScale = False
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
		Me.ClientSize = New System.Drawing.Size(950, 640)
		Me.Controls.Add(Me.txtBufferSize)
		Me.Controls.Add(Me.TxtBoardResetByInp4)
		Me.Controls.Add(Me.txtZeroMin)
		Me.Controls.Add(Me.txtZeroMax)
		Me.Controls.Add(Me.txtStatus)
		Me.Controls.Add(Me.AxMSComm1)
		Me.Controls.Add(Me.GrCurrentReading)
		Me.Controls.Add(Me.btnShowRT_Graph)
		Me.Controls.Add(Me.GrUsersNotes)
		Me.Controls.Add(Me.btnLineAlgol)
		Me.Controls.Add(Me.GrZero)
		Me.Controls.Add(Me.btnSuspendResume)
		Me.Controls.Add(Me.LblWelcome)
		Me.Controls.Add(Me.ProgressBar_0)
		Me.Controls.Add(Me.LbLErrorMessage)
		Me.Controls.Add(Me.Gr_Filters)
		Me.Controls.Add(Me.Thermometer1)
		Me.Controls.Add(Me.btnShow_I_O)
		Me.Controls.Add(Me.Gr_In_Out)
		Me.Controls.Add(Me.Cbx_Unit)
		Me.Controls.Add(Me.LBLWork)
		Me.Controls.Add(Me.btnZero)
		Me.Controls.Add(Me.clstPorts)
		Me.Controls.Add(Me.ProgressBar0)
		Me.Controls.Add(Me.btnShowHistGraph)
		Me.Controls.Add(Me.btnStartSave2file)
		Me.Controls.Add(Me.btnStop)
		Me.Controls.Add(Me.btnStart)
		Me.Controls.Add(Me.fraParameters)
		Me.Controls.Add(Me.Gr_Limits)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.Menu = Me.MainMenu1
		Me.Name = "A2d_Weight"
		Me.Text = "ELRELIO-WIM-MONITOR"
		Me.fraParameters.ResumeLayout(False)
		Me.GrCurrentReading.ResumeLayout(False)
		Me.GrLoopTime.ResumeLayout(False)
		Me.GrPortName.ResumeLayout(False)
		Me.Gr_In_Out.ResumeLayout(False)
		Me.Gr_Analog_Out.ResumeLayout(False)
		Me.Gr_Outputs.ResumeLayout(False)
		Me.Gr_Inputs.ResumeLayout(False)
		Me.Gr_Filters.ResumeLayout(False)
		Me.GrZero.ResumeLayout(False)
		Me.Gr_Limits.ResumeLayout(False)
		Me.GrUsersNotes.ResumeLayout(False)
		CType(Me.AxMSComm1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class

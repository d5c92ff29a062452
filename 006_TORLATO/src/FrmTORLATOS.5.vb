Option Explicit On
Option Strict On

Imports JalveVex.Win.Widgets
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.clstPorts = New System.Windows.Forms.CheckedListBox
        Me.LBLWork = New System.Windows.Forms.Label
        Me.GrFiltering = New System.Windows.Forms.GroupBox
        Me.LbLFilter1 = New System.Windows.Forms.Label
        Me.LbLFilter2 = New System.Windows.Forms.Label
        Me.txtFilter1 = New System.Windows.Forms.TextBox
        Me.txtFilter2 = New System.Windows.Forms.TextBox
        Me.LbLDecimator = New System.Windows.Forms.Label
        Me.txtDecimator = New System.Windows.Forms.TextBox
        Me.btnSaveToBoard = New JalveVex.Win.Widgets.MultimediaButton
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblErrMessage = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GrParameters = New System.Windows.Forms.GroupBox
        Me.GrWim_Parameters = New System.Windows.Forms.GroupBox
        Me.btnWeightCorrFactor = New System.Windows.Forms.Button
        Me.txtSpeedCorrectionFactor = New System.Windows.Forms.TextBox
        Me.LbLSpeedCorrectionFactor = New System.Windows.Forms.Label
        Me.txtMaxSpeed = New System.Windows.Forms.TextBox
        Me.LbLUnit_MaxSpeed = New System.Windows.Forms.Label
        Me.LbLMaxSpeed = New System.Windows.Forms.Label
        Me.txtScaleWidth = New System.Windows.Forms.TextBox
        Me.LbLUnit_ScaleWidth = New System.Windows.Forms.Label
        Me.LbLScaleWidth = New System.Windows.Forms.Label
        Me.txtThreshold = New System.Windows.Forms.TextBox
        Me.LbLUnit_threshold = New System.Windows.Forms.Label
        Me.LbLThreshold = New System.Windows.Forms.Label
        Me.GrCW_WAM = New System.Windows.Forms.GroupBox
        Me.GrPackageDitection = New System.Windows.Forms.GroupBox
        Me.txtRangeSize = New System.Windows.Forms.TextBox
        Me.LbLRangeSize = New System.Windows.Forms.Label
        Me.btnSortRange = New System.Windows.Forms.Button
        Me.GrOpticSensor = New System.Windows.Forms.GroupBox
        Me.txtOpticSensorTimeout = New System.Windows.Forms.TextBox
        Me.LbLUnitOpticSensorTimeout = New System.Windows.Forms.Label
        Me.LbLOpticSensorTimeout = New System.Windows.Forms.Label
        Me.ChkOpticSensorInUse = New System.Windows.Forms.CheckBox
        Me.GrThreshold = New System.Windows.Forms.GroupBox
        Me.txtThreshold_In_CW = New System.Windows.Forms.TextBox
        Me.LBLUnitThreshold_In_CW = New System.Windows.Forms.Label
        Me.LBLThreshold_In_CW = New System.Windows.Forms.Label
        Me.txtMinTimeMS_onScale = New System.Windows.Forms.TextBox
        Me.LBLUnitMinTimeMS_onScale = New System.Windows.Forms.Label
        Me.LBLMinTimeMS_onScale = New System.Windows.Forms.Label
        Me.txtSamplingRate_CW = New System.Windows.Forms.TextBox
        Me.txtImpactLevel_CW = New System.Windows.Forms.TextBox
        Me.LbLUnitImpactLevel_CW = New System.Windows.Forms.Label
        Me.LbLImpactLevel_CW = New System.Windows.Forms.Label
        Me.LBLUnitSamplingRate_CW = New System.Windows.Forms.Label
        Me.LBLSamplingRate_CW = New System.Windows.Forms.Label
        Me.chkCW_modeStartsByReSet = New System.Windows.Forms.CheckBox
        Me.ChkGroup = New System.Windows.Forms.CheckBox
        Me.btnSensors = New System.Windows.Forms.Button
        Me.GrCowParam = New System.Windows.Forms.GroupBox
        Me.LbLUnit_SampRate = New System.Windows.Forms.Label
        Me.txtSampleRate = New System.Windows.Forms.TextBox
        Me.LbLSanpleRate = New System.Windows.Forms.Label
        Me.TxtThreshold_In = New System.Windows.Forms.TextBox
        Me.LbLUnit_Out = New System.Windows.Forms.Label
        Me.LbLThreshold_Out = New System.Windows.Forms.Label
        Me.TxtThreshold_Out = New System.Windows.Forms.TextBox
        Me.LbLUnit_In = New System.Windows.Forms.Label
        Me.LbLThreshold_In = New System.Windows.Forms.Label
        Me.ChkStartsByReset = New System.Windows.Forms.CheckBox
        Me.GrSpecParam = New System.Windows.Forms.GroupBox
        Me.LbLSpeedFilter = New System.Windows.Forms.Label
        Me.txtKoeff = New System.Windows.Forms.TextBox
        Me.LbLKoeff = New System.Windows.Forms.Label
        Me.Cbx_Unit = New System.Windows.Forms.ComboBox
        Me.Gr_Start_End_Mode = New System.Windows.Forms.GroupBox
        Me.RB_Starts_Ends_by_input1_on_input2_on = New System.Windows.Forms.RadioButton
        Me.RB_Starts_Ends_by_input1_on_off = New System.Windows.Forms.RadioButton
        Me.RB_Starts_by_PC = New System.Windows.Forms.RadioButton
        Me.ChkmodeStartsByReSet = New System.Windows.Forms.CheckBox
        Me.GrCommunication = New System.Windows.Forms.GroupBox
        Me.LbLRS485addressName = New System.Windows.Forms.Label
        Me.btnSuspendResume = New System.Windows.Forms.Button
        Me.ChkWithPC = New System.Windows.Forms.CheckBox
        Me.txtRS485address = New System.Windows.Forms.TextBox
        Me.GrBaudrate = New System.Windows.Forms.GroupBox
        Me.LbLUnitRecoveryTimeout = New System.Windows.Forms.Label
        Me.txtRecoveryTimeout = New System.Windows.Forms.TextBox
        Me.LbLBaudRate = New System.Windows.Forms.Label
        Me.GrPortName = New System.Windows.Forms.GroupBox
        Me.LbLShortPortName = New System.Windows.Forms.Label
        Me.ChkGetResultsimmediately = New System.Windows.Forms.CheckBox
        Me.ContextMenuGrParam = New System.Windows.Forms.ContextMenu
        Me.ctmShowSimulatorForm = New System.Windows.Forms.MenuItem
        Me.GrAutoZero = New System.Windows.Forms.GroupBox
        Me.btnMore = New System.Windows.Forms.Button
        Me.chkAutoZeroAct = New System.Windows.Forms.CheckBox
        Me.txtAutoZero_TimeLimit = New System.Windows.Forms.TextBox
        Me.txtZeroMax = New System.Windows.Forms.TextBox
        Me.txtZeroMin = New System.Windows.Forms.TextBox
        Me.LbLUnit_AutoTare_TimeLimit = New System.Windows.Forms.Label
        Me.LbLUnit_TareMin = New System.Windows.Forms.Label
        Me.LbLUnit_TareMax = New System.Windows.Forms.Label
        Me.LbLZeroMax = New System.Windows.Forms.Label
        Me.LbLAutoTare_TimeLimit = New System.Windows.Forms.Label
        Me.LbLZeroMin = New System.Windows.Forms.Label
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.MenuExit = New System.Windows.Forms.MenuItem
        Me.MenuTools = New System.Windows.Forms.MenuItem
        Me.MenuShowAnalogOutput = New System.Windows.Forms.MenuItem
        Me.MenuSelectBaudRate = New System.Windows.Forms.MenuItem
        Me.MenuBR19200 = New System.Windows.Forms.MenuItem
        Me.MenuBR28800 = New System.Windows.Forms.MenuItem
        Me.MenuBR38400 = New System.Windows.Forms.MenuItem
        Me.MenuBR57600 = New System.Windows.Forms.MenuItem
        Me.MenuBR115200 = New System.Windows.Forms.MenuItem
        Me.MenuSetpoints = New System.Windows.Forms.MenuItem
        Me.MenuSamplingRate = New System.Windows.Forms.MenuItem
        Me.Menu_USB_port = New System.Windows.Forms.MenuItem
        Me.MenuSR17578 = New System.Windows.Forms.MenuItem
        Me.MenuSR12500 = New System.Windows.Forms.MenuItem
        Me.MenuSR10000 = New System.Windows.Forms.MenuItem
        Me.MenuSR8500 = New System.Windows.Forms.MenuItem
        Me.MenuSR5000 = New System.Windows.Forms.MenuItem
        Me.MenuSR4000 = New System.Windows.Forms.MenuItem
        Me.MenuSR3000 = New System.Windows.Forms.MenuItem
        Me.MenuSR2000 = New System.Windows.Forms.MenuItem
        Me.MenuSR1500 = New System.Windows.Forms.MenuItem
        Me.MenuSR1000 = New System.Windows.Forms.MenuItem
        Me.MenuSR800 = New System.Windows.Forms.MenuItem
        Me.MenuSR500 = New System.Windows.Forms.MenuItem
        Me.MenuSR400 = New System.Windows.Forms.MenuItem
        Me.MenuSR300 = New System.Windows.Forms.MenuItem
        Me.MenuSR200 = New System.Windows.Forms.MenuItem
        Me.Menu_SCI_port = New System.Windows.Forms.MenuItem
        Me.MenuSR_sci_3 = New System.Windows.Forms.MenuItem
        Me.MenuSR_sci_50 = New System.Windows.Forms.MenuItem
        Me.MenuSR_sci_100 = New System.Windows.Forms.MenuItem
        Me.MenuSetToDefaultParameters = New System.Windows.Forms.MenuItem
        Me.LbLResolutionCap = New System.Windows.Forms.Label
        Me.LbLResolution = New System.Windows.Forms.Label
        Me.GrTimeout = New System.Windows.Forms.GroupBox
        Me.txtWim_Timeout = New System.Windows.Forms.TextBox
        Me.LbLUnit_Timeout = New System.Windows.Forms.Label
        Me.LbLWim_Timeout = New System.Windows.Forms.Label
        Me.GrCurWeight = New System.Windows.Forms.GroupBox
        Me.LbLUnit = New System.Windows.Forms.Label
        Me.LbLStabilityComments = New System.Windows.Forms.Label
        Me.LbLStability = New System.Windows.Forms.Label
        Me.LbLA2DPoints = New System.Windows.Forms.Label
        Me.DLED_WGT = New JalveVex.Win.Widgets.DigitalLED
        Me.LbLWeight = New System.Windows.Forms.Label
        Me.txtWork = New System.Windows.Forms.TextBox
        Me.LbLWork2 = New System.Windows.Forms.Label
        Me.GrNewWimParam = New System.Windows.Forms.GroupBox
        Me.btnSimDots = New System.Windows.Forms.Button
        Me.txtInput4Status = New System.Windows.Forms.TextBox
        Me.cbxInput4Status = New System.Windows.Forms.ComboBox
        Me.LbLInput4Mode = New System.Windows.Forms.Label
        Me.txtInput3Status = New System.Windows.Forms.TextBox
        Me.cbxInput3xStatus = New System.Windows.Forms.ComboBox
        Me.LbLInput3Mode = New System.Windows.Forms.Label
        Me.txtExpectedSpeed = New System.Windows.Forms.TextBox
        Me.LbLUnitExpectedSpeed = New System.Windows.Forms.Label
        Me.LbLExpectedSpeed = New System.Windows.Forms.Label
        Me.TxtIntegration = New System.Windows.Forms.TextBox
        Me.LbLUnitIntegration = New System.Windows.Forms.Label
        Me.LbLIntegration = New System.Windows.Forms.Label
        Me.txtMainReadings = New System.Windows.Forms.TextBox
        Me.LbLUnitMainReadings = New System.Windows.Forms.Label
        Me.LbLSensitivity = New System.Windows.Forms.Label
        Me.txtStartNoise = New System.Windows.Forms.TextBox
        Me.LbLUnitStartNoise = New System.Windows.Forms.Label
        Me.LbLImpactLevel_wim = New System.Windows.Forms.Label
        Me.txtTime_Limit_ms = New System.Windows.Forms.TextBox
        Me.LbLUnitStartUp_ms = New System.Windows.Forms.Label
        Me.LbLTime_Limit_ms = New System.Windows.Forms.Label
        Me.FraFillingDefinition = New System.Windows.Forms.GroupBox
        Me.BtnOutput4 = New System.Windows.Forms.Button
        Me.btnUnReDo = New System.Windows.Forms.Button
        Me.GrLibrary = New System.Windows.Forms.GroupBox
        Me.ChkSave2Library = New System.Windows.Forms.CheckBox
        Me.txtLibName = New System.Windows.Forms.TextBox
        Me.btnLibrary = New System.Windows.Forms.Button
        Me.GrLazyFilling = New System.Windows.Forms.GroupBox
        Me.ChkLazyFillingActive = New System.Windows.Forms.CheckBox
        Me.fraStabilizationCriterion = New System.Windows.Forms.GroupBox
        Me.LbLStabilizationTimeoutUnit = New System.Windows.Forms.Label
        Me.LbLTareTime_msUnit = New System.Windows.Forms.Label
        Me.LbLUnitDeltaWeight = New System.Windows.Forms.Label
        Me.txtStabilizationTimeout = New System.Windows.Forms.TextBox
        Me.LbLStabilizationTimeout = New System.Windows.Forms.Label
        Me.txtDeltaTime_ms = New System.Windows.Forms.TextBox
        Me.LbLDeltaTime_ms = New System.Windows.Forms.Label
        Me.txtWeightInterval = New System.Windows.Forms.TextBox
        Me.LbLDeltaWeight = New System.Windows.Forms.Label
        Me.fraFastSpeedConfig = New System.Windows.Forms.GroupBox
        Me.FraFast = New System.Windows.Forms.GroupBox
        Me.LbLOutput1 = New System.Windows.Forms.Label
        Me.LbLOut1out2 = New System.Windows.Forms.Label
        Me._Option1_2 = New System.Windows.Forms.RadioButton
        Me._Option1_1 = New System.Windows.Forms.RadioButton
        Me.FraSlow = New System.Windows.Forms.GroupBox
        Me.lblOut2Opt2 = New System.Windows.Forms.Label
        Me.lblOut2Opt1 = New System.Windows.Forms.Label
        Me.FraWgt_time = New System.Windows.Forms.GroupBox
        Me.chkSplitted_1st_Batch = New System.Windows.Forms.CheckBox
        Me.txtSetpoint1 = New System.Windows.Forms.TextBox
        Me.txtSetpoint3 = New System.Windows.Forms.TextBox
        Me.txtSetpoint2 = New System.Windows.Forms.TextBox
        Me.cbxSetPointIndex = New System.Windows.Forms.ComboBox
        Me.txtFill_Timeout_sec = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LbLTimeoutUnit = New System.Windows.Forms.Label
        Me.LblTimeout = New System.Windows.Forms.Label
        Me.txtFill_Timeout = New System.Windows.Forms.TextBox
        Me.LbLUnitSlowAmount = New System.Windows.Forms.Label
        Me.LbLUnitSetPoint = New System.Windows.Forms.Label
        Me.txtSlowSpeedAmount = New System.Windows.Forms.TextBox
        Me.ChkAutoCorrection = New System.Windows.Forms.CheckBox
        Me.txtBufferSize = New System.Windows.Forms.TextBox
        Me.LbLSlowAmount = New System.Windows.Forms.Label
        Me.LbLTargetAmount = New System.Windows.Forms.Label
        Me.LbLCounterPar = New System.Windows.Forms.Label
        Me.FraValidationLimits = New System.Windows.Forms.GroupBox
        Me.LbLUnitLoLim = New System.Windows.Forms.Label
        Me.txtHiLimit = New System.Windows.Forms.TextBox
        Me.txtStartFromNumber = New System.Windows.Forms.TextBox
        Me.LbLHiLimit = New System.Windows.Forms.Label
        Me.lbLStartFromNumber = New System.Windows.Forms.Label
        Me.FraFillingBy = New System.Windows.Forms.GroupBox
        Me._OptFillingBy_1 = New System.Windows.Forms.RadioButton
        Me._OptFillingBy_2 = New System.Windows.Forms.RadioButton
        Me.FraAutoTare = New System.Windows.Forms.GroupBox
        Me.LbLUnitTareLoLimit = New System.Windows.Forms.Label
        Me.LbLUnitTareHiLimit = New System.Windows.Forms.Label
        Me.ChkAutoTare = New System.Windows.Forms.CheckBox
        Me.txtTareHiLimit = New System.Windows.Forms.TextBox
        Me.txtTareLoLimit = New System.Windows.Forms.TextBox
        Me.LbLTareHiLimit = New System.Windows.Forms.Label
        Me.LbLTareLoLimit = New System.Windows.Forms.Label
        Me.txtSamplingRate = New System.Windows.Forms.TextBox
        Me.ContextMenuSelectAddress = New System.Windows.Forms.ContextMenu
        Me.GrGroup = New System.Windows.Forms.GroupBox
        Me.GrMachines = New System.Windows.Forms.GroupBox
        Me.ListboxGroup = New System.Windows.Forms.ListBox
        Me.btnSetGroup = New System.Windows.Forms.Button
        Me.GrPorts = New System.Windows.Forms.GroupBox
        Me.ListBoxPorts = New System.Windows.Forms.ListBox
        Me.GrStabilization = New System.Windows.Forms.GroupBox
        Me.txtSortStabilizationTimeout = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.LBLSortStabilizationTimeout = New System.Windows.Forms.Label
        Me.TxtStabilizationTime = New System.Windows.Forms.TextBox
        Me.LBLUnitStabilizationTime = New System.Windows.Forms.Label
        Me.LBLStabilizationTime = New System.Windows.Forms.Label
        Me.txtStableDeltaWeight = New System.Windows.Forms.TextBox
        Me.LBLUnitStableDeltaWeight = New System.Windows.Forms.Label
        Me.LBLStableDeltaWeight = New System.Windows.Forms.Label
        Me.GrZeroResetTime = New System.Windows.Forms.GroupBox
        Me.txtInput3_ZT_sec = New System.Windows.Forms.TextBox
        Me.LbLAverZeroTime_ms = New System.Windows.Forms.Label
        Me.LbLInput3_ZT_sec = New System.Windows.Forms.Label
        Me.txtAverZeroTime_ms = New System.Windows.Forms.TextBox
        Me.LbLResetInp4Time = New System.Windows.Forms.Label
        Me.txtResetInp4Time = New System.Windows.Forms.TextBox
        Me.btnLiW_Information = New JalveVex.Win.Widgets.MultimediaButton
        Me.txtSetPointIndex = New System.Windows.Forms.TextBox
        Me.LbLTimeoutMessage = New System.Windows.Forms.Label
        Me.TimerPasswordTimeout = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMenu = New System.Windows.Forms.Timer(Me.components)
        Me.ChkWiMmodeStartByReset = New System.Windows.Forms.CheckBox
        Me.CMLang = New System.Windows.Forms.ContextMenu
        Me.btnLang = New System.Windows.Forms.Button
        Me.GrManualZero = New System.Windows.Forms.GroupBox
        Me.LbLCloseManualZero = New System.Windows.Forms.Label
        Me.txtMaxZeroShift = New System.Windows.Forms.TextBox
        Me.LbLUnitMaxZeroShift = New System.Windows.Forms.Label
        Me.LbLMaxZeroShift = New System.Windows.Forms.Label
        Me.GrMinMaxLimitationType = New System.Windows.Forms.GroupBox
        Me.txtAllowChangeAZ_Limits = New System.Windows.Forms.TextBox
        Me.txtAllowByMZ_ChangeAZLimits = New System.Windows.Forms.TextBox
        Me.txtMinMaxLimitationType = New System.Windows.Forms.TextBox
        Me.RB_SemiFloating = New System.Windows.Forms.RadioButton
        Me.RB_Floating = New System.Windows.Forms.RadioButton
        Me.RB_Fixed = New System.Windows.Forms.RadioButton
        Me.TimerMainLoop = New System.Windows.Forms.Timer(Me.components)
        Me.GrFiltering.SuspendLayout()
        Me.GrParameters.SuspendLayout()
        Me.GrWim_Parameters.SuspendLayout()
        Me.GrCW_WAM.SuspendLayout()
        Me.GrPackageDitection.SuspendLayout()
        Me.GrOpticSensor.SuspendLayout()
        Me.GrThreshold.SuspendLayout()
        Me.GrCowParam.SuspendLayout()
        Me.GrSpecParam.SuspendLayout()
        Me.Gr_Start_End_Mode.SuspendLayout()
        Me.GrCommunication.SuspendLayout()
        Me.GrBaudrate.SuspendLayout()
        Me.GrPortName.SuspendLayout()
        Me.GrAutoZero.SuspendLayout()
        Me.GrTimeout.SuspendLayout()
        Me.GrCurWeight.SuspendLayout()
        Me.GrNewWimParam.SuspendLayout()
        Me.FraFillingDefinition.SuspendLayout()
        Me.GrLibrary.SuspendLayout()
        Me.GrLazyFilling.SuspendLayout()
        Me.fraStabilizationCriterion.SuspendLayout()
        Me.fraFastSpeedConfig.SuspendLayout()
        Me.FraFast.SuspendLayout()
        Me.FraSlow.SuspendLayout()
        Me.FraWgt_time.SuspendLayout()
        Me.FraValidationLimits.SuspendLayout()
        Me.FraFillingBy.SuspendLayout()
        Me.FraAutoTare.SuspendLayout()
        Me.GrGroup.SuspendLayout()
        Me.GrMachines.SuspendLayout()
        Me.GrPorts.SuspendLayout()
        Me.GrStabilization.SuspendLayout()
        Me.GrZeroResetTime.SuspendLayout()
        Me.GrManualZero.SuspendLayout()
        Me.GrMinMaxLimitationType.SuspendLayout()
        Me.SuspendLayout()
        '
        'clstPorts
        '
        Me.clstPorts.AccessibleDescription = "Checked ListBox to display the 4 main COM ports."
        Me.clstPorts.AccessibleName = "ComPorts CheckedListBox"
        Me.clstPorts.Enabled = False
        Me.clstPorts.Location = New System.Drawing.Point(-47, 8)
        Me.clstPorts.Name = "clstPorts"
        Me.clstPorts.Size = New System.Drawing.Size(98, 4)
        Me.clstPorts.TabIndex = 91
        Me.clstPorts.TabStop = False
        Me.clstPorts.Visible = False
        '
        'LBLWork
        '
        Me.LBLWork.Location = New System.Drawing.Point(-4, 84)
        Me.LBLWork.Name = "LBLWork"
        Me.LBLWork.Size = New System.Drawing.Size(44, 29)
        Me.LBLWork.TabIndex = 96
        Me.LBLWork.Text = "Work"
        Me.LBLWork.Visible = False
        '
        'GrFiltering
        '
        Me.GrFiltering.BackColor = System.Drawing.SystemColors.Control
        Me.GrFiltering.Controls.Add(Me.LbLFilter1)
        Me.GrFiltering.Controls.Add(Me.LbLFilter2)
        Me.GrFiltering.Controls.Add(Me.txtFilter1)
        Me.GrFiltering.Controls.Add(Me.txtFilter2)
        Me.GrFiltering.Controls.Add(Me.LbLDecimator)
        Me.GrFiltering.Controls.Add(Me.txtDecimator)
        Me.GrFiltering.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(177, Byte))
        Me.GrFiltering.Location = New System.Drawing.Point(240, 128)
        Me.GrFiltering.Name = "GrFiltering"
        Me.GrFiltering.Size = New System.Drawing.Size(204, 110)
        Me.GrFiltering.TabIndex = 109
        Me.GrFiltering.TabStop = False
        Me.GrFiltering.Text = "Filtering"
        '
        'LbLFilter1
        '
        Me.LbLFilter1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LbLFilter1.Location = New System.Drawing.Point(11, cSR2000_B)
        Me.LbLFilter1.Name = "LbLFilter1"
        Me.LbLFilter1.Size = New System.Drawing.Size(101, cSR3000_B)
        Me.LbLFilter1.TabIndex = 109
        Me.LbLFilter1.Text = "Filter1"
        Me.LbLFilter1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLFilter2
        '
        Me.LbLFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LbLFilter2.Location = New System.Drawing.Point(11, 56)
        Me.LbLFilter2.Name = "LbLFilter2"
        Me.LbLFilter2.Size = New System.Drawing.Size(101, cSR3000_B)
        Me.LbLFilter2.TabIndex = 108
        Me.LbLFilter2.Text = "Filter2"
        Me.LbLFilter2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFilter1
        '
        Me.txtFilter1.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.txtFilter1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtFilter1.Location = New System.Drawing.Point(120, 18)
        Me.txtFilter1.Name = "txtFilter1"
        Me.txtFilter1.Size = New System.Drawing.Size(64, 24)
        Me.txtFilter1.TabIndex = 107
        Me.txtFilter1.Text = "2"
        '
        'txtFilter2
        '
        Me.txtFilter2.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.txtFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtFilter2.Location = New System.Drawing.Point(120, 48)
        Me.txtFilter2.Name = "txtFilter2"
        Me.txtFilter2.Size = New System.Drawing.Size(64, 24)
        Me.txtFilter2.TabIndex = 106
        Me.txtFilter2.Text = "2"
        '
        'LbLDecimator
        '
        Me.LbLDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LbLDecimator.Location = New System.Drawing.Point(11, 83)
        Me.LbLDecimator.Name = "LbLDecimator"
        Me.LbLDecimator.Size = New System.Drawing.Size(101, 20)
        Me.LbLDecimator.TabIndex = 101
        Me.LbLDecimator.Text = "Decimator"
        Me.LbLDecimator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDecimator
        '
        Me.txtDecimator.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.txtDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtDecimator.Location = New System.Drawing.Point(120, 78)
        Me.txtDecimator.Name = "txtDecimator"
        Me.txtDecimator.Size = New System.Drawing.Size(63, 24)
        Me.txtDecimator.TabIndex = 100
        Me.txtDecimator.Text = "2"
        '
        'btnSaveToBoard
        '
        Me.btnSaveToBoard.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Raised
        Me.btnSaveToBoard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveToBoard.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.btnSaveToBoard.HighlightColor = System.Drawing.Color.LightSteelBlue
        Me.btnSaveToBoard.Location = New System.Drawing.Point(11, 370)
        Me.btnSaveToBoard.Name = "btnSaveToBoard"
        Me.btnSaveToBoard.Size = New System.Drawing.Size(220, 59)
        Me.btnSaveToBoard.TabIndex = 110
        Me.btnSaveToBoard.Text = "Save to Board"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(155, 625)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(728, 18)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 111
        Me.ProgressBar1.Visible = False
        '
        'lblErrMessage
        '
        Me.lblErrMessage.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.lblErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblErrMessage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(177, Byte))
        Me.lblErrMessage.Location = New System.Drawing.Point(81, 598)
        Me.lblErrMessage.Name = "lblErrMessage"
        Me.lblErrMessage.Size = New System.Drawing.Size(744, 23)
        Me.lblErrMessage.TabIndex = 112
        Me.lblErrMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErrMessage.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'GrParameters
        '
        Me.GrParameters.Controls.Add(Me.GrWim_Parameters)
        Me.GrParameters.Controls.Add(Me.GrCW_WAM)
        Me.GrParameters.Controls.Add(Me.btnSensors)
        Me.GrParameters.Controls.Add(Me.GrCowParam)
        Me.GrParameters.Controls.Add(Me.GrSpecParam)
        Me.GrParameters.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.GrParameters.Location = New System.Drawing.Point(455, 60)
        Me.GrParameters.Name = "GrParameters"
        Me.GrParameters.Size = New System.Drawing.Size(cA_RecoveryTimeout, 504)
        Me.GrParameters.TabIndex = 117
        Me.GrParameters.TabStop = False
        Me.GrParameters.Text = "  Parameters  "
        '
        'GrWim_Parameters
        '
        Me.GrWim_Parameters.Controls.Add(Me.btnWeightCorrFactor)
        Me.GrWim_Parameters.Controls.Add(Me.txtSpeedCorrectionFactor)
        Me.GrWim_Parameters.Controls.Add(Me.LbLSpeedCorrectionFactor)
        Me.GrWim_Parameters.Controls.Add(Me.txtMaxSpeed)
        Me.GrWim_Parameters.Controls.Add(Me.LbLUnit_MaxSpeed)
        Me.GrWim_Parameters.Controls.Add(Me.LbLMaxSpeed)
        Me.GrWim_Parameters.Controls.Add(Me.txtScaleWidth)
        Me.GrWim_Parameters.Controls.Add(Me.LbLUnit_ScaleWidth)
        Me.GrWim_Parameters.Controls.Add(Me.LbLScaleWidth)
        Me.GrWim_Parameters.Controls.Add(Me.txtThreshold)
        Me.GrWim_Parameters.Controls.Add(Me.LbLUnit_threshold)
        Me.GrWim_Parameters.Controls.Add(Me.LbLThreshold)
        Me.GrWim_Parameters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(177, Byte))
        Me.GrWim_Parameters.Location = New System.Drawing.Point(19, 253)
        Me.GrWim_Parameters.Name = "GrWim_Parameters"
        Me.GrWim_Parameters.Size = New System.Drawing.Size(289, 216)
        Me.GrWim_Parameters.TabIndex = 127
        Me.GrWim_Parameters.TabStop = False
        Me.GrWim_Parameters.Text = "Physical"
        '
        'btnWeightCorrFactor
        '
        Me.btnWeightCorrFactor.Enabled = False
        Me.btnWeightCorrFactor.Location = New System.Drawing.Point(16, 160)
        Me.btnWeightCorrFactor.Name = "btnWeightCorrFactor"
        Me.btnWeightCorrFactor.Size = New System.Drawing.Size(265, 49)
        Me.btnWeightCorrFactor.TabIndex = 129
        Me.btnWeightCorrFactor.Text = "Weight Correction Factors  jjjjjjjj kkkk llllll"
        '
        'txtSpeedCorrectionFactor
        '
        Me.txtSpeedCorrectionFactor.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.txtSpeedCorrectionFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtSpeedCorrectionFactor.Location = New System.Drawing.Point(227, 123)
        Me.txtSpeedCorrectionFactor.Name = "txtSpeedCorrectionFactor"
        Me.txtSpeedCorrectionFactor.Size = New System.Drawing.Size(50, cSR2000_B)
        Me.txtSpeedCorrectionFactor.TabIndex = 128
        Me.txtSpeedCorrectionFactor.Text = "1.321"
        '
        'LbLSpeedCorrectionFactor
        '
        Me.LbLSpeedCorrectionFactor.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.LbLSpeedCorrectionFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(177, Byte))
        Me.LbLSpeedCorrectionFactor.Location = New System.Drawing.Point(11, 130)
        Me.LbLSpeedCorrectionFactor.Name = "LbLSpeedCorrectionFactor"
        Me.LbLSpeedCorrectionFactor.Size = New System.Drawing.Size(213, 20)
        Me.LbLSpeedCorrectionFactor.TabIndex = 127
        Me.LbLSpeedCorrectionFactor.Text = "Speed Correction Factor"
        Me.LbLSpeedCorrectionFactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMaxSpeed
        '
        Me.txtMaxSpeed.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.txtMaxSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtMaxSpeed.Location = New System.Drawing.Point(140, 88)
        Me.txtMaxSpeed.Name = "txtMaxSpeed"
        Me.txtMaxSpeed.Size = New System.Drawing.Size(67, cSR2000_B)
        Me.txtMaxSpeed.TabIndex = 124
        Me.txtMaxSpeed.Text = "35"
        '
        'LbLUnit_MaxSpeed
        '
        Me.LbLUnit_MaxSpeed.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.LbLUnit_MaxSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LbLUnit_MaxSpeed.Location = New System.Drawing.Point(216, 93)
        Me.LbLUnit_MaxSpeed.Name = "LbLUnit_MaxSpeed"
        Me.LbLUnit_MaxSpeed.Size = New System.Drawing.Size(67, 20)
        Me.LbLUnit_MaxSpeed.TabIndex = 123
        Me.LbLUnit_MaxSpeed.Text = "km / h"
        Me.LbLUnit_MaxSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLMaxSpeed
        '
        Me.LbLMaxSpeed.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.LbLMaxSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(177, Byte))
        Me.LbLMaxSpeed.Location = New System.Drawing.Point(11, 93)
        Me.LbLMaxSpeed.Name = "LbLMaxSpeed"
        Me.LbLMaxSpeed.Size = New System.Drawing.Size(128, 20)
        Me.LbLMaxSpeed.TabIndex = 122
        Me.LbLMaxSpeed.Text = "Max Speed "
        Me.LbLMaxSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtScaleWidth
        '
        Me.txtScaleWidth.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.txtScaleWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtScaleWidth.Location = New System.Drawing.Point(140, 50)
        Me.txtScaleWidth.Name = "txtScaleWidth"
        Me.txtScaleWidth.Size = New System.Drawing.Size(67, cSR2000_B)
        Me.txtScaleWidth.TabIndex = 112
        Me.txtScaleWidth.Text = "0.83"
        '
        'LbLUnit_ScaleWidth
        '
        Me.LbLUnit_ScaleWidth.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.LbLUnit_ScaleWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LbLUnit_ScaleWidth.Location = New System.Drawing.Point(216, 56)
        Me.LbLUnit_ScaleWidth.Name = "LbLUnit_ScaleWidth"
        Me.LbLUnit_ScaleWidth.Size = New System.Drawing.Size(67, 20)
        Me.LbLUnit_ScaleWidth.TabIndex = 111
        Me.LbLUnit_ScaleWidth.Text = "m"
        Me.LbLUnit_ScaleWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLScaleWidth
        '
        Me.LbLScaleWidth.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.LbLScaleWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(177, Byte))
        Me.LbLScaleWidth.Location = New System.Drawing.Point(11, 56)
        Me.LbLScaleWidth.Name = "LbLScaleWidth"
        Me.LbLScaleWidth.Size = New System.Drawing.Size(128, 20)
        Me.LbLScaleWidth.TabIndex = 110
        Me.LbLScaleWidth.Text = "Scale Width"
        Me.LbLScaleWidth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtThreshold
        '
        Me.txtThreshold.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.txtThreshold.AutoSize = False
        Me.txtThreshold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtThreshold.Location = New System.Drawing.Point(140, 20)
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.Size = New System.Drawing.Size(67, 24)
        Me.txtThreshold.TabIndex = 109
        Me.txtThreshold.Text = "200"
        '
        'LbLUnit_threshold
        '
        Me.LbLUnit_threshold.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.LbLUnit_threshold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LbLUnit_threshold.Location = New System.Drawing.Point(216, 23)
        Me.LbLUnit_threshold.Name = "LbLUnit_threshold"
        Me.LbLUnit_threshold.Size = New System.Drawing.Size(67, 20)
        Me.LbLUnit_threshold.TabIndex = 108
        Me.LbLUnit_threshold.Text = "kg"
        Me.LbLUnit_threshold.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLThreshold
        '
        Me.LbLThreshold.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.LbLThreshold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(177, Byte))
        Me.LbLThreshold.Location = New System.Drawing.Point(11, 23)
        Me.LbLThreshold.Name = "LbLThreshold"
        Me.LbLThreshold.Size = New System.Drawing.Size(128, 20)
        Me.LbLThreshold.TabIndex = 107
        Me.LbLThreshold.Text = "Threshold"
        Me.LbLThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GrCW_WAM
        '
        Me.GrCW_WAM.BackColor = System.Drawing.SystemColors.Control
        Me.GrCW_WAM.Controls.Add(Me.GrPackageDitection)
        Me.GrCW_WAM.Controls.Add(Me.txtMinTimeMS_onScale)
        Me.GrCW_WAM.Controls.Add(Me.LBLUnitMinTimeMS_onScale)
        Me.GrCW_WAM.Controls.Add(Me.LBLMinTimeMS_onScale)
        Me.GrCW_WAM.Controls.Add(Me.txtSamplingRate_CW)
        Me.GrCW_WAM.Controls.Add(Me.txtImpactLevel_CW)
        Me.GrCW_WAM.Controls.Add(Me.LbLUnitImpactLevel_CW)
        Me.GrCW_WAM.Controls.Add(Me.LbLImpactLevel_CW)
        Me.GrCW_WAM.Controls.Add(Me.LBLUnitSamplingRate_CW)
        Me.GrCW_WAM.Controls.Add(Me.LBLSamplingRate_CW)
        Me.GrCW_WAM.Controls.Add(Me.chkCW_modeStartsByReSet)
        Me.GrCW_WAM.Controls.Add(Me.ChkGroup)
        Me.GrCW_WAM.Location = New System.Drawing.Point(11, cSR1500_B)
        Me.GrCW_WAM.Name = "GrCW_WAM"
        Me.GrCW_WAM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrCW_WAM.Size = New System.Drawing.Size(305, 436)
        Me.GrCW_WAM.TabIndex = 133
        Me.GrCW_WAM.TabStop = False
        Me.GrCW_WAM.Text = "Catch-Weigher Parameters"
        Me.GrCW_WAM.Visible = False
        '
        'GrPackageDitection
        '
        Me.GrPackageDitection.Anchor = CType(3, System.Windows.Forms.AnchorStyles)
        Me.GrPackageDitection.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.GrPackageDitection.Controls.Add(Me.txtRangeSize)
        Me.GrPackageDitection.Controls.Add(Me.LbLRangeSize)
        Me.GrPackageDitection.Controls.Add(Me.btnSortRange)
        Me.GrPackageDitection.Controls.Add(Me.GrOpticSensor)
        Me.GrPackageDitection.Controls.Add(Me.GrThreshold)
        Me.GrPackageDitection.Location = New System.Drawing.Point(cSR4000_B, 327)
        Me.GrPackageDitection.Name = "GrPackageDitection"
        Me.GrPackageDitection.Size = New System.Drawing.Size(280, 0)
        Me.GrPackageDitection.TabIndex = 157
        Me.GrPackageDitection.TabStop = False
        Me.GrPackageDitection.Text = ".   Package Detection  ."
        '
        'txtRangeSize
        '
        Me.txtRangeSize.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.txtRangeSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtRangeSize.Location = New System.Drawing.Point(232, 291)
        Me.txtRangeSize.Name = "txtRangeSize"
        Me.txtRangeSize.Size = New System.Drawing.Size(32, cSR2000_B)
        Me.txtRangeSize.TabIndex = 163
        Me.txtRangeSize.Text = "6"
        '
        'LbLRangeSize
        '
        Me.LbLRangeSize.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.LbLRangeSize.BackColor = System.Drawing.SystemColors.Control
        Me.LbLRangeSize.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LbLRangeSize.Location = New System.Drawing.Point(181, 296)
        Me.LbLRangeSize.Name = "LbLRangeSize"
        Me.LbLRangeSize.Size = New System.Drawing.Size(43, 20)
        Me.LbLRangeSize.TabIndex = 162
        Me.LbLRangeSize.Text = "Size"
        Me.LbLRangeSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSortRange
        '
        Me.btnSortRange.Location = New System.Drawing.Point(16, 233)
        Me.btnSortRange.Name = "btnSortRange"
        Me.btnSortRange.Size = New System.Drawing.Size(152, cSR1500_B)
        Me.btnSortRange.TabIndex = 161
        Me.btnSortRange.Text = "&Sorting Ranges"
        Me.btnSortRange.Visible = False
        '
        'GrOpticSensor
        '
        Me.GrOpticSensor.Anchor = CType(2, System.Windows.Forms.AnchorStyles)
        Me.GrOpticSensor.BackColor = System.Drawing.SystemColors.Control
        Me.GrOpticSensor.Controls.Add(Me.txtOpticSensorTimeout)
        Me.GrOpticSensor.Controls.Add(Me.LbLUnitOpticSensorTimeout)
        Me.GrOpticSensor.Controls.Add(Me.LbLOpticSensorTimeout)
        Me.GrOpticSensor.Controls.Add(Me.ChkOpticSensorInUse)
        Me.GrOpticSensor.Location = New System.Drawing.Point(16, -88)
        Me.GrOpticSensor.Name = "GrOpticSensor"
        Me.GrOpticSensor.Size = New System.Drawing.Size(253, 115)
        Me.GrOpticSensor.TabIndex = 159
        Me.GrOpticSensor.TabStop = False
        Me.GrOpticSensor.Text = "Optical Sensor"
        '
        'txtOpticSensorTimeout
        '
        Me.txtOpticSensorTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtOpticSensorTimeout.Location = New System.Drawing.Point(107, 51)
        Me.txtOpticSensorTimeout.Name = "txtOpticSensorTimeout"
        Me.txtOpticSensorTimeout.Size = New System.Drawing.Size(78, cSR2000_B)
        Me.txtOpticSensorTimeout.TabIndex = 164
        Me.txtOpticSensorTimeout.Text = "10000"
        '
        'LbLUnitOpticSensorTimeout
        '
        Me.LbLUnitOpticSensorTimeout.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LbLUnitOpticSensorTimeout.Location = New System.Drawing.Point(193, 56)
        Me.LbLUnitOpticSensorTimeout.Name = "LbLUnitOpticSensorTimeout"
        Me.LbLUnitOpticSensorTimeout.Size = New System.Drawing.Size(34, 20)
        Me.LbLUnitOpticSensorTimeout.TabIndex = 163
        Me.LbLUnitOpticSensorTimeout.Text = "ms"
        Me.LbLUnitOpticSensorTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLOpticSensorTimeout
        '
        Me.LbLOpticSensorTimeout.BackColor = System.Drawing.SystemColors.Control
        Me.LbLOpticSensorTimeout.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LbLOpticSensorTimeout.Location = New System.Drawing.Point(27, 56)
        Me.LbLOpticSensorTimeout.Name = "LbLOpticSensorTimeout"
        Me.LbLOpticSensorTimeout.Size = New System.Drawing.Size(74, 20)
        Me.LbLOpticSensorTimeout.TabIndex = 162
        Me.LbLOpticSensorTimeout.Text = "Timeout"
        Me.LbLOpticSensorTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChkOpticSensorInUse
        '
        Me.ChkOpticSensorInUse.Anchor = CType(2, System.Windows.Forms.AnchorStyles)
        Me.ChkOpticSensorInUse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.ChkOpticSensorInUse.ForeColor = System.Drawing.Color.Black
        Me.ChkOpticSensorInUse.Location = New System.Drawing.Point(27, 48)
        Me.ChkOpticSensorInUse.Name = "ChkOpticSensorInUse"
        Me.ChkOpticSensorInUse.Size = New System.Drawing.Size(198, 23)
        Me.ChkOpticSensorInUse.TabIndex = 158
        Me.ChkOpticSensorInUse.Text = "Optical Sensor in use"
        '
        'GrThreshold
        '
        Me.GrThreshold.Anchor = CType(1, System.Windows.Forms.AnchorStyles)
        Me.GrThreshold.BackColor = System.Drawing.SystemColors.Control
        Me.GrThreshold.Controls.Add(Me.txtThreshold_In_CW)
        Me.GrThreshold.Controls.Add(Me.LBLUnitThreshold_In_CW)
        Me.GrThreshold.Controls.Add(Me.LBLThreshold_In_CW)
        Me.GrThreshold.Location = New System.Drawing.Point(cSR4000_B, 377)
        Me.GrThreshold.Name = "GrThreshold"
        Me.GrThreshold.Size = New System.Drawing.Size(ciFilter_Max, 74)
        Me.GrThreshold.TabIndex = 160
        Me.GrThreshold.TabStop = False
        Me.GrThreshold.Text = "  Threshold  "
        '
        'txtThreshold_In_CW
        '
        Me.txtThreshold_In_CW.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.txtThreshold_In_CW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.txtThreshold_In_CW.Location = New System.Drawing.Point(125, 145)
        Me.txtThreshold_In_CW.Name = "txtThreshold_In_CW"
        Me.txtThreshold_In_CW.Size = New System.Drawing.Size(63, cSR2000_B)
        Me.txtThreshold_In_CW.TabIndex = 155
        Me.txtThreshold_In_CW.Text = "30"
        '
        'LBLUnitThreshold_In_CW
        '
        Me.LBLUnitThreshold_In_CW.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.LBLUnitThreshold_In_CW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(204, Byte))
        Me.LBLUnitThreshold_In_CW.Location = New System.Drawing.Point(195, 153)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub
End Class

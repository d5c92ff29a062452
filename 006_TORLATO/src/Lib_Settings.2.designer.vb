Partial Class Lib_Settings
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Lib_Settings))
        Me.GrLibraryFiles = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Lst_bx_LibraryFiles = New System.Windows.Forms.ListBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSaveToBoard = New System.Windows.Forms.Button()
        Me.GrBoxLibraryParameters = New System.Windows.Forms.GroupBox()
        Me.GrLibrary = New System.Windows.Forms.GroupBox()
        Me.ChkSave2Library = New System.Windows.Forms.CheckBox()
        Me.txtLibName = New System.Windows.Forms.TextBox()
        Me.btnLibrary = New System.Windows.Forms.Button()
        Me.GrLazyFilling = New System.Windows.Forms.GroupBox()
        Me.ChkLazyFillingActive = New System.Windows.Forms.CheckBox()
        Me.fraStabilizationCriterion = New System.Windows.Forms.GroupBox()
        Me.LbLStabilizationTimeoutUnit = New System.Windows.Forms.Label()
        Me.LbLTareTime_msUnit = New System.Windows.Forms.Label()
        Me.LbLUnitDeltaWeight = New System.Windows.Forms.Label()
        Me.txtStabilizationTimeout = New System.Windows.Forms.TextBox()
        Me.LbLStabilizationTimeout = New System.Windows.Forms.Label()
        Me.txtDeltaTime_ms = New System.Windows.Forms.TextBox()
        Me.LbLDeltaTime_ms = New System.Windows.Forms.Label()
        Me.txtWeightInterval = New System.Windows.Forms.TextBox()
        Me.LbLDeltaWeight = New System.Windows.Forms.Label()
        Me.fraFastSpeedConfig = New System.Windows.Forms.GroupBox()
        Me.FraFast = New System.Windows.Forms.GroupBox()
        Me.LbLOutput1 = New System.Windows.Forms.Label()
        Me.LbLOut1out2 = New System.Windows.Forms.Label()
        Me._Option1_2 = New System.Windows.Forms.RadioButton()
        Me._Option1_1 = New System.Windows.Forms.RadioButton()
        Me.FraSlow = New System.Windows.Forms.GroupBox()
        Me.lblOut2Opt2 = New System.Windows.Forms.Label()
        Me.lblOut2Opt1 = New System.Windows.Forms.Label()
        Me.FraWgt_time = New System.Windows.Forms.GroupBox()
        Me.chkSplitted_1st_Batch = New System.Windows.Forms.CheckBox()
        Me.txtSetpoint3 = New System.Windows.Forms.TextBox()
        Me.txtSetpoint2 = New System.Windows.Forms.TextBox()
        Me.txtSetpoint1 = New System.Windows.Forms.TextBox()
        Me.cbxSetPointIndex = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LbLTimeoutUnit = New System.Windows.Forms.Label()
        Me.LblTimeout = New System.Windows.Forms.Label()
        Me.txtFill_Timeout = New System.Windows.Forms.TextBox()
        Me.LbLUnitSlowAmount = New System.Windows.Forms.Label()
        Me.LbLUnitSetPoint = New System.Windows.Forms.Label()
        Me.txtSlowSpeedAmount = New System.Windows.Forms.TextBox()
        Me.ChkAutoCorrection = New System.Windows.Forms.CheckBox()
        Me.txtBufferSize = New System.Windows.Forms.TextBox()
        Me.LbLSlowAmount = New System.Windows.Forms.Label()
        Me.LbLTargetAmount = New System.Windows.Forms.Label()
        Me.LbLCounterPar = New System.Windows.Forms.Label()
        Me.FraValidationLimits = New System.Windows.Forms.GroupBox()
        Me.LbLUnitLoLim = New System.Windows.Forms.Label()
        Me.LbLUnitHiLim = New System.Windows.Forms.Label()
        Me.txtHiLimit = New System.Windows.Forms.TextBox()
        Me.txtLoLimit = New System.Windows.Forms.TextBox()
        Me.txtStartFromNumber = New System.Windows.Forms.TextBox()
        Me.LbLHiLimit = New System.Windows.Forms.Label()
        Me.LbLLoLimit = New System.Windows.Forms.Label()
        Me.lbLStartFromNumber = New System.Windows.Forms.Label()
        Me.FraFillingBy = New System.Windows.Forms.GroupBox()
        Me._OptFillingBy_1 = New System.Windows.Forms.RadioButton()
        Me._OptFillingBy_2 = New System.Windows.Forms.RadioButton()
        Me.FraAutoTare = New System.Windows.Forms.GroupBox()
        Me.LbLUnitTareLoLimit = New System.Windows.Forms.Label()
        Me.LbLUnitTareHiLimit = New System.Windows.Forms.Label()
        Me.ChkAutoTare = New System.Windows.Forms.CheckBox()
        Me.txtTareHiLimit = New System.Windows.Forms.TextBox()
        Me.txtTareLoLimit = New System.Windows.Forms.TextBox()
        Me.LbLTareHiLimit = New System.Windows.Forms.Label()
        Me.LbLTareLoLimit = New System.Windows.Forms.Label()
        Me.txtFill_Timeout_sec = New System.Windows.Forms.TextBox()
        Me.GrAdvanced = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GrOutput2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GrOutput1 = New System.Windows.Forms.GroupBox()
        Me.LbLSetpoint1 = New System.Windows.Forms.Label()
        Me.LbLUnit1 = New System.Windows.Forms.Label()
        Me.txtSetpointG1 = New System.Windows.Forms.TextBox()
        Me.CbxOutputMode1 = New System.Windows.Forms.ComboBox()
        Me.LbLOutputMode = New System.Windows.Forms.Label()
        Me.Gr_Limits = New System.Windows.Forms.GroupBox()
        Me.lblUnitUpdateFreq = New System.Windows.Forms.Label()
        Me.LbLUpdateFreq = New System.Windows.Forms.Label()
        Me.txtUpdateFreq = New System.Windows.Forms.TextBox()
        Me.LbL_Unit_V = New System.Windows.Forms.Label()
        Me.LbL_Unit_Wgt_min = New System.Windows.Forms.Label()
        Me.LbL_Unit_Wgt_max = New System.Windows.Forms.Label()
        Me.LbLMaxVoltage = New System.Windows.Forms.Label()
        Me.txtMaxVoltage = New System.Windows.Forms.TextBox()
        Me.LbLMin = New System.Windows.Forms.Label()
        Me.LbLMax = New System.Windows.Forms.Label()
        Me.txtMinWgt = New System.Windows.Forms.TextBox()
        Me.txtMaxWgt = New System.Windows.Forms.TextBox()
        Me.GrAutoZero = New System.Windows.Forms.GroupBox()
        Me.chkAutoZeroAct = New System.Windows.Forms.CheckBox()
        Me.txtAutoZero_TimeLimit = New System.Windows.Forms.TextBox()
        Me.txtZeroMax = New System.Windows.Forms.TextBox()
        Me.txtZeroMin = New System.Windows.Forms.TextBox()
        Me.LbLUnit_AutoTare_TimeLimit = New System.Windows.Forms.Label()
        Me.LbLUnit_TareMin = New System.Windows.Forms.Label()
        Me.LbLUnit_TareMax = New System.Windows.Forms.Label()
        Me.LbLZeroMax = New System.Windows.Forms.Label()
        Me.LbLAutoTare_TimeLimit = New System.Windows.Forms.Label()
        Me.LbLZeroMin = New System.Windows.Forms.Label()
        Me.GrFiltering = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFilter1 = New System.Windows.Forms.TextBox()
        Me.txtFilter2 = New System.Windows.Forms.TextBox()
        Me.LbLDecimator = New System.Windows.Forms.Label()
        Me.txtDecimator = New System.Windows.Forms.TextBox()
        Me.ChkModeStartsByReset = New System.Windows.Forms.CheckBox()
        Me.txtRS485address = New System.Windows.Forms.TextBox()
        Me.ChkRS485address = New System.Windows.Forms.CheckBox()
        Me.ChkGetResultsimmediately = New System.Windows.Forms.CheckBox()
        Me.GrOutput4 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms = New System.Windows.Forms.TextBox()
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms = New System.Windows.Forms.Label()
        Me.txtDelay_before_picking_up_the_Result = New System.Windows.Forms.TextBox()
        Me.LbLDelay_before_picking_up_the_Result = New System.Windows.Forms.Label()
        Me.txtOutput4onAfterEndFiLL = New System.Windows.Forms.TextBox()
        Me.LbLOutput4onAfterEndFiLL = New System.Windows.Forms.Label()
        Me.GrLibraryFiles.SuspendLayout()
        Me.GrBoxLibraryParameters.SuspendLayout()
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
        Me.GrAdvanced.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GrOutput2.SuspendLayout()
        Me.GrOutput1.SuspendLayout()
        Me.Gr_Limits.SuspendLayout()
        Me.GrAutoZero.SuspendLayout()
        Me.GrFiltering.SuspendLayout()
        Me.GrOutput4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrLibraryFiles
        '
        Me.GrLibraryFiles.Controls.Add(Me.ProgressBar1)
        Me.GrLibraryFiles.Controls.Add(Me.Lst_bx_LibraryFiles)
        Me.GrLibraryFiles.Controls.Add(Me.btnDelete)
        Me.GrLibraryFiles.Controls.Add(Me.btnSaveToBoard)
        Me.GrLibraryFiles.Location = New System.Drawing.Point(17, 11)
        Me.GrLibraryFiles.Name = "GrLibraryFiles"
        Me.GrLibraryFiles.Size = New System.Drawing.Size(332, 366)
        Me.GrLibraryFiles.TabIndex = 48
        Me.GrLibraryFiles.TabStop = False
        Me.GrLibraryFiles.Text = "Library Files"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(9, 348)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(306, 9)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 30
        Me.ProgressBar1.Visible = False
        '
        'Lst_bx_LibraryFiles
        '
        Me.Lst_bx_LibraryFiles.BackColor = System.Drawing.SystemColors.Menu
        Me.Lst_bx_LibraryFiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Lst_bx_LibraryFiles.HorizontalScrollbar = True
        Me.Lst_bx_LibraryFiles.Location = New System.Drawing.Point(16, 25)
        Me.Lst_bx_LibraryFiles.Name = "Lst_bx_LibraryFiles"
        Me.Lst_bx_LibraryFiles.ScrollAlwaysVisible = True
        Me.Lst_bx_LibraryFiles.Size = New System.Drawing.Size(295, 290)
        Me.Lst_bx_LibraryFiles.Sorted = True
        Me.Lst_bx_LibraryFiles.TabIndex = 6
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete.Enabled = False
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(20, 319)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(67, 26)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        '
        'btnSaveToBoard
        '
        Me.btnSaveToBoard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveToBoard.Enabled = False
        Me.btnSaveToBoard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSaveToBoard.Location = New System.Drawing.Point(228, 320)
        Me.btnSaveToBoard.Name = "btnSaveToBoard"
        Me.btnSaveToBoard.Size = New System.Drawing.Size(87, 26)
        Me.btnSaveToBoard.TabIndex = 1
        Me.btnSaveToBoard.Text = "&Confirm"
        '
        'GrBoxLibraryParameters
        '
        Me.GrBoxLibraryParameters.BackColor = System.Drawing.SystemColors.Control
        Me.GrBoxLibraryParameters.Controls.Add(Me.GrLibrary)
        Me.GrBoxLibraryParameters.Controls.Add(Me.GrLazyFilling)
        Me.GrBoxLibraryParameters.Controls.Add(Me.fraStabilizationCriterion)
        Me.GrBoxLibraryParameters.Controls.Add(Me.fraFastSpeedConfig)
        Me.GrBoxLibraryParameters.Controls.Add(Me.FraWgt_time)
        Me.GrBoxLibraryParameters.Controls.Add(Me.FraValidationLimits)
        Me.GrBoxLibraryParameters.Controls.Add(Me.FraFillingBy)
        Me.GrBoxLibraryParameters.Controls.Add(Me.FraAutoTare)
        Me.GrBoxLibraryParameters.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrBoxLibraryParameters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GrBoxLibraryParameters.Location = New System.Drawing.Point(367, 11)
        Me.GrBoxLibraryParameters.Name = "GrBoxLibraryParameters"
        Me.GrBoxLibraryParameters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrBoxLibraryParameters.Size = New System.Drawing.Size(292, 477)
        Me.GrBoxLibraryParameters.TabIndex = 131
        Me.GrBoxLibraryParameters.TabStop = False
        Me.GrBoxLibraryParameters.Text = "Filling Definition"
        '
        'GrLibrary
        '
        Me.GrLibrary.BackColor = System.Drawing.SystemColors.Control
        Me.GrLibrary.Controls.Add(Me.ChkSave2Library)
        Me.GrLibrary.Controls.Add(Me.txtLibName)
        Me.GrLibrary.Controls.Add(Me.btnLibrary)
        Me.GrLibrary.Enabled = False
        Me.GrLibrary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrLibrary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GrLibrary.Location = New System.Drawing.Point(8, 85)
        Me.GrLibrary.Name = "GrLibrary"
        Me.GrLibrary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrLibrary.Size = New System.Drawing.Size(94, 71)
        Me.GrLibrary.TabIndex = 76
        Me.GrLibrary.TabStop = False
        Me.GrLibrary.Text = "Library"
        '
        'ChkSave2Library
        '
        Me.ChkSave2Library.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSave2Library.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSave2Library.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSave2Library.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSave2Library.Location = New System.Drawing.Point(9, 48)
        Me.ChkSave2Library.Name = "ChkSave2Library"
        Me.ChkSave2Library.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSave2Library.Size = New System.Drawing.Size(16, 12)
        Me.ChkSave2Library.TabIndex = 77
        Me.ChkSave2Library.Text = "Activate"
        '
        'txtLibName
        '
        Me.txtLibName.AcceptsReturn = True
        Me.txtLibName.AutoSize = False
        Me.txtLibName.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtLibName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLibName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLibName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLibName.Location = New System.Drawing.Point(4, 16)
        Me.txtLibName.MaxLength = 20
        Me.txtLibName.Name = "txtLibName"
        Me.txtLibName.ReadOnly = True
        Me.txtLibName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLibName.Size = New System.Drawing.Size(84, 19)
        Me.txtLibName.TabIndex = 76
        Me.txtLibName.Text = "Library Name"
        '
        'btnLibrary
        '
        Me.btnLibrary.Location = New System.Drawing.Point(36, 40)
        Me.btnLibrary.Name = "btnLibrary"
        Me.btnLibrary.Size = New System.Drawing.Size(51, 24)
        Me.btnLibrary.TabIndex = 75
        Me.btnLibrary.Text = "&Select"
        '
        'GrLazyFilling
        '
        Me.GrLazyFilling.Controls.Add(Me.ChkLazyFillingActive)
        Me.GrLazyFilling.Location = New System.Drawing.Point(207, 280)
        Me.GrLazyFilling.Name = "GrLazyFilling"
        Me.GrLazyFilling.Size = New System.Drawing.Size(78, 92)
        Me.GrLazyFilling.TabIndex = 73
        Me.GrLazyFilling.TabStop = False
        Me.GrLazyFilling.Text = "Lazy Filling"
        '
        'ChkLazyFillingActive
        '
        Me.ChkLazyFillingActive.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLazyFillingActive.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLazyFillingActive.Enabled = False
        Me.ChkLazyFillingActive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkLazyFillingActive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLazyFillingActive.Location = New System.Drawing.Point(8, 24)
        Me.ChkLazyFillingActive.Name = "ChkLazyFillingActive"
        Me.ChkLazyFillingActive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLazyFillingActive.Size = New System.Drawing.Size(64, 16)
        Me.ChkLazyFillingActive.TabIndex = 73
        Me.ChkLazyFillingActive.Text = "Activate"
        '
        'fraStabilizationCriterion
        '
        Me.fraStabilizationCriterion.BackColor = System.Drawing.SystemColors.Control
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLStabilizationTimeoutUnit)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLTareTime_msUnit)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLUnitDeltaWeight)
        Me.fraStabilizationCriterion.Controls.Add(Me.txtStabilizationTimeout)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLStabilizationTimeout)
        Me.fraStabilizationCriterion.Controls.Add(Me.txtDeltaTime_ms)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLDeltaTime_ms)
        Me.fraStabilizationCriterion.Controls.Add(Me.txtWeightInterval)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLDeltaWeight)
        Me.fraStabilizationCriterion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStabilizationCriterion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraStabilizationCriterion.Location = New System.Drawing.Point(6, 280)
        Me.fraStabilizationCriterion.Name = "fraStabilizationCriterion"
        Me.fraStabilizationCriterion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraStabilizationCriterion.Size = New System.Drawing.Size(194, 92)
        Me.fraStabilizationCriterion.TabIndex = 20
        Me.fraStabilizationCriterion.TabStop = False
        Me.fraStabilizationCriterion.Text = "Stabilization Criterion (Tare && Stop)"
        '
        'LbLStabilizationTimeoutUnit
        '
        Me.LbLStabilizationTimeoutUnit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLStabilizationTimeoutUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLStabilizationTimeoutUnit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLStabilizationTimeoutUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLStabilizationTimeoutUnit.Location = New System.Drawing.Point(160, 68)
        Me.LbLStabilizationTimeoutUnit.Name = "LbLStabilizationTimeoutUnit"
        Me.LbLStabilizationTimeoutUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLStabilizationTimeoutUnit.Size = New System.Drawing.Size(26, 15)
        Me.LbLStabilizationTimeoutUnit.TabIndex = 54
        Me.LbLStabilizationTimeoutUnit.Text = "ms"
        '
        'LbLTareTime_msUnit
        '
        Me.LbLTareTime_msUnit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTareTime_msUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLTareTime_msUnit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLTareTime_msUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLTareTime_msUnit.Location = New System.Drawing.Point(160, 44)
        Me.LbLTareTime_msUnit.Name = "LbLTareTime_msUnit"
        Me.LbLTareTime_msUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLTareTime_msUnit.Size = New System.Drawing.Size(26, 15)
        Me.LbLTareTime_msUnit.TabIndex = 53
        Me.LbLTareTime_msUnit.Text = "ms"
        '
        'LbLUnitDeltaWeight
        '
        Me.LbLUnitDeltaWeight.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitDeltaWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitDeltaWeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLUnitDeltaWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitDeltaWeight.Location = New System.Drawing.Point(160, 20)
        Me.LbLUnitDeltaWeight.Name = "LbLUnitDeltaWeight"
        Me.LbLUnitDeltaWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitDeltaWeight.Size = New System.Drawing.Size(26, 15)
        Me.LbLUnitDeltaWeight.TabIndex = 52
        Me.LbLUnitDeltaWeight.Text = "%"
        '
        'txtStabilizationTimeout
        '
        Me.txtStabilizationTimeout.AcceptsReturn = True
        Me.txtStabilizationTimeout.AutoSize = False
        Me.txtStabilizationTimeout.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtStabilizationTimeout.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStabilizationTimeout.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStabilizationTimeout.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStabilizationTimeout.Location = New System.Drawing.Point(116, 64)
        Me.txtStabilizationTimeout.MaxLength = 0
        Me.txtStabilizationTimeout.Name = "txtStabilizationTimeout"
        Me.txtStabilizationTimeout.ReadOnly = True
        Me.txtStabilizationTimeout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStabilizationTimeout.Size = New System.Drawing.Size(40, 19)
        Me.txtStabilizationTimeout.TabIndex = 27
        Me.txtStabilizationTimeout.Text = "1500"
        '
        'LbLStabilizationTimeout
        '
        Me.LbLStabilizationTimeout.BackColor = System.Drawing.SystemColors.Control
        Me.LbLStabilizationTimeout.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLStabilizationTimeout.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLStabilizationTimeout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLStabilizationTimeout.Location = New System.Drawing.Point(8, 68)
        Me.LbLStabilizationTimeout.Name = "LbLStabilizationTimeout"
        Me.LbLStabilizationTimeout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLStabilizationTimeout.Size = New System.Drawing.Size(108, 12)
        Me.LbLStabilizationTimeout.TabIndex = 28
        Me.LbLStabilizationTimeout.Text = "Stabilization Timeout"
        '
        'txtDeltaTime_ms
        '
        Me.txtDeltaTime_ms.AcceptsReturn = True
        Me.txtDeltaTime_ms.AutoSize = False
        Me.txtDeltaTime_ms.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtDeltaTime_ms.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDeltaTime_ms.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeltaTime_ms.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDeltaTime_ms.Location = New System.Drawing.Point(116, 40)
        Me.txtDeltaTime_ms.MaxLength = 0
        Me.txtDeltaTime_ms.Name = "txtDeltaTime_ms"
        Me.txtDeltaTime_ms.ReadOnly = True
        Me.txtDeltaTime_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDeltaTime_ms.Size = New System.Drawing.Size(40, 19)
        Me.txtDeltaTime_ms.TabIndex = 25
        Me.txtDeltaTime_ms.Text = "500"
        '
        'LbLDeltaTime_ms
        '
        Me.LbLDeltaTime_ms.BackColor = System.Drawing.SystemColors.Control
        Me.LbLDeltaTime_ms.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLDeltaTime_ms.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLDeltaTime_ms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLDeltaTime_ms.Location = New System.Drawing.Point(56, 44)
        Me.LbLDeltaTime_ms.Name = "LbLDeltaTime_ms"
        Me.LbLDeltaTime_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLDeltaTime_ms.Size = New System.Drawing.Size(60, 12)
        Me.LbLDeltaTime_ms.TabIndex = 26
        Me.LbLDeltaTime_ms.Text = "Delta Time"
        '
        'txtWeightInterval
        '
        Me.txtWeightInterval.AcceptsReturn = True
        Me.txtWeightInterval.AutoSize = False
        Me.txtWeightInterval.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtWeightInterval.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWeightInterval.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWeightInterval.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWeightInterval.Location = New System.Drawing.Point(116, 16)
        Me.txtWeightInterval.MaxLength = 0
        Me.txtWeightInterval.Name = "txtWeightInterval"
        Me.txtWeightInterval.ReadOnly = True
        Me.txtWeightInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWeightInterval.Size = New System.Drawing.Size(40, 19)
        Me.txtWeightInterval.TabIndex = 21
        Me.txtWeightInterval.Text = "5"
        '
        'LbLDeltaWeight
        '
        Me.LbLDeltaWeight.BackColor = System.Drawing.SystemColors.Control
        Me.LbLDeltaWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLDeltaWeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLDeltaWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLDeltaWeight.Location = New System.Drawing.Point(44, 20)
        Me.LbLDeltaWeight.Name = "LbLDeltaWeight"
        Me.LbLDeltaWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLDeltaWeight.Size = New System.Drawing.Size(68, 16)
        Me.LbLDeltaWeight.TabIndex = 23
        Me.LbLDeltaWeight.Text = "Delta Weight"
        '
        'fraFastSpeedConfig
        '
        Me.fraFastSpeedConfig.BackColor = System.Drawing.SystemColors.Control
        Me.fraFastSpeedConfig.Controls.Add(Me.FraFast)
        Me.fraFastSpeedConfig.Controls.Add(Me._Option1_2)
        Me.fraFastSpeedConfig.Controls.Add(Me._Option1_1)
        Me.fraFastSpeedConfig.Controls.Add(Me.FraSlow)
        Me.fraFastSpeedConfig.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFastSpeedConfig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFastSpeedConfig.Location = New System.Drawing.Point(6, 384)
        Me.fraFastSpeedConfig.Name = "fraFastSpeedConfig"
        Me.fraFastSpeedConfig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFastSpeedConfig.Size = New System.Drawing.Size(279, 81)
        Me.fraFastSpeedConfig.TabIndex = 69
        Me.fraFastSpeedConfig.TabStop = False
        Me.fraFastSpeedConfig.Text = "Fast Speed Config"
        '
        'FraFast
        '
        Me.FraFast.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FraFast.Controls.Add(Me.LbLOutput1)
        Me.FraFast.Controls.Add(Me.LbLOut1out2)
        Me.FraFast.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraFast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraFast.Location = New System.Drawing.Point(76, 16)
        Me.FraFast.Name = "FraFast"
        Me.FraFast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraFast.Size = New System.Drawing.Size(108, 60)
        Me.FraFast.TabIndex = 76
        Me.FraFast.TabStop = False
        Me.FraFast.Text = "Fast"
        '
        'LbLOutput1
        '
        Me.LbLOutput1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LbLOutput1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLOutput1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLOutput1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLOutput1.Location = New System.Drawing.Point(6, 16)
        Me.LbLOutput1.Name = "LbLOutput1"
        Me.LbLOutput1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLOutput1.Size = New System.Drawing.Size(95, 15)
        Me.LbLOutput1.TabIndex = 79
        Me.LbLOutput1.Text = "Output1"
        Me.LbLOutput1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LbLOut1out2
        '
        Me.LbLOut1out2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLOut1out2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLOut1out2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLOut1out2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLOut1out2.Location = New System.Drawing.Point(6, 38)
        Me.LbLOut1out2.Name = "LbLOut1out2"
        Me.LbLOut1out2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLOut1out2.Size = New System.Drawing.Size(95, 17)
        Me.LbLOut1out2.TabIndex = 78
        Me.LbLOut1out2.Text = "Output1 + Output2"
        Me.LbLOut1out2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Option1_2
        '
        Me._Option1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Option1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option1_2.Enabled = False
        Me._Option1_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Option1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Option1_2.Location = New System.Drawing.Point(8, 52)
        Me._Option1_2.Name = "_Option1_2"
        Me._Option1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option1_2.Size = New System.Drawing.Size(64, 19)
        Me._Option1_2.TabIndex = 75
        Me._Option1_2.TabStop = True
        Me._Option1_2.Text = "Option2"
        '
        '_Option1_1
        '
        Me._Option1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._Option1_1.Checked = True
        Me._Option1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option1_1.Enabled = False
        Me._Option1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Option1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Option1_1.Location = New System.Drawing.Point(8, 28)
        Me._Option1_1.Name = "_Option1_1"
        Me._Option1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option1_1.Size = New System.Drawing.Size(64, 17)
        Me._Option1_1.TabIndex = 74
        Me._Option1_1.TabStop = True
        Me._Option1_1.Text = "Option1"
        '
        'FraSlow
        '
        Me.FraSlow.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FraSlow.Controls.Add(Me.lblOut2Opt2)
        Me.FraSlow.Controls.Add(Me.lblOut2Opt1)
        Me.FraSlow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraSlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraSlow.Location = New System.Drawing.Point(196, 16)
        Me.FraSlow.Name = "FraSlow"
        Me.FraSlow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraSlow.Size = New System.Drawing.Size(74, 60)
        Me.FraSlow.TabIndex = 70
        Me.FraSlow.TabStop = False
        Me.FraSlow.Text = "Slow"
        '
        'lblOut2Opt2
        '
        Me.lblOut2Opt2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblOut2Opt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOut2Opt2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOut2Opt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOut2Opt2.Location = New System.Drawing.Point(6, 34)
        Me.lblOut2Opt2.Name = "lblOut2Opt2"
        Me.lblOut2Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOut2Opt2.Size = New System.Drawing.Size(59, 17)
        Me.lblOut2Opt2.TabIndex = 73
        Me.lblOut2Opt2.Text = "Output2"
        Me.lblOut2Opt2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblOut2Opt1
        '
        Me.lblOut2Opt1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblOut2Opt1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOut2Opt1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOut2Opt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOut2Opt1.Location = New System.Drawing.Point(6, 16)
        Me.lblOut2Opt1.Name = "lblOut2Opt1"
        Me.lblOut2Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOut2Opt1.Size = New System.Drawing.Size(59, 15)
        Me.lblOut2Opt1.TabIndex = 72
        Me.lblOut2Opt1.Text = "Output2"
        Me.lblOut2Opt1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FraWgt_time
        '
        Me.FraWgt_time.BackColor = System.Drawing.SystemColors.Control
        Me.FraWgt_time.Controls.Add(Me.chkSplitted_1st_Batch)
        Me.FraWgt_time.Controls.Add(Me.txtSetpoint3)
        Me.FraWgt_time.Controls.Add(Me.txtSetpoint2)
        Me.FraWgt_time.Controls.Add(Me.txtSetpoint1)
        Me.FraWgt_time.Controls.Add(Me.cbxSetPointIndex)
        Me.FraWgt_time.Controls.Add(Me.Label2)
        Me.FraWgt_time.Controls.Add(Me.LbLTimeoutUnit)
        Me.FraWgt_time.Controls.Add(Me.LblTimeout)
        Me.FraWgt_time.Controls.Add(Me.txtFill_Timeout)
        Me.FraWgt_time.Controls.Add(Me.LbLUnitSlowAmount)
        Me.FraWgt_time.Controls.Add(Me.LbLUnitSetPoint)
        Me.FraWgt_time.Controls.Add(Me.txtSlowSpeedAmount)
        Me.FraWgt_time.Controls.Add(Me.ChkAutoCorrection)
        Me.FraWgt_time.Controls.Add(Me.txtBufferSize)
        Me.FraWgt_time.Controls.Add(Me.LbLSlowAmount)
        Me.FraWgt_time.Controls.Add(Me.LbLTargetAmount)
        Me.FraWgt_time.Controls.Add(Me.LbLCounterPar)
        Me.FraWgt_time.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraWgt_time.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraWgt_time.Location = New System.Drawing.Point(108, 20)
        Me.FraWgt_time.Name = "FraWgt_time"
        Me.FraWgt_time.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraWgt_time.Size = New System.Drawing.Size(176, 138)
        Me.FraWgt_time.TabIndex = 37
        Me.FraWgt_time.TabStop = False
        Me.FraWgt_time.Text = "Filling by Weight Parameters"
        '
        'chkSplitted_1st_Batch
        '
        Me.chkSplitted_1st_Batch.BackColor = System.Drawing.SystemColors.Control
        Me.chkSplitted_1st_Batch.Checked = True
        Me.chkSplitted_1st_Batch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSplitted_1st_Batch.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSplitted_1st_Batch.Enabled = False
        Me.chkSplitted_1st_Batch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSplitted_1st_Batch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSplitted_1st_Batch.Location = New System.Drawing.Point(119, 88)
        Me.chkSplitted_1st_Batch.Name = "chkSplitted_1st_Batch"
        Me.chkSplitted_1st_Batch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSplitted_1st_Batch.Size = New System.Drawing.Size(52, 16)
        Me.chkSplitted_1st_Batch.TabIndex = 122
        Me.chkSplitted_1st_Batch.Text = "S1stB"
        '
        'txtSetpoint3
        '
        Me.txtSetpoint3.AcceptsReturn = True
        Me.txtSetpoint3.AutoSize = False
        Me.txtSetpoint3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtSetpoint3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetpoint3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetpoint3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetpoint3.Location = New System.Drawing.Point(138, 89)
        Me.txtSetpoint3.MaxLength = 0
        Me.txtSetpoint3.Name = "txtSetpoint3"
        Me.txtSetpoint3.ReadOnly = True
        Me.txtSetpoint3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSetpoint3.Size = New System.Drawing.Size(46, 21)
        Me.txtSetpoint3.TabIndex = 78
        Me.txtSetpoint3.Text = "SP3"
        Me.txtSetpoint3.Visible = False
        '
        'txtSetpoint2
        '
        Me.txtSetpoint2.AcceptsReturn = True
        Me.txtSetpoint2.AutoSize = False
        Me.txtSetpoint2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtSetpoint2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetpoint2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetpoint2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetpoint2.Location = New System.Drawing.Point(82, 88)
        Me.txtSetpoint2.MaxLength = 0
        Me.txtSetpoint2.Name = "txtSetpoint2"
        Me.txtSetpoint2.ReadOnly = True
        Me.txtSetpoint2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSetpoint2.Size = New System.Drawing.Size(46, 21)
        Me.txtSetpoint2.TabIndex = 77
        Me.txtSetpoint2.Text = "SP2"
        Me.txtSetpoint2.Visible = False
        '
        'txtSetpoint1
        '
        Me.txtSetpoint1.AcceptsReturn = True
        Me.txtSetpoint1.AutoSize = False
        Me.txtSetpoint1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtSetpoint1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetpoint1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetpoint1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetpoint1.Location = New System.Drawing.Point(90, 16)
        Me.txtSetpoint1.MaxLength = 0
        Me.txtSetpoint1.Name = "txtSetpoint1"
        Me.txtSetpoint1.ReadOnly = True
        Me.txtSetpoint1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSetpoint1.Size = New System.Drawing.Size(46, 21)
        Me.txtSetpoint1.TabIndex = 76
        Me.txtSetpoint1.Text = "SP1"
        '
        'cbxSetPointIndex
        '
        Me.cbxSetPointIndex.Enabled = False
        Me.cbxSetPointIndex.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cbxSetPointIndex.Location = New System.Drawing.Point(60, 16)
        Me.cbxSetPointIndex.Name = "cbxSetPointIndex"
        Me.cbxSetPointIndex.Size = New System.Drawing.Size(34, 22)
        Me.cbxSetPointIndex.TabIndex = 75
        Me.cbxSetPointIndex.Text = "1"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(112, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(55, 15)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "last fillings"
        '
        'LbLTimeoutUnit
        '
        Me.LbLTimeoutUnit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTimeoutUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLTimeoutUnit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLTimeoutUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLTimeoutUnit.Location = New System.Drawing.Point(140, 68)
        Me.LbLTimeoutUnit.Name = "LbLTimeoutUnit"
        Me.LbLTimeoutUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLTimeoutUnit.Size = New System.Drawing.Size(26, 15)
        Me.LbLTimeoutUnit.TabIndex = 51
        Me.LbLTimeoutUnit.Text = "ms"
        '
        'LblTimeout
        '
        Me.LblTimeout.BackColor = System.Drawing.SystemColors.Control
        Me.LblTimeout.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTimeout.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTimeout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTimeout.Location = New System.Drawing.Point(5, 66)
        Me.LblTimeout.Name = "LblTimeout"
        Me.LblTimeout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblTimeout.Size = New System.Drawing.Size(75, 16)
        Me.LblTimeout.TabIndex = 50
        Me.LblTimeout.Text = "Filling Timeout"
        '
        'txtFill_Timeout
        '
        Me.txtFill_Timeout.AcceptsReturn = True
        Me.txtFill_Timeout.AutoSize = False
        Me.txtFill_Timeout.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtFill_Timeout.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFill_Timeout.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFill_Timeout.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFill_Timeout.Location = New System.Drawing.Point(80, 64)
        Me.txtFill_Timeout.MaxLength = 10
        Me.txtFill_Timeout.Name = "txtFill_Timeout"
        Me.txtFill_Timeout.ReadOnly = True
        Me.txtFill_Timeout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFill_Timeout.Size = New System.Drawing.Size(56, 19)
        Me.txtFill_Timeout.TabIndex = 49
        Me.txtFill_Timeout.Text = "120"
        '
        'LbLUnitSlowAmount
        '
        Me.LbLUnitSlowAmount.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitSlowAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitSlowAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLUnitSlowAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitSlowAmount.Location = New System.Drawing.Point(140, 43)
        Me.LbLUnitSlowAmount.Name = "LbLUnitSlowAmount"
        Me.LbLUnitSlowAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitSlowAmount.Size = New System.Drawing.Size(26, 15)
        Me.LbLUnitSlowAmount.TabIndex = 48
        Me.LbLUnitSlowAmount.Text = "%"
        '
        'LbLUnitSetPoint
        '
        Me.LbLUnitSetPoint.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitSetPoint.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitSetPoint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLUnitSetPoint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitSetPoint.Location = New System.Drawing.Point(140, 20)
        Me.LbLUnitSetPoint.Name = "LbLUnitSetPoint"
        Me.LbLUnitSetPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitSetPoint.Size = New System.Drawing.Size(26, 15)
        Me.LbLUnitSetPoint.TabIndex = 47
        Me.LbLUnitSetPoint.Text = "ton"
        '
        'txtSlowSpeedAmount
        '
        Me.txtSlowSpeedAmount.AcceptsReturn = True
        Me.txtSlowSpeedAmount.AutoSize = False
        Me.txtSlowSpeedAmount.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtSlowSpeedAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSlowSpeedAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSlowSpeedAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSlowSpeedAmount.Location = New System.Drawing.Point(102, 40)
        Me.txtSlowSpeedAmount.MaxLength = 0
        Me.txtSlowSpeedAmount.Name = "txtSlowSpeedAmount"
        Me.txtSlowSpeedAmount.ReadOnly = True
        Me.txtSlowSpeedAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSlowSpeedAmount.Size = New System.Drawing.Size(34, 19)
        Me.txtSlowSpeedAmount.TabIndex = 44
        Me.txtSlowSpeedAmount.Text = "400"
        '
        'ChkAutoCorrection
        '
        Me.ChkAutoCorrection.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAutoCorrection.Checked = True
        Me.ChkAutoCorrection.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAutoCorrection.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAutoCorrection.Enabled = False
        Me.ChkAutoCorrection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAutoCorrection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAutoCorrection.Location = New System.Drawing.Point(8, 88)
        Me.ChkAutoCorrection.Name = "ChkAutoCorrection"
        Me.ChkAutoCorrection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAutoCorrection.Size = New System.Drawing.Size(105, 16)
        Me.ChkAutoCorrection.TabIndex = 42
        Me.ChkAutoCorrection.Text = "Auto Correction"
        '
        'txtBufferSize
        '
        Me.txtBufferSize.AcceptsReturn = True
        Me.txtBufferSize.AutoSize = False
        Me.txtBufferSize.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtBufferSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBufferSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBufferSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBufferSize.Location = New System.Drawing.Point(76, 112)
        Me.txtBufferSize.MaxLength = 0
        Me.txtBufferSize.Name = "txtBufferSize"
        Me.txtBufferSize.ReadOnly = True
        Me.txtBufferSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBufferSize.Size = New System.Drawing.Size(32, 19)
        Me.txtBufferSize.TabIndex = 38
        Me.txtBufferSize.Text = "3"
        '
        'LbLSlowAmount
        '
        Me.LbLSlowAmount.BackColor = System.Drawing.SystemColors.Control
        Me.LbLSlowAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLSlowAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLSlowAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLSlowAmount.Location = New System.Drawing.Point(4, 44)
        Me.LbLSlowAmount.Name = "LbLSlowAmount"
        Me.LbLSlowAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLSlowAmount.Size = New System.Drawing.Size(72, 16)
        Me.LbLSlowAmount.TabIndex = 46
        Me.LbLSlowAmount.Text = "Slow Amount"
        '
        'LbLTargetAmount
        '
        Me.LbLTargetAmount.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTargetAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLTargetAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLTargetAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLTargetAmount.Location = New System.Drawing.Point(4, 20)
        Me.LbLTargetAmount.Name = "LbLTargetAmount"
        Me.LbLTargetAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLTargetAmount.Size = New System.Drawing.Size(62, 15)
        Me.LbLTargetAmount.TabIndex = 41
        Me.LbLTargetAmount.Text = "Setpoint #"
        '
        'LbLCounterPar
        '
        Me.LbLCounterPar.BackColor = System.Drawing.SystemColors.Control
        Me.LbLCounterPar.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLCounterPar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLCounterPar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLCounterPar.Location = New System.Drawing.Point(16, 116)
        Me.LbLCounterPar.Name = "LbLCounterPar"
        Me.LbLCounterPar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLCounterPar.Size = New System.Drawing.Size(56, 16)
        Me.LbLCounterPar.TabIndex = 39
        Me.LbLCounterPar.Text = "Averaging"
        '
        'FraValidationLimits
        '
        Me.FraValidationLimits.BackColor = System.Drawing.SystemColors.Control
        Me.FraValidationLimits.Controls.Add(Me.LbLUnitLoLim)
        Me.FraValidationLimits.Controls.Add(Me.LbLUnitHiLim)
        Me.FraValidationLimits.Controls.Add(Me.txtHiLimit)
        Me.FraValidationLimits.Controls.Add(Me.txtLoLimit)
        Me.FraValidationLimits.Controls.Add(Me.txtStartFromNumber)
        Me.FraValidationLimits.Controls.Add(Me.LbLHiLimit)
        Me.FraValidationLimits.Controls.Add(Me.LbLLoLimit)
        Me.FraValidationLimits.Controls.Add(Me.lbLStartFromNumber)
        Me.FraValidationLimits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraValidationLimits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraValidationLimits.Location = New System.Drawing.Point(144, 176)
        Me.FraValidationLimits.Name = "FraValidationLimits"
        Me.FraValidationLimits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraValidationLimits.Size = New System.Drawing.Size(142, 88)
        Me.FraValidationLimits.TabIndex = 30
        Me.FraValidationLimits.TabStop = False
        Me.FraValidationLimits.Text = "Valid Result Limits"
        '
        'LbLUnitLoLim
        '
        Me.LbLUnitLoLim.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitLoLim.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitLoLim.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLUnitLoLim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitLoLim.Location = New System.Drawing.Point(124, 52)
        Me.LbLUnitLoLim.Name = "LbLUnitLoLim"
        Me.LbLUnitLoLim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitLoLim.Size = New System.Drawing.Size(12, 15)
        Me.LbLUnitLoLim.TabIndex = 49
        Me.LbLUnitLoLim.Text = "ton"
        '
        'LbLUnitHiLim
        '
        Me.LbLUnitHiLim.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitHiLim.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitHiLim.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLUnitHiLim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitHiLim.Location = New System.Drawing.Point(104, 64)
        Me.LbLUnitHiLim.Name = "LbLUnitHiLim"
        Me.LbLUnitHiLim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitHiLim.Size = New System.Drawing.Size(24, 15)
        Me.LbLUnitHiLim.TabIndex = 48
        Me.LbLUnitHiLim.Text = "ton"
        Me.LbLUnitHiLim.Visible = False
        '
        'txtHiLimit
        '
        Me.txtHiLimit.AcceptsReturn = True
        Me.txtHiLimit.AutoSize = False
        Me.txtHiLimit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtHiLimit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHiLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHiLimit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHiLimit.Location = New System.Drawing.Point(92, 48)
        Me.txtHiLimit.MaxLength = 0
        Me.txtHiLimit.Name = "txtHiLimit"
        Me.txtHiLimit.ReadOnly = True
        Me.txtHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHiLimit.Size = New System.Drawing.Size(28, 19)
        Me.txtHiLimit.TabIndex = 33
        Me.txtHiLimit.Text = "1005"
        '
        'txtLoLimit
        '
        Me.txtLoLimit.AcceptsReturn = True
        Me.txtLoLimit.AutoSize = False
        Me.txtLoLimit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtLoLimit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLoLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoLimit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLoLimit.Location = New System.Drawing.Point(52, 60)
        Me.txtLoLimit.MaxLength = 0
        Me.txtLoLimit.Name = "txtLoLimit"
        Me.txtLoLimit.ReadOnly = True
        Me.txtLoLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLoLimit.Size = New System.Drawing.Size(48, 19)
        Me.txtLoLimit.TabIndex = 32
        Me.txtLoLimit.Text = "990"
        Me.txtLoLimit.Visible = False
        '
        'txtStartFromNumber
        '
        Me.txtStartFromNumber.AcceptsReturn = True
        Me.txtStartFromNumber.AutoSize = False
        Me.txtStartFromNumber.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtStartFromNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStartFromNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartFromNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStartFromNumber.Location = New System.Drawing.Point(104, 16)
        Me.txtStartFromNumber.MaxLength = 0
        Me.txtStartFromNumber.Name = "txtStartFromNumber"
        Me.txtStartFromNumber.ReadOnly = True
        Me.txtStartFromNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStartFromNumber.Size = New System.Drawing.Size(24, 20)
        Me.txtStartFromNumber.TabIndex = 31
        Me.txtStartFromNumber.Text = "3"
        '
        'LbLHiLimit
        '
        Me.LbLHiLimit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLHiLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLHiLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLHiLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLHiLimit.Location = New System.Drawing.Point(8, 52)
        Me.LbLHiLimit.Name = "LbLHiLimit"
        Me.LbLHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLHiLimit.Size = New System.Drawing.Size(92, 12)
        Me.LbLHiLimit.TabIndex = 36
        Me.LbLHiLimit.Text = "Hi Limit"
        '
        'LbLLoLimit
        '
        Me.LbLLoLimit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLLoLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLLoLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLLoLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLLoLimit.Location = New System.Drawing.Point(12, 64)
        Me.LbLLoLimit.Name = "LbLLoLimit"
        Me.LbLLoLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLLoLimit.Size = New System.Drawing.Size(43, 12)
        Me.LbLLoLimit.TabIndex = 35
        Me.LbLLoLimit.Text = "Lo Limit"
        Me.LbLLoLimit.Visible = False
        '
        'lbLStartFromNumber
        '
        Me.lbLStartFromNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lbLStartFromNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbLStartFromNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLStartFromNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbLStartFromNumber.Location = New System.Drawing.Point(4, 20)
        Me.lbLStartFromNumber.Name = "lbLStartFromNumber"
        Me.lbLStartFromNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbLStartFromNumber.Size = New System.Drawing.Size(92, 15)
        Me.lbLStartFromNumber.TabIndex = 34
        Me.lbLStartFromNumber.Text = "Start from filling #"
        '
        'FraFillingBy
        '
        Me.FraFillingBy.BackColor = System.Drawing.SystemColors.Control
        Me.FraFillingBy.Controls.Add(Me._OptFillingBy_1)
        Me.FraFillingBy.Controls.Add(Me._OptFillingBy_2)
        Me.FraFillingBy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraFillingBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraFillingBy.Location = New System.Drawing.Point(6, 20)
        Me.FraFillingBy.Name = "FraFillingBy"
        Me.FraFillingBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraFillingBy.Size = New System.Drawing.Size(94, 61)
        Me.FraFillingBy.TabIndex = 15
        Me.FraFillingBy.TabStop = False
        Me.FraFillingBy.Text = "Filling By"
        '
        '_OptFillingBy_1
        '
        Me._OptFillingBy_1.BackColor = System.Drawing.SystemColors.Control
        Me._OptFillingBy_1.Checked = True
        Me._OptFillingBy_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptFillingBy_1.Enabled = False
        Me._OptFillingBy_1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptFillingBy_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptFillingBy_1.Location = New System.Drawing.Point(12, 16)
        Me._OptFillingBy_1.Name = "_OptFillingBy_1"
        Me._OptFillingBy_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptFillingBy_1.Size = New System.Drawing.Size(72, 20)
        Me._OptFillingBy_1.TabIndex = 17
        Me._OptFillingBy_1.TabStop = True
        Me._OptFillingBy_1.Text = "Weight"
        '
        '_OptFillingBy_2
        '
        Me._OptFillingBy_2.BackColor = System.Drawing.SystemColors.Control
        Me._OptFillingBy_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptFillingBy_2.Enabled = False
        Me._OptFillingBy_2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptFillingBy_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptFillingBy_2.Location = New System.Drawing.Point(12, 36)
        Me._OptFillingBy_2.Name = "_OptFillingBy_2"
        Me._OptFillingBy_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptFillingBy_2.Size = New System.Drawing.Size(66, 20)
        Me._OptFillingBy_2.TabIndex = 16
        Me._OptFillingBy_2.TabStop = True
        Me._OptFillingBy_2.Text = "Time"
        '
        'FraAutoTare
        '
        Me.FraAutoTare.BackColor = System.Drawing.SystemColors.Control
        Me.FraAutoTare.Controls.Add(Me.LbLUnitTareLoLimit)
        Me.FraAutoTare.Controls.Add(Me.LbLUnitTareHiLimit)
        Me.FraAutoTare.Controls.Add(Me.ChkAutoTare)
        Me.FraAutoTare.Controls.Add(Me.txtTareHiLimit)
        Me.FraAutoTare.Controls.Add(Me.txtTareLoLimit)
        Me.FraAutoTare.Controls.Add(Me.LbLTareHiLimit)
        Me.FraAutoTare.Controls.Add(Me.LbLTareLoLimit)
        Me.FraAutoTare.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraAutoTare.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraAutoTare.Location = New System.Drawing.Point(6, 176)
        Me.FraAutoTare.Name = "FraAutoTare"
        Me.FraAutoTare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraAutoTare.Size = New System.Drawing.Size(129, 88)
        Me.FraAutoTare.TabIndex = 9
        Me.FraAutoTare.TabStop = False
        Me.FraAutoTare.Text = "AutoTare"
        '
        'LbLUnitTareLoLimit
        '
        Me.LbLUnitTareLoLimit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitTareLoLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitTareLoLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLUnitTareLoLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitTareLoLimit.Location = New System.Drawing.Point(100, 64)
        Me.LbLUnitTareLoLimit.Name = "LbLUnitTareLoLimit"
        Me.LbLUnitTareLoLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitTareLoLimit.Size = New System.Drawing.Size(24, 15)
        Me.LbLUnitTareLoLimit.TabIndex = 51
        Me.LbLUnitTareLoLimit.Text = "ton"
        '
        'LbLUnitTareHiLimit
        '
        Me.LbLUnitTareHiLimit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitTareHiLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitTareHiLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLUnitTareHiLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitTareHiLimit.Location = New System.Drawing.Point(100, 40)
        Me.LbLUnitTareHiLimit.Name = "LbLUnitTareHiLimit"
        Me.LbLUnitTareHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitTareHiLimit.Size = New System.Drawing.Size(24, 15)
        Me.LbLUnitTareHiLimit.TabIndex = 50
        Me.LbLUnitTareHiLimit.Text = "ton"
        '
        'ChkAutoTare
        '
        Me.ChkAutoTare.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAutoTare.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAutoTare.Enabled = False
        Me.ChkAutoTare.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAutoTare.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAutoTare.Location = New System.Drawing.Point(8, 20)
        Me.ChkAutoTare.Name = "ChkAutoTare"
        Me.ChkAutoTare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAutoTare.Size = New System.Drawing.Size(70, 12)
        Me.ChkAutoTare.TabIndex = 12
        Me.ChkAutoTare.Text = "Activate"
        '
        'txtTareHiLimit
        '
        Me.txtTareHiLimit.AcceptsReturn = True
        Me.txtTareHiLimit.AutoSize = False
        Me.txtTareHiLimit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtTareHiLimit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTareHiLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTareHiLimit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTareHiLimit.Location = New System.Drawing.Point(52, 35)
        Me.txtTareHiLimit.MaxLength = 0
        Me.txtTareHiLimit.Name = "txtTareHiLimit"
        Me.txtTareHiLimit.ReadOnly = True
        Me.txtTareHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTareHiLimit.Size = New System.Drawing.Size(48, 19)
        Me.txtTareHiLimit.TabIndex = 11
        Me.txtTareHiLimit.Text = "160"
        '
        'txtTareLoLimit
        '
        Me.txtTareLoLimit.AcceptsReturn = True
        Me.txtTareLoLimit.AutoSize = False
        Me.txtTareLoLimit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtTareLoLimit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTareLoLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTareLoLimit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTareLoLimit.Location = New System.Drawing.Point(52, 59)
        Me.txtTareLoLimit.MaxLength = 0
        Me.txtTareLoLimit.Name = "txtTareLoLimit"
        Me.txtTareLoLimit.ReadOnly = True
        Me.txtTareLoLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTareLoLimit.Size = New System.Drawing.Size(48, 19)
        Me.txtTareLoLimit.TabIndex = 10
        Me.txtTareLoLimit.Text = "140"
        '
        'LbLTareHiLimit
        '
        Me.LbLTareHiLimit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTareHiLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLTareHiLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLTareHiLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLTareHiLimit.Location = New System.Drawing.Point(8, 40)
        Me.LbLTareHiLimit.Name = "LbLTareHiLimit"
        Me.LbLTareHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLTareHiLimit.Size = New System.Drawing.Size(42, 11)
        Me.LbLTareHiLimit.TabIndex = 14
        Me.LbLTareHiLimit.Text = "Hi Limit"
        '
        'LbLTareLoLimit
        '
        Me.LbLTareLoLimit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTareLoLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLTareLoLimit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLTareLoLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLTareLoLimit.Location = New System.Drawing.Point(8, 64)
        Me.LbLTareLoLimit.Name = "LbLTareLoLimit"
        Me.LbLTareLoLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLTareLoLimit.Size = New System.Drawing.Size(44, 12)
        Me.LbLTareLoLimit.TabIndex = 13
        Me.LbLTareLoLimit.Text = "Lo Limit"
        '
        'txtFill_Timeout_sec
        '
        Me.txtFill_Timeout_sec.AcceptsReturn = True
        Me.txtFill_Timeout_sec.AutoSize = False
        Me.txtFill_Timeout_sec.BackColor = System.Drawing.SystemColors.Window
        Me.txtFill_Timeout_sec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFill_Timeout_sec.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFill_Timeout_sec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFill_Timeout_sec.Location = New System.Drawing.Point(335, 130)
        Me.txtFill_Timeout_sec.MaxLength = 10
        Me.txtFill_Timeout_sec.Name = "txtFill_Timeout_sec"
        Me.txtFill_Timeout_sec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFill_Timeout_sec.Size = New System.Drawing.Size(32, 19)
        Me.txtFill_Timeout_sec.TabIndex = 53
        Me.txtFill_Timeout_sec.Text = "120"
        Me.txtFill_Timeout_sec.Visible = False
        '
        'GrAdvanced
        '
        Me.GrAdvanced.Controls.Add(Me.GroupBox3)
        Me.GrAdvanced.Controls.Add(Me.GroupBox1)
        Me.GrAdvanced.Controls.Add(Me.GrOutput2)
        Me.GrAdvanced.Controls.Add(Me.GrOutput1)
        Me.GrAdvanced.Controls.Add(Me.Gr_Limits)
        Me.GrAdvanced.Controls.Add(Me.GrAutoZero)
        Me.GrAdvanced.Controls.Add(Me.GrFiltering)
        Me.GrAdvanced.Controls.Add(Me.ChkModeStartsByReset)
        Me.GrAdvanced.Controls.Add(Me.txtRS485address)
        Me.GrAdvanced.Controls.Add(Me.ChkRS485address)
        Me.GrAdvanced.Controls.Add(Me.ChkGetResultsimmediately)
        Me.GrAdvanced.Location = New System.Drawing.Point(711, 11)
        Me.GrAdvanced.Name = "GrAdvanced"
        Me.GrAdvanced.Size = New System.Drawing.Size(374, 460)
        Me.GrAdvanced.TabIndex = 133
        Me.GrAdvanced.TabStop = False
        Me.GrAdvanced.Text = csAdvanced_Parameters
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.TextBox4)
        Me.GroupBox3.Controls.Add(Me.ComboBox4)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Location = New System.Drawing.Point(18, 400)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(346, 42)
        Me.GroupBox3.TabIndex = 140
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Output1"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(160, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(71, 18)
        Me.Label13.TabIndex = 145
        Me.Label13.Text = "Setpoint:"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label14.Location = New System.Drawing.Point(296, 20)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(28, 16)
        Me.Label14.TabIndex = 144
        Me.Label14.Text = "kg"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(236, 16)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(49, 20)
        Me.TextBox4.TabIndex = 143
        Me.TextBox4.Text = "0"
        '
        'ComboBox4
        '
        Me.ComboBox4.Items.AddRange(New Object() {"Manual", "Setpoint"})
        Me.ComboBox4.Location = New System.Drawing.Point(52, 16)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox4.TabIndex = 6
        Me.ComboBox4.Text = "Manual"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(12, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 16)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Mode:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.ComboBox2)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 348)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(346, 42)
        Me.GroupBox1.TabIndex = 139
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Output1"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(160, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 18)
        Me.Label7.TabIndex = 145
        Me.Label7.Text = "Setpoint:"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label8.Location = New System.Drawing.Point(296, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 16)
        Me.Label8.TabIndex = 144
        Me.Label8.Text = "kg"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(236, 16)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(49, 20)
        Me.TextBox2.TabIndex = 143
        Me.TextBox2.Text = "0"
        '
        'ComboBox2
        '
        Me.ComboBox2.Items.AddRange(New Object() {"Manual", "Setpoint"})
        Me.ComboBox2.Location = New System.Drawing.Point(52, 16)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox2.TabIndex = 6
        Me.ComboBox2.Text = "Manual"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 16)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Mode:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.TextBox3)
        Me.GroupBox2.Controls.Add(Me.ComboBox3)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Location = New System.Drawing.Point(-4, 44)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(346, 42)
        Me.GroupBox2.TabIndex = 140
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Output1"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(160, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 18)
        Me.Label10.TabIndex = 145
        Me.Label10.Text = "Setpoint:"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label11.Location = New System.Drawing.Point(296, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 16)
        Me.Label11.TabIndex = 144
        Me.Label11.Text = "kg"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(236, 16)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(49, 20)
        Me.TextBox3.TabIndex = 143
        Me.TextBox3.Text = "0"
        '
        'ComboBox3
        '
        Me.ComboBox3.Items.AddRange(New Object() {"Manual", "Setpoint"})
        Me.ComboBox3.Location = New System.Drawing.Point(52, 16)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox3.TabIndex = 6
        Me.ComboBox3.Text = "Manual"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 16)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Mode:"
        '
        'GrOutput2
        '
        Me.GrOutput2.Controls.Add(Me.Label4)
        Me.GrOutput2.Controls.Add(Me.Label5)
        Me.GrOutput2.Controls.Add(Me.TextBox1)
        Me.GrOutput2.Controls.Add(Me.ComboBox1)
        Me.GrOutput2.Controls.Add(Me.Label6)
        Me.GrOutput2.Location = New System.Drawing.Point(20, 300)
        Me.GrOutput2.Name = "GrOutput2"
        Me.GrOutput2.Size = New System.Drawing.Size(346, 42)
        Me.GrOutput2.TabIndex = 138
        Me.GrOutput2.TabStop = False
        Me.GrOutput2.Text = "Output1"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(160, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 18)
        Me.Label4.TabIndex = 145
        Me.Label4.Text = "Setpoint:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label5.Location = New System.Drawing.Point(296, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 16)
        Me.Label5.TabIndex = 144
        Me.Label5.Text = "kg"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(236, 16)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(49, 20)
        Me.TextBox1.TabIndex = 143
        Me.TextBox1.Text = "0"
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"Manual", "Setpoint"})
        Me.ComboBox1.Location = New System.Drawing.Point(52, 16)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox1.TabIndex = 6
        Me.ComboBox1.Text = "Manual"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Mode:"
        '
        'GrOutput1
        '
        Me.GrOutput1.Controls.Add(Me.LbLSetpoint1)
        Me.GrOutput1.Controls.Add(Me.LbLUnit1)
        Me.GrOutput1.Controls.Add(Me.txtSetpointG1)
        Me.GrOutput1.Controls.Add(Me.CbxOutputMode1)
        Me.GrOutput1.Controls.Add(Me.LbLOutputMode)
        Me.GrOutput1.Location = New System.Drawing.Point(20, 252)
        Me.GrOutput1.Name = "GrOutput1"
        Me.GrOutput1.Size = New System.Drawing.Size(346, 42)
        Me.GrOutput1.TabIndex = 137
        Me.GrOutput1.TabStop = False
        Me.GrOutput1.Text = "Output1"
        '
        'LbLSetpoint1
        '
        Me.LbLSetpoint1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.LbLSetpoint1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLSetpoint1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLSetpoint1.Location = New System.Drawing.Point(160, 16)
        Me.LbLSetpoint1.Name = "LbLSetpoint1"
        Me.LbLSetpoint1.Size = New System.Drawing.Size(71, 18)
        Me.LbLSetpoint1.TabIndex = 145
        Me.LbLSetpoint1.Text = "Setpoint:"
        '
        'LbLUnit1
        '
        Me.LbLUnit1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.LbLUnit1.Location = New System.Drawing.Point(296, 20)
        Me.LbLUnit1.Name = "LbLUnit1"
        Me.LbLUnit1.Size = New System.Drawing.Size(28, 16)
        Me.LbLUnit1.TabIndex = 144
        Me.LbLUnit1.Text = "kg"
        '
        'txtSetpointG1
        '
        Me.txtSetpointG1.Location = New System.Drawing.Point(236, 16)
        Me.txtSetpointG1.Name = "txtSetpointG1"
        Me.txtSetpointG1.Size = New System.Drawing.Size(49, 20)
        Me.txtSetpointG1.TabIndex = 143
        Me.txtSetpointG1.Text = "0"
        '
        'CbxOutputMode1
        '
        Me.CbxOutputMode1.Items.AddRange(New Object() {"Manual", "Setpoint"})
        Me.CbxOutputMode1.Location = New System.Drawing.Point(52, 16)
        Me.CbxOutputMode1.Name = "CbxOutputMode1"
        Me.CbxOutputMode1.Size = New System.Drawing.Size(66, 21)
        Me.CbxOutputMode1.TabIndex = 6
        Me.CbxOutputMode1.Text = "Manual"
        '
        'LbLOutputMode
        '
        Me.LbLOutputMode.Location = New System.Drawing.Point(12, 20)
        Me.LbLOutputMode.Name = "LbLOutputMode"
        Me.LbLOutputMode.Size = New System.Drawing.Size(40, 16)
        Me.LbLOutputMode.TabIndex = 5
        Me.LbLOutputMode.Text = "Mode:"
        '
        'Gr_Limits
        '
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
        Me.Gr_Limits.Location = New System.Drawing.Point(18, 115)
        Me.Gr_Limits.Name = "Gr_Limits"
        Me.Gr_Limits.Size = New System.Drawing.Size(187, 139)
        Me.Gr_Limits.TabIndex = 136
        Me.Gr_Limits.TabStop = False
        Me.Gr_Limits.Text = "Limits"
        '
        'lblUnitUpdateFreq
        '
        Me.lblUnitUpdateFreq.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnitUpdateFreq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUnitUpdateFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblUnitUpdateFreq.Location = New System.Drawing.Point(144, 113)
        Me.lblUnitUpdateFreq.Name = "lblUnitUpdateFreq"
        Me.lblUnitUpdateFreq.Size = New System.Drawing.Size(36, 17)
        Me.lblUnitUpdateFreq.TabIndex = 141
        Me.lblUnitUpdateFreq.Text = "Hz"
        Me.lblUnitUpdateFreq.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLUpdateFreq
        '
        Me.LbLUpdateFreq.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUpdateFreq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLUpdateFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLUpdateFreq.Location = New System.Drawing.Point(8, 113)
        Me.LbLUpdateFreq.Name = "LbLUpdateFreq"
        Me.LbLUpdateFreq.Size = New System.Drawing.Size(119, 18)
        Me.LbLUpdateFreq.TabIndex = 140
        Me.LbLUpdateFreq.Text = "Update Frequency"
        Me.LbLUpdateFreq.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUpdateFreq
        '
        Me.txtUpdateFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtUpdateFreq.Location = New System.Drawing.Point(135, 113)
        Me.txtUpdateFreq.Name = "txtUpdateFreq"
        Me.txtUpdateFreq.Size = New System.Drawing.Size(22, 20)
        Me.txtUpdateFreq.TabIndex = 139
        Me.txtUpdateFreq.Text = "0"
        '
        'LbL_Unit_V
        '
        Me.LbL_Unit_V.BackColor = System.Drawing.SystemColors.Control
        Me.LbL_Unit_V.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbL_Unit_V.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit_V.Location = New System.Drawing.Point(144, 21)
        Me.LbL_Unit_V.Name = "LbL_Unit_V"
        Me.LbL_Unit_V.Size = New System.Drawing.Size(36, 20)
        Me.LbL_Unit_V.TabIndex = 138
        Me.LbL_Unit_V.Text = "V"
        Me.LbL_Unit_V.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbL_Unit_Wgt_min
        '
        Me.LbL_Unit_Wgt_min.BackColor = System.Drawing.SystemColors.Control
        Me.LbL_Unit_Wgt_min.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbL_Unit_Wgt_min.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit_Wgt_min.Location = New System.Drawing.Point(144, 84)
        Me.LbL_Unit_Wgt_min.Name = "LbL_Unit_Wgt_min"
        Me.LbL_Unit_Wgt_min.Size = New System.Drawing.Size(36, 20)
        Me.LbL_Unit_Wgt_min.TabIndex = 137
        Me.LbL_Unit_Wgt_min.Text = "kg"
        Me.LbL_Unit_Wgt_min.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbL_Unit_Wgt_max
        '
        Me.LbL_Unit_Wgt_max.BackColor = System.Drawing.SystemColors.Control
        Me.LbL_Unit_Wgt_max.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbL_Unit_Wgt_max.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit_Wgt_max.Location = New System.Drawing.Point(144, 52)
        Me.LbL_Unit_Wgt_max.Name = "LbL_Unit_Wgt_max"
        Me.LbL_Unit_Wgt_max.Size = New System.Drawing.Size(36, 20)
        Me.LbL_Unit_Wgt_max.TabIndex = 136
        Me.LbL_Unit_Wgt_max.Text = "kg"
        Me.LbL_Unit_Wgt_max.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLMaxVoltage
        '
        Me.LbLMaxVoltage.BackColor = System.Drawing.SystemColors.Control
        Me.LbLMaxVoltage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLMaxVoltage.Location = New System.Drawing.Point(8, 21)
        Me.LbLMaxVoltage.Name = "LbLMaxVoltage"
        Me.LbLMaxVoltage.Size = New System.Drawing.Size(84, 20)
        Me.LbLMaxVoltage.TabIndex = 135
        Me.LbLMaxVoltage.Text = "Voltage Max."
        Me.LbLMaxVoltage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMaxVoltage
        '
        Me.txtMaxVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMaxVoltage.Location = New System.Drawing.Point(101, 22)
        Me.txtMaxVoltage.Name = "txtMaxVoltage"
        Me.txtMaxVoltage.Size = New System.Drawing.Size(43, 20)
        Me.txtMaxVoltage.TabIndex = 134
        Me.txtMaxVoltage.Text = "100"
        '
        'LbLMin
        '
        Me.LbLMin.BackColor = System.Drawing.SystemColors.Control
        Me.LbLMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLMin.Location = New System.Drawing.Point(8, 84)
        Me.LbLMin.Name = "LbLMin"
        Me.LbLMin.Size = New System.Drawing.Size(84, 20)
        Me.LbLMin.TabIndex = 133
        Me.LbLMin.Text = "Weight Min."
        Me.LbLMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLMax
        '
        Me.LbLMax.BackColor = System.Drawing.SystemColors.Control
        Me.LbLMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLMax.Location = New System.Drawing.Point(8, 52)
        Me.LbLMax.Name = "LbLMax"
        Me.LbLMax.Size = New System.Drawing.Size(84, 20)
        Me.LbLMax.TabIndex = 132
        Me.LbLMax.Text = "Weight Max."
        Me.LbLMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMinWgt
        '
        Me.txtMinWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMinWgt.Location = New System.Drawing.Point(101, 85)
        Me.txtMinWgt.Name = "txtMinWgt"
        Me.txtMinWgt.Size = New System.Drawing.Size(43, 20)
        Me.txtMinWgt.TabIndex = 131
        Me.txtMinWgt.Text = "0"
        '
        'txtMaxWgt
        '
        Me.txtMaxWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMaxWgt.Location = New System.Drawing.Point(101, 53)
        Me.txtMaxWgt.Name = "txtMaxWgt"
        Me.txtMaxWgt.Size = New System.Drawing.Size(42, 20)
        Me.txtMaxWgt.TabIndex = 130
        Me.txtMaxWgt.Text = "100"
        '
        'GrAutoZero
        '
        Me.GrAutoZero.Controls.Add(Me.chkAutoZeroAct)
        Me.GrAutoZero.Controls.Add(Me.txtAutoZero_TimeLimit)
        Me.GrAutoZero.Controls.Add(Me.txtZeroMax)
        Me.GrAutoZero.Controls.Add(Me.txtZeroMin)
        Me.GrAutoZero.Controls.Add(Me.LbLUnit_AutoTare_TimeLimit)
        Me.GrAutoZero.Controls.Add(Me.LbLUnit_TareMin)
        Me.GrAutoZero.Controls.Add(Me.LbLUnit_TareMax)
        Me.GrAutoZero.Controls.Add(Me.LbLZeroMax)
        Me.GrAutoZero.Controls.Add(Me.LbLAutoTare_TimeLimit)
        Me.GrAutoZero.Controls.Add(Me.LbLZeroMin)
        Me.GrAutoZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrAutoZero.Location = New System.Drawing.Point(216, 121)
        Me.GrAutoZero.Name = "GrAutoZero"
        Me.GrAutoZero.Size = New System.Drawing.Size(153, 106)
        Me.GrAutoZero.TabIndex = 135
        Me.GrAutoZero.TabStop = False
        Me.GrAutoZero.Text = "Auto Zero"
        '
        'chkAutoZeroAct
        '
        Me.chkAutoZeroAct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkAutoZeroAct.ForeColor = System.Drawing.Color.Black
        Me.chkAutoZeroAct.Location = New System.Drawing.Point(8, 20)
        Me.chkAutoZeroAct.Name = "chkAutoZeroAct"
        Me.chkAutoZeroAct.Size = New System.Drawing.Size(75, 14)
        Me.chkAutoZeroAct.TabIndex = 134
        Me.chkAutoZeroAct.Text = "Activate"
        '
        'txtAutoZero_TimeLimit
        '
        Me.txtAutoZero_TimeLimit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtAutoZero_TimeLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAutoZero_TimeLimit.Location = New System.Drawing.Point(73, 80)
        Me.txtAutoZero_TimeLimit.Name = "txtAutoZero_TimeLimit"
        Me.txtAutoZero_TimeLimit.Size = New System.Drawing.Size(40, 20)
        Me.txtAutoZero_TimeLimit.TabIndex = 111
        Me.txtAutoZero_TimeLimit.Text = "4"
        '
        'txtZeroMax
        '
        Me.txtZeroMax.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtZeroMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtZeroMax.Location = New System.Drawing.Point(73, 36)
        Me.txtZeroMax.Name = "txtZeroMax"
        Me.txtZeroMax.Size = New System.Drawing.Size(40, 20)
        Me.txtZeroMax.TabIndex = 110
        Me.txtZeroMax.Text = "12"
        '
        'txtZeroMin
        '
        Me.txtZeroMin.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtZeroMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtZeroMin.Location = New System.Drawing.Point(73, 58)
        Me.txtZeroMin.Name = "txtZeroMin"
        Me.txtZeroMin.Size = New System.Drawing.Size(40, 20)
        Me.txtZeroMin.TabIndex = 109
        Me.txtZeroMin.Text = "-5"
        '
        'LbLUnit_AutoTare_TimeLimit
        '
        Me.LbLUnit_AutoTare_TimeLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_AutoTare_TimeLimit.Location = New System.Drawing.Point(118, 86)
        Me.LbLUnit_AutoTare_TimeLimit.Name = "LbLUnit_AutoTare_TimeLimit"
        Me.LbLUnit_AutoTare_TimeLimit.Size = New System.Drawing.Size(32, 14)
        Me.LbLUnit_AutoTare_TimeLimit.TabIndex = 102
        Me.LbLUnit_AutoTare_TimeLimit.Text = "sec."
        Me.LbLUnit_AutoTare_TimeLimit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLUnit_TareMin
        '
        Me.LbLUnit_TareMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_TareMin.Location = New System.Drawing.Point(118, 60)
        Me.LbLUnit_TareMin.Name = "LbLUnit_TareMin"
        Me.LbLUnit_TareMin.Size = New System.Drawing.Size(30, 16)
        Me.LbLUnit_TareMin.TabIndex = 101
        Me.LbLUnit_TareMin.Text = "kg"
        Me.LbLUnit_TareMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLUnit_TareMax
        '
        Me.LbLUnit_TareMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_TareMax.Location = New System.Drawing.Point(118, 38)
        Me.LbLUnit_TareMax.Name = "LbLUnit_TareMax"
        Me.LbLUnit_TareMax.Size = New System.Drawing.Size(32, 16)
        Me.LbLUnit_TareMax.TabIndex = 100
        Me.LbLUnit_TareMax.Text = "kg"
        Me.LbLUnit_TareMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLZeroMax
        '
        Me.LbLZeroMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLZeroMax.Location = New System.Drawing.Point(8, 42)
        Me.LbLZeroMax.Name = "LbLZeroMax"
        Me.LbLZeroMax.Size = New System.Drawing.Size(58, 12)
        Me.LbLZeroMax.TabIndex = 99
        Me.LbLZeroMax.Text = "Max Zero"
        Me.LbLZeroMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLAutoTare_TimeLimit
        '
        Me.LbLAutoTare_TimeLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAutoTare_TimeLimit.Location = New System.Drawing.Point(8, 82)
        Me.LbLAutoTare_TimeLimit.Name = "LbLAutoTare_TimeLimit"
        Me.LbLAutoTare_TimeLimit.Size = New System.Drawing.Size(58, 16)
        Me.LbLAutoTare_TimeLimit.TabIndex = 98
        Me.LbLAutoTare_TimeLimit.Text = "Time limit"
        Me.LbLAutoTare_TimeLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLZeroMin
        '
        Me.LbLZeroMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLZeroMin.Location = New System.Drawing.Point(8, 62)
        Me.LbLZeroMin.Name = "LbLZeroMin"
        Me.LbLZeroMin.Size = New System.Drawing.Size(56, 12)
        Me.LbLZeroMin.TabIndex = 97
        Me.LbLZeroMin.Text = "Min Zero"
        Me.LbLZeroMin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GrFiltering
        '
        Me.GrFiltering.Controls.Add(Me.Label3)
        Me.GrFiltering.Controls.Add(Me.Label1)
        Me.GrFiltering.Controls.Add(Me.txtFilter1)
        Me.GrFiltering.Controls.Add(Me.txtFilter2)
        Me.GrFiltering.Controls.Add(Me.LbLDecimator)
        Me.GrFiltering.Controls.Add(Me.txtDecimator)
        Me.GrFiltering.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrFiltering.Location = New System.Drawing.Point(232, 18)
        Me.GrFiltering.Name = "GrFiltering"
        Me.GrFiltering.Size = New System.Drawing.Size(129, 95)
        Me.GrFiltering.TabIndex = 134
        Me.GrFiltering.TabStop = False
        Me.GrFiltering.Text = "Filtering"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 12)
        Me.Label3.TabIndex = 109
        Me.Label3.Text = "Filter1"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 12)
        Me.Label1.TabIndex = 108
        Me.Label1.Text = "Filter2"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFilter1
        '
        Me.txtFilter1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFilter1.Location = New System.Drawing.Point(77, 16)
        Me.txtFilter1.Name = "txtFilter1"
        Me.txtFilter1.Size = New System.Drawing.Size(32, 22)
        Me.txtFilter1.TabIndex = 107
        Me.txtFilter1.Text = "2"
        '
        'txtFilter2
        '
        Me.txtFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFilter2.Location = New System.Drawing.Point(78, 39)
        Me.txtFilter2.Name = "txtFilter2"
        Me.txtFilter2.Size = New System.Drawing.Size(32, 22)
        Me.txtFilter2.TabIndex = 106
        Me.txtFilter2.Text = "2"
        '
        'LbLDecimator
        '
        Me.LbLDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLDecimator.Location = New System.Drawing.Point(8, 68)
        Me.LbLDecimator.Name = "LbLDecimator"
        Me.LbLDecimator.Size = New System.Drawing.Size(64, 16)
        Me.LbLDecimator.TabIndex = 101
        Me.LbLDecimator.Text = "Decimator"
        Me.LbLDecimator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDecimator
        '
        Me.txtDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtDecimator.Location = New System.Drawing.Point(78, 63)
        Me.txtDecimator.Name = "txtDecimator"
        Me.txtDecimator.Size = New System.Drawing.Size(40, 22)
        Me.txtDecimator.TabIndex = 100
        Me.txtDecimator.Text = "2"
        '
        'ChkModeStartsByReset
        '
        Me.ChkModeStartsByReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkModeStartsByReset.ForeColor = System.Drawing.Color.Black
        Me.ChkModeStartsByReset.Location = New System.Drawing.Point(19, 69)
        Me.ChkModeStartsByReset.Name = "ChkModeStartsByReset"
        Me.ChkModeStartsByReset.Size = New System.Drawing.Size(209, 35)
        Me.ChkModeStartsByReset.TabIndex = 133
        Me.ChkModeStartsByReset.Text = "Fill-mode starts automatically upon card reset"
        Me.ChkModeStartsByReset.ThreeState = True
        Me.ChkModeStartsByReset.Visible = False
        '
        'txtRS485address
        '
        Me.txtRS485address.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtRS485address.Location = New System.Drawing.Point(135, 21)
        Me.txtRS485address.Name = "txtRS485address"
        Me.txtRS485address.Size = New System.Drawing.Size(25, 20)
        Me.txtRS485address.TabIndex = 132
        Me.txtRS485address.Text = "12"
        '
        'ChkRS485address
        '
        Me.ChkRS485address.Checked = True
        Me.ChkRS485address.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRS485address.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ChkRS485address.Location = New System.Drawing.Point(20, 25)
        Me.ChkRS485address.Name = "ChkRS485address"
        Me.ChkRS485address.Size = New System.Drawing.Size(112, 16)
        Me.ChkRS485address.TabIndex = 131
        Me.ChkRS485address.Text = "RS485 address"
        '
        'ChkGetResultsimmediately
        '
        Me.ChkGetResultsimmediately.Checked = True
        Me.ChkGetResultsimmediately.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkGetResultsimmediately.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ChkGetResultsimmediately.Location = New System.Drawing.Point(20, 46)
        Me.ChkGetResultsimmediately.Name = "ChkGetResultsimmediately"
        Me.ChkGetResultsimmediately.Size = New System.Drawing.Size(156, 16)
        Me.ChkGetResultsimmediately.TabIndex = 130
        Me.ChkGetResultsimmediately.Text = "Get  results immediately"
        '
        'GrOutput4
        '
        Me.GrOutput4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrOutput4.Controls.Add(Me.Label16)
        Me.GrOutput4.Controls.Add(Me.Label17)
        Me.GrOutput4.Controls.Add(Me.Label18)
        Me.GrOutput4.Controls.Add(Me.txtOutp4FlashesIfScaleIsEmpty_X_ms)
        Me.GrOutput4.Controls.Add(Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms)
        Me.GrOutput4.Controls.Add(Me.txtDelay_before_picking_up_the_Result)
        Me.GrOutput4.Controls.Add(Me.LbLDelay_before_picking_up_the_Result)
        Me.GrOutput4.Controls.Add(Me.txtOutput4onAfterEndFiLL)
        Me.GrOutput4.Controls.Add(Me.LbLOutput4onAfterEndFiLL)
        Me.GrOutput4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrOutput4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GrOutput4.Location = New System.Drawing.Point(16, 380)
        Me.GrOutput4.Name = "GrOutput4"
        Me.GrOutput4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrOutput4.Size = New System.Drawing.Size(332, 108)
        Me.GrOutput4.TabIndex = 134
        Me.GrOutput4.TabStop = False
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(267, 49)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(23, 16)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "ms"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(8, 21)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(38, 16)
        Me.Label17.TabIndex = 30
        Me.Label17.Text = "Delay"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(186, 76)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(132, 16)
        Me.Label18.TabIndex = 29
        Me.Label18.Text = "ms  the Scale is Empty  "
        '
        'txtOutp4FlashesIfScaleIsEmpty_X_ms
        '
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.AcceptsReturn = True
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.AutoSize = False
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Location = New System.Drawing.Point(143, 73)
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.MaxLength = 0
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Name = "txtOutp4FlashesIfScaleIsEmpty_X_ms"
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.ReadOnly = True
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Size = New System.Drawing.Size(40, 19)
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.TabIndex = 27
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Text = "1500"
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLOutp4FlashesIfScaleIsEmpty_X_ms
        '
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.BackColor = System.Drawing.SystemColors.Control
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Location = New System.Drawing.Point(8, 76)
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Name = "LbLOutp4FlashesIfScaleIsEmpty_X_ms"
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Size = New System.Drawing.Size(142, 16)
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.TabIndex = 28
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Text = "Output#4 Flashes if for"
        '
        'txtDelay_before_picking_up_the_Result
        '
        Me.txtDelay_before_picking_up_the_Result.AcceptsReturn = True
        Me.txtDelay_before_picking_up_the_Result.AutoSize = False
        Me.txtDelay_before_picking_up_the_Result.BackColor = System.Drawing.SystemColors.Window
        Me.txtDelay_before_picking_up_the_Result.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDelay_before_picking_up_the_Result.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelay_before_picking_up_the_Result.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDelay_before_picking_up_the_Result.Location = New System.Drawing.Point(48, 18)
        Me.txtDelay_before_picking_up_the_Result.MaxLength = 0
        Me.txtDelay_before_picking_up_the_Result.Name = "txtDelay_before_picking_up_the_Result"
        Me.txtDelay_before_picking_up_the_Result.ReadOnly = True
        Me.txtDelay_before_picking_up_the_Result.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDelay_before_picking_up_the_Result.Size = New System.Drawing.Size(36, 19)
        Me.txtDelay_before_picking_up_the_Result.TabIndex = 25
        Me.txtDelay_before_picking_up_the_Result.Text = "500"
        Me.txtDelay_before_picking_up_the_Result.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLDelay_before_picking_up_the_Result
        '
        Me.LbLDelay_before_picking_up_the_Result.BackColor = System.Drawing.SystemColors.Control
        Me.LbLDelay_before_picking_up_the_Result.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLDelay_before_picking_up_the_Result.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLDelay_before_picking_up_the_Result.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLDelay_before_picking_up_the_Result.Location = New System.Drawing.Point(86, 22)
        Me.LbLDelay_before_picking_up_the_Result.Name = "LbLDelay_before_picking_up_the_Result"
        Me.LbLDelay_before_picking_up_the_Result.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLDelay_before_picking_up_the_Result.Size = New System.Drawing.Size(224, 15)
        Me.LbLDelay_before_picking_up_the_Result.TabIndex = 26
        Me.LbLDelay_before_picking_up_the_Result.Text = " ms before picking up the Final Result"
        '
        'txtOutput4onAfterEndFiLL
        '
        Me.txtOutput4onAfterEndFiLL.AcceptsReturn = True
        Me.txtOutput4onAfterEndFiLL.AutoSize = False
        Me.txtOutput4onAfterEndFiLL.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutput4onAfterEndFiLL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOutput4onAfterEndFiLL.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutput4onAfterEndFiLL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutput4onAfterEndFiLL.Location = New System.Drawing.Point(225, 46)
        Me.txtOutput4onAfterEndFiLL.MaxLength = 0
        Me.txtOutput4onAfterEndFiLL.Name = "txtOutput4onAfterEndFiLL"
        Me.txtOutput4onAfterEndFiLL.ReadOnly = True
        Me.txtOutput4onAfterEndFiLL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutput4onAfterEndFiLL.Size = New System.Drawing.Size(38, 19)
        Me.txtOutput4onAfterEndFiLL.TabIndex = 21
        Me.txtOutput4onAfterEndFiLL.Text = "5"
        Me.txtOutput4onAfterEndFiLL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLOutput4onAfterEndFiLL
        '
        Me.LbLOutput4onAfterEndFiLL.BackColor = System.Drawing.SystemColors.Control
        Me.LbLOutput4onAfterEndFiLL.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLOutput4onAfterEndFiLL.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLOutput4onAfterEndFiLL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLOutput4onAfterEndFiLL.Location = New System.Drawing.Point(8, 49)
        Me.LbLOutput4onAfterEndFiLL.Name = "LbLOutput4onAfterEndFiLL"
        Me.LbLOutput4onAfterEndFiLL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLOutput4onAfterEndFiLL.Size = New System.Drawing.Size(214, 16)
        Me.LbLOutput4onAfterEndFiLL.TabIndex = 23
        Me.LbLOutput4onAfterEndFiLL.Text = "After End of Filling Output#4 is ON for"
        '
        'Lib_Settings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ClientSize = New System.Drawing.Size(676, 502)
        Me.Controls.Add(Me.GrOutput4)
        Me.Controls.Add(Me.GrAdvanced)
        Me.Controls.Add(Me.GrBoxLibraryParameters)
        Me.Controls.Add(Me.txtFill_Timeout_sec)
        Me.Controls.Add(Me.GrLibraryFiles)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Lib_Settings"
        Me.Text = "SETTINGS LIBRARY"
        Me.GrLibraryFiles.ResumeLayout(False)
        Me.GrBoxLibraryParameters.ResumeLayout(False)
        Me.GrLibrary.ResumeLayout(False)
        Me.GrLazyFilling.ResumeLayout(False)
        Me.fraStabilizationCriterion.ResumeLayout(False)
        Me.fraFastSpeedConfig.ResumeLayout(False)
        Me.FraFast.ResumeLayout(False)
        Me.FraSlow.ResumeLayout(False)
        Me.FraWgt_time.ResumeLayout(False)
        Me.FraValidationLimits.ResumeLayout(False)
        Me.FraFillingBy.ResumeLayout(False)
        Me.FraAutoTare.ResumeLayout(False)
        Me.GrAdvanced.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GrOutput2.ResumeLayout(False)
        Me.GrOutput1.ResumeLayout(False)
        Me.Gr_Limits.ResumeLayout(False)
        Me.GrAutoZero.ResumeLayout(False)
        Me.GrFiltering.ResumeLayout(False)
        Me.GrOutput4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

Partial Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmTORLATOS))
        '
        'LbLUnitTareHiLimit
        '
        Me.LbLUnitTareHiLimit.Name = "LbLUnitTareHiLimit"
        Me.LbLUnitTareHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitTareHiLimit.Size = New System.Drawing.Size(32, 19)
        Me.LbLUnitTareHiLimit.TabIndex = 50
        Me.LbLUnitTareHiLimit.Text = "ton"
        '
        'ChkAutoTare
        '
        Me.ChkAutoTare.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAutoTare.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAutoTare.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAutoTare.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAutoTare.Location = New System.Drawing.Point(11, 25)
        Me.ChkAutoTare.Name = "ChkAutoTare"
        Me.ChkAutoTare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAutoTare.Size = New System.Drawing.Size(93, 15)
        Me.ChkAutoTare.TabIndex = 12
        Me.ChkAutoTare.Text = "Activate"
        '
        'txtTareHiLimit
        '
        Me.txtTareHiLimit.AcceptsReturn = True
        Me.txtTareHiLimit.AutoSize = False
        Me.txtTareHiLimit.BackColor = System.Drawing.SystemColors.Window
        Me.txtTareHiLimit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTareHiLimit.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTareHiLimit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTareHiLimit.Location = New System.Drawing.Point(75, 45)
        Me.txtTareHiLimit.MaxLength = 0
        Me.txtTareHiLimit.Name = "txtTareHiLimit"
        Me.txtTareHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTareHiLimit.Size = New System.Drawing.Size(53, 24)
        Me.txtTareHiLimit.TabIndex = 11
        Me.txtTareHiLimit.Text = "160"
        '
        'txtTareLoLimit
        '
        Me.txtTareLoLimit.AcceptsReturn = True
        Me.txtTareLoLimit.AutoSize = False
        Me.txtTareLoLimit.BackColor = System.Drawing.SystemColors.Window
        Me.txtTareLoLimit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTareLoLimit.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTareLoLimit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTareLoLimit.Location = New System.Drawing.Point(75, 75)
        Me.txtTareLoLimit.MaxLength = 0
        Me.txtTareLoLimit.Name = "txtTareLoLimit"
        Me.txtTareLoLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTareLoLimit.Size = New System.Drawing.Size(53, 24)
        Me.txtTareLoLimit.TabIndex = 10
        Me.txtTareLoLimit.Text = "140"
        '
        'LbLTareHiLimit
        '
        Me.LbLTareHiLimit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTareHiLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLTareHiLimit.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLTareHiLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLTareHiLimit.Location = New System.Drawing.Point(11, 50)
        Me.LbLTareHiLimit.Name = "LbLTareHiLimit"
        Me.LbLTareHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLTareHiLimit.Size = New System.Drawing.Size(56, 14)
        Me.LbLTareHiLimit.TabIndex = 14
        Me.LbLTareHiLimit.Text = "Hi Limit"
        '
        'LbLTareLoLimit
        '
        Me.LbLTareLoLimit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTareLoLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLTareLoLimit.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLTareLoLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLTareLoLimit.Location = New System.Drawing.Point(11, 80)
        Me.LbLTareLoLimit.Name = "LbLTareLoLimit"
        Me.LbLTareLoLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLTareLoLimit.Size = New System.Drawing.Size(58, 15)
        Me.LbLTareLoLimit.TabIndex = cSR4000_B
        Me.LbLTareLoLimit.Text = "Lo Limit"
        '
        'txtSamplingRate
        '
        Me.txtSamplingRate.AcceptsReturn = True
        Me.txtSamplingRate.AutoSize = False
        Me.txtSamplingRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtSamplingRate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSamplingRate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtSamplingRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSamplingRate.Location = New System.Drawing.Point(581, 15)
        Me.txtSamplingRate.MaxLength = 6
        Me.txtSamplingRate.Name = "txtSamplingRate"
        Me.txtSamplingRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSamplingRate.Size = New System.Drawing.Size(63, 24)
        Me.txtSamplingRate.TabIndex = 143
        Me.txtSamplingRate.Text = "10000"
        Me.txtSamplingRate.Visible = False
        '
        'GrGroup
        '
        Me.GrGroup.Controls.Add(Me.GrMachines)
        Me.GrGroup.Controls.Add(Me.btnSetGroup)
        Me.GrGroup.Controls.Add(Me.GrPorts)
        Me.GrGroup.Location = New System.Drawing.Point(1143, 244)
        Me.GrGroup.Name = "GrGroup"
        Me.GrGroup.Size = New System.Drawing.Size(298, 142)
        Me.GrGroup.TabIndex = 147
        Me.GrGroup.TabStop = False
        Me.GrGroup.Text = "Group"
        Me.GrGroup.Visible = False
        '
        'GrMachines
        '
        Me.GrMachines.Controls.Add(Me.ListboxGroup)
        Me.GrMachines.Location = New System.Drawing.Point(16, 20)
        Me.GrMachines.Name = "GrMachines"
        Me.GrMachines.Size = New System.Drawing.Size(133, 115)
        Me.GrMachines.TabIndex = 2
        Me.GrMachines.TabStop = False
        Me.GrMachines.Text = "Machines"
        '
        'ListboxGroup
        '
        Me.ListboxGroup.ItemHeight = 19
        Me.ListboxGroup.Location = New System.Drawing.Point(16, 28)
        Me.ListboxGroup.Name = "ListboxGroup"
        Me.ListboxGroup.Size = New System.Drawing.Size(cSR500_B, 80)
        Me.ListboxGroup.TabIndex = 1
        '
        'btnSetGroup
        '
        Me.btnSetGroup.Location = New System.Drawing.Point(283, 48)
        Me.btnSetGroup.Name = "btnSetGroup"
        Me.btnSetGroup.Size = New System.Drawing.Size(68, 70)
        Me.btnSetGroup.TabIndex = 76
        Me.btnSetGroup.Text = "Set Group"
        '
        'GrPorts
        '
        Me.GrPorts.Controls.Add(Me.ListBoxPorts)
        Me.GrPorts.Location = New System.Drawing.Point(163, 20)
        Me.GrPorts.Name = "GrPorts"
        Me.GrPorts.Size = New System.Drawing.Size(104, 115)
        Me.GrPorts.TabIndex = 3
        Me.GrPorts.TabStop = False
        Me.GrPorts.Text = "Ports"
        '
        'ListBoxPorts
        '
        Me.ListBoxPorts.ItemHeight = 19
        Me.ListBoxPorts.Location = New System.Drawing.Point(16, 28)
        Me.ListBoxPorts.Name = "ListBoxPorts"
        Me.ListBoxPorts.Size = New System.Drawing.Size(73, 80)
        Me.ListBoxPorts.TabIndex = 1
        '
        'GrStabilization
        '
        Me.GrStabilization.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.GrStabilization.BackColor = System.Drawing.SystemColors.Control
        Me.GrStabilization.Controls.Add(Me.txtSortStabilizationTimeout)
        Me.GrStabilization.Controls.Add(Me.Label4)
        Me.GrStabilization.Controls.Add(Me.LBLSortStabilizationTimeout)
        Me.GrStabilization.Controls.Add(Me.TxtStabilizationTime)
        Me.GrStabilization.Controls.Add(Me.LBLUnitStabilizationTime)
        Me.GrStabilization.Controls.Add(Me.LBLStabilizationTime)
        Me.GrStabilization.Controls.Add(Me.txtStableDeltaWeight)
        Me.GrStabilization.Controls.Add(Me.LBLUnitStableDeltaWeight)
        Me.GrStabilization.Controls.Add(Me.LBLStableDeltaWeight)
        Me.GrStabilization.Location = New System.Drawing.Point(924, 39)
        Me.GrStabilization.Name = "GrStabilization"
        Me.GrStabilization.Size = New System.Drawing.Size(267, 166)
        Me.GrStabilization.TabIndex = 160
        Me.GrStabilization.TabStop = False
        Me.GrStabilization.Text = "Stabilization Parameters"
        Me.GrStabilization.Visible = False
        '
        'txtSortStabilizationTimeout
        '
        Me.txtSortStabilizationTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtSortStabilizationTimeout.Location = New System.Drawing.Point(96, 120)
        Me.txtSortStabilizationTimeout.Name = "txtSortStabilizationTimeout"
        Me.txtSortStabilizationTimeout.Size = New System.Drawing.Size(101, cSR2000_B)
        Me.txtSortStabilizationTimeout.TabIndex = 179
        Me.txtSortStabilizationTimeout.Text = "10000"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.Location = New System.Drawing.Point(212, 125)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 20)
        Me.Label4.TabIndex = 178
        Me.Label4.Text = "ms"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLSortStabilizationTimeout
        '
        Me.LBLSortStabilizationTimeout.BackColor = System.Drawing.SystemColors.Control
        Me.LBLSortStabilizationTimeout.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLSortStabilizationTimeout.Location = New System.Drawing.Point(16, 125)
        Me.LBLSortStabilizationTimeout.Name = "LBLSortStabilizationTimeout"
        Me.LBLSortStabilizationTimeout.Size = New System.Drawing.Size(89, 20)
        Me.LBLSortStabilizationTimeout.TabIndex = 177
        Me.LBLSortStabilizationTimeout.Text = "Timeout"
        Me.LBLSortStabilizationTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtStabilizationTime
        '
        Me.TxtStabilizationTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxtStabilizationTime.Location = New System.Drawing.Point(117, 75)
        Me.TxtStabilizationTime.Name = "TxtStabilizationTime"
        Me.TxtStabilizationTime.Size = New System.Drawing.Size(80, cSR2000_B)
        Me.TxtStabilizationTime.TabIndex = 167
        Me.TxtStabilizationTime.Text = "10000"
        '
        'LBLUnitStabilizationTime
        '
        Me.LBLUnitStabilizationTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLUnitStabilizationTime.Location = New System.Drawing.Point(212, 80)
        Me.LBLUnitStabilizationTime.Name = "LBLUnitStabilizationTime"
        Me.LBLUnitStabilizationTime.Size = New System.Drawing.Size(33, 20)
        Me.LBLUnitStabilizationTime.TabIndex = 166
        Me.LBLUnitStabilizationTime.Text = "ms"
        Me.LBLUnitStabilizationTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLStabilizationTime
        '
        Me.LBLStabilizationTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBLStabilizationTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLStabilizationTime.Location = New System.Drawing.Point(16, 80)
        Me.LBLStabilizationTime.Name = "LBLStabilizationTime"
        Me.LBLStabilizationTime.Size = New System.Drawing.Size(96, 20)
        Me.LBLStabilizationTime.TabIndex = 165
        Me.LBLStabilizationTime.Text = "Delta Time"
        Me.LBLStabilizationTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStableDeltaWeight
        '
        Me.txtStableDeltaWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtStableDeltaWeight.Location = New System.Drawing.Point(128, 30)
        Me.txtStableDeltaWeight.Name = "txtStableDeltaWeight"
        Me.txtStableDeltaWeight.Size = New System.Drawing.Size(69, cSR2000_B)
        Me.txtStableDeltaWeight.TabIndex = 164
        Me.txtStableDeltaWeight.Text = cD_RecoveryTimeout
        '
        'LBLUnitStableDeltaWeight
        '
        Me.LBLUnitStableDeltaWeight.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLUnitStableDeltaWeight.Location = New System.Drawing.Point(212, cSR1500_B)
        Me.LBLUnitStableDeltaWeight.Name = "LBLUnitStableDeltaWeight"
        Me.LBLUnitStableDeltaWeight.Size = New System.Drawing.Size(33, 20)
        Me.LBLUnitStableDeltaWeight.TabIndex = 163
        Me.LBLUnitStableDeltaWeight.Text = "ton"
        Me.LBLUnitStableDeltaWeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLStableDeltaWeight
        '
        Me.LBLStableDeltaWeight.BackColor = System.Drawing.SystemColors.Control
        Me.LBLStableDeltaWeight.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLStableDeltaWeight.Location = New System.Drawing.Point(16, cSR1500_B)
        Me.LBLStableDeltaWeight.Name = "LBLStableDeltaWeight"
        Me.LBLStableDeltaWeight.Size = New System.Drawing.Size(117, 21)
        Me.LBLStableDeltaWeight.TabIndex = 162
        Me.LBLStableDeltaWeight.Text = "Delta Weight"
        Me.LBLStableDeltaWeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrZeroResetTime
        '
        Me.GrZeroResetTime.BackColor = System.Drawing.SystemColors.GrayText
        Me.GrZeroResetTime.Controls.Add(Me.txtInput3_ZT_sec)
        Me.GrZeroResetTime.Controls.Add(Me.LbLAverZeroTime_ms)
        Me.GrZeroResetTime.Controls.Add(Me.LbLInput3_ZT_sec)
        Me.GrZeroResetTime.Controls.Add(Me.txtAverZeroTime_ms)
        Me.GrZeroResetTime.Controls.Add(Me.LbLResetInp4Time)
        Me.GrZeroResetTime.Controls.Add(Me.txtResetInp4Time)
        Me.GrZeroResetTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrZeroResetTime.Location = New System.Drawing.Point(777, 10)
        Me.GrZeroResetTime.Name = "GrZeroResetTime"
        Me.GrZeroResetTime.Size = New System.Drawing.Size(204, 118)
        Me.GrZeroResetTime.TabIndex = 161
        Me.GrZeroResetTime.TabStop = False
        Me.GrZeroResetTime.Text = "Zero / Reset"
        Me.GrZeroResetTime.Visible = False
        '
        'txtInput3_ZT_sec
        '
        Me.txtInput3_ZT_sec.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtInput3_ZT_sec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtInput3_ZT_sec.Location = New System.Drawing.Point(168, 50)
        Me.txtInput3_ZT_sec.Name = "txtInput3_ZT_sec"
        Me.txtInput3_ZT_sec.Size = New System.Drawing.Size(24, cSR2000_B)
        Me.txtInput3_ZT_sec.TabIndex = 106
        Me.txtInput3_ZT_sec.Text = "5"
        '
        'LbLAverZeroTime_ms
        '
        Me.LbLAverZeroTime_ms.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverZeroTime_ms.Location = New System.Drawing.Point(11, 30)
        Me.LbLAverZeroTime_ms.Name = "LbLAverZeroTime_ms"
        Me.LbLAverZeroTime_ms.Size = New System.Drawing.Size(137, 15)
        Me.LbLAverZeroTime_ms.TabIndex = 109
        Me.LbLAverZeroTime_ms.Text = "Aver. for zero, ms"
        Me.LbLAverZeroTime_ms.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLInput3_ZT_sec
        '
        Me.LbLInput3_ZT_sec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLInput3_ZT_sec.Location = New System.Drawing.Point(11, 60)
        Me.LbLInput3_ZT_sec.Name = "LbLInput3_ZT_sec"
        Me.LbLInput3_ZT_sec.Size = New System.Drawing.Size(144, 15)
        Me.LbLInput3_ZT_sec.TabIndex = 108
        Me.LbLInput3_ZT_sec.Text = "IN3 time for zero, S"
        Me.LbLInput3_ZT_sec.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAverZeroTime_ms
        '
        Me.txtAverZeroTime_ms.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtAverZeroTime_ms.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAverZeroTime_ms.Location = New System.Drawing.Point(149, 20)
        Me.txtAverZeroTime_ms.Name = "txtAverZeroTime_ms"
        Me.txtAverZeroTime_ms.Size = New System.Drawing.Size(43, cSR2000_B)
        Me.txtAverZeroTime_ms.TabIndex = 107
        Me.txtAverZeroTime_ms.Text = "500"
        '
        'LbLResetInp4Time
        '
        Me.LbLResetInp4Time.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLResetInp4Time.Location = New System.Drawing.Point(11, 85)
        Me.LbLResetInp4Time.Name = "LbLResetInp4Time"
        Me.LbLResetInp4Time.Size = New System.Drawing.Size(149, 20)
        Me.LbLResetInp4Time.TabIndex = 101
        Me.LbLResetInp4Time.Text = "IN4 time for reset, S"
        Me.LbLResetInp4Time.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtResetInp4Time
        '
        Me.txtResetInp4Time.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtResetInp4Time.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtResetInp4Time.Location = New System.Drawing.Point(169, 80)
        Me.txtResetInp4Time.Name = "txtResetInp4Time"
        Me.txtResetInp4Time.Size = New System.Drawing.Size(23, cSR2000_B)
        Me.txtResetInp4Time.TabIndex = 100
        Me.txtResetInp4Time.Text = "5"
        '
        'btnLiW_Information
        '
        Me.btnLiW_Information.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.None
        Me.btnLiW_Information.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLiW_Information.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnLiW_Information.HighlightColor = System.Drawing.Color.LightSteelBlue
        Me.btnLiW_Information.Location = New System.Drawing.Point(1123, 605)
        Me.btnLiW_Information.Name = "btnLiW_Information"
        Me.btnLiW_Information.Size = New System.Drawing.Size(213, 59)
        Me.btnLiW_Information.TabIndex = 162
        Me.btnLiW_Information.Text = "LiW Information"
        Me.btnLiW_Information.Visible = False
        '
        'txtSetPointIndex
        '
        Me.txtSetPointIndex.AcceptsReturn = True
        Me.txtSetPointIndex.AutoSize = False
        Me.txtSetPointIndex.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetPointIndex.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetPointIndex.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetPointIndex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetPointIndex.Location = New System.Drawing.Point(11, 584)
        Me.txtSetPointIndex.MaxLength = 0
        Me.txtSetPointIndex.Name = "txtSetPointIndex"
        Me.txtSetPointIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSetPointIndex.Size = New System.Drawing.Size(29, 24)
        Me.txtSetPointIndex.TabIndex = 163
        Me.txtSetPointIndex.Text = "3"
        Me.txtSetPointIndex.Visible = False
        '
        'LbLTimeoutMessage
        '
        Me.LbLTimeoutMessage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLTimeoutMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLTimeoutMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTimeoutMessage.Location = New System.Drawing.Point(-123, 588)
        Me.LbLTimeoutMessage.Name = "LbLTimeoutMessage"
        Me.LbLTimeoutMessage.Size = New System.Drawing.Size(454, 23)
        Me.LbLTimeoutMessage.TabIndex = 202
        Me.LbLTimeoutMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerPasswordTimeout
        '
        Me.TimerPasswordTimeout.Interval = 1000
        '
        'ChkWiMmodeStartByReset
        '
        Me.ChkWiMmodeStartByReset.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ChkWiMmodeStartByReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ChkWiMmodeStartByReset.ForeColor = System.Drawing.Color.Black
        Me.ChkWiMmodeStartByReset.Location = New System.Drawing.Point(12, 440)
        Me.ChkWiMmodeStartByReset.Name = "ChkWiMmodeStartByReset"
        Me.ChkWiMmodeStartByReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkWiMmodeStartByReset.Size = New System.Drawing.Size(427, 20)
        Me.ChkWiMmodeStartByReset.TabIndex = 203
        Me.ChkWiMmodeStartByReset.Text = "Starts upon card reset"
        '
        'CMLang
        '
        Me.CMLang.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'btnLang
        '
        Me.btnLang.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLang.BackColor = System.Drawing.Color.Blue
        Me.btnLang.ContextMenu = Me.CMLang
        Me.btnLang.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLang.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnLang.ForeColor = System.Drawing.Color.White
        Me.btnLang.Location = New System.Drawing.Point(3, 615)
        Me.btnLang.Name = "btnLang"
        Me.btnLang.Size = New System.Drawing.Size(cSR1000_B, 48)
        Me.btnLang.TabIndex = 205
        Me.btnLang.Text = "EN"
        Me.btnLang.Visible = False
        '
        'GrManualZero
        '
        Me.GrManualZero.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.GrManualZero.Controls.Add(Me.LbLCloseManualZero)
        Me.GrManualZero.Controls.Add(Me.txtMaxZeroShift)
        Me.GrManualZero.Controls.Add(Me.LbLUnitMaxZeroShift)
        Me.GrManualZero.Controls.Add(Me.LbLMaxZeroShift)
        Me.GrManualZero.Controls.Add(Me.GrMinMaxLimitationType)
        Me.GrManualZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrManualZero.Location = New System.Drawing.Point(cA_CFT_Speed_CorFacTab, 270)
        Me.GrManualZero.Name = "GrManualZero"
        Me.GrManualZero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrManualZero.Size = New System.Drawing.Size(280, 143)
        Me.GrManualZero.TabIndex = 207
        Me.GrManualZero.TabStop = False
        Me.GrManualZero.Text = "'Auto Zero - Advanced"
        '
        'LbLCloseManualZero
        '
        Me.LbLCloseManualZero.BackColor = System.Drawing.Color.Red
        Me.LbLCloseManualZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLCloseManualZero.ForeColor = System.Drawing.Color.White
        Me.LbLCloseManualZero.Location = New System.Drawing.Point(259, 8)
        Me.LbLCloseManualZero.Name = "LbLCloseManualZero"
        Me.LbLCloseManualZero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLCloseManualZero.Size = New System.Drawing.Size(cSR3000_B, 20)
        Me.LbLCloseManualZero.TabIndex = 136
        Me.LbLCloseManualZero.Text = "X"
        Me.LbLCloseManualZero.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMaxZeroShift
        '
        Me.txtMaxZeroShift.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtMaxZeroShift.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtMaxZeroShift.Location = New System.Drawing.Point(167, 116)
        Me.txtMaxZeroShift.Name = "txtMaxZeroShift"
        Me.txtMaxZeroShift.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxZeroShift.Size = New System.Drawing.Size(cSR1000_B, 23)
        Me.txtMaxZeroShift.TabIndex = 110
        Me.txtMaxZeroShift.Text = "12"
        '
        'LbLUnitMaxZeroShift
        '
        Me.LbLUnitMaxZeroShift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnitMaxZeroShift.Location = New System.Drawing.Point(224, 118)
        Me.LbLUnitMaxZeroShift.Name = "LbLUnitMaxZeroShift"
        Me.LbLUnitMaxZeroShift.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitMaxZeroShift.Size = New System.Drawing.Size(44, 20)
        Me.LbLUnitMaxZeroShift.TabIndex = 100
        Me.LbLUnitMaxZeroShift.Text = "kg"
        Me.LbLUnitMaxZeroShift.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLMaxZeroShift
        '
        Me.LbLMaxZeroShift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxZeroShift.Location = New System.Drawing.Point(15, 118)
        Me.LbLMaxZeroShift.Name = "LbLMaxZeroShift"
        Me.LbLMaxZeroShift.Size = New System.Drawing.Size(148, 20)
        Me.LbLMaxZeroShift.TabIndex = 99
        Me.LbLMaxZeroShift.Text = "Max Zero Shift"
        Me.LbLMaxZeroShift.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GrMinMaxLimitationType
        '
        Me.GrMinMaxLimitationType.BackColor = System.Drawing.SystemColors.Control
        Me.GrMinMaxLimitationType.Controls.Add(Me.txtAllowChangeAZ_Limits)
        Me.GrMinMaxLimitationType.Controls.Add(Me.txtAllowByMZ_ChangeAZLimits)
        Me.GrMinMaxLimitationType.Controls.Add(Me.txtMinMaxLimitationType)
        Me.GrMinMaxLimitationType.Controls.Add(Me.RB_SemiFloating)
        Me.GrMinMaxLimitationType.Controls.Add(Me.RB_Floating)
        Me.GrMinMaxLimitationType.Controls.Add(Me.RB_Fixed)
        Me.GrMinMaxLimitationType.Location = New System.Drawing.Point(23, 18)
        Me.GrMinMaxLimitationType.Name = "GrMinMaxLimitationType"
        Me.GrMinMaxLimitationType.Size = New System.Drawing.Size(232, 91)
        Me.GrMinMaxLimitationType.TabIndex = 141
        Me.GrMinMaxLimitationType.TabStop = False
        Me.GrMinMaxLimitationType.Text = "Min/Max Limitation Type"
        '
        'txtAllowChangeAZ_Limits
        '
        Me.txtAllowChangeAZ_Limits.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtAllowChangeAZ_Limits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAllowChangeAZ_Limits.Location = New System.Drawing.Point(191, 18)
        Me.txtAllowChangeAZ_Limits.Name = "txtAllowChangeAZ_Limits"
        Me.txtAllowChangeAZ_Limits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAllowChangeAZ_Limits.Size = New System.Drawing.Size(33, 23)
        Me.txtAllowChangeAZ_Limits.TabIndex = 145
        Me.txtAllowChangeAZ_Limits.Text = "0"
        '
        'txtAllowByMZ_ChangeAZLimits
        '
        Me.txtAllowByMZ_ChangeAZLimits.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtAllowByMZ_ChangeAZLimits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAllowByMZ_ChangeAZLimits.Location = New System.Drawing.Point(176, 40)
        Me.txtAllowByMZ_ChangeAZLimits.Name = "txtAllowByMZ_ChangeAZLimits"
        Me.txtAllowByMZ_ChangeAZLimits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAllowByMZ_ChangeAZLimits.Size = New System.Drawing.Size(23, 23)
        Me.txtAllowByMZ_ChangeAZLimits.TabIndex = 144
        Me.txtAllowByMZ_ChangeAZLimits.Text = "0"
        '
        'txtMinMaxLimitationType
        '
        Me.txtMinMaxLimitationType.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtMinMaxLimitationType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtMinMaxLimitationType.Location = New System.Drawing.Point(196, cSR800_B)
        Me.txtMinMaxLimitationType.Name = "txtMinMaxLimitationType"
        Me.txtMinMaxLimitationType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinMaxLimitationType.Size = New System.Drawing.Size(28, 23)
        Me.txtMinMaxLimitationType.TabIndex = 143
        Me.txtMinMaxLimitationType.Text = "0"
        '
        'RB_SemiFloating
        '
        Me.RB_SemiFloating.Location = New System.Drawing.Point(12, 66)
        Me.RB_SemiFloating.Name = "RB_SemiFloating"
        Me.RB_SemiFloating.Size = New System.Drawing.Size(164, 18)
        Me.RB_SemiFloating.TabIndex = 142
        Me.RB_SemiFloating.Text = "Semi-Floating"
        '
        'RB_Floating
        '
        Me.RB_Floating.Location = New System.Drawing.Point(12, 44)
        Me.RB_Floating.Name = "RB_Floating"
        Me.RB_Floating.Size = New System.Drawing.Size(164, 19)
        Me.RB_Floating.TabIndex = 141
        Me.RB_Floating.Text = "Floating"
        '
        'RB_Fixed
        '
        Me.RB_Fixed.Checked = True
        Me.RB_Fixed.Location = New System.Drawing.Point(12, 23)
        Me.RB_Fixed.Name = "RB_Fixed"
        Me.RB_Fixed.Size = New System.Drawing.Size(164, cSR3000_B)
        Me.RB_Fixed.TabIndex = 140
        Me.RB_Fixed.TabStop = True
        Me.RB_Fixed.Text = "Fixed"
        '
        'TimerMainLoop
        '
        Me.TimerMainLoop.Interval = 200
        '
        'FrmTORLATOS
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 20)
        Me.ClientSize = New System.Drawing.Size(1024, 660)
        Me.ContextMenu = Me.ContextMenuSelectAddress
        Me.Controls.Add(Me.GrManualZero)
        Me.Controls.Add(Me.GrZeroResetTime)
        Me.Controls.Add(Me.GrFiltering)
        Me.Controls.Add(Me.btnLang)
        Me.Controls.Add(Me.ChkWiMmodeStartByReset)
        Me.Controls.Add(Me.GrNewWimParam)
        Me.Controls.Add(Me.FraFillingDefinition)
        Me.Controls.Add(Me.LbLTimeoutMessage)
        Me.Controls.Add(Me.GrParameters)
        Me.Controls.Add(Me.txtSetPointIndex)
        Me.Controls.Add(Me.txtSamplingRate)
        Me.Controls.Add(Me.txtWork)
        Me.Controls.Add(Me.btnLiW_Information)
        Me.Controls.Add(Me.GrStabilization)
        Me.Controls.Add(Me.GrGroup)
        Me.Controls.Add(Me.LbLWork2)
        Me.Controls.Add(Me.GrCurWeight)
        Me.Controls.Add(Me.GrTimeout)
        Me.Controls.Add(Me.LbLResolutionCap)
        Me.Controls.Add(Me.LbLResolution)
        Me.Controls.Add(Me.GrCommunication)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnSaveToBoard)
        Me.Controls.Add(Me.LBLWork)
        Me.Controls.Add(Me.clstPorts)
        Me.Controls.Add(Me.Cbx_Unit)
        Me.Controls.Add(Me.lblErrMessage)
        Me.Controls.Add(Me.Gr_Start_End_Mode)
        Me.Controls.Add(Me.GrAutoZero)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu
        Me.Name = "FrmTORLATOS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LCIC-WIM-SETTINGS"
        Me.GrFiltering.ResumeLayout(False)
        Me.GrParameters.ResumeLayout(False)
        Me.GrWim_Parameters.ResumeLayout(False)
        Me.GrCW_WAM.ResumeLayout(False)
        Me.GrPackageDitection.ResumeLayout(False)
        Me.GrOpticSensor.ResumeLayout(False)
        Me.GrThreshold.ResumeLayout(False)
        Me.GrCowParam.ResumeLayout(False)
        Me.GrSpecParam.ResumeLayout(False)
        Me.Gr_Start_End_Mode.ResumeLayout(False)
        Me.GrCommunication.ResumeLayout(False)
        Me.GrBaudrate.ResumeLayout(False)
        Me.GrPortName.ResumeLayout(False)
        Me.GrAutoZero.ResumeLayout(False)
        Me.GrTimeout.ResumeLayout(False)
        Me.GrCurWeight.ResumeLayout(False)
        Me.GrNewWimParam.ResumeLayout(False)
        Me.FraFillingDefinition.ResumeLayout(False)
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
        Me.GrGroup.ResumeLayout(False)
        Me.GrMachines.ResumeLayout(False)
        Me.GrPorts.ResumeLayout(False)
        Me.GrStabilization.ResumeLayout(False)
        Me.GrZeroResetTime.ResumeLayout(False)
        Me.GrManualZero.ResumeLayout(False)
        Me.GrMinMaxLimitationType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

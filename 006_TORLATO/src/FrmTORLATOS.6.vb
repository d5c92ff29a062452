Imports JalveVex.Win.Widgets.tools
Imports System.Media
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports SDMan
Imports IMSSwitch

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Me.LBLUnitThreshold_In_CW.Name = "LBLUnitThreshold_In_CW"
        Me.LBLUnitThreshold_In_CW.Size = New System.Drawing.Size(cSR1000_B, 20)
        Me.LBLUnitThreshold_In_CW.TabIndex = 154
        Me.LBLUnitThreshold_In_CW.Text = "---"
        Me.LBLUnitThreshold_In_CW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLThreshold_In_CW
        '
        Me.LBLThreshold_In_CW.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LBLThreshold_In_CW.BackColor = System.Drawing.SystemColors.Control
        Me.LBLThreshold_In_CW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLThreshold_In_CW.Location = New System.Drawing.Point(11, 153)
        Me.LBLThreshold_In_CW.Name = "LBLThreshold_In_CW"
        Me.LBLThreshold_In_CW.Size = New System.Drawing.Size(122, 20)
        Me.LBLThreshold_In_CW.TabIndex = 153
        Me.LBLThreshold_In_CW.Text = "Threshold In"
        Me.LBLThreshold_In_CW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMinTimeMS_onScale
        '
        Me.txtMinTimeMS_onScale.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txtMinTimeMS_onScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtMinTimeMS_onScale.Location = New System.Drawing.Point(181, 304)
        Me.txtMinTimeMS_onScale.Name = "txtMinTimeMS_onScale"
        Me.txtMinTimeMS_onScale.Size = New System.Drawing.Size(63, cSR2000_B)
        Me.txtMinTimeMS_onScale.TabIndex = 156
        Me.txtMinTimeMS_onScale.Text = "30"
        Me.txtMinTimeMS_onScale.Visible = False
        '
        'LBLUnitMinTimeMS_onScale
        '
        Me.LBLUnitMinTimeMS_onScale.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LBLUnitMinTimeMS_onScale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLUnitMinTimeMS_onScale.Location = New System.Drawing.Point(251, 311)
        Me.LBLUnitMinTimeMS_onScale.Name = "LBLUnitMinTimeMS_onScale"
        Me.LBLUnitMinTimeMS_onScale.Size = New System.Drawing.Size(33, 20)
        Me.LBLUnitMinTimeMS_onScale.TabIndex = 155
        Me.LBLUnitMinTimeMS_onScale.Text = "ms"
        Me.LBLUnitMinTimeMS_onScale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LBLUnitMinTimeMS_onScale.Visible = False
        '
        'LBLMinTimeMS_onScale
        '
        Me.LBLMinTimeMS_onScale.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LBLMinTimeMS_onScale.BackColor = System.Drawing.SystemColors.Control
        Me.LBLMinTimeMS_onScale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLMinTimeMS_onScale.Location = New System.Drawing.Point(40, 311)
        Me.LBLMinTimeMS_onScale.Name = "LBLMinTimeMS_onScale"
        Me.LBLMinTimeMS_onScale.Size = New System.Drawing.Size(148, 20)
        Me.LBLMinTimeMS_onScale.TabIndex = 154
        Me.LBLMinTimeMS_onScale.Text = "MinTime on Scale"
        Me.LBLMinTimeMS_onScale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LBLMinTimeMS_onScale.Visible = False
        '
        'txtSamplingRate_CW
        '
        Me.txtSamplingRate_CW.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txtSamplingRate_CW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtSamplingRate_CW.Location = New System.Drawing.Point(181, 341)
        Me.txtSamplingRate_CW.Name = "txtSamplingRate_CW"
        Me.txtSamplingRate_CW.Size = New System.Drawing.Size(63, cSR2000_B)
        Me.txtSamplingRate_CW.TabIndex = 153
        Me.txtSamplingRate_CW.Text = "30"
        '
        'txtImpactLevel_CW
        '
        Me.txtImpactLevel_CW.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtImpactLevel_CW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtImpactLevel_CW.Location = New System.Drawing.Point(180, 218)
        Me.txtImpactLevel_CW.Name = "txtImpactLevel_CW"
        Me.txtImpactLevel_CW.Size = New System.Drawing.Size(63, cSR2000_B)
        Me.txtImpactLevel_CW.TabIndex = 151
        Me.txtImpactLevel_CW.Text = cD_SORT_RANGE_SIZE
        '
        'LbLUnitImpactLevel_CW
        '
        Me.LbLUnitImpactLevel_CW.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLUnitImpactLevel_CW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnitImpactLevel_CW.Location = New System.Drawing.Point(249, 223)
        Me.LbLUnitImpactLevel_CW.Name = "LbLUnitImpactLevel_CW"
        Me.LbLUnitImpactLevel_CW.Size = New System.Drawing.Size(32, 20)
        Me.LbLUnitImpactLevel_CW.TabIndex = 150
        Me.LbLUnitImpactLevel_CW.Text = "%"
        Me.LbLUnitImpactLevel_CW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLImpactLevel_CW
        '
        Me.LbLImpactLevel_CW.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLImpactLevel_CW.BackColor = System.Drawing.SystemColors.Control
        Me.LbLImpactLevel_CW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLImpactLevel_CW.Location = New System.Drawing.Point(67, 223)
        Me.LbLImpactLevel_CW.Name = "LbLImpactLevel_CW"
        Me.LbLImpactLevel_CW.Size = New System.Drawing.Size(121, 20)
        Me.LbLImpactLevel_CW.TabIndex = 149
        Me.LbLImpactLevel_CW.Text = "Impact Level"
        Me.LbLImpactLevel_CW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLUnitSamplingRate_CW
        '
        Me.LBLUnitSamplingRate_CW.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LBLUnitSamplingRate_CW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLUnitSamplingRate_CW.Location = New System.Drawing.Point(251, 346)
        Me.LBLUnitSamplingRate_CW.Name = "LBLUnitSamplingRate_CW"
        Me.LBLUnitSamplingRate_CW.Size = New System.Drawing.Size(38, 20)
        Me.LBLUnitSamplingRate_CW.TabIndex = 117
        Me.LBLUnitSamplingRate_CW.Text = "Hz"
        Me.LBLUnitSamplingRate_CW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLSamplingRate_CW
        '
        Me.LBLSamplingRate_CW.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LBLSamplingRate_CW.BackColor = System.Drawing.SystemColors.Control
        Me.LBLSamplingRate_CW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLSamplingRate_CW.Location = New System.Drawing.Point(16, 346)
        Me.LBLSamplingRate_CW.Name = "LBLSamplingRate_CW"
        Me.LBLSamplingRate_CW.Size = New System.Drawing.Size(173, 23)
        Me.LBLSamplingRate_CW.TabIndex = 113
        Me.LBLSamplingRate_CW.Text = "Catch Sampling Rate"
        Me.LBLSamplingRate_CW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkCW_modeStartsByReSet
        '
        Me.chkCW_modeStartsByReSet.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkCW_modeStartsByReSet.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkCW_modeStartsByReSet.ForeColor = System.Drawing.Color.Black
        Me.chkCW_modeStartsByReSet.Location = New System.Drawing.Point(20, 379)
        Me.chkCW_modeStartsByReSet.Name = "chkCW_modeStartsByReSet"
        Me.chkCW_modeStartsByReSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCW_modeStartsByReSet.Size = New System.Drawing.Size(269, 41)
        Me.chkCW_modeStartsByReSet.TabIndex = 116
        Me.chkCW_modeStartsByReSet.Text = "Catch-Weigher-Mode starts automatically upon card reset"
        '
        'ChkGroup
        '
        Me.ChkGroup.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ChkGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ChkGroup.ForeColor = System.Drawing.Color.Black
        Me.ChkGroup.Location = New System.Drawing.Point(21, 314)
        Me.ChkGroup.Name = "ChkGroup"
        Me.ChkGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGroup.Size = New System.Drawing.Size(248, 22)
        Me.ChkGroup.TabIndex = 158
        Me.ChkGroup.Text = "Use all machine's cards "
        Me.ChkGroup.Visible = False
        '
        'btnSensors
        '
        Me.btnSensors.Location = New System.Drawing.Point(117, 10)
        Me.btnSensors.Name = "btnSensors"
        Me.btnSensors.Size = New System.Drawing.Size(102, 30)
        Me.btnSensors.TabIndex = 134
        Me.btnSensors.Text = "&Sensors"
        Me.btnSensors.Visible = False
        '
        'GrCowParam
        '
        Me.GrCowParam.Controls.Add(Me.LbLUnit_SampRate)
        Me.GrCowParam.Controls.Add(Me.txtSampleRate)
        Me.GrCowParam.Controls.Add(Me.LbLSanpleRate)
        Me.GrCowParam.Controls.Add(Me.TxtThreshold_In)
        Me.GrCowParam.Controls.Add(Me.LbLUnit_Out)
        Me.GrCowParam.Controls.Add(Me.LbLThreshold_Out)
        Me.GrCowParam.Controls.Add(Me.TxtThreshold_Out)
        Me.GrCowParam.Controls.Add(Me.LbLUnit_In)
        Me.GrCowParam.Controls.Add(Me.LbLThreshold_In)
        Me.GrCowParam.Controls.Add(Me.ChkStartsByReset)
        Me.GrCowParam.Location = New System.Drawing.Point(19, 33)
        Me.GrCowParam.Name = "GrCowParam"
        Me.GrCowParam.Size = New System.Drawing.Size(285, 282)
        Me.GrCowParam.TabIndex = 132
        Me.GrCowParam.TabStop = False
        Me.GrCowParam.Text = "Cow Parameters"
        Me.GrCowParam.Visible = False
        '
        'LbLUnit_SampRate
        '
        Me.LbLUnit_SampRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_SampRate.Location = New System.Drawing.Point(224, 121)
        Me.LbLUnit_SampRate.Name = "LbLUnit_SampRate"
        Me.LbLUnit_SampRate.Size = New System.Drawing.Size(45, 20)
        Me.LbLUnit_SampRate.TabIndex = 117
        Me.LbLUnit_SampRate.Text = "Hz"
        Me.LbLUnit_SampRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSampleRate
        '
        Me.txtSampleRate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtSampleRate.AutoSize = False
        Me.txtSampleRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtSampleRate.Location = New System.Drawing.Point(165, 378)
        Me.txtSampleRate.Name = "txtSampleRate"
        Me.txtSampleRate.Size = New System.Drawing.Size(54, 22)
        Me.txtSampleRate.TabIndex = 115
        Me.txtSampleRate.Text = "200"
        '
        'LbLSanpleRate
        '
        Me.LbLSanpleRate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLSanpleRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLSanpleRate.Location = New System.Drawing.Point(16, 379)
        Me.LbLSanpleRate.Name = "LbLSanpleRate"
        Me.LbLSanpleRate.Size = New System.Drawing.Size(139, 24)
        Me.LbLSanpleRate.TabIndex = 113
        Me.LbLSanpleRate.Text = "Sampling Rate"
        Me.LbLSanpleRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtThreshold_In
        '
        Me.TxtThreshold_In.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtThreshold_In.AutoSize = False
        Me.TxtThreshold_In.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxtThreshold_In.Location = New System.Drawing.Point(151, 310)
        Me.TxtThreshold_In.Name = "TxtThreshold_In"
        Me.TxtThreshold_In.Size = New System.Drawing.Size(68, 24)
        Me.TxtThreshold_In.TabIndex = 112
        Me.TxtThreshold_In.Text = "200"
        '
        'LbLUnit_Out
        '
        Me.LbLUnit_Out.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_Out.Location = New System.Drawing.Point(224, 90)
        Me.LbLUnit_Out.Name = "LbLUnit_Out"
        Me.LbLUnit_Out.Size = New System.Drawing.Size(56, 20)
        Me.LbLUnit_Out.TabIndex = 111
        Me.LbLUnit_Out.Text = "kg"
        Me.LbLUnit_Out.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLUnit_Out.Visible = False
        '
        'LbLThreshold_Out
        '
        Me.LbLThreshold_Out.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLThreshold_Out.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLThreshold_Out.Location = New System.Drawing.Point(16, 348)
        Me.LbLThreshold_Out.Name = "LbLThreshold_Out"
        Me.LbLThreshold_Out.Size = New System.Drawing.Size(136, 20)
        Me.LbLThreshold_Out.TabIndex = 110
        Me.LbLThreshold_Out.Text = "Threshold Out"
        Me.LbLThreshold_Out.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLThreshold_Out.Visible = False
        '
        'TxtThreshold_Out
        '
        Me.TxtThreshold_Out.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtThreshold_Out.AutoSize = False
        Me.TxtThreshold_Out.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxtThreshold_Out.Location = New System.Drawing.Point(153, 343)
        Me.TxtThreshold_Out.Name = "TxtThreshold_Out"
        Me.TxtThreshold_Out.Size = New System.Drawing.Size(68, 22)
        Me.TxtThreshold_Out.TabIndex = 109
        Me.TxtThreshold_Out.Text = "200"
        Me.TxtThreshold_Out.Visible = False
        '
        'LbLUnit_In
        '
        Me.LbLUnit_In.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_In.Location = New System.Drawing.Point(224, 60)
        Me.LbLUnit_In.Name = "LbLUnit_In"
        Me.LbLUnit_In.Size = New System.Drawing.Size(55, 20)
        Me.LbLUnit_In.TabIndex = 108
        Me.LbLUnit_In.Text = "kg"
        Me.LbLUnit_In.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLThreshold_In
        '
        Me.LbLThreshold_In.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLThreshold_In.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLThreshold_In.Location = New System.Drawing.Point(16, 318)
        Me.LbLThreshold_In.Name = "LbLThreshold_In"
        Me.LbLThreshold_In.Size = New System.Drawing.Size(123, 20)
        Me.LbLThreshold_In.TabIndex = 107
        Me.LbLThreshold_In.Text = "Threshold In"
        Me.LbLThreshold_In.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChkStartsByReset
        '
        Me.ChkStartsByReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Strikeout), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkStartsByReset.ForeColor = System.Drawing.Color.Black
        Me.ChkStartsByReset.Location = New System.Drawing.Point(16, 170)
        Me.ChkStartsByReset.Name = "ChkStartsByReset"
        Me.ChkStartsByReset.Size = New System.Drawing.Size(241, cSR800_B)
        Me.ChkStartsByReset.TabIndex = 116
        Me.ChkStartsByReset.Text = "Cow-Mode starts automatically upon card reset"
        '
        'GrSpecParam
        '
        Me.GrSpecParam.Controls.Add(Me.LbLSpeedFilter)
        Me.GrSpecParam.Controls.Add(Me.txtKoeff)
        Me.GrSpecParam.Controls.Add(Me.LbLKoeff)
        Me.GrSpecParam.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GrSpecParam.Location = New System.Drawing.Point(16, 369)
        Me.GrSpecParam.Name = "GrSpecParam"
        Me.GrSpecParam.Size = New System.Drawing.Size(285, 152)
        Me.GrSpecParam.TabIndex = 128
        Me.GrSpecParam.TabStop = False
        Me.GrSpecParam.Text = "Arithmetical"
        '
        'LbLSpeedFilter
        '
        Me.LbLSpeedFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLSpeedFilter.Location = New System.Drawing.Point(67, cSR800_B)
        Me.LbLSpeedFilter.Name = "LbLSpeedFilter"
        Me.LbLSpeedFilter.Size = New System.Drawing.Size(113, 20)
        Me.LbLSpeedFilter.TabIndex = 121
        Me.LbLSpeedFilter.Text = "Speed Filter"
        Me.LbLSpeedFilter.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtKoeff
        '
        Me.txtKoeff.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtKoeff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtKoeff.Location = New System.Drawing.Point(192, 34)
        Me.txtKoeff.Name = "txtKoeff"
        Me.txtKoeff.Size = New System.Drawing.Size(67, cSR2000_B)
        Me.txtKoeff.TabIndex = 120
        Me.txtKoeff.Text = "1.15"
        '
        'LbLKoeff
        '
        Me.LbLKoeff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLKoeff.Location = New System.Drawing.Point(123, 33)
        Me.LbLKoeff.Name = "LbLKoeff"
        Me.LbLKoeff.Size = New System.Drawing.Size(56, 20)
        Me.LbLKoeff.TabIndex = 119
        Me.LbLKoeff.Text = "Coeff"
        Me.LbLKoeff.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Cbx_Unit
        '
        Me.Cbx_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Cbx_Unit.Items.AddRange(New Object() {"g", "kg", "ton", "oz", "lb"})
        Me.Cbx_Unit.Location = New System.Drawing.Point(388, 15)
        Me.Cbx_Unit.Name = "Cbx_Unit"
        Me.Cbx_Unit.Size = New System.Drawing.Size(63, 28)
        Me.Cbx_Unit.TabIndex = 122
        Me.Cbx_Unit.Text = "kg"
        Me.Cbx_Unit.Visible = False
        '
        'Gr_Start_End_Mode
        '
        Me.Gr_Start_End_Mode.Controls.Add(Me.RB_Starts_Ends_by_input1_on_input2_on)
        Me.Gr_Start_End_Mode.Controls.Add(Me.RB_Starts_Ends_by_input1_on_off)
        Me.Gr_Start_End_Mode.Controls.Add(Me.RB_Starts_by_PC)
        Me.Gr_Start_End_Mode.Controls.Add(Me.ChkmodeStartsByReSet)
        Me.Gr_Start_End_Mode.Location = New System.Drawing.Point(7, 468)
        Me.Gr_Start_End_Mode.Name = "Gr_Start_End_Mode"
        Me.Gr_Start_End_Mode.Size = New System.Drawing.Size(441, cSR500_B)
        Me.Gr_Start_End_Mode.TabIndex = 123
        Me.Gr_Start_End_Mode.TabStop = False
        Me.Gr_Start_End_Mode.Text = "Start / End Mode"
        '
        'RB_Starts_Ends_by_input1_on_input2_on
        '
        Me.RB_Starts_Ends_by_input1_on_input2_on.Location = New System.Drawing.Point(16, 80)
        Me.RB_Starts_Ends_by_input1_on_input2_on.Name = "RB_Starts_Ends_by_input1_on_input2_on"
        Me.RB_Starts_Ends_by_input1_on_input2_on.Size = New System.Drawing.Size(415, 23)
        Me.RB_Starts_Ends_by_input1_on_input2_on.TabIndex = 3
        Me.RB_Starts_Ends_by_input1_on_input2_on.Text = "Starts / Ends by card's input1 (on) /  input2 (on)"
        '
        'RB_Starts_Ends_by_input1_on_off
        '
        Me.RB_Starts_Ends_by_input1_on_off.Location = New System.Drawing.Point(16, 55)
        Me.RB_Starts_Ends_by_input1_on_off.Name = "RB_Starts_Ends_by_input1_on_off"
        Me.RB_Starts_Ends_by_input1_on_off.Size = New System.Drawing.Size(393, 20)
        Me.RB_Starts_Ends_by_input1_on_off.TabIndex = 2
        Me.RB_Starts_Ends_by_input1_on_off.Text = "Starts / Ends by card's input1 (on) / (off)"
        '
        'RB_Starts_by_PC
        '
        Me.RB_Starts_by_PC.Location = New System.Drawing.Point(16, 25)
        Me.RB_Starts_by_PC.Name = "RB_Starts_by_PC"
        Me.RB_Starts_by_PC.Size = New System.Drawing.Size(343, 21)
        Me.RB_Starts_by_PC.TabIndex = 1
        Me.RB_Starts_by_PC.Text = "Starts  / Ends by PC"
        '
        'ChkmodeStartsByReSet
        '
        Me.ChkmodeStartsByReSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Strikeout), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkmodeStartsByReSet.ForeColor = System.Drawing.Color.Black
        Me.ChkmodeStartsByReSet.Location = New System.Drawing.Point(16, 30)
        Me.ChkmodeStartsByReSet.Name = "ChkmodeStartsByReSet"
        Me.ChkmodeStartsByReSet.Size = New System.Drawing.Size(416, 58)
        Me.ChkmodeStartsByReSet.TabIndex = 117
        Me.ChkmodeStartsByReSet.Text = "Mode starts automatically upon card reset"
        Me.ChkmodeStartsByReSet.Visible = False
        '
        'GrCommunication
        '
        Me.GrCommunication.BackColor = System.Drawing.SystemColors.Control
        Me.GrCommunication.Controls.Add(Me.LbLRS485addressName)
        Me.GrCommunication.Controls.Add(Me.btnSuspendResume)
        Me.GrCommunication.Controls.Add(Me.ChkWithPC)
        Me.GrCommunication.Controls.Add(Me.txtRS485address)
        Me.GrCommunication.Controls.Add(Me.GrBaudrate)
        Me.GrCommunication.Controls.Add(Me.GrPortName)
        Me.GrCommunication.Controls.Add(Me.ChkGetResultsimmediately)
        Me.GrCommunication.Location = New System.Drawing.Point(7, 135)
        Me.GrCommunication.Name = "GrCommunication"
        Me.GrCommunication.Size = New System.Drawing.Size(224, 233)
        Me.GrCommunication.TabIndex = 128
        Me.GrCommunication.TabStop = False
        Me.GrCommunication.Text = "Communication"
        '
        'LbLRS485addressName
        '
        Me.LbLRS485addressName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLRS485addressName.Location = New System.Drawing.Point(16, 140)
        Me.LbLRS485addressName.Name = "LbLRS485addressName"
        Me.LbLRS485addressName.Size = New System.Drawing.Size(141, 38)
        Me.LbLRS485addressName.TabIndex = 132
        Me.LbLRS485addressName.Text = "RS485 address:    [0, 64]  (0=none)"
        Me.LbLRS485addressName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSuspendResume
        '
        Me.btnSuspendResume.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.btnSuspendResume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSuspendResume.Location = New System.Drawing.Point(139, 195)
        Me.btnSuspendResume.Name = "btnSuspendResume"
        Me.btnSuspendResume.Size = New System.Drawing.Size(80, 31)
        Me.btnSuspendResume.TabIndex = cSR400_B
        Me.btnSuspendResume.Text = csStop
        Me.btnSuspendResume.Visible = False
        '
        'ChkWithPC
        '
        Me.ChkWithPC.Checked = True
        Me.ChkWithPC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkWithPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ChkWithPC.Location = New System.Drawing.Point(5, 100)
        Me.ChkWithPC.Name = "ChkWithPC"
        Me.ChkWithPC.Size = New System.Drawing.Size(104, 20)
        Me.ChkWithPC.TabIndex = 130
        Me.ChkWithPC.Text = "With PC"
        Me.ChkWithPC.Visible = False
        '
        'txtRS485address
        '
        Me.txtRS485address.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtRS485address.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtRS485address.Location = New System.Drawing.Point(161, 320)
        Me.txtRS485address.Name = "txtRS485address"
        Me.txtRS485address.Size = New System.Drawing.Size(cSR1500_B, 24)
        Me.txtRS485address.TabIndex = 129
        Me.txtRS485address.Text = "12"
        '
        'GrBaudrate
        '
        Me.GrBaudrate.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GrBaudrate.Controls.Add(Me.LbLUnitRecoveryTimeout)
        Me.GrBaudrate.Controls.Add(Me.txtRecoveryTimeout)
        Me.GrBaudrate.Controls.Add(Me.LbLBaudRate)
        Me.GrBaudrate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrBaudrate.Location = New System.Drawing.Point(11, 80)
        Me.GrBaudrate.Name = "GrBaudrate"
        Me.GrBaudrate.Size = New System.Drawing.Size(201, 54)
        Me.GrBaudrate.TabIndex = 126
        Me.GrBaudrate.TabStop = False
        Me.GrBaudrate.Text = csBaud_Rate
        '
        'LbLUnitRecoveryTimeout
        '
        Me.LbLUnitRecoveryTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnitRecoveryTimeout.Location = New System.Drawing.Point(149, 28)
        Me.LbLUnitRecoveryTimeout.Name = "LbLUnitRecoveryTimeout"
        Me.LbLUnitRecoveryTimeout.Size = New System.Drawing.Size(43, cSR3000_B)
        Me.LbLUnitRecoveryTimeout.TabIndex = 133
        Me.LbLUnitRecoveryTimeout.Text = "sec."
        Me.LbLUnitRecoveryTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLUnitRecoveryTimeout.Visible = False
        '
        'txtRecoveryTimeout
        '
        Me.txtRecoveryTimeout.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtRecoveryTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtRecoveryTimeout.Location = New System.Drawing.Point(56, 23)
        Me.txtRecoveryTimeout.Name = "txtRecoveryTimeout"
        Me.txtRecoveryTimeout.Size = New System.Drawing.Size(88, 23)
        Me.txtRecoveryTimeout.TabIndex = 111
        Me.txtRecoveryTimeout.Text = "0"
        Me.txtRecoveryTimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtRecoveryTimeout.Visible = False
        '
        'LbLBaudRate
        '
        Me.LbLBaudRate.BackColor = System.Drawing.SystemColors.Control
        Me.LbLBaudRate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLBaudRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLBaudRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLBaudRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLBaudRate.Location = New System.Drawing.Point(91, 20)
        Me.LbLBaudRate.Name = "LbLBaudRate"
        Me.LbLBaudRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLBaudRate.Size = New System.Drawing.Size(80, 25)
        Me.LbLBaudRate.TabIndex = 99
        Me.LbLBaudRate.Text = "115200"
        Me.LbLBaudRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GrPortName
        '
        Me.GrPortName.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GrPortName.Controls.Add(Me.LbLShortPortName)
        Me.GrPortName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrPortName.Location = New System.Drawing.Point(11, 20)
        Me.GrPortName.Name = "GrPortName"
        Me.GrPortName.Size = New System.Drawing.Size(201, 54)
        Me.GrPortName.TabIndex = 125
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
        Me.LbLShortPortName.Location = New System.Drawing.Point(cSR4000_B, 20)
        Me.LbLShortPortName.Name = "LbLShortPortName"
        Me.LbLShortPortName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLShortPortName.Size = New System.Drawing.Size(178, 25)
        Me.LbLShortPortName.TabIndex = 99
        Me.LbLShortPortName.Text = "USB port COM254"
        Me.LbLShortPortName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChkGetResultsimmediately
        '
        Me.ChkGetResultsimmediately.Checked = True
        Me.ChkGetResultsimmediately.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkGetResultsimmediately.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ChkGetResultsimmediately.Location = New System.Drawing.Point(8, 185)
        Me.ChkGetResultsimmediately.Name = "ChkGetResultsimmediately"
        Me.ChkGetResultsimmediately.Size = New System.Drawing.Size(128, 40)
        Me.ChkGetResultsimmediately.TabIndex = 118
        Me.ChkGetResultsimmediately.Text = "Get  results immediately"
        '
        'ContextMenuGrParam
        '
        Me.ContextMenuGrParam.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ctmShowSimulatorForm})
        '
        'ctmShowSimulatorForm
        '
        Me.ctmShowSimulatorForm.Index = 0
        Me.ctmShowSimulatorForm.Text = "Show Simulator Form"
        '
        'GrAutoZero
        '
        Me.GrAutoZero.BackColor = System.Drawing.SystemColors.Control
        Me.GrAutoZero.Controls.Add(Me.btnMore)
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
        Me.GrAutoZero.Location = New System.Drawing.Point(240, 284)
        Me.GrAutoZero.Name = "GrAutoZero"
        Me.GrAutoZero.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GrAutoZero.Size = New System.Drawing.Size(204, 147)
        Me.GrAutoZero.TabIndex = 129
        Me.GrAutoZero.TabStop = False
        Me.GrAutoZero.Text = "Auto Zero"
        '
        'btnMore
        '
        Me.btnMore.Location = New System.Drawing.Point(135, 24)
        Me.btnMore.Name = "btnMore"
        Me.btnMore.Size = New System.Drawing.Size(61, 30)
        Me.btnMore.TabIndex = 135
        Me.btnMore.Text = csMore2
        '
        'chkAutoZeroAct
        '
        Me.chkAutoZeroAct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkAutoZeroAct.ForeColor = System.Drawing.Color.Black
        Me.chkAutoZeroAct.Location = New System.Drawing.Point(8, 34)
        Me.chkAutoZeroAct.Name = "chkAutoZeroAct"
        Me.chkAutoZeroAct.Size = New System.Drawing.Size(115, 20)
        Me.chkAutoZeroAct.TabIndex = 134
        Me.chkAutoZeroAct.Text = "Activate"
        '
        'txtAutoZero_TimeLimit
        '
        Me.txtAutoZero_TimeLimit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtAutoZero_TimeLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAutoZero_TimeLimit.Location = New System.Drawing.Point(99, 116)
        Me.txtAutoZero_TimeLimit.Name = "txtAutoZero_TimeLimit"
        Me.txtAutoZero_TimeLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoZero_TimeLimit.Size = New System.Drawing.Size(48, 23)
        Me.txtAutoZero_TimeLimit.TabIndex = 111
        Me.txtAutoZero_TimeLimit.Text = "4"
        '
        'txtZeroMax
        '
        Me.txtZeroMax.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtZeroMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtZeroMax.Location = New System.Drawing.Point(99, 60)
        Me.txtZeroMax.Name = "txtZeroMax"
        Me.txtZeroMax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZeroMax.Size = New System.Drawing.Size(48, 23)
        Me.txtZeroMax.TabIndex = 110
        Me.txtZeroMax.Text = "12"
        '
        'txtZeroMin
        '
        Me.txtZeroMin.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtZeroMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtZeroMin.Location = New System.Drawing.Point(99, 88)
        Me.txtZeroMin.Name = "txtZeroMin"
        Me.txtZeroMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZeroMin.Size = New System.Drawing.Size(48, 23)
        Me.txtZeroMin.TabIndex = 109
        Me.txtZeroMin.Text = "-5"
        '
        'LbLUnit_AutoTare_TimeLimit
        '
        Me.LbLUnit_AutoTare_TimeLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_AutoTare_TimeLimit.Location = New System.Drawing.Point(152, 120)
        Me.LbLUnit_AutoTare_TimeLimit.Name = "LbLUnit_AutoTare_TimeLimit"
        Me.LbLUnit_AutoTare_TimeLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnit_AutoTare_TimeLimit.Size = New System.Drawing.Size(43, 20)
        Me.LbLUnit_AutoTare_TimeLimit.TabIndex = 102
        Me.LbLUnit_AutoTare_TimeLimit.Text = "sec."
        Me.LbLUnit_AutoTare_TimeLimit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLUnit_TareMin
        '
        Me.LbLUnit_TareMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_TareMin.Location = New System.Drawing.Point(152, 90)
        Me.LbLUnit_TareMin.Name = "LbLUnit_TareMin"
        Me.LbLUnit_TareMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnit_TareMin.Size = New System.Drawing.Size(43, 20)
        Me.LbLUnit_TareMin.TabIndex = 101
        Me.LbLUnit_TareMin.Text = "kg"
        Me.LbLUnit_TareMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLUnit_TareMax
        '
        Me.LbLUnit_TareMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_TareMax.Location = New System.Drawing.Point(152, 64)
        Me.LbLUnit_TareMax.Name = "LbLUnit_TareMax"
        Me.LbLUnit_TareMax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnit_TareMax.Size = New System.Drawing.Size(43, 20)
        Me.LbLUnit_TareMax.TabIndex = 100
        Me.LbLUnit_TareMax.Text = "kg"
        Me.LbLUnit_TareMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLZeroMax
        '
        Me.LbLZeroMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLZeroMax.Location = New System.Drawing.Point(8, 64)
        Me.LbLZeroMax.Name = "LbLZeroMax"
        Me.LbLZeroMax.Size = New System.Drawing.Size(89, 22)
        Me.LbLZeroMax.TabIndex = 99
        Me.LbLZeroMax.Text = "Max Zero"
        Me.LbLZeroMax.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LbLAutoTare_TimeLimit
        '
        Me.LbLAutoTare_TimeLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAutoTare_TimeLimit.Location = New System.Drawing.Point(8, 116)
        Me.LbLAutoTare_TimeLimit.Name = "LbLAutoTare_TimeLimit"
        Me.LbLAutoTare_TimeLimit.Size = New System.Drawing.Size(89, 23)
        Me.LbLAutoTare_TimeLimit.TabIndex = 98
        Me.LbLAutoTare_TimeLimit.Text = "Time limit"
        Me.LbLAutoTare_TimeLimit.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LbLZeroMin
        '
        Me.LbLZeroMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLZeroMin.Location = New System.Drawing.Point(8, 90)
        Me.LbLZeroMin.Name = "LbLZeroMin"
        Me.LbLZeroMin.Size = New System.Drawing.Size(88, 20)
        Me.LbLZeroMin.TabIndex = 97
        Me.LbLZeroMin.Text = "Min Zero"
        Me.LbLZeroMin.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuExit, Me.MenuTools})
        '
        'MenuExit
        '
        Me.MenuExit.Index = 0
        Me.MenuExit.Text = "&Exit"
        '
        'MenuTools
        '
        Me.MenuTools.Index = 1
        Me.MenuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuShowAnalogOutput, Me.MenuSelectBaudRate, Me.MenuSetpoints, Me.MenuSamplingRate, Me.MenuSetToDefaultParameters})
        Me.MenuTools.Text = "&Tools"
        '
        'MenuShowAnalogOutput
        '
        Me.MenuShowAnalogOutput.Index = 0
        Me.MenuShowAnalogOutput.Text = "&Analog Output..."
        '
        'MenuSelectBaudRate
        '
        Me.MenuSelectBaudRate.Index = 1

    End Sub

End Class

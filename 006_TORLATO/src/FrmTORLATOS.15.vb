' Rearranges the controls of this form for one weigher mode at a time: filling, catch weigher, two
' sort-weigher layouts, and check weigher. Each method shows or hides group boxes, moves and sizes
' controls relative to the current bounds of other controls, renames captions, and then sets the
' form width to fit what is visible. Because positions are read from neighbours, the order of
' assignments inside a method matters. The sort layouts also delete a ranges file, place a
' machine/port grouping panel under the parameters, and center the sort-range button in the space
' left in the detection group.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System

Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SDMan



Partial Public Class FrmTORLATOS
	Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Filling layout: the filling frame replaces the hidden parameter group, and its Top puts its
    ''' bottom edge level with the bottom of Gr_Start_End_Mode.
    ''' </summary>
    Private Sub Set_Gr_FILLParam()
        FraFillingDefinition.Left = GrParameters.Left
        FraFillingDefinition.Top = Gr_Start_End_Mode.Top + Gr_Start_End_Mode.Height - FraFillingDefinition.Height
        GrParameters.Visible = False
        RB_Starts_by_PC.Visible = False
        RB_Starts_Ends_by_input1_on_input2_on.Visible = False
        RB_Starts_Ends_by_input1_on_off.Visible = False

        ChkmodeStartsByReSet.Visible = True

        LbLOutput1.Top = lblOut2Opt1.Top

        LbLOut1out2.Top = lblOut2Opt2.Top
        lblOut2Opt1.Height = LbLOutput1.Height
        LbLOut1out2.Height = LbLOutput1.Height
        lblOut2Opt2.Height = LbLOutput1.Height


        ' All three setpoint boxes get the same position, just right of the setpoint index combo
        ' box, so they overlap exactly.
        txtSetpoint1.Top = cbxSetPointIndex.Top
        txtSetpoint1.Left = cbxSetPointIndex.Left + cbxSetPointIndex.Width
        txtSetpoint2.Top = txtSetpoint1.Top
        txtSetpoint2.Left = txtSetpoint1.Left
        txtSetpoint3.Top = txtSetpoint1.Top
        txtSetpoint3.Left = txtSetpoint1.Left

        LbLHiLimit.Text = "Valid Limits (±)"
        Gr_Start_End_Mode.Text = "Start Fill-mode"

        ' The form is as wide as the filling frame's right edge plus twice GrPortName's left
        ' offset, giving equal margins on both sides.
        Me.Width = FraFillingDefinition.Left + FraFillingDefinition.Width + 2 * GrPortName.Left
        btnLibrary.Enabled = GlobalConsts.Library_File_Exists()
        Do_Lib_toolTip()
        GrNewWimParam.Visible = False
        ' CInt throws InvalidCastException if either text box holds text that cannot be read as a
        ' number, so both boxes must contain numeric text before this method runs; both values are
        ' stored before Init_A_T_Stabilization is called.
        iDELTA_TIME = CInt(txtDeltaTime_ms.Text)
        iSTABILIZATION_TIMEOUT = CInt(txtStabilizationTimeout.Text)
        Init_A_T_Stabilization()
    	toolTip_Big.SetToolTip(BtnOutput4, TooltipsSettings.gsClickToShowAdvanceParameters)
        toolTip_Big.SetToolTip(chkSplitted_1st_Batch, "Splitted 1st Batch")
        ' The flag is True only for card versions of 1220 or more: 1219 gives False, 1220 gives
        ' True.
        Flag_Version_APPL = (iCard_version_EX >= 1220)
        ChkWiMmodeStartByReset.Visible = False
    End Sub

    ''' <summary>
    ''' Catch-weigher layout: the filling frame is hidden, and the catch-weigher group fills the
    ''' parameter group from the top of the current-weight group to the bottom of the auto-zero
    ''' group.
    ''' </summary>
    Private Sub Set_Gr_CATCH_W_WAM_Param()
        GrPackageDitection.Top = 30
        GrPackageDitection.Height = 200

        GrOpticSensor.Top = 20
        GrOpticSensor.Height = 90
        ' The threshold group starts 30 pixels below the optic sensor group: 20 + 90 + 30 = 140.
        GrThreshold.Top = GrOpticSensor.Top + GrOpticSensor.Height + 30
        GrOpticSensor.Left = GrThreshold.Left

        FraFillingDefinition.Visible = False
        GrCW_WAM.Width = GrParameters.Width

        LbLRangeSize.Visible = False
        txtRangeSize.Visible = False

        GrParameters.Top = GrCurWeight.Top
        GrCW_WAM.Top = 0
        GrCW_WAM.Left = 0


        GrParameters.Height = GrAutoZero.Top + GrAutoZero.Height - GrCurWeight.Top
        GrCW_WAM.Height = GrParameters.Height
        GrCW_WAM.Visible = True
        GrTimeout.Visible = True
        GrWim_Parameters.Visible = False
        GrSpecParam.Visible = False
        Gr_Start_End_Mode.Visible = False
        LbLImpactLevel_CW.Visible = False
        txtImpactLevel_CW.Visible = False
        LbLUnitImpactLevel_CW.Visible = False
        ChkOpticSensorInUse.Left = 20
        ChkOpticSensorInUse.Top = 28
        LbLOpticSensorTimeout.Location = New Point(20, 63)
        LbLOpticSensorTimeout.Size = New Size(56, 16)
        LbLUnitOpticSensorTimeout.Location = New Point(145, 63)
        LbLUnitOpticSensorTimeout.Size = New Size(25, 16)
        ChkOpticSensorInUse.Location = New Point(20, 28)
        ChkOpticSensorInUse.Size = New Size(149, 18)
        txtOpticSensorTimeout.Location = New Point(80, 59)
        txtOpticSensorTimeout.Name = "txtOpticSensorTimeout"
        txtOpticSensorTimeout.Size = New Size(59, 22)
        ' Width is an Integer, so with Option Strict Off the Double result is rounded; a group at
        ' Left 10 and 400 wide gives 10 + 440 = 450.
        Me.Width = GrParameters.Left + 1.1 * GrParameters.Width
    End Sub
    ''' <summary>
    ''' Sort-weigher layout built from the catch-weigher controls; deleting RunSortRangesForm.txt
    ''' first means no ranges file from an earlier run is left over.
    ''' </summary>
    Private Sub Set_Gr_SORT_W_WAM_Param2()
        GlobalConsts.DeleteFile("RunSortRangesForm.txt")
        FraFillingDefinition.Visible = False
        GrCW_WAM.Width = GrParameters.Width


        GrParameters.Top = GrCurWeight.Top
        GrCW_WAM.Top = 0
        GrCW_WAM.Left = 0
        GrParameters.Height = GrAutoZero.Top + GrAutoZero.Height - GrCurWeight.Top
        GrCW_WAM.Height = GrParameters.Height
        GrCW_WAM.Visible = True
        GrTimeout.Visible = True
        GrWim_Parameters.Visible = False
        GrSpecParam.Visible = False
        Gr_Start_End_Mode.Visible = False
        LbLImpactLevel_CW.Visible = False
        txtImpactLevel_CW.Visible = False
        LbLUnitImpactLevel_CW.Visible = False

        Me.Width = GrParameters.Left + 1.1 * GrParameters.Width
        GrCW_WAM.Text = "Sort-Weigher Parameters"
        ' Replace changes only the text "Catch"; a caption without it stays as it was.
        LBLSamplingRate_CW.Text = LBLSamplingRate_CW.Text.Replace("Catch", "Sort")
        GrPackageDitection.Text = "Object Detection"
        GrThreshold.Visible = False
        ChkOpticSensorInUse.Visible = False
        chkCW_modeStartsByReSet.Text = chkCW_modeStartsByReSet.Text.Replace("Catch", "Sort")
        GrOpticSensor.Top = 30
        GrOpticSensor.Text = "Time Limits"
        GrOpticSensor.Height = 100
        Dim W_LbLREMOVE As Integer
        ' The label offsets are worked out while the height is still 100, before it becomes 140:
        ' H_LABEL_1 is about 66.43, and Point converts it to 66.
        Dim H_UNIT As Single = GrOpticSensor.Height
        Dim H_LABEL_1 As Single = 0.6642857142857143 * H_UNIT
        Dim H_LABEL_2 As Single = 0.2571428571428571 * H_UNIT
        GrOpticSensor.Height = 140
        Dim GrOpticSensorBottom As Integer

        LbLOpticSensorTimeout.Location = New Point(10, H_LABEL_1)
        LbLOpticSensorTimeout.Size = New Size(96, 16)
        LbLOpticSensorTimeout.Text = "Input Timeout"
        txtOpticSensorTimeout.Location = New Point(110, H_LABEL_1 - 4)
        txtOpticSensorTimeout.Size = New Size(44, 22)
        LbLUnitOpticSensorTimeout.Location = New Point(155, H_LABEL_1)
        LbLUnitOpticSensorTimeout.Size = New Size(25, 16)

        ' In Windows Forms a control has one parent, so adding these three controls to the optic
        ' sensor group moves them out of their current container.
        GrOpticSensor.Controls.Add(LBLMinTimeMS_onScale)
        GrOpticSensor.Controls.Add(txtMinTimeMS_onScale)
        GrOpticSensor.Controls.Add(LBLUnitMinTimeMS_onScale)

        ' 1.5 times 66.43 is about 99.6, so the minimum-time row sits about 100 pixels down, below
        ' the input-timeout row.
        LBLMinTimeMS_onScale.Top = 1.5 * H_LABEL_1
        txtMinTimeMS_onScale.Top = LBLMinTimeMS_onScale.Top
        LBLUnitMinTimeMS_onScale.Top = LBLMinTimeMS_onScale.Top

        txtMinTimeMS_onScale.Width = cSR1500_B
        LBLMinTimeMS_onScale.Left = 10
        txtMinTimeMS_onScale.Left = LBLMinTimeMS_onScale.Left + LBLMinTimeMS_onScale.Width
        LBLUnitMinTimeMS_onScale.Left = txtMinTimeMS_onScale.Left + txtMinTimeMS_onScale.Width

        ' This uses the sort-range button's top as it stands here, before the button is moved
        ' further down; the label's bottom edge is then lined up with the text box's bottom edge.
        txtRangeSize.Top = btnSortRange.Top
        LbLRangeSize.Top = txtRangeSize.Top + (txtRangeSize.Height - LbLRangeSize.Height)
        LbLRangeSize.BackColor = GrPackageDitection.BackColor

        ChkGroup.Visible = True
        GrGroup.Left = GrParameters.Left
        GrGroup.Top = GrParameters.Top + GrParameters.Height
        GrGroup.Width = GrParameters.Width
        ' Grouping panel sizes are fractions of the parameter width; with a width of 400, machines
        ' is 160 wide at 20, ports is 100 wide at 200, and the list boxes are 140 and 80 wide at
        ' 8.
        GrMachines.Width = 0.4 * GrParameters.Width
        GrPorts.Width = 0.25 * GrParameters.Width
        GrMachines.Left = 0.05 * GrParameters.Width
        GrPorts.Left = 0.5 * GrParameters.Width
        ListboxGroup.Left = 0.02 * GrParameters.Width
        ListBoxPorts.Left = 0.02 * GrParameters.Width
        ListboxGroup.Width = 0.35 * GrParameters.Width
        ListBoxPorts.Width = 0.2 * GrParameters.Width
        btnSetGroup.Top = GrPorts.Top + ListBoxPorts.Top
        btnSetGroup.Left = GrPorts.Left + GrPorts.Width + 2
        GrOpticSensorBottom = GrOpticSensor.Top + GrOpticSensor.Height
        ' Half the space left under the optic sensor group after the button height is used as the
        ' gap, which centers the button: with a group bottom of 30 + 140 = 170, a detection height
        ' of 260 and a button 30 high, the gap is 30 and the top is 200.
        W_LbLREMOVE = CInt(0.5 * (GrPackageDitection.Height - GrOpticSensorBottom - btnSortRange.Height))
        btnSortRange.Top = GrOpticSensorBottom + W_LbLREMOVE
        btnSortRange.Visible = True

    End Sub
    ''' <summary>
    ''' Second sort-weigher layout: the optic sensor group is hidden, and a stabilization group
    ''' built by CreateGrStabilization takes its place above the sort-range button.
    ''' </summary>
    Private Sub Set_Gr_New_SORT_W_WAM_Param()
        GlobalConsts.DeleteFile("RunSortRangesForm.txt")
        FraFillingDefinition.Visible = False
        GrCW_WAM.Width = GrParameters.Width

        GrParameters.Top = GrCurWeight.Top
        GrCW_WAM.Top = 0
        GrCW_WAM.Left = 0
        GrParameters.Height = GrAutoZero.Top + GrAutoZero.Height - GrCurWeight.Top
        GrCW_WAM.Height = GrParameters.Height
        GrCW_WAM.Visible = True
        GrTimeout.Visible = True
        GrWim_Parameters.Visible = False
        GrSpecParam.Visible = False
        Gr_Start_End_Mode.Visible = False
        LbLImpactLevel_CW.Visible = False
        txtImpactLevel_CW.Visible = False
        LbLUnitImpactLevel_CW.Visible = False
        Me.Width = GrParameters.Left + 1.1 * GrParameters.Width
        GrCW_WAM.Text = "Sort-Weigher Parameters"
        LBLSamplingRate_CW.Text = LBLSamplingRate_CW.Text.Replace("Catch", "Sort")
        GrPackageDitection.Text = "Object Detection"
        GrThreshold.Visible = False
        ChkOpticSensorInUse.Visible = False
        chkCW_modeStartsByReSet.Text = chkCW_modeStartsByReSet.Text.Replace("Catch", "Sort")

        GrOpticSensor.Visible = False
        GrOpticSensor.Top = 30
        GrOpticSensor.Text = "Time Limits"
        GrOpticSensor.Height = 100
        Dim W_LbLREMOVE As Integer
        Dim H_UNIT As Single = GrOpticSensor.Height
        Dim H_LABEL_1 As Single = 0.6642857142857143 * H_UNIT
        Dim H_LABEL_2 As Single = 0.2571428571428571 * H_UNIT
        GrOpticSensor.Height = 140

        ' These offsets come from the height of 100 set just before, not from the later height of
        ' 140.
        LbLOpticSensorTimeout.Location = New Point(10, H_LABEL_1)
        LbLOpticSensorTimeout.Size = New Size(96, 16)
        LbLOpticSensorTimeout.Text = "Input Timeout"
        txtOpticSensorTimeout.Location = New Point(110, H_LABEL_1 - 4)
        txtOpticSensorTimeout.Size = New Size(44, 22)
        LbLUnitOpticSensorTimeout.Location = New Point(155, H_LABEL_1)
        LbLUnitOpticSensorTimeout.Size = New Size(25, 16)

        GrStabilization.Visible = True

        txtMinTimeMS_onScale.Visible = False
        CreateGrStabilization()
        ChkGroup.Visible = True
        GrGroup.Left = GrParameters.Left
        GrGroup.Top = GrParameters.Top + GrParameters.Height
        GrGroup.Width = GrParameters.Width
        GrMachines.Width = 0.4 * GrParameters.Width
        GrPorts.Width = 0.25 * GrParameters.Width
        GrMachines.Left = 0.05 * GrParameters.Width
        GrPorts.Left = 0.5 * GrParameters.Width
        ListboxGroup.Left = 0.02 * GrParameters.Width
        ListBoxPorts.Left = 0.02 * GrParameters.Width
        ListboxGroup.Width = 0.35 * GrParameters.Width
        ListBoxPorts.Width = 0.2 * GrParameters.Width
        btnSetGroup.Top = GrPorts.Top + ListBoxPorts.Top
        btnSetGroup.Left = GrPorts.Left + GrPorts.Width + 2
        Dim GrOpticSensorBottom As Integer

        GrPackageDitection.Height = GrPackageDitection.Height
        GrOpticSensorBottom = GrOpticSensor.Top + GrOpticSensor.Height
        W_LbLREMOVE = CInt(0.5 * (GrPackageDitection.Height - GrOpticSensorBottom - btnSortRange.Height))


        ' The button is centered in the space below the stabilization group, so
        ' CreateGrStabilization must already have set that group's bounds.
        GrOpticSensorBottom = GrStabilization.Top + GrStabilization.Height
        W_LbLREMOVE = CInt(0.5 * (GrPackageDitection.Height - GrOpticSensorBottom - btnSortRange.Height))
        btnSortRange.Top = GrOpticSensorBottom + W_LbLREMOVE

        ' Unlike the other sort layout, the range-size controls are lined up only after the button
        ' has reached its final top.
        txtRangeSize.Top = btnSortRange.Top
        LbLRangeSize.Top = txtRangeSize.Top + (txtRangeSize.Height - LbLRangeSize.Height)
        LbLRangeSize.BackColor = GrPackageDitection.BackColor

        LBLUnitMinTimeMS_onScale.Visible = False
        LBLSamplingRate_CW.Visible = False
        txtSamplingRate_CW.Visible = False
        LBLUnitSamplingRate_CW.Visible = False
        btnSortRange.Visible = True
        ' The stabilization labels get tooltips because their settings appear only in this layout.
        toolTip1.SetToolTip(LBLStabilizationTime, TooltipsSettings.TipStabilizationTime)
        toolTip1.SetToolTip(LBLSortStabilizationTimeout, TooltipsSettings.TipSortStabilizationTimeout)
        toolTip1.SetToolTip(LBLStableDeltaWeight, TooltipsSettings.TipStableDeltaWeight)


    End Sub
    ''' <summary>
    ''' Check-weigher layout: the WIM layout is applied first, and then the scale-width and
    ''' maximum-speed rows are hidden.
    ''' </summary>
    Private Sub Set_Gr_CHECK_W_Param()
        Set_Gr_WimParam()
        LbLScaleWidth.Visible = False
        txtScaleWidth.Visible = False
        LbLUnit_ScaleWidth.Visible = False
        LbLMaxSpeed.Visible = False
        txtMaxSpeed.Visible = False
        LbLUnit_MaxSpeed.Visible = False

        ' The height leaves a margin under the threshold label equal to its top; a top of 20 and a
        ' height of 16 give 56.
        GrWim_Parameters.Height = 2 * LbLThreshold.Top + LbLThreshold.Height
        ' The special-parameters group starts below the WIM group with a gap equal to that group's
        ' own top offset.
        GrSpecParam.Top = 2 * GrWim_Parameters.Top + GrWim_Parameters.Height
        GrParameters.Text = "Check Weigher Parameters"
    End Sub

End Class

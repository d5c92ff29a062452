' Drives the first four screens of a calibration wizard that works through stored parameters, a
' zero A/D reading and a sample-weight reading. Each Show_Step_N routine sets CurStep, shows or
' hides the group boxes and buttons for that screen, and positions them relative to
' GrCurrentReading and the step's main group. It then sizes the form around them and fills LbLNext
' with instructions that vary with the parameter-lock password flag. Last, it calls a per-step
' helper such as Do_Step2_with_PW. The steps share state through form-level flags. Step 3 clears
' Zero_SkipTrue_NextFalse_Flag, and step 4 reads it to pick the final zero value. Show_Step_3
' refuses to advance unless Validation_test passes.
Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

#Region "CONTROLS "
#End Region

#Region "DECLARATIONS "

#End Region

#Region "STEP 1"
    ''' <summary>
    ''' Anchors GrCurrentReading at (10,10) and stacks GrLastCalibration 10 pixels below it, and
    ''' every later position in this routine is derived from these two boxes.
    ''' </summary>
    Private Sub Show_Step_1()
        CurStep = 1   'SPECIFIES CURRENCTED STEP IN PROCESS 1 - from N# panel

        ChkSave2Library.Visible = False
        btnLibrary.Visible = False

        LbLStability.Visible = False

        GrNewCalibration.Visible = False
        GrBoxParameters.Visible = False     'in the step 1 this panel not visible
        GrZero.Visible = False  '   NO NEED TO VIEW
        btnNext.Enabled = True
        GrWeight.Visible = False    '   NO NEED TO VIEW ********** 
        btnSkip.Visible = False
        LbLWarning.Visible = False

        '  DEFAULT (after click Next button in panel_configuration_Screen) position elements
        GrLastCalibration.Visible = True
        GrCurrentReading.Visible = True
        GrSteps.Visible = True
        LbLNext.Visible = True

        ' With the correct password the step-1 prompt gets a trailing period; without it a
        ' separate no-password text is used.
        If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True Then LbLNext.Text = GlobalConsts.cNext1 & "." Else LbLNext.Text = GlobalConsts.cNext1_NO_PW

        GrCurrentReading.Top = 10
        GrCurrentReading.Left = 10
        GrLastCalibration.Top = 10 + GrCurrentReading.Top + GrCurrentReading.Height
        GrLastCalibration.Left = 10

        Do_Weight_visible_status(True)

        btnBack.Visible = False
        btnCancel.Text = GlobalConsts.btnCancel_Text
        Do_GrSteps1()
        Dim iSpace As Integer
        iSpace = 27
        ' GrSteps is bottom-aligned with GrLastCalibration: Top = bottom edge minus its own
        ' height, so with GrLastCalibration at Top 200, Height 150 and GrSteps Height 100,
        ' GrSteps.Top becomes 250. It is placed after Do_GrSteps1 so the height read here is
        ' whatever that call leaves.
        GrSteps.Top = GrLastCalibration.Top + GrLastCalibration.Height - GrSteps.Height
        GrSteps.Left = 471
        ' The horizontal position finally taken is the left edge of btnNLAdjustment.
        GrSteps.Left = Me.btnNLAdjustment.Left
        GrSteps.Width = 353

        ' The form is sized to the right edge of GrCurrentReading plus a 20-pixel margin and to
        ' the bottom of GrLastCalibration plus 50 pixels.
        Me.Width = 20 + GrCurrentReading.Left + GrCurrentReading.Width
        Me.Height = 50 + GrLastCalibration.Top + GrLastCalibration.Height
        ' LbLNext sits 10 pixels above GrSteps with the same left edge and width, a pattern
        ' repeated in every step.
        LbLNext.Top = GrSteps.Top - LbLNext.Height - 10
        LbLNext.Left = GrSteps.Left
        LbLNext.Width = GrSteps.Width
        LbLNext2.Visible = False
        LbLCalibEfficiency.Visible = True
        lbLCalib_EfficiencyD.Visible = True

        LbLNext.ForeColor = Color.Black
        '
        LbLStability.Visible = True
        LbLStabilityComments.Visible = True

        ' The resolution index is recomputed from the combo box text each time step 1 is shown.
        NewResolution_Index = GlobalConsts.Get_Resolution_Index(CbxResolution.Text)

        '--
        Dim temp_ As String
        temp_ = lbLCalib_EfficiencyDold.Text
        '---
        Do_3_Points_in_CalibrationName()

        LbLDate.BackColor = GrLastCalibration.BackColor
        LbLTime.BackColor = GrLastCalibration.BackColor
        LbLCounterD.BackColor = GrLastCalibration.BackColor
        LbLZeroA2D_LC.BackColor = GrLastCalibration.BackColor
        LbLGainStep1Val.BackColor = GrLastCalibration.BackColor
        '
        GrPortName.BackColor = GrLastCalibration.BackColor
        GrPortName.Visible = True
        GrBaudrate.Visible = True

        GrPortName.Top = GrLastCalibration.Top
        ' GrPortName is right-aligned to GrCurrentReading's right edge, and GrBaudrate is stacked
        ' directly under it with the same left edge and width.
        GrPortName.Left = GrCurrentReading.Left + GrCurrentReading.Width - GrPortName.Width

        GrBaudrate.Left = GrPortName.Left
        GrBaudrate.Top = GrPortName.Top + GrPortName.Height
        GrBaudrate.Width = GrPortName.Width
        ' The protocol text for step 1, including the zero A/D and the gain shown as
        ' "value/Gain_Final", is built only once; the flag makes later calls skip this block so
        ' the lines are not appended again.
        If Protocoll_Step1_Flag = False Then
            Do_Protocoll_String()
            Protocoll_String = Protocoll_String & Me.LbLZeroA2D_C_LC.Text & " = " & Me.LbLZeroA2D_LC.Text & vbCrLf
            Protocoll_String = Protocoll_String & Me.LbLGainStep1Capt.Text & " = " & Me.LbLGainStep1Val.Text & "/" & Gain_Final & vbCrLf
            Do_current_protocoll(Protocoll_String)   'from module
            Protocoll_Step1_Flag = True
        End If

        Locate_LbLTimeoutMessage()
        Do_Step1_Align()
    End Sub

#End Region

#Region "STEP 2"
    ''' <summary>
    ''' Step 2 hides the reading panels and shows GrBoxParameters as the editable parameter page.
    ''' </summary>
    Private Sub Show_Step_2()

        CurStep = 2   'SPECIFIES CURRENCTED STEP IN PROCESS 2 

        btnNLAdjustment.Visible = False
        GrPortName.Visible = False
        GrBaudrate.Visible = False
        ChkSave2Library.Visible = True
        ChkSave2Library.Enabled = True
        GrNewCalibration.Visible = False
        GrBoxParameters.Visible = True
        btnNext.Enabled = True
        btnSkip.Enabled = False
        GrZero.Visible = False  '   NO NEED TO VIEW
        btnSkip.Visible = True
        GrWeight.Visible = False    '   NO NEED TO VIEW *********
        LbLWarning.Visible = False

        GrBoxParameters.Enabled = True
        GrLastCalibration.Visible = False

        GrCurrentReading.Visible = False
        GrSteps.Visible = True
        ' This default is only written when the label is empty, and the
        ' ChkFast_digital_calibration checks further down can replace it.
        If LbLNext.Text = "" Then
            If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True Then LbLNext.Text = GlobalConsts.cNext2 & "." Else LbLNext.Text = GlobalConsts.cNext2_NO_PW & "."
        End If
        GrCurrentReading.Top = 10
        GrCurrentReading.Left = 10
        '----
        GrBoxParameters.Top = 10
        GrBoxParameters.Left = 10
        Do_GrSteps2()
        btnBack.Visible = True

        GrSteps.Top = GrBoxParameters.Top + GrBoxParameters.Height - GrSteps.Height
        GrSteps.Left = GrCurrentReading.Left + GrCurrentReading.Width - GrSteps.Width

        LbLNext.Top = GrSteps.Top - LbLNext.Height - 10
        LbLNext.Left = GrSteps.Left
        LbLNext.Width = GrSteps.Width
        btnLibrary.Visible = True


        ' The library button is enabled only when Library_File_Exists returns True.
        btnLibrary.Enabled = Library_File_Exists()

        ' GrBoxParameters.Top is 10 here, so the button's Top is 30. Its Left centres it across
        ' the GrSteps width; with LbLNext.Left 400, width 353 and a button width of 75, Left = 400
        ' + 139 = 539.
        btnLibrary.Top = 3 * GrBoxParameters.Top
        btnLibrary.Left = LbLNext.Left + 0.5 * (GrSteps.Width - btnLibrary.Width)

        LbLCalibEfficiency.Visible = False
        lbLCalib_EfficiencyD.Visible = False
        LbLNext2.Visible = False

        '--

        Do_GrBoxParameters_disnable(True)
        ' Each combo box is passed to Do_BackColor with the current mV/V, unit and resolution
        ' value as text.
        If Do_BackColor(CbxLoadCellmV_V, CStr(fCurLoadCellmV_V)) = True Then
        End If
        If Do_BackColor(Cbx_Unit, sCur_Unit) = True Then

        End If
        If Do_BackColor(CbxResolution, CStr(fCurResolution)) = True Then
            fCurResolution_old = fCurResolution_old
            fCurResolution_new = fCurResolution_new
        End If
        LbLClickZero.Text = Messages.sClickZero
        LbLStabilityComments.Visible = LbLStability.Visible

        Me.Width = 20 + GrCurrentReading.Left + GrCurrentReading.Width
        Me.Height = 50 + GrBoxParameters.Top + GrBoxParameters.Height
        txtMaximumLoad.ReadOnly = False

        If ChkFast_digital_calibration.Checked = False Then
            LbLNext.Text = GlobalConsts.cNext2
        End If
        Locate_LbLTimeoutMessage()
        Do_Step2_with_PW(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
        ' The fast digital calibration box follows the last calibration type: 22 ticks it. If
        ' either REAL field is empty, the zero balance field is cleared and the box is only ever
        ' ticked, never unticked. If both are filled, it is set to exactly (type = 22). A
        ' non-numeric type always unticks it.
        If IsNumeric2(LbLLastTypeCalib.Text) Then
            If txtLoadCellmV_V_REAL.Text = "" Or txtZeroBalance_REAL.Text = "" Then
                txtZeroBalance_REAL.Text = ""
                If CInt(LbLLastTypeCalib.Text) = 22 Then ChkFast_digital_calibration.Checked = True
            Else
                If CInt(LbLLastTypeCalib.Text) = 22 Then ChkFast_digital_calibration.Checked = True Else ChkFast_digital_calibration.Checked = False
            End If
        Else
            ChkFast_digital_calibration.Checked = False
        End If

        ' In fast mode the Next button becomes the save-to-board action, the XXXXX placeholder in
        ' the prompt is replaced by that button's caption, and the step caption shows two steps in
        ' total.
        If ChkFast_digital_calibration.Checked Then
            btnNext.Text = GlobalConsts.btnNextSave2Board_Text
            LbLNext.Text = GlobalConsts.cNext2_XXXXX.Replace("XXXXX", btnNext.Text)
            GrSteps.Text = GlobalConsts.GrSteps_Text2_of_2
        End If
        ' The checkbox is only switched on here; when Flag_IMS_allows_FastDigCalib is False its
        ' Enabled and Visible states are left as they were.
        If Flag_IMS_allows_FastDigCalib Then
            ChkFast_digital_calibration.Enabled = True
            ChkFast_digital_calibration.Visible = True
        End If

        Do_Step2_Collection()

    End Sub
#End Region

#Region "STEP 3"
    Private Sub Show_Step_3()
        ' If validation fails, CurStep is put back to 2 and the routine returns before any control
        ' changes, so the step-2 screen stays as it is.
        If Validation_test() Then
            'Do nothing
        Else
            CurStep = 2   'SPECIFIES CURRENCTED STEP IN PROCESS 2 
            Exit Sub
        End If

        CurStep = 3   'SPECIFIES CURRENCTED STEP IN PROCESS 3 

        btnLibrary.Visible = False
        btnSkip.Visible = True
        Weight_defined_flag = False
        LbLStability.Visible = True
        Do_Weight_visible_status(False)

        GrNewCalibration.Visible = False
        GrBoxParameters.Visible = False
        GrZero.Visible = True
        btnZero.Enabled = True
        ' Skip is offered only when dGain_old is positive; a zero or negative old gain disables
        ' it.
        If dGain_old > 0 Then
            btnSkip.Enabled = True
        Else
            btnSkip.Enabled = False
        End If

        GrWeight.Visible = False    '   NO NEED TO VIEW *********
        LbLWarning.Visible = False

        GrLastCalibration.Visible = False
        GrCurrentReading.Visible = True
        GrSteps.Visible = True

        btnZero.Visible = True
        '--
        GrCurrentReading.Top = 10
        GrCurrentReading.Left = 10
        ' The zero group sits 40 pixels below the current reading, and GrSteps is again
        ' bottom-aligned with it.
        GrZero.Top = 40 + GrCurrentReading.Top + GrCurrentReading.Height
        GrZero.Left = 10
        '--
        GrSteps.Text = GlobalConsts.GrSteps_Text3_of_5
        btnBack.Visible = True
        GrSteps.Top = GrZero.Top + GrZero.Height - GrSteps.Height
        GrSteps.Left = GrCurrentReading.Left + GrCurrentReading.Width - GrSteps.Width
        LbLNext.Top = GrSteps.Top - LbLNext.Height - 10
        LbLNext.Left = GrSteps.Left
        LbLNext.Width = GrSteps.Width
        LbLNext2.Visible = False

        Dim sNextText, sNext2Text As String
        sNextText = LbLNext.Text
        sNext2Text = LbLNext2.Text


        Me.Width = 20 + GrCurrentReading.Left + GrCurrentReading.Width
        Me.Height = 50 + GrZero.Top + GrZero.Height

        Do_ZeroA2D_Tip()

        ' Do_ZeroA2D_Tip fills New_ZeroA2D_Tip. When it is empty, the only way forward is Skip:
        ' Next is disabled and the new-zero labels are hidden.
        If New_ZeroA2D_Tip = "" Then    '  when LC (AD val. changed) ALREADY CORRECT
            LbLNext.Text = ""
            LbLNext.Text = Messages.cClick_Skip_Zero & "."
            lblNewZero.Visible = False
            LbLZeroZeroA2D.Visible = False
            btnNext.Enabled = False
        Else
            LbLNext.Text = GlobalConsts.cNext3 & " or " & Messages.cClick_Skip_Zero & "."
            lblNewZero.Visible = True

            LbLZeroZeroA2D.Visible = True
            btnNext.Enabled = True
        End If
        '
        Zero_SkipTrue_NextFalse_Flag = False
        LbLStabilityComments.Visible = LbLStability.Visible


        txtMaximumLoad_BackColor = txtMaximumLoad.BackColor

        ChkSave2Library.Visible = False

        btnZero.Focus()

        Locate_LbLTimeoutMessage()
        Do_Step3_with_PW(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)

    End Sub

#End Region

#Region "STEP 4"
    ''' <summary>
    ''' Step 4 asks for a sample weight; Next and Ready depend on txtSpecifyWeight holding a number.
    ''' </summary>
    Private Sub Show_Step_4()

        AfterCalibration_flag = False
        CurStep = 4

        Gr_SerialNumber.Visible = False

        ChkSave2Library.Visible = False

        LbLStability.Visible = True

        GrNewCalibration.Visible = False
        GrBoxParameters.Visible = False
        GrZero.Visible = False  '   NO NEED TO VIEW
        GrWeight.Visible = True
        '-----
        If IsNumeric2(txtSpecifyWeight.Text) Then
            btnNext.Enabled = True
        Else
            btnNext.Enabled = False
        End If

        btnSkip.Visible = True
        If dGain_old > 0 Then
            btnSkip.Enabled = True
        Else
            btnSkip.Enabled = False
        End If
        DLED_Weight.Visible = False
        LbLWeight_C.Visible = False
        LbLUnitWgt.Visible = False

        btnNext.BackColor = SystemColors.Control
        btnReady.BackColor = SystemColors.Control
        ' Without the correct password Ready stays disabled; with it, Ready is enabled only for a
        ' numeric weight.
        If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = False Then
            btnReady.Enabled = False
        Else
            btnReady.Enabled = (IsNumeric2(txtSpecifyWeight.Text))
        End If

        GrLastCalibration.Visible = False
        GrCurrentReading.Visible = True
        GrSteps.Visible = True
        GrCurrentReading.Top = 10
        GrCurrentReading.Left = 10

        GrWeight.Top = 60 + GrCurrentReading.Top + GrCurrentReading.Height
        GrWeight.Left = 10

        LbLSpecifid_Weight_(True)
        GrSteps.Text = GlobalConsts.GrSteps_Text4_of_5
        btnBack.Visible = True
        GrSteps.Top = GrWeight.Top + GrWeight.Height - GrSteps.Height
        GrSteps.Left = GrCurrentReading.Left + GrCurrentReading.Width - GrSteps.Width
        ' LbLNext is lifted 60 pixels above GrSteps instead of 10. LbLNext2 is placed on top of it
        ' at the same spot, and LbLWarning goes 10 pixels below LbLNext2.
        LbLNext.Top = GrSteps.Top - LbLNext.Height - 40 - 20
        LbLNext.Left = GrSteps.Left
        LbLNext.Width = GrSteps.Width
        txtSpecifyWeight.Focus()

        LbLNext2.Top = LbLNext.Top
        LbLNext2.Left = LbLNext.Left
        LbLNext2.Width = LbLNext.Width
        LbLNext2.Visible = True
        LbLNext2.Text = LbLNext2.Text

        LbLWarning.Top = LbLNext2.Top + LbLNext2.Height + 10
        LbLWarning.Left = GrSteps.Left
        LbLWarning.Width = GrSteps.Width

        ' The final zero is the old value from LbLZeroA2D_LC when step 3 was skipped, otherwise
        ' the new value from LbLZeroZeroA2D. The chosen label must hold integer text because CInt
        ' is applied to it directly.
        If Zero_SkipTrue_NextFalse_Flag = True Then
            iZeroA2D_Old = CInt(LbLZeroA2D_LC.Text)
            Zero_A2D_Final = iZeroA2D_Old
        Else
            iZeroA2D_new = CInt(LbLZeroZeroA2D.Text)
            Zero_A2D_Final = iZeroA2D_new
        End If

        ' The prompt is chosen from Sample_Weight_A2D_Flag as it stands on entry; the flag is
        ' cleared only afterwards, so this block must stay ahead of that reset.
        If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW Then
            If Sample_Weight_A2D_Flag = False Then
                LbLNext.Text = GlobalConsts.cClick_Skip_Weight & "."
            Else
                LbLNext.Text = GlobalConsts.cNext4 & " or " & GlobalConsts.cClick_Skip_Weight & "."
            End If
        Else
            If Sample_Weight_A2D_Flag = False Then
                LbLNext.Text = GlobalConsts.cClick_Skip_Weight & "."
            Else
                LbLNext.Text = GlobalConsts.cNext4_NO_PW & " or " & GlobalConsts.cClick_Skip_Weight & "."
            End If
        End If


        ' The max-load test runs only for a numeric weight; otherwise the sample weight is not
        ' marked invalid.
        If IsNumeric2(txtSpecifyWeight.Text) Then
            Invalid_sample_weight_Flag = Not (MaxLoadWeight_Test())
        Else
            Invalid_sample_weight_Flag = False
        End If

        LbLWeight.Visible = False
        LbLNext.ForeColor = Color.Black
        ' Both step-4 flags are reset so that nothing from an earlier visit to this screen carries
        ' over.
        Weight_SkipTrue_NextFalse_Flag = False
        Sample_Weight_A2D_Flag = Sample_Weight_A2D_Flag
        Sample_Weight_A2D_Flag = False
        NewResolution_Index = GlobalConsts.Get_Resolution_Index(CbxResolution.Text)
        LbLStabilityComments.Visible = LbLStability.Visible
        Me.Width = 20 + GrCurrentReading.Left + GrCurrentReading.Width
        Me.Height = 50 + GrWeight.Top + GrWeight.Height

        Locate_LbLTimeoutMessage()
        ' The password flag is passed to the step-4 helper after all layout and text are set.
        Do_Step4_with_PW(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
    End Sub

#End Region

End Class

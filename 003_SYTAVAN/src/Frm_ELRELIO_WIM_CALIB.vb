' Runs a multi-step calibration wizard on one form. Next and Back share the CurStep counter: they
' change it, then call Show_Step_Number to redraw, and Show_Step_5 lays out the final review step.
' The step handlers set flags that Show_Step_5 later reads to choose between old and new zero and
' gain values, including Zero_SkipTrue_NextFalse_Flag, Weight_SkipTrue_NextFalse_Flag and
' Flag_Try_To_save_Calib. The sample weight is checked against the maximum load each time its text
' changes. Most user actions refresh the password timeout and write a protocol line. Closing the
' form always asks for Yes/No confirmation, and End_Application runs only on Yes.
Imports SDMan
Imports System.Text
Imports System.Configuration.Install
Imports System.Runtime.InteropServices

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the final review step. It lays out the groups relative to each other, picks displayed
    ''' zero and gain according to the skip flags, and uses the count from Is_new_calibration(1) to
    ''' decide whether Next (now the save-to-board button) is enabled at all.
    ''' </summary>
    Private Sub Show_Step_5()
        CurStep = 5
        iCTRL_S_Counter = 0
        btnLibrary.Visible = False
        LbLStability.Visible = False
        GrNewCalibration.Visible = True
        GrBoxParameters.Visible = True
        GrZero.Visible = False
        GrWeight.Visible = False
        btnSkip.Enabled = False
        DLED_Weight.Visible = False
        ' The prompt text depends on whether the parameter-lock password was entered correctly;
        ' the same choice is made again once the change count is known.
        If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW Then
            LbLNext.Text = GlobalConsts.cNext5 + "."
        Else
            LbLNext.Text = GlobalConsts.cNext5_NO_PW + "."
        End If
        LbLWarning.Visible = False
        Do_Weight_visible_status(True)

        GrLastCalibration.Visible = False
        GrCurrentReading.Visible = True
        GrSteps.Visible = True
        GrCurrentReading.Top = 10
        GrCurrentReading.Left = 10
        ' The parameters group sits 30 px under the current-reading group; for example, a reading
        ' group 200 px high at top 10 puts the parameters at 240.
        GrBoxParameters.Top = 30 + GrCurrentReading.Top + GrCurrentReading.Height
        GrBoxParameters.Left = 10
        GrSteps.Text = GlobalConsts.GrSteps_Text5_of_5
        btnBack.Visible = True
        If CurStep = 5 Then
            btnNext.Text = GlobalConsts.btnNextSave2Board_Text
        End If
        ' The bottom edge of the steps group is aligned with the bottom of the parameters group,
        ' and its right edge with the right edge of the reading group.
        GrSteps.Top = GrBoxParameters.Top + GrBoxParameters.Height - GrSteps.Height
        GrSteps.Left = GrCurrentReading.Left + GrCurrentReading.Width - GrSteps.Width
        ' The form is sized from the laid-out groups, so this must follow the positioning above.
        Me.Width = 20 + GrCurrentReading.Left + GrCurrentReading.Width
        Me.Height = 50 + GrBoxParameters.Top + GrBoxParameters.Height
        GrNewCalibration.Top = GrBoxParameters.Top - 30 - 30
        ' The new-calibration group takes the parameters' top and the steps group's left and
        ' width.
        GrNewCalibration.Top = GrBoxParameters.Top
        GrNewCalibration.Left = GrSteps.Left

        GrNewCalibration.Width = GrSteps.Width
        LbLNext.Top = GrSteps.Top - LbLNext.Height - 10
        LbLNext.Left = GrSteps.Left
        LbLNext.Width = GrSteps.Width
        LbLNext2.Visible = False
        ' A skipped zero step shows the load cell's existing zero A2D; otherwise the freshly
        ' measured zero is shown.
        If Zero_SkipTrue_NextFalse_Flag Then
            LbLZeroA2D.Text = LbLZeroA2D_LC.Text
        Else
            LbLZeroA2D.Text = LbLZeroZeroA2D.Text
        End If
        If Weight_SkipTrue_NextFalse_Flag Then
            ' Gain_Final is normalized to a ten-decimal string, so the CDbl calls and the protocol
            ' line below all see the same format.
            Gain_Final = System.Convert.ToDouble(Gain_Final).ToString("0.0000000000")
        Else
            Gain_Final = System.Convert.ToDouble(Gain_Final).ToString("0.0000000000")
        End If
        ' Only a positive gain is shown, as its rounded reciprocal; for example, gain 0.0125
        ' displays as 80. Otherwise the label keeps its previous text.
        If CDbl(Gain_Final) > 0 Then
            LbLGain_NC.Text = (1 / CDbl(Gain_Final)).ToString("0")
        End If
        DLED_Weight.Visible = False
        LbLCalibEfficiency.Visible = True
        lbLCalib_EfficiencyD.Visible = True
        Do_GrBoxParameters_disnable(False)
        GrNewCalibration.Enabled = True
        ' A result of zero means no calibration parameter changed. The same value also scales the
        ' progress bar and is stored in iFlag_Calib_Param_Changed.
        MaxProgrBar = Is_new_calibration(1)

        iFlag_Calib_Param_Changed = MaxProgrBar
        ' With nothing changed, Next stays disabled, so the save step cannot be triggered from
        ' this screen.
        If MaxProgrBar = 0 Then
            LbLNext.Text = Messages.cNo_Calibaration_Changes + "."
            btnNext.BackColor = SystemColors.Control
            btnNext.Enabled = False

            LbLWeight.Visible = False
            DLED_Weight.Visible = True
        Else
            ' The progress range grows with the number of changes; for example, 3 changes give a
            ' maximum of 80.
            ProgressBar1.Maximum = 50 + (10 * MaxProgrBar)

            If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True Then
                LbLNext.Text = GlobalConsts.cNext5
            Else
                LbLNext.Text = GlobalConsts.cNext5_NO_PW
            End If
            btnNext.Enabled = True
            btnNext.BackColor = Color.Red
            LbLWeight.Visible = True
            DLED_Weight.Visible = False
        End If

        LbLNext.Visible = True
        toolTip1.SetToolTip(LbLZeroA2D, Tooltips.gsOld_ZeroA2D__Tip & LbLZeroA2D_LC.Text)
        toolTip1.SetToolTip(LbLGain_NC, Tooltips.gsPreviousGain_Tip & LbLGainStep1Val.Text)
        toolTip1.SetToolTip(lbLCalib_EfficiencyD, Tooltips.gsPrevCalibEff_Tip & lbLCalib_EfficiencyDold.Text)

        LbLStabilityComments.Visible = LbLStability.Visible

        GrNewCalibration.Enabled = True

        Weight_SkipTrue_NextFalse_Flag = Weight_SkipTrue_NextFalse_Flag
        Zero_SkipTrue_NextFalse_Flag = Zero_SkipTrue_NextFalse_Flag

        Invalid_sample_weight_Flag = Invalid_sample_weight_Flag
        Weight_defined_flag = Weight_defined_flag
        Sample_Weight_A2D_Flag = Sample_Weight_A2D_Flag
        GrNewCalibration.Visible = False
        btnBack.Focus()

        ' CInt and CSng parse label and text-box contents here, so non-numeric zero, load or
        ' resolution text raises an exception at this point.
        Show_Calibration_Efficiancy(lbLCalib_EfficiencyD, CInt(LbLZeroA2D.Text), CSng(txtMaximumLoad.Text), CSng(System.Convert.ToDouble(Gain_Final)), CSng(CbxResolution.Text))

        Do_current_protocoll("Gain = " + Gain_Final)
        Do_current_protocoll("Wgt = " + LbLWeight.Text)
        ChkSave2Library.Visible = True
        ChkSave2Library.Enabled = False
        txtMaximumLoad.BackColor = txtMaximumLoad_BackColor
        txtMaximumLoad.ReadOnly = True
        Locate_LbLTimeoutMessage()
        Do_Step5_with_PW(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
        ' Next gets focus only when the password is unlocked and there are changes to save.
        If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True Then
            If btnNext.Enabled = True Then
                btnNext.Focus()
            End If
        End If
        ChkFast_digital_calibration.Enabled = False
        ChkFast_digital_calibration.Visible = False
        Do_CTRL_I_switch_Step5()
    End Sub

    ''' <summary>
    ''' Advances the wizard. CurStep is incremented first, so each Select case handles the step
    ''' being entered. If validation fails, the handler stops at every step except step 1, which
    ''' keeps advancing. At step 2, MAC_Test runs before the increment and its result is stored in
    ''' First_Bad_Line.
    ''' </summary>
    Friend Sub btnNext__Click()
        Try
            ParamLockPW.Update_PW_Timeout()
            If Not Validation_test() Then
                LbLNext.Visible = True
                Do_txt_enabled(False)
                ' Even after a failed validation, the capacity and maximum-load boxes stay
                ' editable when the password is unlocked.
                If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True Then
                    txtLoadCellsCapacity.Enabled = True
                    txtMaximumLoad.Enabled = True
                End If
                If CurStep <> 1 Then
                    Exit Sub
                End If
            End If
            If CurStep = 2 Then
                First_Bad_Line = MAC_Test()
            End If
            Me.DisableContextMenu(False)
            Do_current_protocoll("Click 'Next'")
            CurStep += 1
            If CurStep = 3 Then
                ' A calibration loaded from the library skips the zero and weight steps and jumps
                ' from 3 straight to 5.
                If Calib_From_Library_Flag = True Then
                    CurStep = 5
                End If
            End If
            btnNext.BackColor = System.Windows.Forms.Control.DefaultBackColor
            If CurStep <= 5 Then
                Select Case CurStep

                    Case 2
                        CurStep = CurStep

                    Case 3
                        ' Fast digital calibration never leaves step 2 here. Every branch ends
                        ' with CurStep = 2 and an early exit, so Show_Step_Number is not called,
                        ' and the step value of 5 or 2 set in between is replaced.
                        If ChkFast_digital_calibration.Checked = True Then
                            If Test_CALIBEASY_VALIDATION() = False Then
                                CurStep = 2

                                Exit Sub
                            End If
                            ' Is_new_calibration_Param_S returning False marks a save attempt and
                            ' locks the steps group. When it returns True, the result depends on
                            ' Flag_User_Clicked_Cancel_Lib, which is cleared here so it takes
                            ' effect only once.
                            If Is_new_calibration_Param_S() = False Then
                                CurStep = 5
                                GrSteps.Enabled = False
                                Flag_Try_To_save_Calib = True
                            Else
                                CurStep = 2
                                If Flag_User_Clicked_Cancel_Lib = True Then
                                    GrSteps.Enabled = True
                                    Flag_Try_To_save_Calib = False
                                    Flag_User_Clicked_Cancel_Lib = False
                                Else
                                    GrSteps.Enabled = False
                                    Flag_Try_To_save_Calib = True
                                End If
                            End If
                            ' FLag_TMP_Save_Board2 is always the inverse of
                            ' FLag_Version_Before_Param_Locked, here and in the past-step-5
                            ' branch.
                            ParamLockPW.FLag_TMP_Save_Board2 = Not ParamLockPW.FLag_Version_Before_Param_Locked
                            ' Both skip flags are set True, so Show_Step_5 uses the load cell's
                            ' existing zero instead of a measured one.
                            Zero_SkipTrue_NextFalse_Flag = True
                            Weight_SkipTrue_NextFalse_Flag = True
                            CurStep = 2
                            Exit Sub
                        Else
                            ' The normal path clears both skip flags. They stay cleared unless the
                            ' fast path sets them again, so step 5 uses the new zero and the new
                            ' weight.
                            CurStep = 3
                            Zero_SkipTrue_NextFalse_Flag = False
                            Weight_SkipTrue_NextFalse_Flag = False
                            Flag_Try_To_save_Calib = False
                            If Is_new_calibration_Param_S() = False Then
                            End If
                        End If
                    Case 4
                        ' Reaching step 4 through Next means the zero was accepted rather than
                        ' skipped.
                        Zero_SkipTrue_NextFalse_Flag = False
                        Do_current_protocoll("New_Zero " & LbLZeroZeroA2D.Text)
                    Case 5
                        Weight_SkipTrue_NextFalse_Flag = False
                        ' The weight A2D average is stored only when its text is numeric;
                        ' otherwise Weight_defined_flag and A2D_WGT_AVER keep their old values.
                        If IsNumeric2(txtA2D_Wgt_Aver.Text) Then
                            Weight_defined_flag = True
                            A2D_WGT_AVER = CInt(txtA2D_Wgt_Aver.Text)
                        End If
                        Do_current_protocoll("Sample Weight = " & txtSpecifyWeight.Text)
                End Select
                Show_Step_Number(CurStep)
                If CurStep = 5 Then
                    ' A2D_WGT_Flag is set after the step-5 screen has been drawn.
                    A2D_WGT_Flag = True
                End If
            Else
                ' Pressing Next on step 5 (the save-to-board button) lands here. The step is
                ' clamped to 5, the steps group is locked, and the save flags are set; no saving
                ' is done in this handler.
                CurStep = 5
                GrSteps.Enabled = False
                ParamLockPW.FLag_TMP_Save_Board2 = Not ParamLockPW.FLag_Version_Before_Param_Locked
                Flag_Try_To_save_Calib = True
            End If
            ' Flag_No_Red_After_Calib is cleared whenever the handler ends on step 5.
            If CurStep = 5 Then
                Flag_No_Red_After_Calib = False
            End If
        Catch ex As Exception
            ' Any exception is shown and then swallowed, and CurStep may already have been
            ' incremented by then.
            MessageBox.Show("Error in btnNext__Click  " & ex.ToString)
        End Try
    End Sub

    Friend Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        btnNext__Click()
    End Sub

    ''' <summary>
    ''' Steps back one page. The Next caption is restored, because step 5 replaced it with the
    ''' save-to-board text. Going below step 1 clamps to 1 without redrawing.
    ''' </summary>
    Public Sub btnBack__Click()
        ParamLockPW.Update_PW_Timeout()
        Do_current_protocoll("Click 'Back'")
        If CurStep = 5 Then
            ' The virtual weight is logged only when leaving step 5.
            Do_current_protocoll("Sample Weight Virtual = " & LbLWeight.Text)
        End If
        CurStep -= 1
        btnNext.Text = GlobalConsts.btnNext_Text
        If CurStep >= 1 Then
            Select Case CurStep
                Case 1
                    ' Returning to step 1 unchecks fast digital calibration and runs its click
                    ' logic with False so its dependent state resets. It also re-enables the
                    ' context menu that Next disabled.
                    If ChkFast_digital_calibration.Visible = True Then
                        If ChkFast_digital_calibration.Checked = True Then
                            ChkFast_digital_calibration.Checked = False
                            ChkFast_digital_calibration____Click(False)
                        End If
                    End If
                    DisableContextMenu(True)
                Case 3
                Case 4
                    ' On step 4, Next is disabled again, so the weight has to be captured again
                    ' before advancing.
                    btnNext.Enabled = False
            End Select
            Show_Step_Number(CurStep)
        Else
            CurStep = 1
        End If
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        btnBack__Click()
    End Sub

    ''' <summary>
    ''' Starts zero averaging by resetting the average and index, setting the sampling flag and
    ''' recording the start tick. The button is turned red and disabled so averaging cannot be
    ''' restarted, and the sample-weight entry and Ready button are enabled for the next step.
    ''' </summary>
    Private Sub btnZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZero.Click
        ParamLockPW.Update_PW_Timeout()
        Do_current_protocoll("Click 'Zero'")
        btnZero.Enabled = False
        Zero_A2D_Aver = 0
        Zero_A2D_Flag = True
        Zero_A2D_index = 0
        Zero_A2D_Start = GlobalConsts.GetTickCount()
        Do_EnDis_able(LbLSpecifyWeight, txtSpecifyWeight, True)
        Do_EnDis_able(LbLClickWeight, btnReady, True)
        btnZero.Enabled = False
        btnZero.BackColor = System.Drawing.Color.Red
        If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True Then
            LbLNext.Text = GlobalConsts.cNext3 + " or " + Messages.cClick_Skip_Zero + "."
        Else
            LbLNext.Text = GlobalConsts.cNext3_NO_PW + " or " + Messages.cClick_Skip_Zero + "."
        End If

        LbLZeroZeroA2D.Visible = True
        LbLZeroZeroA2D.Enabled = True
        lblNewZero.Visible = True
        Do_ZeroA2D_Tip()
    End Sub

    Private Sub btnClickWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReady.Click
        ClickWeight22()
    End Sub

    ''' <summary>
    ''' Asks the user to confirm leaving. The changes warning is added only when
    ''' Is_new_calibration(1) reports changes. Button2 (No) is the default, so pressing Enter keeps
    ''' the application open. Returns True only on Yes.
    ''' </summary>
    Private Function WarningBeforeExit() As Boolean
        ParamLockPW.Update_PW_Timeout()
        Dim Res As System.Windows.Forms.DialogResult
        Dim tmp_Str As String = ""
        If Is_new_calibration(1) > 0 Then
            tmp_Str = CommonMessages.cAreUsureUwant2ExitFromAPP_Yes_changes + vbCr + vbCr + CommonMessages.cAreUsureUwant2ExitFromAPP_no_changes
        Else
            tmp_Str = CommonMessages.cAreUsureUwant2ExitFromAPP_no_changes
        End If
        ParamLockPW.Update_PW_Timeout()
        Do_current_protocoll("MessageBox YesNo: " & tmp_Str)
        Res = MessageBox.Show(tmp_Str, CommonMessages.cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
        Me.Refresh()
        ParamLockPW.Update_PW_Timeout()
        If Res = System.Windows.Forms.DialogResult.Yes Then
            Do_current_protocoll("[Yes]")
            Return True
        Else
            Do_current_protocoll("[No]")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Every close, including the one started by Cancel, goes through the confirmation. On No the
    ''' close is cancelled; on Yes End_Application runs.
    ''' </summary>
    Private Sub frm_ELRELIO_WIM_CALIB_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Do_current_protocoll("frm_ELRELIO_WIM_CALIB_Closing")
        If WarningBeforeExit() = False Then
            e.Cancel = True
        Else
            End_Application()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ParamLockPW.Update_PW_Timeout()
        Do_current_protocoll("Click 'Cancel'")
        If CurStep = 5 Then
            Do_current_protocoll("Sample Weight Virtual = " & LbLWeight.Text)
        End If
        ' Close raises the Closing handler, so the exit confirmation also applies here.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes a fixed default configuration in "name, value" lines. The first line is the file's
    ''' own path and the last is a marker line. OpenMode.Output replaces an existing file. FileOpen
    ''' sits outside the Try, so a failure to open goes to the caller.
    ''' </summary>
    Private Sub SaveConfigDefault(ByVal PathFileName As String)
        Dim FileNum As Integer
        FileNum = FreeFile()
        FileOpen(FileNum, PathFileName, OpenMode.Output)

        Try
            PrintLine(FileNum, PathFileName)
            PrintLine(FileNum, "Counter, 1")
            PrintLine(FileNum, "Date, 123106")
            PrintLine(FileNum, "Time, 24:59")
            PrintLine(FileNum, "Calib_LoadCellmV_V, 1")
            PrintLine(FileNum, "Full Load Cell(s) Capacity, 2000")
            PrintLine(FileNum, "Maximum Applied Capacity, 1800")
            PrintLine(FileNum, "Resolution Index, 8")
            PrintLine(FileNum, "ZeroA2D, 12345")
            PrintLine(FileNum, "Gain, 0.01234")
            PrintLine(FileNum, "Unit Index, 1")
            PrintLine(FileNum, "Current A2D, 12345")
            PrintLine(FileNum, "Calib_Name, 4614514,7566368,4415852,6906482,6386793,7302688,5136749,101,0")
            PrintLine(FileNum, "IMS")
            FileClose(FileNum)
        Catch ex As Exception
            MessageBox.Show("Error in SaveConfigDefault  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Revalidates the sample weight. If the text equals the snapshot taken when the maximum-load
    ''' box got focus, only the load check is rerun. Otherwise non-numeric, zero or negative input
    ''' marks the weight invalid, and Ready is enabled only with the correct password. Every path
    ''' except that snapshot shortcut leaves Next disabled.
    ''' </summary>
    Private Sub txtSpecifyWeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpecifyWeight.TextChanged
        If oldtxtWeigh <> "" Then
            If oldtxtWeigh = Trim(txtSpecifyWeight.Text) Then
                Invalid_sample_weight_Flag = Not MaxLoadWeight_Test()
                Exit Sub
            End If
        End If
        Dim Stat As Boolean = IsNumeric2(txtSpecifyWeight.Text)
        If Stat = False Then
            LbLWarning.Visible = Stat
            LbLNext.Visible = Stat
            ' Blank input clears the message instead of reporting invalid data.
            If Trim(txtSpecifyWeight.Text) <> "" Then
                LbLClickWeight.Visible = True
                LbLClickWeight.Text = CommonMessages.csInvalid_Data
            Else
                LbLClickWeight.Text = ""
            End If
            btnNext.Enabled = Stat
            btnReady.Enabled = False
        Else
            If System.Convert.ToDouble(txtSpecifyWeight.Text) <= 0 Then
                LbLClickWeight.Text = CommonMessages.csInvalid_Data
                btnReady.Enabled = False
                LbLWarning.Text = CommonMessages.csInvalid_Data
                LbLWarning.Visible = True
                btnNext.Enabled = False
                Invalid_sample_weight_Flag = True
                Exit Sub
            End If
            ' Ready is enabled only for a password-unlocked user, and then disabled again if the
            ' load check fails.
            btnReady.Enabled = ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW
            Invalid_sample_weight_Flag = Not MaxLoadWeight_Test()
            If Invalid_sample_weight_Flag Then
                btnReady.Enabled = False
                btnNext.Enabled = False
                Exit Sub
            End If
        End If
        btnNext.Enabled = False
    End Sub

    ''' <summary>
    ''' Checks the sample weight against the maximum applied load. It always passes before the form
    ''' is activated and on step 5. A weight above the maximum fails; a weight equal to it passes. A
    ''' weight at or below 30 percent of the maximum only shows a warning and still passes.
    ''' </summary>
    Private Function MaxLoadWeight_Test() As Boolean
        Dim tmp_Load As Double
        Dim Weight As Double
        If Not Activated_form_Flag Then
            Return True
        End If
        If CurStep = 5 Then
            Return True
        End If
        LbLWarning.Visible = False
        If IsNumeric2(txtSpecifyWeight.Text) Then
            Try
                Weight = System.Convert.ToDouble(txtSpecifyWeight.Text)
                ' Only the weight text was checked as numeric, so a bad maximum-load text is
                ' caught here.
                tmp_Load = System.Convert.ToDouble(txtMaximumLoad.Text)
            Catch ex As Exception
                MessageBox.Show(CommonMessages.csInvalid_Data, CommonMessages.sError, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtSpecifyWeight.Focus()
                btnReady.Enabled = False
                Return False
            End Try
            If tmp_Load - Weight < 0 Then
                txtSpecifyWeight.BackColor = Color.Yellow
                txtMaximumLoad.BackColor = Color.Yellow
                LbLClickWeight.Text = Messages.csMaxAppliedCapacity2 & LbLMaximumLoad.Text
                LbLClickWeight.Visible = True
                LbLClickWeight.Visible = True
                txtSpecifyWeight.Focus()
                btnNext.Enabled = False
                Return False
            End If
            ' For example, a maximum of 1800 and a weight of 500 give a limit of 540 and a
            ' percentage text of "27.8", so the warning is shown.
            Dim tmp11 As Double = 0.3 * tmp_Load
            Dim tmp2 As String = (100 * (Weight / tmp_Load)).ToString("0.0")
            ' Written as Not (limit < weight), so a weight exactly at 30 percent also warns.
            If Not tmp11 < Weight Then
                LbLWarning.Visible = True
                txtSpecifyWeight.BackColor = Color.Yellow
                txtMaximumLoad.BackColor = Color.Yellow
                LbLWarning.Text = Messages.csMaxAppliedCapacity3 & tmp2 & "% of " & LbLMaximumLoad.Text & "   [ " & txtMaximumLoad.Text & " " & LbLMaxUnit.Text & "  ].  " & vbLf & Messages.csMaxAppliedCapacity4
                txtMaximumLoad.BackColor = Color.White
            End If
            Return True

        Else
            txtSpecifyWeight.BackColor = Color.Yellow
            MessageBox.Show(CommonMessages.csInvalid_Data, CommonMessages.sError, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtSpecifyWeight.Focus()
            btnReady.Enabled = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clears the yellow highlight left by a failed check.
    ''' </summary>
    Private Sub txtSpecifyWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpecifyWeight.GotFocus
        txtSpecifyWeight.BackColor = System.Drawing.Color.White
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub LbLSpecifid_Weight_(ByVal FT As Boolean)

    End Sub

    ''' <summary>
    ''' Snapshots the weight text, which the weight TextChanged handler compares to skip full
    ''' revalidation.
    ''' </summary>
    Private Sub txtMaximumLoad_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaximumLoad.GotFocus
        oldtxtWeigh = txtSpecifyWeight.Text
        ParamLockPW.Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Uses late binding on sender's text and backcolor, so any control with those members works.
    ''' Non-numeric text disables Next, shows the given comment and turns the control yellow.
    ''' Returns whether Next ended up enabled.
    ''' </summary>
    Private Function Do_btnNext_EnableStatus(ByVal sender As Object, ByVal CommentText As String) As Boolean
        If Not (IsNumeric2(sender.text)) Then
            btnNext.Enabled = False
            LbLNext.Text = CommentText & "."
            sender.backcolor = Color.Yellow
        Else
            btnNext.Enabled = True
            If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True Then
                LbLNext.Text = GlobalConsts.cNext2 + "."
            Else
                LbLNext.Text = GlobalConsts.cNext2_NO_PW + "."
            End If
            sender.backcolor = Color.White
        End If
        Return btnNext.Enabled
    End Function

    Private Sub txtSpecifyWeight_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpecifyWeight.KeyPress
        ParamLockPW.Update_PW_Timeout()
        ' Enter (character 13) moves focus to Ready, but only while Ready is enabled.
        If e.KeyChar = System.Convert.ToChar(13) Then
            If btnReady.Enabled = True Then
                btnReady.Focus()
            End If
        End If
    End Sub

End Class

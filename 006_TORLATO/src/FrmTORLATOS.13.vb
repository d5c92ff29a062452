' Partial form logic for a parameter editor. It switches groups of editing controls on or off,
' with extra groups chosen by the card version. It tracks the spread of A2D readings, and watches
' mouse activity to refresh the password timeout and show a "data not changed" hint over a
' disabled save button. It also validates edited text boxes and sends changed values to the board
' as command strings. MouseDown arms User_Clicked_on_Form_Flag and the move/click handlers consume
' it; TextChanged handlers route through Txt_box_Changed; the save helpers compare each box with
' its stored old value before writing.
Imports System.Threading
Imports IMSSwitch.SwitchCMD
Imports IMSSwitch.SWITCHCMDS


Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called from Do_txt_enabled for the fill card version. Controls shared by both filling
    ''' options always follow FT. The block under _OptFillingBy_1 runs only while that option is
    ''' checked, so with option 2 selected those controls keep whatever state they had before.
    ''' </summary>
    Public Sub Do_txt_enabled_Fill_Mode(ByVal FT As Boolean)

        txtSetpoint1.Enabled = FT
        txtSetpoint2.Enabled = FT
        txtSetpoint3.Enabled = FT
        cbxSetPointIndex.Enabled = FT
        txtSlowSpeedAmount.Enabled = FT

        txtDeltaTime_ms.Enabled = FT
        TxtStabilizationTime.Enabled = FT


        txtSortStabilizationTimeout.Enabled = FT
        txtStableDeltaWeight.Enabled = FT


        If _OptFillingBy_1.Checked Then
            txtHiLimit.Enabled = FT
            txtStartFromNumber.Enabled = FT


            txtTareHiLimit.Enabled = FT
            txtTareLoLimit.Enabled = FT

            ' Buffer size is editable only with auto correction checked; when unchecked it is
            ' disabled even if FT is True.
            If ChkAutoCorrection.Checked = False Then
                txtBufferSize.Enabled = False
            Else
                txtBufferSize.Enabled = FT
            End If

            txtStabilizationTimeout.Enabled = FT
            txtFill_Timeout.Enabled = FT
            txtWeightInterval.Enabled = FT

            txtWim_Timeout.Enabled = FT


            ChkWithPC.Enabled = FT

            ' chkAutoZeroAct has already been set to FT in Do_txt_enabled before this is called,
            ' so this repeats the same value.
            chkAutoZeroAct.Enabled = FT

        End If

        _OptFillingBy_1.Enabled = FT
        _OptFillingBy_2.Enabled = FT

        _Option1_1.Enabled = FT
        _Option1_2.Enabled = FT

        ChkAutoCorrection.Enabled = FT
        chkSplitted_1st_Batch.Enabled = FT
        ChkAutoTare.Enabled = FT


        ChkLazyFillingActive.Enabled = FT
        GrLibrary.Enabled = FT

        ChkGetResultsimmediately.Enabled = FT
        ChkmodeStartsByReSet.Enabled = FT

    End Sub

    ''' <summary>
    ''' Called from Do_txt_enabled for the WIM card version; sets every WIM-only control to FT,
    ''' except the two table buttons handled below.
    ''' </summary>
    Public Sub Do_txt_enabled_WIm_Mode(ByVal FT As Boolean)

        cbxInput3xStatus.Enabled = FT
        cbxInput4Status.Enabled = FT
        txtMaxSpeed.Enabled = FT
        txtScaleWidth.Enabled = FT
        txtThreshold.Enabled = FT
        txtMaxZeroShift.Enabled = FT
        txtWim_Timeout.Enabled = FT
        txtSpeedCorrectionFactor.Enabled = FT
        ChkGetResultsimmediately.Enabled = FT
        RB_Starts_by_PC.Enabled = FT
        RB_Starts_Ends_by_input1_on_input2_on.Enabled = FT
        RB_Starts_Ends_by_input1_on_off.Enabled = FT
        TxtThreshold_In.Enabled = FT
        TxtThreshold_Out.Enabled = FT
        txtSampleRate.Enabled = FT
        txtTime_Limit_ms.Enabled = FT
        txtStartNoise.Enabled = FT
        TxtIntegration.Enabled = FT
        txtMainReadings.Enabled = FT
        txtExpectedSpeed.Enabled = FT
        ChkWiMmodeStartByReset.Enabled = FT


        ' While the correction-factor table form exists, its button follows the password flag
        ' instead of FT, so a correct password keeps it usable even when FT is False.
        If frm_CorrFactorTable2 Is Nothing Then
            btnWeightCorrFactor.Enabled = FT
        Else
            btnWeightCorrFactor.Enabled = ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW
        End If

        If frm_SimDotsTable Is Nothing Then
            btnSimDots.Enabled = FT
        Else
            btnSimDots.Enabled = ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW
        End If

        RB_Fixed.Enabled = FT
        RB_Floating.Enabled = FT
        RB_SemiFloating.Enabled = FT

        btnMore.Enabled = FT
        LbLCloseManualZero.Enabled = FT

    End Sub

    ''' <summary>
    ''' Sets the controls common to all card versions, then adds the version-specific group through
    ''' gsSelsCard_version. Versions 2 and 4 to 8 have no extra group; any unlisted version calls
    ''' DoStop. Child forms and menus are updated last.
    ''' </summary>
    Public Sub Do_txt_enabled(ByVal FT As Boolean)

        txtFilter1.Enabled = FT
        txtFilter2.Enabled = FT
        txtDecimator.Enabled = FT
        txtRecoveryTimeout.Enabled = FT

        MenuSetToDefaultParameters.Enabled = FT

        txtKoeff.Enabled = FT

        txtAverZeroTime_ms.Enabled = FT

        txtInput3_ZT_sec.Enabled = FT

        txtResetInp4Time.Enabled = FT

        txtRS485address.Enabled = FT

        chkAutoZeroAct.Enabled = FT
        ' The zero limits are enabled by the checkbox state read now; checking the box later does
        ' not re-enable them through this method.
        If chkAutoZeroAct.CheckState = CheckState.Unchecked Then
            txtZeroMin.Enabled = False
            txtZeroMax.Enabled = False
            txtAutoZero_TimeLimit.Enabled = False
        Else
            txtZeroMin.Enabled = FT
            txtZeroMax.Enabled = FT
            txtAutoZero_TimeLimit.Enabled = FT
        End If

        Select Case gsSelsCard_version

            Case gc1FILL_Card_version1
                Do_txt_enabled_Fill_Mode(FT)

            Case gc2COW_Card_version2

            Case gc3WIM_Card_version3
                Do_txt_enabled_WIm_Mode(FT)

            Case gc4CATCH_Card_version4

            Case gc5CHECK_Card_version5

            Case gc6CATCH_Card_version6

            Case gc7SORT_Card_version7

            Case gc8Liw_Card_version8

            Case gc9FLW_Card_version9
                Do_txt_enabled_FLW_Mode(FT)

            Case Else
                DoStop()
        End Select


        txtThreshold_In_CW.Enabled = FT
        txtImpactLevel_CW.Enabled = FT
        txtSamplingRate_CW.Enabled = FT

        txtMinTimeMS_onScale.Enabled = FT
        ' The optic timeout is disabled first, then re-enabled by two later checks. If the
        ' checkbox is visible and FT is True, it follows the checkbox. If the checkbox is hidden,
        ' it follows FT. For example, FT True with a visible, unchecked box leaves it disabled.
        txtOpticSensorTimeout.Enabled = False
        chkCW_modeStartsByReSet.Enabled = FT

        ChkOpticSensorInUse.Enabled = FT
        If FT Then
            If ChkOpticSensorInUse.Visible Then
                txtOpticSensorTimeout.Enabled = (ChkOpticSensorInUse.CheckState = CheckState.Checked)
            End If
        End If

        btnSortRange.Enabled = FT
        txtRangeSize.Enabled = FT

        If Not ChkOpticSensorInUse.Visible Then
            txtOpticSensorTimeout.Enabled = FT
        End If


        btnSortRange.Enabled = FT
        ChkGroup.Enabled = FT

        ' Each child form is touched only if it has been created, so calling this before they are
        ' opened is harmless.
        If Not Frm_Sensors Is Nothing Then
            Frm_Sensors.RBNormalyClose.Enabled = FT
            Frm_Sensors.RBNormalyOpen.Enabled = FT
            Frm_Sensors.txtSensorSensitivity.Enabled = FT
            Frm_Sensors.txtSensorsIN_USE.Enabled = FT
            Frm_Sensors.TxtSensorPolarityIndex.Enabled = FT
            Frm_Sensors.chkSensorsIN_USE.Enabled = FT
        End If
        If Not frm_Output4 Is Nothing Then
            frm_Output4.txtOutput4onAfterEndFiLL.Enabled = FT
            frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms.Enabled = FT
            frm_Output4.txtDelay_before_picking_up_the_Result.Enabled = FT
        End If

        MenuBR_Enabled(FT)
        Do_SamplingRateMenuUSB_Enabled(FT)
        Do_SamplingRateMenuSCI_Enabled(FT)


        ' These forms are enabled or disabled as a whole rather than control by control.
        If Not SetpointForm Is Nothing Then
            SetpointForm.Enabled = FT
        End If

        If Not FrmA_O Is Nothing Then
            FrmA_O.Enabled = FT
        End If


        If Not frm_CorrFactorTable2 Is Nothing Then
            frm_CorrFactorTable2.Enabled = FT
        End If

        If Not frm_SimDotsTable Is Nothing Then
            frm_SimDotsTable.Enabled = FT
        End If


    End Sub

    ''' <summary>
    ''' Keeps a running max and min of readings in Max_A2D and Min_A2D. When Stability_Flag is
    ''' False, the first reading seeds both bounds and sets the flag. After that, each reading can
    ''' widen only one bound because of the ElseIf. For example, readings 5, 8, 3 give 5/5, then max
    ''' 8, then min 3.
    ''' </summary>
    Private Sub Get_StAbility(ByVal s_A2D As Integer)
        Dim i_A2D As Long
        i_A2D = CLng(s_A2D)
        If Stability_Flag = False Then
            Max_A2D = i_A2D
            Min_A2D = i_A2D
            Stability_Flag = True
        End If
        If Not Max_A2D >= i_A2D Then
            Max_A2D = i_A2D
        ElseIf Not Min_A2D <= i_A2D Then
            Min_A2D = i_A2D
        End If
    End Sub

    ''' <summary>
    ''' Runs on every mouse move but does its click-related work only after MouseDown has set
    ''' User_Clicked_on_Form_Flag.
    ''' </summary>
    Private Sub FrmLCIC_WIM_FILTERS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim fChanged As Integer
        '1. Show data not changed message 
        '  if data is not changed and mouse cursor is not out of the btnSaveToBoard button

        MouseXprev = MouseX
        MouseYprev = MouseY
        MouseX = e.X
        MouseY = e.Y

        ' The squared distance since the last event must exceed 100, that is, more than 10 pixels.
        ' Moving from (0,0) to (6,8) gives 36+64=100, which does not refresh the password timeout,
        ' so small jitter is ignored.
        If (MouseXprev - MouseX) ^ 2 + (MouseYprev - MouseY) ^ 2 > 100 Then
            ParamLockPW.Update_PW_Timeout()
        End If

        Cursor_X = e.X
        Cursor_Y = e.Y

        ' The flag is cleared at once, so the rest of the handler runs at most once per mouse
        ' press.
        If User_Clicked_on_Form_Flag = False Then Exit Sub
        User_Clicked_on_Form_Flag = False

        '  if mouse cursor is out of the btnSaveToBoard button then exit
        If Cursor_out_of_Button() Then
            ' Only the "not changed" hint is cleared when the cursor leaves the button; any other
            ' error text stays.
            If lblErrMessage.Text = cData_not_changed Then
                lblErrMessage.Text = ""
            End If
            Exit Sub
        End If
        '  If data is changed to this time then exit
        fChanged = Are_data_changed()
        ' A nonzero result from Are_data_changed ends the handler. A negative one also shows the
        ' password prompt, but only if no correct password is set and no password timing has
        ' started.
        If fChanged <> 0 Then

            If fChanged < 0 Then
                If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = False Then
                    If ParamLockPW.iStartTimeCurrentPassword = 0 Then
                        lblErrMessage.Text = "To change data you should type password."
                        lblErrMessage.Visible = True

                        Timer_counter = 0
                    End If
                End If
            End If
            Exit Sub
        End If
        '  Show data not changed message
        lblErrMessage.Text = cData_not_changed
        lblErrMessage.Visible = True
        Timer_counter = 0
        User_Clicked_on_Form_Flag = False

    End Sub
    ''' <summary>
    ''' Arms the click flag that MouseMove and Show_data_not_changed consume.
    ''' </summary>
    Private Sub FrmLCIC_WIM_FILTERS_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        User_Clicked_on_Form_Flag = True
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub FrmLCIC_WIM_FILTERS_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Reuses the MouseMove logic with the release position, so a click on the save button is
        ' judged without waiting for a further move.
        FrmLCIC_WIM_FILTERS_MouseMove(sender, e)
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Public Sub Show_data_not_changed()
        If User_Clicked_on_Form_Flag = False Then Exit Sub
        ' The data counts as changed only when all three flags are True; any one False leads on to
        ' the hint.
        Data_are_changed_Flag = (Data1_are_changed_Flag And Data2_are_changed_Flag And DataD_are_changed_Flag)
        If Data_are_changed_Flag = True Then Exit Sub

        '  if mouse cursor is over the disabled btnSaveToBoard button then show the message
        If btnSaveToBoard.Enabled = False Then
            ' The vertical test excludes the bottom edge (<) while the horizontal test includes
            ' the right edge (<=); Cursor_out_of_Button uses the same bounds.
            If Cursor_Y >= btnSaveToBoard.Top And Cursor_Y < btnSaveToBoard.Top + btnSaveToBoard.Height Then
                If Cursor_X >= btnSaveToBoard.Left And Cursor_X <= btnSaveToBoard.Left + btnSaveToBoard.Width Then
                    ' Existing message text is kept; the hint fills the label only when it is
                    ' empty.
                    If lblErrMessage.Text = "" Then
                        lblErrMessage.Text = cData_not_changed
                    End If
                    lblErrMessage.Visible = True

                    Exit Sub
                Else
                    User_Clicked_on_Form_Flag = False
                    lblErrMessage.Visible = False
                End If
            Else
                User_Clicked_on_Form_Flag = False
                lblErrMessage.Visible = False
            End If
        End If
    End Sub

    Private Sub FrmLCIC_WIM_FILTERS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ParamLockPW.Update_PW_Timeout()
        Show_data_not_changed()

    End Sub

    ''' <summary>
    ''' Returns False only when the last cursor position lies inside the save button rectangle,
    ''' using the same edge rules as Show_data_not_changed.
    ''' </summary>
    Private Function Cursor_out_of_Button() As Boolean
        '  if mouse cursor is over the btnSaveToBoard button then return False
        If Cursor_Y >= btnSaveToBoard.Top And Cursor_Y < btnSaveToBoard.Top + btnSaveToBoard.Height Then
            If Cursor_X >= btnSaveToBoard.Left And Cursor_X <= btnSaveToBoard.Left + btnSaveToBoard.Width Then
                Return False
            End If
            Return True
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True on failure: text that is not numeric, fails CInt, or falls outside the
    ''' inclusive Min..Max range. Each failure sets i_Filter to 100, even if 100 is outside the
    ''' range. It returns the default False on success. For example, with range 1..50, "70" yields
    ''' 100 and True.
    ''' </summary>
    Private Function Read_Filters_Test(ByRef i_Filter As Integer, ByVal i_Filter_Min As Integer, ByVal i_Filter_Max As Integer, ByVal s_Response As String) As Boolean
        If IsNumeric2(s_Response) Then
            Try
                i_Filter = CInt(s_Response)
            Catch ex As Exception
                i_Filter = 100
                Read_Filters_Test = True
                Exit Function
            End Try
            If i_Filter_Min <= i_Filter And i_Filter <= i_Filter_Max Then
            Else
                i_Filter = 100
                Read_Filters_Test = True
            End If
        Else
            i_Filter = 100
            Read_Filters_Test = True
        End If
    End Function

    Private Sub If_Param_is_New_Then_Save_to_Board(ByVal txtBox As TextBox, ByVal iOld_param As Integer, ByVal W_Command As String)
        Dim s_RESP As String
        Dim D_New_val As Double
        Dim ex As Exception
        Dim i_New_val, i_N As Integer

        ' W_Command after its first character must be an integer. For example, "W12" gives 12, the
        ' index marked in bReadAfterSave_Flag. This conversion sits outside the Try, so it is not
        ' caught there.
        i_N = CInt(W_Command.Substring(1))

        Try
            If IsNumeric2(txtBox.Text) = False Then
                Exit Sub
            End If
            D_New_val = CDbl(txtBox.Text)
            ' CInt on a Double rounds half to even, so "12.5" is sent as 12 and "13.5" as 14.
            i_New_val = CInt(D_New_val)

            ' A changed value, or the save-all flag, sends the command and marks the index for
            ' read-back. Green marks a sent value.
            If i_New_val <> iOld_param Or Save_all_parameters_Flag2 = True Then
                txtBox.BackColor = System.Drawing.Color.Green
                Write_LCIC_WIM(W_Command & i_New_val.ToString("0") & vbCr, LBLWork, "0", s_RESP)
                bReadAfterSave_Flag(i_N) = 1
                Thread.Sleep(200)
            ElseIf txtBox.BackColor.Equals(Color.Yellow) Or Save_all_parameters_Flag2 = True Then
                txtBox.BackColor = Color.Green
                Write_LCIC_WIM(W_Command & i_New_val.ToString("0") & vbCr, LBLWork, "0", s_RESP)

                Thread.Sleep(200)
                If s_RESP <> "" Then
                    txtBox.BackColor = Color.White
                End If
            End If
        Catch ex
            ' Any exception paints the box yellow, which makes the next call resend the value
            ' through the branch above.
            txtBox.BackColor = Color.Yellow
            lblErrMessage.Text = ex.Message
            lblErrMessage.Visible = True
        End Try

    End Sub

    ''' <summary>
    ''' Float version with a progress bar. It treats cDefaultValueBackColor, or
    ''' Save_all_parameters_Flag, as a reason to resend by setting the old value to new-1. For
    ''' example, new 2.5 compares against 1.5.
    ''' </summary>
    Public Sub If_fParam_is_New_Then_Save_to_Board4(ByVal txtBox As TextBox, ByVal fOld_param As Single, ByVal W_Command As String, ByVal pbProgressBAR As ProgressBar)
        Dim f_New_val As Single
        Dim fOld_value As Single
        Dim s_RESP As String
        If IsNumeric2(txtBox.Text) = True Then
            f_New_val = Convert.ToSingle(txtBox.Text)
            fOld_value = fOld_param
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then
                fOld_value = f_New_val - 1
            End If
            If Save_all_parameters_Flag Then
                fOld_value = f_New_val - 1
            End If

            If f_New_val <> fOld_value Or Save_all_parameters_Flag2 = True Then
                txtBox.BackColor = System.Drawing.Color.Green
                ' The value is sent with four decimals, for example 2.5 as "2.5000", using the
                ' current culture's number format.
                Write_LCIC_WIM4(W_Command & f_New_val.ToString("0.0000") & vbCr, LBLWork, "0", s_RESP)
                Dim i_N As Integer
                Dim iIndex As Integer
                ' i_N is parsed from the command only when it contains a CR after position 1. For
                ' "W12" plus CR it is 12, since the trailing CR is allowed as white space. With no
                ' CR it stays 0, so index 0 is marked.
                iIndex = W_Command.IndexOf(vbCr)
                If iIndex > 1 Then
                    i_N = Convert.ToInt32(W_Command.Substring(1, iIndex))
                End If
                bReadAfterSave_Flag(i_N) = 1

                ' The bar advances by dPBval only while that stays strictly below Maximum. With
                ' Maximum 100, a step of 10 and value 90, it stays at 90.
                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then
                    pbProgressBAR.Value = pbProgressBAR.Value + dPBval
                End If
                Thread.Sleep(iProgressBAR_Save_Delay)
            End If

        Else
            ' Nonnumeric text sends nothing and calls DoStop.
            DoStop()

        End If

    End Sub

    ''' <summary>
    ''' Float version without a progress bar, using Write_LCIC_WIM. Yellow, not the default-value
    ''' colour, forces a resend, and no read-after-save flag is set.
    ''' </summary>
    Public Sub If_fParam_is_New_Then_Save_to_Board(ByVal txtBox As TextBox, ByVal fOld_param As Single, ByVal W_Command As String)
        Dim f_New_val As Single
        Dim fOld_value As Single
        Dim s_RESP As String


        If IsNumeric2(txtBox.Text) = True Then
            f_New_val = Convert.ToSingle(txtBox.Text)
            fOld_value = fOld_param

            If txtBox.BackColor.Equals(Color.Yellow) Then
                fOld_value = f_New_val - 1
            End If
            If Save_all_parameters_Flag Then
                fOld_value = f_New_val - 1
            End If


            If f_New_val <> fOld_value Or Save_all_parameters_Flag2 = True Then
                Write_LCIC_WIM(W_Command & f_New_val.ToString("0.0000") & vbCr, LBLWork, "0", s_RESP)
                txtBox.BackColor = System.Drawing.Color.Green
                ' The seconds box mirrors its colour onto txtFill_Timeout so both show the same
                ' save state.
                If txtBox.Name = "txtFill_Timeout_sec" Then
                    txtFill_Timeout.BackColor = txtBox.BackColor
                End If
                Thread.Sleep(200)
            End If
        Else
            DoStop()

        End If

    End Sub

    ''' <summary>
    ''' Same comparison as the ...4 version, but it sets no read-after-save flag and waits with
    ''' Delay instead of Thread.Sleep.
    ''' </summary>
    Public Sub If_fParam_is_New_Then_Save_to_Board(ByVal txtBox As TextBox, ByVal fOld_param As Single, ByVal W_Command As String, ByVal pbProgressBAR As ProgressBar)
        Dim f_New_val As Single
        Dim fOld_value As Single
        Dim s_RESP As String

        If IsNumeric2(txtBox.Text) = True Then
            f_New_val = Convert.ToSingle(txtBox.Text)
            fOld_value = fOld_param
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then
                fOld_value = f_New_val - 1
            End If
            If Save_all_parameters_Flag Then
                fOld_value = f_New_val - 1
            End If

            If f_New_val <> fOld_value Or Save_all_parameters_Flag2 = True Then
                txtBox.BackColor = System.Drawing.Color.Green
                Write_LCIC_WIM4(W_Command & f_New_val.ToString("0.0000") & vbCr, LBLWork, "0", s_RESP)
                Dim i_N As Integer
                Dim iIndex As Integer
                iIndex = W_Command.IndexOf(vbCr)
                If iIndex > 1 Then
                    i_N = Convert.ToInt32(W_Command.Substring(1, iIndex))
                End If

                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then
                    pbProgressBAR.Value = pbProgressBAR.Value + dPBval
                End If

                Delay(iProgressBAR_Save_Delay)
            End If
        Else
            DoStop()

        End If

    End Sub

    ''' <summary>
    ''' Validates a text box against Min..max and compares it with OldValue. It colours the box,
    ''' sets Data1_are_changed_Flag, updates its tooltip and adjusts ProgressBar_max by 10. It
    ''' returns True when the text passes txt_Test. While the address is changing, or before the
    ''' form is activated, it returns False with no side effects.
    ''' </summary>
    Public Function Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single) As Boolean
        Dim s_Old_txtbox As String

        If AddressChanged_Flag Then Return False
        If Activated_form_Flag = False Then Return False
        ParamLockPW.Update_PW_Timeout()
        ' Is compares string references, so a match needs Tag to hold the same string object as
        ' the literal. The colours chosen here are restored when the value returns to OldValue.
        If sender.Tag Is "Yellow" Then
            StartSender_BackColor = Color.Yellow
            StartSender_ForeColor = Color.Red
            lblErrMessage.Text = sDefaultValueMessage
            lblErrMessage.Visible = True
        ElseIf sender.Tag Is "White" Then
            StartSender_BackColor = Color.White
            StartSender_ForeColor = Color.Black
        End If

        ' The body runs once; Exit While leaves after either branch.
        While True
            If txt_Test(sender, Min, max) = True Then
                Dim sParam As String
                s_Old_txtbox = sender.text
                If s_Old_txtbox = "" Then Continue While
                Dim A_new_Parameter As Single
                A_new_Parameter = Convert.ToSingle(s_Old_txtbox)
                If A_new_Parameter <> OldValue Then
                    sender.backcolor = System.Drawing.Color.LightGray
                    sender.Forecolor = System.Drawing.Color.Black
                    Data1_are_changed_Flag = True
                    If sOld_Value_flag Then
                        sParam = gsOld_Value & CStr(OldValue)
                    Else
                        sParam = cData_not_changed
                    End If

                    ' Each call adds 10 when the value differs and subtracts 10 when it matches
                    ' OldValue.
                    ProgressBar_max = ProgressBar_max + 10
                Else
                    sParam = cData_not_changed
                    Data1_are_changed_Flag = False
                    sender.backcolor = StartSender_BackColor
                    sender.Forecolor = StartSender_ForeColor
                    ProgressBar_max = ProgressBar_max - 10
                End If
                toolTip1.SetToolTip(sender, sParam)
                Are_data_changed()
                ErrorLoControl.ForeColor = System.Drawing.Color.Black
                ErrorHiControl.ForeColor = System.Drawing.Color.Black
                Txt_box_Changed = True
            Else
                Txt_box_Changed = False
                ' Invalid text also disables the save button.
                Do_btnSaveToBord_Enabled(False)
            End If
            Exit While
        End While
        ' Copies the message state to the sensors form so it shows the same error.
        If Frm_Sensors IsNot Nothing Then
            Frm_Sensors.lblErrMessage.Text = lblErrMessage.Text
            Frm_Sensors.lblErrMessage.Visible = lblErrMessage.Visible
        End If

        ' With this flag set, the edited box is re-enabled and given focus.
        If ParamLockPW.Flag_Read_Board_With_Disabled Then
            sender.Enabled = True
            sender.Focus()
        End If
    End Function

    Private Sub txtThreshold_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtThreshold.TextChanged
        ' Each TextChanged handler passes that field's limits and its stored board value as
        ' OldValue.
        Txt_box_Changed(sender, f_Threshold_Min, f_Threshold_Max, f_Threshold)
    End Sub

    Private Sub txtAutoZero_TimeLimit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAutoZero_TimeLimit.TextChanged
        Txt_box_Changed(sender, f_AutoZero_TimeLimit_Min, f_Autozero_TimeLimit_Max, f_AutoZero_TimeLimit)
    End Sub

    Private Sub txtZeroMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZeroMin.TextChanged
        Txt_box_Changed(sender, f_AutoZeroMin_Min, f_AutoZeroMin_Max, f_AutoZeroMin)
    End Sub

    Private Sub txtZeroMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZeroMax.TextChanged
        Txt_box_Changed(sender, f_AutoZeroMax_Min, f_AutoZeroMax_Max, f_AutoZeroMax)
    End Sub

    Private Sub txtScaleWidth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScaleWidth.TextChanged
        ' The integration display is refreshed only when the new width passes validation.
        If Txt_box_Changed(sender, f_ScaleWidth_Min, f_ScaleWidth_Max, f_ScaleWidth) Then ShowActualIntegration()
    End Sub

End Class

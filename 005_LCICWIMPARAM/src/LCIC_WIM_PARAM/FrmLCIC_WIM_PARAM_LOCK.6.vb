' Validates the parameter text boxes of the lock form against their ranges, tracks which values
' differ from the board's, writes changed values to the board over the serial port, and animates
' error and weight labels on a timer. The TextChanged handlers pass each box's range and stored
' value to Txt_box_Changed, which calls txt_Test; txt_Test locks the other inputs through
' Do_txt_enabled while a box is invalid. The save routines compare the box text with the stored
' value, or are forced by a marker back colour or the save-all flags, then send a command string
' followed by CR and pause. Test_1st_Char reads the board's reply and version string to find which
' operating mode the board is in, and Exit_From_XXX_mode asks the operator whether to leave that
' mode and sends the exit commands.
Imports System
Imports System.Threading


Namespace LCIC_WIM_PARAM
    Partial Public Class FrmLCIC_WIM_PARAM_LOCK
        Inherits System.Windows.Forms.Form


        ''' <summary>
        ''' Returns True only when the text is numeric and lies within [min, max], bounds included.
        ''' Every failure paints the box red on yellow, shows lblErrMessage and disables the other
        ''' inputs. Exceptions return False and leave the colours as they were.
        ''' </summary>
        Private Function txt_Test(ByVal txtBox As TextBox, ByVal min As Single, ByVal max As Single) As Boolean
            Dim iPosLowerE, iPosUpperE As Short
            Dim sMax, sMin As String
            Dim fValue As Single
            Try
                ' Whole-number bounds are shown without decimals in the range message: min 5.0
                ' becomes "5", while max 2.5 stays "2.5".
                If min = Int(min) Then
                    sMin = min.ToString("0")
                Else
                    sMin = CStr(min)
                End If
                If max = Int(max) Then
                    sMax = max.ToString("0")
                Else
                    sMax = CStr(max)
                End If
                iPosLowerE = CShort(txtBox.Text.IndexOf("e"))
                iPosUpperE = CShort(txtBox.Text.IndexOf("E"))
                ' Exponent notation is refused before the numeric test, so "1e3" is reported as
                ' invalid data even if IsNumeric2 would accept it.
                If iPosLowerE >= 0 Or iPosUpperE >= 0 Then
                    txtBox.ForeColor = Color.Red
                    lblErrMessage.Visible = True
                    lblErrMessage.Text = "Invalid Data"
                    txtBox.BackColor = Color.Yellow
                    Do_txt_enabled(False)
                    Return False
                End If
                If GlobalConsts.IsNumeric2(txtBox.Text) Then
                    fValue = Convert.ToSingle(txtBox.Text)
                    If min <= fValue And fValue <= max Then
                        txtBox.ForeColor = Color.Black
                        txtBox.BackColor = Color.White
                        lblErrMessage.Text = ""
                        lblErrMessage.Visible = False
                        Do_txt_enabled(True)
                        ' On success the box goes back to black on white and the message is
                        ' emptied, so the tooltip set next is blank as well.
                        Restore_Forecolor_4_textbox()
                        toolTip1.SetToolTip(txtBox, lblErrMessage.Text)
                        Return True
                    End If
                    lblErrMessage.Visible = True
                    txtBox.ForeColor = Color.Red
                    txtBox.BackColor = Color.Yellow
                    lblErrMessage.Text = "Value out of range [" & sMin & ", " & sMax & " ]"
                    toolTip1.SetToolTip(txtBox, lblErrMessage.Text)
                    Do_txt_enabled(False)
                    ' Very large entries are cut by one digit through integer division. For
                    ' example, 12345678 becomes 1234567 in the box.
                    If fValue > 1000000.0! Then txtBox.Text = CStr(CLng(fValue) \ 10)
                    Return False
                End If
                txtBox.ForeColor = Color.Red
                lblErrMessage.Visible = True
                lblErrMessage.Text = "Invalid Data"
                txtBox.BackColor = Color.Yellow
                Do_txt_enabled(False)
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Passes this field's range and the value last read from the board, so
        ''' changed-versus-unchanged is judged against that stored value.
        ''' </summary>
        Private Sub txtDecimator_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, iDecimatorMin, iDecimatorMax, iDecimator)
        End Sub

        Private Sub txtFilter2_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, iFilter2Min, iFilter2Max, iFilter2)
        End Sub

        ''' <summary>
        ''' Each tick advances Timer_counter. Once the counter passes 30000 it restarts at 100,
        ''' which is above the 51 to 99 auto-hide window, so that hide step runs only while the
        ''' counter is inside that window.
        ''' </summary>
        Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
            Timer_counter += 1
            If Timer_counter > 30000 Then Timer_counter = 100
            If lblErrMessage.Visible Then
                If Timer_counter < 100 Then
                    If Timer_counter > 50 Then
                        lblErrMessage.Text = ""
                        lblErrMessage.Visible = False
                    End If
                End If
                ' Even ticks move both labels one pixel right and odd ticks move them back, which
                ' makes a visible shake while the error is shown.
                If Timer_counter Mod 2 = 0 Then
                    lblErrMessage.Left += 1
                    LbLWrireVerifyStatus.Left += 1
                Else
                    lblErrMessage.Left -= 1
                    LbLWrireVerifyStatus.Left -= 1
                End If
                LbLWrireVerifyStatus.ForeColor = lblErrMessage.ForeColor
                ShowLBLErrorMessage(GlobalConsts.ErrorHiControl)
                ShowLBLErrorMessage(GlobalConsts.ErrorLoControl)
                ' Short notices such as "Data not changed" and any setpoint message are hidden as
                ' soon as the counter is above 50.
                If lblErrMessage.Text = "Data not changed" Or lblErrMessage.Text.IndexOf("Setpoint") >= 0 Then
                    If Timer_counter > 50 Then
                        lblErrMessage.Text = ""
                        lblErrMessage.Visible = False
                    End If
                End If
                ' The test for 20 runs before the test for 10, so ticks 10, 30 and 50 give regular
                ' type with a green message, while ticks 20 and 40 give bold italic with a red
                ' message.
                If Timer_counter Mod 20 = 0 Then
                    LbLWeight.Font = New Font("Arial", 14.25!, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                    lblErrMessage.ForeColor = Color.Red
                ElseIf Timer_counter Mod 10 = 0 Then
                    LbLWeight.Font = New Font("Arial", 14.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    lblErrMessage.ForeColor = Color.Green
                End If
            End If
            ' The weight label turns red on multiples of 10 and green on the other multiples of 5,
            ' such as 5, 15 and 25.
            If LbLWeight.Visible Then
                If Timer_counter Mod 10 = 0 Then
                    LbLWeight.ForeColor = Color.Red
                ElseIf Timer_counter Mod 5 = 0 Then
                    LbLWeight.ForeColor = Color.Green
                End If
            End If
        End Sub

        ''' <summary>
        ''' FT = False locks the RS485 address box, the PC check box and the controls handled by
        ''' Do_Txt_Enable_coll. txt_Test calls this on every failed check and again with True when a
        ''' value passes.
        ''' </summary>
        Public Sub Do_txt_enabled(ByVal FT As Boolean)
            txtRS485address.Enabled = FT
            ChkWithPC.Enabled = FT
            Do_Txt_Enable_coll(FT)
        End Sub

        ''' <summary>
        ''' Keeps the running maximum and minimum of the A2D readings. The first call after
        ''' Stability_Flag is cleared seeds both with that reading. For example, readings 100, 105
        ''' and 98 leave Max_A2D at 105 and Min_A2D at 98.
        ''' </summary>
        Private Sub Get_StAbility(ByVal s_A2D As Integer)
            Cur_A2D = s_A2D
            If Not Stability_Flag Then
                Max_A2D = Cur_A2D
                Min_A2D = Cur_A2D
                Stability_Flag = True
            End If
            ' After seeding, a reading cannot be both a new maximum and a new minimum, so ElseIf
            ' is enough.
            If Max_A2D < Cur_A2D Then
                Max_A2D = Cur_A2D
            ElseIf Min_A2D > Cur_A2D Then
                Min_A2D = Cur_A2D
            End If
        End Sub

        Public Sub Show_data_not_changed()
            ' Data_are_changed_Flag is updated only after the user has clicked the form. It is
            ' True only when all three group flags are True.
            If User_Clicked_on_Form_Flag Then
                Data_are_changed_Flag = Data1_are_changed_Flag And Data2_are_changed_Flag And DataD_are_changed_Flag
            End If
        End Sub

        Private Sub FrmLCIC_WIM_CATCH_WEIGHER_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
            Show_data_not_changed()
        End Sub

        ''' <summary>
        ''' Writes the integer value when it differs from iOld_param, or when the box is still
        ''' yellow from a failed check. CInt rounds the text, so "250.7" is sent as 251 after
        ''' W_Command, followed by CR.
        ''' </summary>
        Private Sub If_Param_is_New_Then_Save_to_Board(ByVal txtBox As TextBox, ByVal iOld_param As Integer, ByVal W_Command As String)
            Dim iNew_param As Integer
            Dim sResponse As String = Nothing
            If GlobalConsts.IsNumeric2(txtBox.Text) Then
                iNew_param = CInt(CDbl(txtBox.Text))
                If iNew_param <> iOld_param Then
                    Write_LCIC_WIM(W_Command & iNew_param.ToString("0") & vbCr, LBLWork, "0", sResponse)
                    ' Each write is followed by a fixed pause before the next command is sent.
                    Thread.Sleep(iProgressBAR_Save_Delay)
                ElseIf txtBox.BackColor.Equals(Color.Yellow) Then
                    Write_LCIC_WIM(W_Command & iNew_param.ToString("0") & vbCr, LBLWork, "0", sResponse)
                    Thread.Sleep(iProgressBAR_Save_Delay)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Float variant that forces the write for a yellow box by setting fOld one below fNew.
        ''' Values are sent with four decimals, so 1.5 goes out as "1.5000".
        ''' </summary>
        Private Sub If_fParam_is_New_Then_Save_to_Board_OLd(ByVal txtBox As TextBox, ByVal fOld_param As Single, ByVal W_Command As String)
            Dim fNew, fOld As Single
            Dim sResponse As String = Nothing
            If GlobalConsts.IsNumeric2(txtBox.Text) Then
                fNew = Convert.ToSingle(txtBox.Text)
                fOld = fOld_param
                If txtBox.BackColor.Equals(Color.Yellow) Then fOld = fNew - 1
                If fNew <> fOld Then
                    Write_LCIC_WIM(W_Command & fNew.ToString("0.0000") & vbCr, LBLWork, "0", sResponse)
                    Thread.Sleep(iProgressBAR_Save_Delay)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Writes the value when it differs from fOld_param. The write is also forced when the box
        ''' shows cDefaultValueBackColor or when Save_all_parameters_Flag is set, because both make
        ''' fOld one below fNew; Save_all_parameters_Flag2 forces it as well. Text that is not
        ''' numeric calls GlobalConsts.DoStop instead.
        ''' </summary>
        Public Sub If_fParam_is_New_Then_Save_to_Board(ByVal txtBox As TextBox, ByVal fOld_param As Single, ByVal W_Command As String, ByVal pbProgressBAR As ProgressBar)
            Dim fNew, fOld As Single
            Dim sResponse As String = Nothing
            Dim iParamNo As Integer = 0
            If GlobalConsts.IsNumeric2(txtBox.Text) Then
                fNew = Convert.ToSingle(txtBox.Text)
                fOld = fOld_param
                If txtBox.BackColor.Equals(cDefaultValueBackColor) Then fOld = fNew - 1
                If Save_all_parameters_Flag Then fOld = fNew - 1
                Dim iPos As Integer
                If Not (fNew = fOld) Or Save_all_parameters_Flag2 Then
                    ' Green marks a box whose value has been sent.
                    txtBox.BackColor = Color.Green
                    Write_LCIC_WIM4(W_Command & fNew.ToString("0.0000") & vbCr, LBLWork, "0", sResponse)
                    ' The parameter number is read from W_Command between index 1 and the CR. For
                    ' "p12" followed by CR, iPos is 3 and Substring(1, 3) is "12" plus the CR,
                    ' which Convert.ToInt32 accepts as trailing white space, giving 12. With no CR
                    ' found, index 0 is flagged.
                    iPos = W_Command.IndexOf(vbCr)
                    If iPos > 1 Then iParamNo = Convert.ToInt32(W_Command.Substring(1, iPos))
                    bReadAfterSave_Flag(iParamNo) = 1
                    ' The bar moves by dPBval only when that keeps it below Maximum, so the value
                    ' never reaches or passes the limit.
                    If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then
                        pbProgressBAR.Value = CInt(pbProgressBAR.Value + dPBval)
                    End If
                    Thread.Sleep(iProgressBAR_Save_Delay)
                End If
            Else
                GlobalConsts.DoStop()
            End If
        End Sub

        ''' <summary>
        ''' Runs only after Activated_form_Flag is set. A valid entry is compared with OldValue: a
        ''' change paints the box light grey, sets Data1_are_changed_Flag and raises
        ''' SaveToBoardCounter and ProgressBar_max. A match to the stored value paints it white and
        ''' lowers both counters again.
        ''' </summary>
        Private Sub Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single)
            Dim sErr As String
            Dim sSub As String = "Txt_box_Changed"
            sErr = ""
            If Activated_form_Flag Then
                Dim fValue, fNew As Single
                Try
                    ' sender is used late-bound below, so the handler must be wired only to text
                    ' boxes; anything else fails the DirectCast and is logged.
                    If txt_Test(DirectCast(sender, TextBox), Min, max) Then
                        fNew = Convert.ToSingle(sender.text)
                        fValue = fNew
                        If fValue <> OldValue Then
                            sender.backcolor = Color.LightGray
                            Data1_are_changed_Flag = True
                            SaveToBoardCounter += 1
                            ProgressBar_max += N_Flag_No
                        Else
                            Data1_are_changed_Flag = False
                            sender.backcolor = Color.White
                            SaveToBoardCounter -= 1
                            ProgressBar_max -= N_Flag_No
                        End If
                        Are_data_changed(0)
                        GlobalConsts.ErrorLoControl.ForeColor = Color.Black
                        GlobalConsts.ErrorHiControl.ForeColor = Color.Black
                    End If
                    ' Focus returns to the box even when the entry failed the check, so the user
                    ' can correct it at once.
                    sender.Enabled = True
                    sender.Focus()
                Catch ex As Exception
                    sErr = ex.Message
                    ' Errors are written to the log with the module and routine name and are not
                    ' shown to the user.
                    GlobalConsts.Add_to_ErrorLogFileName(sModule & " " & sSub & " " & sErr)
                End Try
            End If
        End Sub

        Private Sub txtAutoZero_TimeLimit_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, i_AutoZero_TimeLimit_Min, i_Autozero_TimeLimit_Max, i_AutoZero_TimeLimit)
        End Sub

        Private Sub txtZeroMin_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, f_AutoZeroMin_Min, f_AutoZeroMin_Max, f_AutoZeroMin)
        End Sub

        Private Sub txtZeroMax_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, f_AutoZeroMax_Min, f_AutoZeroMax_Max, f_AutoZeroMax)
        End Sub

        ''' <summary>
        ''' Returns 3 when Card_Response does not contain the mode, 0 when the operator answers No,
        ''' 1 once the board acknowledges the exit, and -1 when it never does. Test_1st_Char uses 3
        ''' to move on to the next mode.
        ''' </summary>
        Private Function Exit_From_XXX_mode(ByVal Card_Response As String, ByVal XXX_mode As String) As Integer
            ' Each loop pass adds iSleep plus iWait, 1000 ms, to iElapsed, while the real wait per
            ' pass is longer. With the Wim-mode limit of 6000 ms the first loop gives up after six
            ' passes, and with the Cow-mode limit of 2300 ms it gives up after three.
            Dim iRead As Integer = 0
            Dim iElapsed As Integer = 0
            Dim iTimeout As Integer
            Dim iSleep As Integer = 800
            Dim iTimeout10 As Integer
            Dim iWait As Integer = 200
            iTimeout = 1500
            Dim iResult As Integer
            Dim sEnd, sMsgNo, sResp, sIgnore As String
            Dim sWarning As String = "--->   PLEASE MAKE SURE THAT INPUT #1 IS OFF!!!   <---"
            iTimeout10 = 150
            ' Only the first seven characters of the mode name are searched for, so "Catch-mode"
            ' is matched as "Catch-m". Every name passed in must therefore have at least seven
            ' characters.
            Dim sMode As String = XXX_mode.Substring(0, 7)
            sEnd = "If you click 'No' this application will terminate."
            sIgnore = "If you click 'No' last action will be ignored."
            ' iEnd1_or_Ignore0 only chooses the wording of the "No" line in the dialog.
            If GlobalConsts.iEnd1_or_Ignore0 = 1 Then
                sMsgNo = sEnd
            Else
                sMsgNo = sIgnore
            End If
            Dim answer As DialogResult
            ' Modes not listed keep the 1500 ms limit. Only Wim-mode keeps the input warning;
            ' every other listed mode clears it.
            Select Case XXX_mode
                Case "Cow-mode"
                    iTimeout = 2300
                    sWarning = ""
                Case "Wim-mode"
                    iTimeout = 6000
                Case "CW-mode"
                    sWarning = ""
                    iTimeout = 6000
                Case "CHW-mode"
                    sWarning = ""
                    iTimeout = 6000
                Case "CAW-mode"
                    sWarning = ""
                    iTimeout = 6000
                Case "Fill-mode"
                    iTimeout = 5000
                    sWarning = ""
                Case "Liw-mode"
                    iTimeout = 5000
                    sWarning = ""
                Case "Catch-mode", "Sort-mode"
                    sWarning = ""
                    iTimeout = 6000
            End Select
            iTimeout10 = CInt(0.1 * iTimeout)
            If Card_Response.IndexOf(sMode) > -1 Then
                If Not (XXX_mode = "Wim-mode") And Not (XXX_mode = "Liw-mode") Then sWarning = ""
                ParamLockPW.Update_PW_Timeout()
                ' The default button is No, so pressing Enter does not exit the mode.
                answer = MessageBox.Show("Board is busy in " & XXX_mode & "." & vbLf & vbCr & "Do you want to exit from " & XXX_mode & "?" & vbCrLf & sWarning & vbCrLf & sMsgNo, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                Me.Refresh()
                ParamLockPW.Update_PW_Timeout()
                If answer = DialogResult.Yes Then
                    Try
                        Me.Refresh()
                        GlobalConsts.F_SEL_PRT.Refresh()
                        ' "t" is sent once. After that, "x" is resent on every pass until the
                        ' reply contains "Exit from", "ms=" or the echoed "x" and CR. The loop ends
                        ' on such a reply, on an exception, or with a TimeoutException once about
                        ' iTimeout milliseconds pass without one.
                        GlobalConsts.m_CommPort.WriteCOM("t")
                        Thread.Sleep(200)
                        Do
                            GlobalConsts.m_CommPort.WriteCOM("x")
                            If A2D_WGT_Flag Then
                                lblErrMessage.Text = "Wait please!..."
                                lblErrMessage.Visible = True
                                ' The progress bar starts at 80 of 100, and the second loop adds
                                ' 10 per pass while staying below 100.
                                ProgressBar1.Value = 80
                                ProgressBar1.Maximum = 100
                                ProgressBar1.Visible = True
                                Me.Refresh()
                            End If
                            Thread.Sleep(iSleep)
                            iRead = GlobalConsts.m_CommPort.ReadCOM(50)
                            Thread.Sleep(150)
                            If iRead > 0 Then
                                sResp = GlobalConsts.m_CommPort.InputStreamString
                                ' The first loop also accepts the echoed "x" followed by CR as an
                                ' acknowledgement, which the second loop does not.
                                If sResp.IndexOf("Exit from") >= 0 Or sResp.IndexOf("ms=") >= 0 Or sResp.IndexOf("x" & vbCr) >= 0 Then
                                    ' After an acknowledgement the routine waits 1.2 s before
                                    ' returning 1.
                                    Thread.Sleep(1200)
                                    lblErrMessage.Text = ""
                                    lblErrMessage.Visible = False
                                    ProgressBar1.Visible = False
                                    Exit Do
                                Else
                                    Thread.Sleep(iWait)
                                End If
                            Else
                                Thread.Sleep(iWait)
                            End If
                            iElapsed += iSleep + iWait
                            If iElapsed >= iTimeout Then Throw New TimeoutException("No exit acknowledgement from board")
                        Loop
                    Catch ex As Exception
                        ' Any exception, including the timeout thrown above, reopens the port with
                        ' the current baud rate, 8 data bits, no parity, 1 stop bit and a 4096
                        ' buffer, then retries with a fresh time budget.
                        GlobalConsts.m_CommPort.Close()
                        GlobalConsts.m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                        iElapsed = 0
                        Do
                            GlobalConsts.m_CommPort.WriteCOM("x")
                            Thread.Sleep(iSleep)
                            Try
                                iRead = GlobalConsts.m_CommPort.ReadCOM(50)
                            Catch exRead As Exception
                                ' If the read throws, this pass counts as having read nothing.
                                iRead = 0
                                GlobalConsts.DoStop()
                            End Try
                            If iRead > 0 Then
                                sResp = GlobalConsts.m_CommPort.InputStreamString
                                If sResp.IndexOf("Exit from") >= 0 Or sResp.IndexOf("ms=") >= 0 Then
                                    lblErrMessage.Text = ""
                                    lblErrMessage.Visible = False
                                    ProgressBar1.Visible = False
                                    ' Success in the retry loop returns straight away, so the
                                    ' final refresh and iResult below are reached only through the
                                    ' first loop.
                                    Return 1
                                End If
                                If ProgressBar1.Value + 10 < ProgressBar1.Maximum Then
                                    ProgressBar1.Value += 10
                                End If
                                Thread.Sleep(iWait)
                            Else
                                If ProgressBar1.Value + 10 < ProgressBar1.Maximum Then
                                    ProgressBar1.Value += 10
                                End If
                                Thread.Sleep(iWait)
                            End If
                            iElapsed += iSleep + iWait
                            If iElapsed >= iTimeout Then
                                lblErrMessage.Text = ""
                                lblErrMessage.Visible = False
                                ProgressBar1.Visible = False
                                ' -1 means no acknowledgement came within the limit on either
                                ' attempt.
                                Return -1
                            End If
                        Loop
                    End Try
                    GlobalConsts.F_SEL_PRT.Refresh()
                    iResult = 1
                Else
                    iResult = 0
                End If
            Else
                iResult = 3
            End If
            Return iResult
        End Function

        ''' <summary>
        ''' Uses the same mode tables but asks nothing and sends nothing. It returns 9 when the
        ''' seven-character prefix is found in Card_Response and 3 when it is not.
        ''' </summary>
        Private Function Exit_From_XXX_mode_OLD(ByVal Card_Response As String, ByVal XXX_mode As String) As Integer
            Dim iTimeout As Integer
            Dim iSleep As Integer = 800
            Dim iTimeout10 As Integer
            Dim iWait As Integer = 200
            iTimeout = 1500
            Dim sEnd, sMsgNo, sIgnore As String
            Dim sWarning As String = "--->   PLEASE MAKE SURE THAT INPUT #1 IS OFF!!!   <---"
            iTimeout10 = 150
            Dim sMode As String = XXX_mode.Substring(0, 7)
            sEnd = "If you click 'No' this application will terminate."
            sIgnore = "If you click 'No' last action will be ignored."
            If GlobalConsts.iEnd1_or_Ignore0 = 1 Then
                sMsgNo = sEnd
            Else
                sMsgNo = sIgnore
            End If
            Select Case XXX_mode
                Case "Cow-mode"
                    iTimeout = 2300
                    sWarning = ""
                Case "Wim-mode"
                    iTimeout = 6000
                Case "CW-mode"
                    sWarning = ""
                    iTimeout = 6000
                Case "CHW-mode"
                    sWarning = ""
                    iTimeout = 6000
                Case "CAW-mode"
                    sWarning = ""
                    iTimeout = 6000
                Case "Fill-mode"
                    iTimeout = 5000
                    sWarning = ""
                Case "Liw-mode"
                    iTimeout = 5000
                    sWarning = ""
                Case "Catch-mode", "Sort-mode"
                    sWarning = ""
                    iTimeout = 6000
            End Select
            iTimeout10 = CInt(0.1 * iTimeout)
            If Card_Response.IndexOf(sMode) > -1 Then
                Return 9
            Else
                Return 3
            End If
        End Function

        ''' <summary>
        ''' Returns -10 when the reply starts with a line feed and -1 if reading the first character
        ''' throws. Otherwise it branches on that first character, but the mode checks themselves
        ''' search the first characters of sCard_version. An empty reply leaves sFirst as Nothing
        ''' and falls to Case Else.
        ''' </summary>
        Private Function Test_1st_Char(ByVal Card_Response As String) As Integer
            Dim sFirst As String = Nothing
            Dim iResult As Integer = 0
            If Card_Response.Length >= 1 Then
                Try
                    sFirst = Card_Response.Substring(0, 1)
                    If Asc(sFirst) = 10 Then
                        Return -10
                    End If
                Catch ex As Exception
                    Return -1
                End Try
            End If
            Dim sVersion As String
            Select Case sFirst
                Case "S"
                    ' The prefix lengths differ by mode (9, 8 or 7 characters), so sCard_version
                    ' must be at least that long or Substring throws, and the exception is not
                    ' caught here.
                    iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Sort-mode")
                Case "W"
                    iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
                Case "C"
                    ' The "C" modes are tried in turn, and each result of 3 (not found) moves on
                    ' to the next. For example, a version string starting "CW-mode" fails the
                    ' "Cow-mod" search in "CW-mode " and then matches CW-mode.
                    iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                    If iResult = 3 Then
                        iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                        If iResult = 3 Then
                            iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "Catch-mode")
                            If iResult = 3 Then
                                iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CHW-mode")
                                If iResult = 3 Then iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CAW-mode")
                            End If
                        End If
                    End If
                    ' A version string starting "LCIC-WIM" overrides whatever the mode chain
                    ' returned with 9.
                    sVersion = sCard_version.Substring(0, 8)
                    If sVersion = "LCIC-WIM" Then iResult = 9
                Case "F"
                    iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
                Case "L"
                    ' 9 is returned for the LCIC-WIM identifier, the Liw exit result for a "Liw"
                    ' prefix, and -9 for any other reply starting with "L".
                    If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                        iResult = 9
                    ElseIf sCard_version.Substring(0, 3) = "Liw" Then
                        iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Liw-mode")
                    Else
                        iResult = -9
                    End If
                Case Else
                    ' Characters 2 to 9 of the version string are compared with "Wim-mode", so the
                    ' string needs at least 10 characters. When they match, the message box is
                    ' shown and End then closes the whole application; any other first character
                    ' returns -10.
                    If sCard_version.Substring(2, 8) = "Wim-mode" Then
                        MessageBox.Show("Board is busy in Wim-mode." & vbLf & vbCr & "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        Return -10
                    End If
                    End
            End Select
            Return iResult
        End Function

        ''' <summary>
        ''' Covers fewer modes than Test_1st_Char: no "S" branch, only Cow-mode and CW-mode for "C",
        ''' and no Liw prefix check for "L".
        ''' </summary>
        Private Function Test_1st_Char_old(ByVal Card_Response As String) As Integer
            Dim sFirst As String = Nothing
            Dim iResult As Integer = 0
            If Card_Response.Length >= 1 Then
                Try
                    sFirst = Card_Response.Substring(0, 1)
                    If Asc(sFirst) = 10 Then
                        Return -10
                    End If
                Catch ex As Exception
                    Return -1
                End Try
            End If
            Select Case sFirst
                Case "W"
                    iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
                Case "C"
                    iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                    If iResult = 3 Then iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                Case "F"
                    iResult = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
                Case "L"
                    If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                        iResult = 9
                    Else
                        iResult = -9
                    End If
                Case Else
                    ' As in Test_1st_Char, a Wim-mode version string shows the message and then
                    ' ends the application, and anything else returns -10.
                    If sCard_version.Substring(2, 8) = "Wim-mode" Then
                        MessageBox.Show("Board is busy in Wim-mode." & vbLf & vbCr & "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        Return -10
                    End If
                    End
            End Select
            Return iResult
        End Function
    End Class
End Namespace

' Part of the configuration form for a board reached over a serial or USB port. It checks
' parameter text boxes, and it converts the start/end mode and the "results immediately" option to
' and from the bit value i_WIM_PARAM40_D. It also finds out which operating mode the board is busy
' in and, once the user agrees, sends "t" and "x" commands until the board confirms it has left
' that mode. m_CommPort is the single port object shared by the open, close, listen and mode-exit
' code. Most UI handlers do nothing until Activated_form_Flag is set, and they mark a change by
' comparing each PC-side value with its card-side copy.
Imports System.Threading

Imports SDMan
Imports IMSSwitch


Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cross-checks the zero limits only when both boxes hold numbers. For example, max 2 and min 5
    ''' shows the error, colours the sender red on yellow and leaves only the two zero boxes
    ''' editable until the pair is valid. sender is late-bound, so it needs ForeColor and BackColor
    ''' properties.
    ''' </summary>
    Private Sub AutoTareSettingTest2(ByVal sender As Object)
        If Activated_form_Flag = False Then Exit Sub

        If IsNumeric2(txtZeroMax.Text) = False Then Exit Sub
        If IsNumeric2(txtZeroMin.Text) = False Then Exit Sub

        If CSng(txtZeroMax.Text) < CSng(txtZeroMin.Text) Then
            lblErrMessage.Visible = True
            sender.ForeColor = Color.Red
            sender.BackColor = Color.Yellow
            lblErrMessage.Text = LbLZeroMin.Text & " must be less than " & LbLZeroMax.Text
            ' Every text box is disabled first, and then the two zero boxes are enabled again, so
            ' the user can only correct the conflicting pair and cannot save meanwhile.
            Do_txt_enabled(False)
            txtZeroMin.Enabled = True
            txtZeroMax.Enabled = True
            Do_btnSaveToBord_Enabled(False)
        End If
    End Sub

    Private Sub txtMaxSpeed_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxSpeed.TextChanged
        ' The lower bound for max speed is taken from the expected speed, so the max speed box is
        ' checked only while the expected speed box holds a number; otherwise nothing happens.
        If IsNumeric2(txtExpectedSpeed.Text) = True Then
            f_MaxSpeed_Min = CSng(txtExpectedSpeed.Text)
            ' The upper bound is fixed at 999.9. A True result refreshes the integration display
            ' and turns the text black, and any other result turns it red.
            If Txt_box_Changed(sender, f_MaxSpeed_Min, 999.9F, f_MaxSpeed) = True Then
                ShowActualIntegration()
                ShowForeColorMaxExpectedSpeed(sender, Color.Black)
            Else
                ShowForeColorMaxExpectedSpeed(sender, Color.Red)
            End If
        End If
    End Sub

    Private Sub txtKoeff_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKoeff.TextChanged
        Txt_box_Changed(sender, f_WIM_KOEF_Min, f_WIM_KOEF_Max, f_WIM_KOEF)
    End Sub

    ''' <summary>
    ''' Returns 3 when Card_Response does not contain the mode name, 0 when the user declines to
    ''' exit, and 1 once the exit sequence has run. The Yes path returns 1 whether or not a
    ''' confirmation arrived before the time budget ran out.
    ''' </summary>
    Private Function Exit_From_XXX_mode(ByVal Card_Response As String, ByVal XXX_mode As String) As Integer
        Dim bytesRead As Integer
        Dim iWaitTime As Integer = cSR800
        Dim iTimerCowTimeOut As Integer = 200
        Dim iCowTimeOut As Integer = 1500
        Dim iTimeoutShort As Integer = 150
        Dim iWaited As Integer = 0

        Dim XXX_mode_Short As String, Buf As String
        ' The mode name is matched on its first 7 characters, so XXX_mode must be at least 7
        ' characters long ("CW-mode" is exactly 7); "Cow-mode" is matched as "Cow-mod".
        XXX_mode_Short = XXX_mode.Substring(0, 7)
        Dim sWhAt_To_do As String

        ' The last line of the prompt depends on iEnd1_or_Ignore0: 1 selects the "end" wording,
        ' and any other value selects the "ignore" wording.
        If iEnd1_or_Ignore0 = 1 Then sWhAt_To_do = sClickNotoEnd1 Else sWhAt_To_do = sClickNotoIgnore0
        ' Sets the time budget for the exit polling loop: 2300 for Cow, 5000 for Fill and Liw,
        ' 6000 for the remaining listed modes, and the default of 1500 for any other name.
        Select Case XXX_mode
            Case "Cow-mode"
                iCowTimeOut = 2300
                sMake_sure_input1 = ""
            Case "Wim-mode"
                iCowTimeOut = 6000
            Case "CW-mode"
                sMake_sure_input1 = ""
                iCowTimeOut = 6000
            Case "CHW-mode"
                sMake_sure_input1 = ""
                iCowTimeOut = 6000
            Case "CAW-mode"
                sMake_sure_input1 = ""
                iCowTimeOut = 6000
            Case "Fill-mode"
                iCowTimeOut = 5000
                sMake_sure_input1 = ""
            Case "Liw-mode"
                iCowTimeOut = 5000
                sMake_sure_input1 = ""
            Case "Catch-mode", "Sort-mode"
                sMake_sure_input1 = ""
                iCowTimeOut = 6000
            Case "FLW-mode"
                sMake_sure_input1 = ""
                iCowTimeOut = 6000
        End Select
        iTimeoutShort = 0.1 * iCowTimeOut

        If (Card_Response.IndexOf(XXX_mode_Short) > -1) Then
            ' Together with the Select above, this leaves sMake_sure_input1 in the prompt only for
            ' Wim-mode; Liw-mode already had it cleared in its Case.
            If XXX_mode = "Wim-mode" = False And XXX_mode = "Liw-mode" = False Then
                sMake_sure_input1 = ""
            End If
            Update_PW_Timeout()
            Dim StoxXXX_F As String = BoardIsBusyIn & vbCrLf
            StoxXXX_F = StoxXXX_F & DoUwantToExitFrom & vbCrLf
            ' The "XXXXX" placeholder in the exit question is replaced with the full mode name,
            ' for example "Wim-mode".
            StoxXXX_F = StoxXXX_F.Replace("XXXXX", XXX_mode)

            StoxXXX_F = StoxXXX_F & sMake_sure_input1 & vbCrLf
            StoxXXX_F = StoxXXX_F & sWhAt_To_do
            Dim Result As DialogResult
            Result = MessageBox.Show(StoxXXX_F, cAttention, MessageBoxButtons.YesNo, _
             MessageBoxIcon.Exclamation, CType(ciFilter_Max, MessageBoxDefaultButton))
            Me.Refresh()
            Update_PW_Timeout()
            If Result = DialogResult.Yes Then
                Try
                    Me.Refresh()
                    F_SEL_PRT.Refresh()
                    ' Sends "t" once and gives the board 200 ms. Then "x" is repeated on each pass
                    ' until a reply shows the board has left the mode.
                    m_CommPort.WriteCOM("t")
                    Thread.Sleep(200)
                    ' Each pass counts iWaitTime + 350 ms against the budget (its sleeps plus the
                    ' 200 ms timer step). With a 6000 budget this allows roughly 6000 / (iWaitTime
                    ' + 350) passes.
                    While iWaited < iCowTimeOut
                        m_CommPort.WriteCOM("x")
                        If A2D_WGT_Flag Then
                            lblErrMessage.Text = csRS485Please_Wait0
                            lblErrMessage.Visible = True

                            ' During weighing the progress bar is shown at 80 of 100 together with
                            ' the wait message.
                            ProgressBar1.Value = 0.8 * 100
                            ProgressBar1.Maximum = 100
                            ProgressBar1.Visible = True
                            Me.Refresh()
                        End If
                        Thread.Sleep(iWaitTime)
                        iWaited += iWaitTime + 150 + iTimerCowTimeOut
                        bytesRead = m_CommPort.ReadCOM(50)
                        Thread.Sleep(150)
                        If bytesRead > 0 Then
                            Buf = m_CommPort.InputStreamString
                            ' Any of "Exit from", "ms=" or an echoed "x" followed by CR counts as
                            ' confirmation. The 1200 ms pause gives the board time to settle
                            ' before the form is cleared.
                            If Buf.IndexOf("Exit from") >= 0 Or Buf.IndexOf("ms=") >= 0 Or Buf.IndexOf("x" & ControlChars.Cr) >= 0 Then
                                Thread.Sleep(1200)
                                lblErrMessage.Text = ""
                                lblErrMessage.Visible = False
                                ProgressBar1.Visible = False
                                Exit While
                            Else
                                Thread.Sleep(iTimerCowTimeOut)
                            End If
                        Else
                            Thread.Sleep(iTimerCowTimeOut)
                        End If
                    End While
                Catch ex As Exception
                    ' A port error during polling reopens the port at the stored port number and
                    ' baud rate. Polling then restarts with a fresh budget of iWaitTime + 200 per
                    ' pass.
                    m_CommPort.Close()
                    m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    iWaited = 0
                    While iWaited < iCowTimeOut
                        m_CommPort.WriteCOM("x")
                        Thread.Sleep(iWaitTime)
                        iWaited += iWaitTime + iTimerCowTimeOut
                        Try
                            bytesRead = m_CommPort.ReadCOM(50)
                        Catch exTimeout As Exception
                            ' A failed read calls DoStop, and the loop then goes on to test the
                            ' bytesRead value left from the previous read.
                            DoStop()
                        End Try
                        If bytesRead > 0 Then
                            Buf = m_CommPort.InputStreamString
                            ' In this retry loop an echoed "x" is not accepted; only "Exit from"
                            ' or "ms=" ends it early with 1.
                            If Buf.IndexOf("Exit from") >= 0 Or Buf.IndexOf("ms=") >= 0 Then
                                lblErrMessage.Text = ""
                                lblErrMessage.Visible = False
                                ProgressBar1.Visible = False
                                Return 1
                            Else
                                ' The progress bar moves 10 per unanswered pass but never reaches
                                ' Maximum. For example, 80 becomes 90, which then stays because
                                ' 100 is not below 100.
                                If ProgressBar1.Value + 10 < ProgressBar1.Maximum Then
                                    ProgressBar1.Value += 10
                                End If

                                Thread.Sleep(iTimerCowTimeOut)
                            End If
                        Else
                            If ProgressBar1.Value + 10 < ProgressBar1.Maximum Then
                                ProgressBar1.Value += 10
                            End If
                            Thread.Sleep(iTimerCowTimeOut)
                        End If
                    End While
                End Try
                F_SEL_PRT.Refresh()
                Return 1
            Else
                Return 0
            End If
        Else
            ' 3 tells the caller that this mode name was not found, so Test_1st_Char can go on to
            ' try the next candidate.
            Return 3
        End If
    End Function

    Private Sub TxtThreshold_In_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtThreshold_In.TextChanged
        Txt_box_Changed(sender, f_CowThreshold_In_Min, f_CowThreshold_In_Max, f_CowThreshold_In)
    End Sub

    Private Sub TxtThreshold_Out_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtThreshold_Out.TextChanged
        Txt_box_Changed(sender, f_CowThreshold_Out_Min, f_CowThreshold_Out_Max, f_CowThreshold_Out)
    End Sub

    Private Sub txtSampleRate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSampleRate.TextChanged
        ' The sample rate is checked only while the cow parameter group is shown, as
        ' Set_Gr_CowParam arranges.
        If GrCowParam.Visible = True Then
            Txt_box_Changed(sender, f_CowSamplingRate_Min, f_CowSamplingRate_Max, f_CowSamplingRate)
        End If
    End Sub

    ''' <summary>
    ''' Builds the parameter 40 value: bit value 4 for "get results immediately", plus 1 for
    ''' start/end by input1 on/off or 3 for input1 on/input2 on, and 0 for PC start. For example,
    ''' the checkbox plus input1/input2 gives 4 + 3 = 7.
    ''' </summary>
    Private Function Get_Param40() As Integer
        Dim iparam40 As Integer = 0

        If ChkGetResultsimmediately.CheckState = System.Windows.Forms.CheckState.Checked Then
            iparam40 = iparam40 + 4
        End If

        If RB_Starts_Ends_by_input1_on_off.Checked Then
            iparam40 = iparam40 + 1
        ElseIf RB_Starts_Ends_by_input1_on_input2_on.Checked Then
            iparam40 = iparam40 + 3
        End If

        If iparam40 = 2 Or iparam40 = 2 Or iparam40 < 0 Then
            DoStop()
        End If
        Return iparam40

    End Function

    ''' <summary>
    ''' Decodes i_WIM_PARAM40_D into the radio buttons and the checkbox. For each start mode, the
    ''' card flag and the PC flag start equal, so nothing shows as changed.
    ''' </summary>
    Private Sub Read_Param40()
        iStartByInp1on_EndByInp2onCard = 0
        iStartByInp1on_EndByInp2on_PC = 0
        iStartEnd_by_Input1_on_off_Card = 0
        iStartEnd_by_Input1_on_off_PC = 0
        iStart_by_PC_only_Card = 0
        iStart_by_PC_only_PC = 0

        ' The two-bit test has to come before the single-bit test because 3 also has bit 1 set.
        ' For example, 5: 5 And 3 = 1, so input1 on/off is selected, and 5 And 4 = 4 checks the
        ' box.
        If (i_WIM_PARAM40_D And &H3) = &H3 Then
            RB_Starts_Ends_by_input1_on_input2_on.Checked = True
            ' The flags are assigned after Checked, so the pair for the selected mode ends at 1/1
            ' whatever the CheckedChanged handlers did to it.
            iStartByInp1on_EndByInp2onCard = 1
            iStartByInp1on_EndByInp2on_PC = 1
        ElseIf (i_WIM_PARAM40_D And &H1) = &H1 Then
            RB_Starts_Ends_by_input1_on_off.Checked = True
            iStartEnd_by_Input1_on_off_Card = 1
            iStartEnd_by_Input1_on_off_PC = 1
        Else
            RB_Starts_by_PC.Checked = True
            iStart_by_PC_only_Card = 1
            iStart_by_PC_only_PC = 1
        End If

        If (i_WIM_PARAM40_D And &H4) = &H4 Then
            ChkGetResultsimmediately.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkGetResultsimmediately.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ' Clears any grey highlight that an earlier edit left on the radio buttons.
        RB_Starts_by_PC.BackColor = System.Drawing.SystemColors.Control
        RB_Starts_Ends_by_input1_on_input2_on.BackColor = System.Drawing.SystemColors.Control
        RB_Starts_Ends_by_input1_on_off.BackColor = System.Drawing.SystemColors.Control
    End Sub

    ''' <summary>
    ''' Returns -10 for a leading line feed or an unrecognised busy state, -1 if reading the first
    ''' character fails, 9 for an idle "LCIC-WIM" board and -9 for another "L" reply. Otherwise it
    ''' returns the result of Exit_From_XXX_mode.
    ''' </summary>
    Private Function Test_1st_Char(ByVal Card_Response As String) As Integer
        Dim iret As Integer
        Dim x1st_Char As String
        ' For an empty response x1st_Char stays Nothing, matches none of the letters and goes to
        ' Case Else.
        If Card_Response.Length >= 1 Then
            Try
                x1st_Char = Card_Response.Substring(0, 1)
                If Asc(x1st_Char) = 10 Then
                    Return -10
                End If
            Catch ex As Exception
                Return -1
            End Try
        Else

        End If

        ' The first character of Card_Response picks the branch, but the text searched is a prefix
        ' of sCard_version. sCard_version must therefore be long enough for each Substring (up to
        ' 10 characters in Case Else), or an exception is thrown.
        Select Case x1st_Char
            Case "S"
                iret = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Sort-mode")
            Case "W"
                iret = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            Case "C"
                iret = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                ' Several modes start with "C", so the names are tried in turn, and each one only
                ' while the previous one returned 3 (not found).
                If iret = 3 Then
                    iret = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                    If iret = 3 Then
                        iret = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "Catch-mode")
                        If iret = 3 Then
                            iret = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CHW-mode")
                            If iret = 3 Then
                                iret = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CAW-mode")
                            End If
                        End If
                    End If
                End If
            Case "F"
                ' "F" is ambiguous, so FLW-mode is chosen whenever it appears anywhere in
                ' sCard_version, and Fill-mode is assumed otherwise.
                If sCard_version.IndexOf("FLW-mode") >= 0 Then
                    iret = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "FLW-mode")
                Else
                    iret = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
                End If
            Case "L"
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    iret = 9
                ElseIf sCard_version.Substring(0, 3) = "Liw" Then
                    iret = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Liw-mode")
                Else
                    iret = -9
                End If
            Case Else
                ' Case Else checks for "Wim-mode" two characters in. If found, it warns and ends
                ' the application; if not, it returns -10 without ending.
                If sCard_version.Substring(2, 8) = "Wim-mode" Then
                    Update_PW_Timeout()
                    MessageBox.Show(BoardIsBusyIn & "Wim-mode." & vbLf & vbCr & ProgramWillTerminate, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Update_PW_Timeout()
                Else
                    Return -10
                End If
                Do_End_Application()
        End Select
        Return iret
    End Function

    ''' <summary>
    ''' Advances both progress bars by add_x and clamps each at its Maximum. For example, Value 95,
    ''' Maximum 100 and add_x 10 sets both to 100, and the zast bar is also hidden once it would
    ''' overflow.
    ''' </summary>
    Private Sub Add_Step_Show_ProgrBar(ByVal add_x As Integer)
        If F_SEL_PRT.ProgressBar1.Value + add_x > F_SEL_PRT.ProgressBar1.Maximum Then
            F_SEL_PRT.ProgressBar1.Value = F_SEL_PRT.ProgressBar1.Maximum
        Else
            F_SEL_PRT.ProgressBar1.Value += add_x
        End If
        If zast.ProgressBar1.Value + add_x > zast.ProgressBar1.Maximum Then
            zast.ProgressBar1.Value = zast.ProgressBar1.Maximum
            zast.ProgressBar1.Visible = False
        Else
            zast.ProgressBar1.Value += add_x
        End If
    End Sub

    ''' <summary>
    ''' Opens the port at a fixed 115200 baud and records the port and baud as the values reused
    ''' when reopening. It returns True only if something arrived in the first read. A failed open,
    ''' an empty read or any exception gives False, the Boolean default.
    ''' </summary>
    Public Function Listen_Comm_Port(ByVal port As Integer, ByRef FirstLCIC_WIM_response As String) As Boolean
        Try
            m_LCICPort = port
            iBaudRateCur = 115200
            If Me.OpenPort(port, iBaudRateCur) = True Then
                m_CommPort.Port = port
                ' The short read and the 30 ms pause capture whatever the board sends on its own
                ' right after the port opens.
                m_CommPort.ReadCOM(50)
                Thread.Sleep(30)
                FirstLCIC_WIM_response = m_CommPort.InputStreamString
                If FirstLCIC_WIM_response <> "" Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            If ex.Message = "Read Error: Timeout error" Then Return False
        End Try
    End Function

    ''' <summary>
    ''' Always closes m_CommPort before reopening, so the call can be repeated for another port. A
    ''' port type other than "COM" also needs a serial number, taken from Serial_Number at index
    ''' port - 1. In virtual mode nothing is opened and the function returns False by default.
    ''' </summary>
    Public Function OpenPort(ByVal port As Integer, ByVal i_BaudRate As Integer) As Boolean
        If Virtual_LCIC_Flag = False Then
            Try
                m_CommPort.Close()
                m_CommPort.Port = port
                If m_CommPort.sPortType = "COM" Then
                    m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                Else
                    m_CommPort.SerialNumber = Serial_Number(port - 1)
                    m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else


        End If
    End Function

    ''' <summary>
    ''' Closes m_CommPort. It returns False on an exception, and also in virtual mode, where the
    ''' result is left at its default.
    ''' </summary>
    Public Function ClosePort(ByVal port As Integer) As Boolean
        If Virtual_LCIC_Flag = False Then
            Try
                m_CommPort.Close()
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Each click handler returns early if its own mode is already current, so the previous index
    ''' is only overwritten on a real change.
    ''' </summary>
    Private Sub RB_Starts_by_PC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Starts_by_PC.Click
        If Activated_form_Flag = False Then Exit Sub
        If CurrRadioButtonIndex = 0 Then Exit Sub
        CurrRadioButtonIndex = GetRadioButtonActiveIndex()

    End Sub

    Private Sub RB_Starts_Ends_by_input1_on_input2_on_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Starts_Ends_by_input1_on_input2_on.Click
        If Activated_form_Flag = False Then Exit Sub
        If CurrRadioButtonIndex = 3 Then Exit Sub
        CurrRadioButtonIndex = GetRadioButtonActiveIndex()


    End Sub

    Private Sub RB_Starts_Ends_by_input1_on_off_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Starts_Ends_by_input1_on_off.Click
        If Activated_form_Flag = False Then Exit Sub
        If CurrRadioButtonIndex = 1 Then Exit Sub
        CurrRadioButtonIndex = GetRadioButtonActiveIndex()

    End Sub

    ''' <summary>
    ''' Records the current index as the previous one and sets the new index: 0 for PC start, 1 for
    ''' input1 on/off and 3 for input1/input2, matching the low bits of Get_Param40. If no button is
    ''' checked, it returns 0 and leaves both fields untouched.
    ''' </summary>
    Private Function GetRadioButtonActiveIndex() As Byte
        If RB_Starts_by_PC.Checked = True Then
            PrevRadioButtonIndex = CurrRadioButtonIndex
            CurrRadioButtonIndex = 0
            Return CurrRadioButtonIndex
        ElseIf RB_Starts_Ends_by_input1_on_input2_on.Checked = True Then
            PrevRadioButtonIndex = CurrRadioButtonIndex
            CurrRadioButtonIndex = 3
            Return CurrRadioButtonIndex
        ElseIf RB_Starts_Ends_by_input1_on_off.Checked = True Then
            PrevRadioButtonIndex = CurrRadioButtonIndex
            CurrRadioButtonIndex = 1
            Return CurrRadioButtonIndex
        Else
        End If
    End Function

    ''' <summary>
    ''' Called after the caller has already flipped the PC flag. It compares that flag with the card
    ''' flag to choose between highlight-and-save and restore. It then resets the PC flag from the
    ''' button's Checked state and rebuilds the interface for the mode.
    ''' </summary>
    Private Sub RadioButtonChangedTest(ByVal sender As Object, ByVal iStart_by_PC_only_Card_par As Integer, ByRef iStart_by_PC_only_PC_par As Integer)

        If Activated_form_Flag = False Then Exit Sub
        Update_PW_Timeout()
        ' For example, card 1, PC 1 for PC start: unchecking that button flips PC to 0, so the
        ' button turns grey and save is enabled. The PC flag is then set to 0 because the button
        ' is unchecked.
        If iStart_by_PC_only_PC_par <> iStart_by_PC_only_Card_par Then
            sender.Backcolor = Color.LightGray
            Do_btnSaveToBord_Enabled(True)
        Else
            sender.backcolor = System.Drawing.SystemColors.Control
            Do_btnSaveToBord_Enabled(False)

            Are_data_changed()
        End If

        If sender.checked = True Then
            iStart_by_PC_only_PC_par = 1
        Else
            iStart_by_PC_only_PC_par = 0
        End If

        Switch_T_Mode_Interface()
    End Sub

    Private Sub RB_Starts_by_PC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Starts_by_PC.CheckedChanged
        If Activated_form_Flag = False Then Exit Sub
        ' Flips the 0/1 flag before the comparison. Only this handler checks Activated_form_Flag
        ' itself; the other two flip their flags even before activation.
        iStart_by_PC_only_PC = 1 - iStart_by_PC_only_PC
        RadioButtonChangedTest(sender, iStart_by_PC_only_Card, iStart_by_PC_only_PC)
    End Sub

    Private Sub RB_Starts_Ends_by_input1_on_off_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Starts_Ends_by_input1_on_off.CheckedChanged
        iStartEnd_by_Input1_on_off_PC = 1 - iStartEnd_by_Input1_on_off_PC
        RadioButtonChangedTest(sender, iStartEnd_by_Input1_on_off_Card, iStartEnd_by_Input1_on_off_PC)
    End Sub

    Private Sub RB_Starts_Ends_by_input1_on_input2_on_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Starts_Ends_by_input1_on_input2_on.CheckedChanged
        iStartByInp1on_EndByInp2on_PC = 1 - iStartByInp1on_EndByInp2on_PC
        RadioButtonChangedTest(sender, iStartByInp1on_EndByInp2onCard, iStartByInp1on_EndByInp2on_PC)
    End Sub

    ''' <summary>
    ''' Takes no arguments so that it can be called directly as well as from the Click handler.
    ''' </summary>
    Private Sub ChkGetResultsimmediately__Click()
        If Me.Activated_form_Flag = False Then Exit Sub
        If ChkGetResultsimmediately.CheckState = System.Windows.Forms.CheckState.Checked Then
            i_Resultsimmediatelly = 1
        Else
            i_Resultsimmediatelly = 0
        End If
        ' Compares the checkbox with the stored txt_Resultsimmediatelly value. The shared
        ' Data1_are_changed_Flag is set from this one comparison only, and then Are_data_changed
        ' is run.
        If i_Resultsimmediatelly <> txt_Resultsimmediatelly Then
            ChkGetResultsimmediately.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkGetResultsimmediately.BackColor = Me.BackColor
        End If
        Are_data_changed()

    End Sub

    Private Sub ChkGetResultsimmediately_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkGetResultsimmediately.Click
        Update_PW_Timeout()
        ChkGetResultsimmediately__Click()
    End Sub

    Private Sub ChkWithPC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkWithPC.Click
        If Me.Activated_form_Flag = False Then Exit Sub
        If ChkWithPC.CheckState = System.Windows.Forms.CheckState.Checked Then
            i_With_PC = 1
        Else
            i_With_PC = 0
        End If
        ' Same pattern as the other checkboxes: grey and changed when the box differs from
        ' txt_With_PC, and the form colour when it matches.
        If i_With_PC <> txt_With_PC Then
            sender.backcolor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            sender.backcolor = Me.BackColor
        End If
        Are_data_changed()
    End Sub

    Private Sub ChkStartsByReset__Click()
        If Me.Activated_form_Flag = False Then Exit Sub
        If ChkStartsByReset.CheckState = System.Windows.Forms.CheckState.Checked Then
            i_CowStartByReSet = 1
        Else
            i_CowStartByReSet = 0
        End If
        ' Highlights the box while its state differs from the stored txt_CowStartByReSet value,
        ' and restores the form colour when they match.
        If i_CowStartByReSet <> txt_CowStartByReSet Then
            ChkStartsByReset.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkStartsByReset.BackColor = Me.BackColor
        End If
        Are_data_changed()
    End Sub
    Private Sub ChkStartsByReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkStartsByReset.Click
        ChkStartsByReset__Click()
    End Sub

    ''' <summary>
    ''' Shows the cow parameter group in place of the WIM and filling groups, at the WIM group's
    ''' left edge and 10% of its own height from the top. The parameter frame and the form are then
    ''' resized around it.
    ''' </summary>
    Private Sub Set_Gr_CowParam()
        GrCowParam.Visible = True
        FraFillingDefinition.Visible = False
        GrWim_Parameters.Visible = False

        GrSpecParam.Visible = False
        GrParameters.Visible = True
        GrCowParam.Top = 0.1 * GrCowParam.Height
        GrCowParam.Left = GrWim_Parameters.Left

        Gr_Start_End_Mode.Visible = False

        GrTimeout.Visible = True

        ' The frame spans from the top of GrPortName to the bottom of GrAutoZero. Its width is the
        ' WIM group's width plus twice that group's left margin. The form width adds three times
        ' the hidden Start/End group's left margin.
        GrParameters.Height = GrAutoZero.Top + GrAutoZero.Height - GrPortName.Top
        GrParameters.Top = GrPortName.Top
        GrParameters.Width = GrWim_Parameters.Width + 2 * GrWim_Parameters.Left
        Me.Width = GrParameters.Left + GrParameters.Width + 3 * Gr_Start_End_Mode.Left
        ' Each label is first given its unit label's Top, then passed with its text box to
        ' Do_Align_Bottom.
        LbLThreshold_In.Top = LbLUnit_In.Top
        LbLThreshold_Out.Top = LbLUnit_Out.Top
        LbLSanpleRate.Top = LbLUnit_SampRate.Top

        Do_Align_Bottom(LbLThreshold_In, TxtThreshold_In)
        Do_Align_Bottom(LbLThreshold_Out, TxtThreshold_Out)
        Do_Align_Bottom(LbLSanpleRate, txtSampleRate)
    End Sub

End Class

' Runs a weighing card's calibration form over a serial or USB link held in the shared
' GlobalConsts.m_CommPort. Listen_Comm_Port and OpenPort open the link, and Listen_Comm_Port
' records m_LCICPort and iBaudRateCur, which Exit_From_XXX_mode reuses to reopen the port when it
' fails. Writes go through Write_LCIC_WIM_4 or Write_LCIC_WIM_44: each sends a command line and
' then a value line through Get_Response_From_LCIC, then advances ProgressBar1. Test_1st_Char
' reads the first character of a card reply and picks the mode that Exit_From_XXX_mode looks for
' in sCard_version, trying the "C" modes in turn while the result is 3. Readback helpers turn card
' replies into combo box and text box values, falling back to defaults and setting a
' not-calibrated flag.
Imports SYTAVAN.COMport_DirectUSB
Imports System
Imports System.IO.Ports
Imports System.Threading
Imports SDMan

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form
    ' Flag for Auto Exit from Card Mode
    '   This is for method Write_LCIC_WIM_4 and  Write_LCIC_WIM_44
    ' Maximum Load Possible from Physical point of view
    '   This flag will tell, that Card has A2D converter. (For 4 channel load span fix).
    '   This is string for Saving Card Version.
    '   For normal working of Load Point Deleting.
    '   This field keep current port number for active form.
    '   Just backup variable.
    '   Array of port names (serial numbers).

    'The Label "Next"

    'The Checked list box

    'ProgressBar

    '   This procedure should writes 3 args in outport and get 2 answers.
    Private Sub Write_LCIC_WIM_4(ByVal W_command As String, _
                                 ByVal ValueAsNumber As String, _
                                 ByVal sResponseFormat As String, _
                                 ByRef sResponse As String)
        ' Every exception is caught and discarded, so the caller gets only sResponse as it stood
        ' when the failure happened, and the progress bar does not move.
        Try
            Dim i_Status As Integer
            Dim i_RecLen_Loc As Integer

            Dim iRes As Integer
            Dim iStatus As Integer

            Dim i_start As Integer = 0
            Dim sResponse_Check As String
            '----------------------------------------------
            Dim sCommand_Then_Number As String
            Dim sOnlyNumber As String
            Dim CommandAsCommand As String
            Dim i_start_Decimal As Integer = 0
            '----------------------------------------------
            '   Find the commas indexs.
            i_start_Decimal = W_command.IndexOf(vbCr)
            If i_start_Decimal >= 1 Then
                CommandAsCommand = W_command.Substring(1, i_start_Decimal - 1)
                sCommand_Then_Number = W_command
                sOnlyNumber = ValueAsNumber & vbCr
                '   If format of system is "," , substitute "," to "." .
                If Not GlobalConsts.DecSym = "." Then
                    sOnlyNumber = sOnlyNumber.Replace(GlobalConsts.DecSym, ".")
                End If
            End If
            ' -----------------------------------------------------------------

            i_RecLen_Loc = W_command.Length + 1

            ' A reply with no CR at index 1 or later makes the loop resend the command line, up to
            ' five sends in all (i_Status 1 to 4 continue, 5 falls through). A False from
            ' Get_Response_From_LCIC leaves the loop at once, with no retry.
            While True
                If Get_Response_From_LCIC(sCommand_Then_Number, i_RecLen_Loc, sResponse) Then
                    'GetResponseFromLCIC is success
                    ' ---------------------------------------
                    i_start_Decimal = sResponse.IndexOf(vbCr)
                    If i_start_Decimal >= 1 Then
                        ' Only the text before the first CR is kept. If it equals
                        ' CommandAsCommand, that echo (for example "1065") replaces the sent
                        ' command as the prefix of the final response.
                        sResponse = sResponse.Substring(0, i_start_Decimal)
                    Else
                        i_Status = i_Status + 1
                        If i_Status < 5 Then Continue While
                    End If
                    ' -----------------------------------------------------------------
                    If sResponse = CommandAsCommand Then
                        sCommand_Then_Number = sResponse
                    Else
                    End If
                End If
                Exit While
            End While

            ' The value line is sent whatever happened with the command line, and sResponse then
            ' holds the card's reply to the value.
            If Get_Response_From_LCIC(sOnlyNumber, i_RecLen_Loc, sResponse) = True Then
            End If

            ' The returned text is the command part, then a CR, then the value reply, for example
            ' "1065" & vbCr & the reply.
            sResponse = sCommand_Then_Number & vbCr & sResponse
            '   Analyse answer. ("Execute" or error).
            '-----------------------------------------
            sResponse_Check = sResponse
            sResponse_Check = sResponse
            iRes = sResponse.Length
            iStatus = CommandAsCommand.Length
            ' If CommandAsCommand is longer than sResponse, Substring throws and the catch ends
            ' the method. When "OK" sits at index 10, the check string becomes the characters at
            ' index 2 through 8 (Substring(2, 7)).
            If sResponse.Substring(0, iStatus) = CommandAsCommand Then
                iRes = sResponse_Check.IndexOf("OK")
                If iRes > 2 Then
                    '   we had losecounter only on OK
                    sResponse_Check = sResponse_Check.Substring(2, iRes - 3)
                Else
                End If
            Else
            End If
            '------------------------------------------
            If ProgressBar1.Value + 10 <= ProgressBar1.Maximum Then ProgressBar1.Value = ProgressBar1.Value + 10
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Works like Write_LCIC_WIM_4, except that command and value both come from W_command, split
    ''' at its first CR, and ValueAsNumber is not read. For "W1065" &amp; vbCr &amp; "12" &amp; vbCr
    ''' the command line is "W1065" &amp; vbCr, the value line is "12" &amp; vbCr, and
    ''' CommandAsCommand is "1065".
    ''' </summary>
    Private Sub Write_LCIC_WIM_44(ByVal W_command As String, _
                                 ByVal ValueAsNumber As String, _
                                 ByVal sResponseFormat As String, _
                                 ByRef sResponse As String)
        Try
            Dim i_Status As Integer
            Dim i_RecLen_Loc As Integer

            Dim iRes As Integer
            Dim iStatus As Integer

            Dim i_start As Integer = 0
            Dim sResponse_Check As String

            '----------------------------------------------
            Dim sCommand_Then_Number As String
            Dim sOnlyNumber As String
            Dim CommandAsCommand As String
            Dim i_start_Decimal As Integer = 0
            '----------------------------------------------
            '   Find the commas indexs.
            i_start_Decimal = W_command.IndexOf(vbCr)
            If i_start_Decimal >= 1 Then
                CommandAsCommand = W_command.Substring(1, i_start_Decimal - 1)
                sCommand_Then_Number = W_command.Substring(0, i_start_Decimal + 1)
                sOnlyNumber = W_command.Substring(i_start_Decimal + 1)
                '   If format of system is "," , substitute "," to "." .
                If Not GlobalConsts.DecSym = "." Then
                    sOnlyNumber = sOnlyNumber.Replace(GlobalConsts.DecSym, ".")
                End If
            End If

            ' The length counts the value part as well, so the 9-character example above gives 10.
            i_RecLen_Loc = W_command.Length + 1

            While True
                If Get_Response_From_LCIC(sCommand_Then_Number, i_RecLen_Loc, sResponse) Then

                    'GetResponseFromLCIC is success
                    ' ---------------------------------------
                    i_start_Decimal = sResponse.IndexOf(vbCr)
                    If i_start_Decimal >= 1 Then
                        sResponse = sResponse.Substring(0, i_start_Decimal)
                    Else
                        i_Status = i_Status + 1
                        If i_Status < 5 Then Continue While
                    End If
                    ' -----------------------------------------------------------------
                    If sResponse = CommandAsCommand Then
                        sCommand_Then_Number = sResponse
                    Else
                    End If
                End If
                Exit While
            End While

            If Get_Response_From_LCIC(sOnlyNumber, i_RecLen_Loc, sResponse) = True Then
            End If
            sResponse = sCommand_Then_Number & vbCr & sResponse
            '-----------------------------------------
            sResponse_Check = sResponse
            sResponse_Check = sResponse
            iRes = sResponse.Length
            iStatus = CommandAsCommand.Length
            If sResponse.Substring(0, iStatus) = CommandAsCommand Then
                iRes = sResponse_Check.IndexOf("OK")
                If iRes > 2 Then
                    '   we had losecounter only on OK
                    sResponse_Check = sResponse_Check.Substring(2, iRes - 3)
                Else
                End If
            Else
            End If
            '------------------------------------------
            If ProgressBar1.Value + 10 <= ProgressBar1.Maximum Then ProgressBar1.Value = ProgressBar1.Value + 10
        Catch ex As Exception
        End Try

    End Sub


#Region "Control Functions to Open & Close Serial Number"
    '   Sign 4803923 for Serial Number opening ... '"4803923"
    '   Sign 12345 for Closing Serial Number ... '"12345"
    '   ........................................................................................
    '   and make string s.like: W1065.4803923 or W1065.12345
    Private Function OpenSerial_number() As Boolean
        Dim sResponse As String
        ' Two-step write: "W1065" plus CR goes first, then the sign plus CR as the value line. The
        ' card reply stays in the local sResponse, and the function result is left at its default.
        Write_LCIC_WIM_4("W1065" & vbCr, "4803923", "0", sResponse)
    End Function
    Private Function CloseSerial_number() As Boolean
        Dim sResponse As String
        Write_LCIC_WIM_4("W1065" & vbCr, "12345", "0", sResponse)
    End Function

#End Region

#Region "Misc functions"
    ' Read Combosboxes in forms. Calibration_Parameters
    Private Sub Read_Calib_Parameter_Combo(ByVal sResponse As String, _
                                           ByRef Board_not_calibrated_Flag As Boolean, _
                                           ByVal fMinLimit As Single, ByVal fMaxLimit As Single, ByVal fDefaultValue As Single, _
                                           ByRef fCurrentValue As Single, _
                                           ByRef Combo As System.Windows.Forms.ComboBox)
        ' A numeric reply inside [fMinLimit, fMaxLimit] selects the combo item whose index equals
        ' the reply. Out-of-range or non-numeric replies select item 0, set the not-calibrated
        ' flag and use fDefaultValue.
        If IsNumeric2(sResponse) Then
            Try
                fCurrentValue = sResponse
                If fMinLimit <= fCurrentValue And fCurrentValue <= fMaxLimit Then
                    ' With a reply of "2" the third item is selected, and fCurrentValue then
                    ' becomes that item's text converted to Single, so the item texts decide the
                    ' stored value.
                    Combo.Text = Combo.Items(sResponse)
                    fCurrentValue = Combo.Text

                Else
                    Combo.Text = Combo.Items(0)
                    Board_not_calibrated_Flag = True
                    fCurrentValue = fDefaultValue

                End If


            Catch ex As Exception
                ' Only the overflow message leads to the fallback with yellow and red
                ' highlighting. Any other exception, such as an index past the item count, leaves
                ' the combo and the flag as they were, with fCurrentValue holding the converted
                ' reply.
                If ex.Message = "Arithmetic operation resulted in an overflow." Then
                    Combo.Text = Combo.Items(0)
                    Combo.BackColor = Color.Yellow
                    Combo.ForeColor = Color.Red
                    fCurrentValue = fDefaultValue
                    Board_not_calibrated_Flag = True
                End If
            End Try
        Else
            ' DO_ERR ... Response is not number
            Combo.Text = Combo.Items(0)
            Board_not_calibrated_Flag = True
            fCurrentValue = fDefaultValue
        End If

    End Sub
    ' Read Textboxs in forms. Calibration_Parameters
    Private Sub Read_Calib_Parameter_TextBox(ByVal sResponse As String, _
                                             ByRef Board_not_calibrated_Flag As Boolean, _
                                             ByVal fMinLimit As Single, ByVal fMaxLimit As Single, ByVal fDefaultValue As Single, _
                                             ByRef fCurrentValue As Single, _
                                             ByRef Text_Box As System.Windows.Forms.Control, _
                                             ByVal CurFormat As String)
        ' Applies the same range and default rules as the combo version, but the text box is
        ' always written, even on fallback.
        If IsNumeric2(sResponse) Then
            Try
                fCurrentValue = Convert.ToSingle(sResponse)
                If fMinLimit <= fCurrentValue And fCurrentValue <= fMaxLimit Then
                Else
                    Board_not_calibrated_Flag = True
                    fCurrentValue = fDefaultValue

                End If

            Catch ex As Exception
                If ex.Message = "Arithmetic operation resulted in an overflow." Then
                    fCurrentValue = fDefaultValue
                    Board_not_calibrated_Flag = True
                End If
            End Try
        Else
            ' DO_ERR ... Response is not number
            Board_not_calibrated_Flag = True
            fCurrentValue = fDefaultValue
        End If
        ' The value is written back in CurFormat and read again from the text, so fCurrentValue is
        ' rounded to the displayed precision; for example, 12.3456 with "0.00" becomes 12.35.
        Text_Box.Text = fCurrentValue.ToString(CurFormat)
        fCurrentValue = Text_Box.Text
    End Sub

#End Region

#Region "First Routine to work with Main Flash"

    '*   Find if Card Response contains sXXX_mode.
    '*   If result is true:
    '*       A. Ask user to exit from Card-mode .
    '*       B. if Reply is Yes - Send signal to quit from cmd XXX-mode (command "x").


    Private Function Exit_From_XXX_mode(ByVal Card_Response As String, ByVal XXX_mode As String) As Integer
        ' Return codes: 3 when the mode text is not found in Card_Response, 0 when the user
        ' answers No, 1 when the card confirms the exit, and -1 when five attempts get no
        ' confirmation.
        Dim Exit_Flag As Integer

        Dim iMax_timeout1 As Integer = 800
        Dim iPause1 As Integer = 150
        Dim i_waiting_Buffer_End As Integer = 200

        Dim iMax_Check As Integer = 1500
        ' Only the first seven characters of the mode name are searched, for example "Catch-m" for
        ' "Catch-mode". "CW-mode" is exactly seven, so the Substring call fails on any shorter
        ' name.
        Dim sCur_xxx_mode As String = XXX_mode.Substring(0, 7)

        Dim iCheck_Return As Integer
        Dim Result As DialogResult
        Dim sMessage As String
        Dim sTitleEnd As String
        If GlobalConsts.iEnd1_or_Ignore0 = 1 Then
            sTitleEnd = CommonMessages.sClickNotoEnd1
        Else
            sTitleEnd = CommonMessages.sClickNotoIgnore0
        End If

        ' Sets iMax_Check per mode and clears the shared CommonMessages.sMake_sure_input1 for
        ' several modes, so later prompts leave that line blank. iPause1 is a tenth of iMax_Check:
        ' 2300 gives 230, 6000 gives 600, and an unlisted mode keeps 1500, giving 150.
        Select Case XXX_mode
            Case "Cow-mode"
                iMax_Check = 2300
                CommonMessages.sMake_sure_input1 = ""
            Case "Wim-mode"
                iMax_Check = 6000
            Case "CW-mode"
                iMax_Check = 6000
            Case "CHW-mode"
                CommonMessages.sMake_sure_input1 = ""
                iMax_Check = 6000
            Case "CAW-mode"
                CommonMessages.sMake_sure_input1 = ""
                iMax_Check = 6000
            Case "Fill-mode"
                iMax_Check = ciReadAfterSave_Max
            Case "Liw-mode"
                iMax_Check = ciReadAfterSave_Max
            Case "Catch-mode", "Sort-mode"
                CommonMessages.sMake_sure_input1 = ""
                iMax_Check = 6000
            Case "FLW-mode"
                CommonMessages.sMake_sure_input1 = ""
                iMax_Check = 6000

        End Select
        iPause1 = CInt(0.1 * iMax_Check)

        '    Find Cur_xxx_mode in card response.
        If Card_Response.IndexOf(sCur_xxx_mode) > -1 Then
            If XXX_mode <> "Wim-mode" And XXX_mode <> "Liw-mode" Then
                CommonMessages.sMake_sure_input1 = ""
            End If
            '    Ask Exit From Cur_xxx_mode.
            If Not Flag_AutoExit_From_Mode Then
                ParamLockPW.Update_PW_Timeout()
                sMessage = CommonMessages.BoardIsBusyIn & vbCrLf
                sMessage = sMessage & CommonMessages.DoUwantToExitFrom & vbCrLf
                ' The "XXXXX" placeholder in the message becomes the mode name, for example
                ' "Cow-mode".
                sMessage = sMessage.Replace("XXXXX", XXX_mode)
                sMessage = sMessage & CommonMessages.sMake_sure_input1 & vbCrLf
                sMessage &= sTitleEnd
                Result = MessageBox.Show(sMessage, _
                                         CommonMessages.cAttention, MessageBoxButtons.YesNo, _
                                         MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                ParamLockPW.Update_PW_Timeout()

            Else
                Result = DialogResult.Yes
            End If
            '    self procedure redraw
            Me.Refresh()
            '    Returns from Exit procedure if user press Yes.
            If Result = DialogResult.Yes Then
                Try
                    Flag_AutoExit_From_Mode = True
                    Me.Refresh()
                    F_SEL_PRT.Refresh()
                    ' Makes up to five attempts. Each sends "xx", waits 800 ms, reads, waits 150
                    ' ms and looks for "Exit from", "ms=" or an "x" plus CR echo. A match waits
                    ' 1200 ms, hides the progress UI and leaves the Try to return 1; otherwise the
                    ' loop waits 200 ms and tries again. Five misses give -1, after about 5.75 s
                    ' at most.
                    For i_temp = 1 To 5
                        GlobalConsts.m_CommPort.WriteCOM("xx")
                        ' On A2D cards every attempt shows the wait message and sets the bar to 80
                        ' of 100.
                        If A2D_WGT_Flag Then
                            lblErrMessage.Text = CommonMessages.WaitPlease_
                            lblErrMessage.Visible = True
                            ProgressBar1.Value = 80
                            ProgressBar1.Maximum = 100
                            ProgressBar1.Visible = True
                            Me.Refresh()
                        End If

                        Thread.Sleep(iMax_timeout1)
                        iCheck_Return = GlobalConsts.m_CommPort.ReadCOM(50)
                        Thread.Sleep(150)

                        If iCheck_Return > 0 Then

                            Dim CmpDataStr As String
                            CmpDataStr = GlobalConsts.m_CommPort.InputStreamString

                            If CmpDataStr.IndexOf("Exit from") >= 0 Or CmpDataStr.IndexOf("ms=") >= 0 Or CmpDataStr.IndexOf("x" & vbCr) >= 0 Then

                                Thread.Sleep(1200)
                                lblErrMessage.Text = ""
                                lblErrMessage.Visible = False
                                ProgressBar1.Visible = False
                            Else
                                Thread.Sleep(i_waiting_Buffer_End)
                                Continue For
                            End If
                            Exit Try
                        End If

                        Thread.Sleep(i_waiting_Buffer_End)
                    Next
                    Exit_Flag = -1
                    Return (Exit_Flag)

                Catch ex As Exception
                    ' Any exception in the first path reopens the port with the m_LCICPort and
                    ' iBaudRateCur saved by Listen_Comm_Port, as 8N1 with a 4096 buffer. It then
                    ' retries with a single "x", and only "Exit from" or "ms=" count as
                    ' confirmation here; the echo does not.
                    GlobalConsts.m_CommPort.Close()
                    GlobalConsts.m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

                    For i_temp = 1 To 5
                        GlobalConsts.m_CommPort.WriteCOM("x")

                        Thread.Sleep(iMax_timeout1)
                        Try
                            iCheck_Return = GlobalConsts.m_CommPort.ReadCOM(50)
                        Catch ex_forev As Exception
                            ' A read failure during recovery calls DoStop, and the loop then
                            ' checks the iCheck_Return value left from before.
                            DoStop()
                        End Try

                        If iCheck_Return > 0 Then

                            Dim CmpDataStr As String
                            CmpDataStr = GlobalConsts.m_CommPort.InputStreamString

                            If CmpDataStr.IndexOf("Exit from") >= 0 Or CmpDataStr.IndexOf("ms=") >= 0 Then

                                lblErrMessage.Text = ""
                                lblErrMessage.Visible = False
                                ProgressBar1.Visible = False
                                Exit_Flag = 1
                                Return (Exit_Flag)
                            End If

                            ' Here the bar advances only while it stays strictly below Maximum, so
                            ' it never reaches 100 in this loop.
                            If ProgressBar1.Value + 10 < ProgressBar1.Maximum Then
                                ProgressBar1.Value += 10
                            End If
                            Thread.Sleep(i_waiting_Buffer_End)

                        Else

                            If ProgressBar1.Value + 10 < ProgressBar1.Maximum Then
                                ProgressBar1.Value += 10
                            End If
                            Thread.Sleep(i_waiting_Buffer_End)
                        End If

                    Next
                    Exit_Flag = -1
                    Return (Exit_Flag)

                End Try
                F_SEL_PRT.Refresh()
                Exit_Flag = 1

            Else
                ' When the user answers No, the current port is saved as the last port
                ' configuration before 0 is returned.
                F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                Exit_Flag = 0
            End If

        Else
            Exit_Flag = 3
        End If
        Return (Exit_Flag)

    End Function
#End Region


#Region "With DotNet"
    ''' <summary>
    ''' List index i stands for port i + 1. m_ModemPort ends as the last checked port that passes
    ''' both tests. m_ModemPortNumber adds one per match and m_IsModemFound is only ever set True,
    ''' so neither is reset by this method. If Driver_TYPE is "COM" and the port is 3, PortNumber
    ''' becomes " (COM3)".
    ''' </summary>
    Private Sub CheckModemsClick()
        Dim i_hh As Integer
        For i_hh = 0 To RealNumberOfPorts - 1
            If clstPorts.GetItemChecked(i_hh) Then
                If IsPortAvailable(i_hh + 1) Then
                    If Is_LCIC_Port(i_hh + 1) Then
                        m_IsModemFound = True
                        m_ModemPort = i_hh + 1
                        m_ModemPortNumber += 1
                    End If
                End If
            End If
        Next i_hh
        If m_IsModemFound Then
            GlobalConsts.PortNumber = " (" & Driver_TYPE & m_ModemPort.ToString() & ")"
        End If
    End Sub
#End Region


#Region "Searching Of Serial Numbers Of USB ports"
    ''' <summary>
    ''' Dispatches on the form's name and clamps at Maximum: Value 95 plus 10 with Maximum 100 gives
    ''' 100. On the zast form the bar is also hidden, and the F_SEL_PRT bar advances too. Other
    ''' forms are left unchanged.
    ''' </summary>
    Private Sub Add_Step_Show_ProgrBar(ByVal frm As Form, ByVal add_x As Integer)

        Dim main_form_name As String
        main_form_name = frm.Name

        Select Case main_form_name
            Case zast.Name
                If zast.ProgressBar1.Value + add_x > zast.ProgressBar1.Maximum Then
                    zast.ProgressBar1.Value = zast.ProgressBar1.Maximum
                    zast.ProgressBar1.Visible = False
                Else
                    zast.ProgressBar1.Value += add_x
                End If
                If F_SEL_PRT.ProgressBar1.Value + add_x > F_SEL_PRT.ProgressBar1.Maximum Then
                    F_SEL_PRT.ProgressBar1.Value = F_SEL_PRT.ProgressBar1.Maximum
                Else
                    F_SEL_PRT.ProgressBar1.Value += add_x
                End If
            Case Master_M_Form.Name
                Master_M_Form.ProgressBar1.Visible = True
                If Master_M_Form.ProgressBar1.Value + add_x > Master_M_Form.ProgressBar1.Maximum Then
                    Master_M_Form.ProgressBar1.Value = Master_M_Form.ProgressBar1.Maximum

                Else
                    Master_M_Form.ProgressBar1.Value += add_x
                End If

        End Select
    End Sub


    ''' <summary>
    ''' The baud rate is fixed at 115200, and the port and rate are kept for later reopening. After
    ''' one read and a 30 ms pause, the buffered text is returned, and the function is True only
    ''' when that text is not empty. An open failure or any exception gives False.
    ''' </summary>
    Public Function Listen_Comm_Port(ByVal port As Integer, ByRef FirstLCIC_WIM_response As String) As Boolean
        Try
            '   Keep port number for active form.
            m_LCICPort = port
            iBaudRateCur = 115200
            If (OpenPort(port, iBaudRateCur)) Then
                GlobalConsts.m_CommPort.Port = port
                ' Assign the LCIC port to be used by this application
                GlobalConsts.m_CommPort.ReadCOM(50)
                Thread.Sleep(30)
                FirstLCIC_WIM_response = GlobalConsts.m_CommPort.InputStreamString


                If FirstLCIC_WIM_response <> "" Then

                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            If (ex.Message = "Read Error: Timeout error") Then
                Return False
            End If

        End Try
    End Function

    '-------------------------------------------------------------------------------------------
    '- Returns if succeeded or not
    Public Function OpenPort(ByVal port As Integer, ByVal i_BaudRate As Integer) As Boolean
        ' The shared port is closed first so it can be reopened on the same or another port.
        ' Non-"COM" types take their serial number from Serial_Number(port - 1), because port
        ' numbers start at 1. Settings are always 8N1 with a 4096 buffer, and any exception
        ' returns False.
        Try

            GlobalConsts.m_CommPort.Close()
            GlobalConsts.m_CommPort.Port = port

            If GlobalConsts.m_CommPort.sPortType = "COM" Then
                GlobalConsts.m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                GlobalConsts.m_CommPort.SerialNumber = Serial_Number(port - 1)
                GlobalConsts.m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '-------------------------------------------------------------------------------------------
    '- Returns if succeeded or not
    Public Function ClosePort(ByVal port As Integer) As Boolean
        ' The port argument is not used; the shared port is closed whatever it is.
        Try
            GlobalConsts.m_CommPort.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Formats 2.5 in the current culture: "2.5" gives ".", and any other text gives the character
    ''' at index 1, for example "," from "2,5".
    ''' </summary>
    Private Function Get_DecSymbol() As String
        '   Read char decimal separator.
        ' Example: iSingleValue = 2.5
        Dim iSingleValue As Single
        Dim sSingleValue As String
        iSingleValue = 2.5
        sSingleValue = iSingleValue.ToString()

        If sSingleValue = "2.5" Then
            Return "."
        Else
            Return (sSingleValue.Substring(1, 1))
        End If
    End Function

    ''' <summary>
    ''' A line feed as the first character gives -10, and an empty reply falls to Case Else. The
    ''' mode text is taken from sCard_version, not from Card_Response. The result is a code from
    ''' Exit_From_XXX_mode, 9 for "LCIC-WIM" or -9 for any other "L" card.
    ''' </summary>
    Private Function Test_1st_Char(ByVal Card_Response As String) As Integer
        Dim First_Char As String
        Dim Res_Exit As Integer

        If Card_Response.Length >= 1 Then
            Try
                First_Char = Card_Response.Substring(0, 1)
                If Asc(First_Char) = 10 Then
                    Return (-10)
                End If

            Catch ex As Exception
                Return (-1)
            End Try
        End If
        Select Case First_Char
            Case "S"
                ' Each prefix length matches its mode name, 9 for "Sort-mode" and 8 for
                ' "Wim-mode". Exit_From_XXX_mode then searches only for the first seven
                ' characters.
                Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Sort-mode")
            Case "W"
                Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            Case "C"
                '   if response begin with "Cow-mode", exit from Cow_mode.
                Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                ' A result of 3 means the mode was not found, so the next candidate is tried in
                ' the order Cow, CW, Catch, CHW, CAW. Seven characters of sCard_version are enough
                ' for each seven-character key.
                If Res_Exit = 3 Then
                    Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                    If Res_Exit = 3 Then
                        Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "Catch-mode")
                        If Res_Exit = 3 Then
                            Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CHW-mode")
                            If Res_Exit = 3 Then
                                Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CAW-mode")
                            End If
                        End If
                    End If
                End If
            Case "F"
                ' "FLW-mode" anywhere in the version string selects FLW; otherwise Fill-mode is
                ' assumed.
                If Not sCard_version.IndexOf("FLW-mode") < 0 Then
                    Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "FLW-mode")
                Else
                    Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
                End If
            Case "L"
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    Res_Exit = 9
                Else
                    If sCard_version.Substring(0, 3) = "Liw" Then
                        Res_Exit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Liw-mode")
                    Else
                        Res_Exit = -9
                    End If
                End If
            Case Else
                ' Reads the characters at index 2 through 9, so "Wim-mode" is found after two
                ' leading characters. In that case the user is warned and Do_End_Application runs;
                ' any other text returns -10.
                If sCard_version.Substring(2, 8) = "Wim-mode" Then
                    ParamLockPW.Update_PW_Timeout()
                    MessageBox.Show(CommonMessages.BoardIsBusyIn & _
                                "Wim-mode." & vbLf & vbCr & _
                                CommonMessages.ProgramWillTerminate, _
                                CommonMessages.cAttention, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ParamLockPW.Update_PW_Timeout()
                Else
                    Return (-10)
                End If
                Do_End_Application()
        End Select
        Return (Res_Exit)
    End Function
    ''' <summary>
    ''' Each character of chkSum picks one character from a 12-character row. The row is the
    ''' position mod 6, so position 7 uses row 1. The column is the digit's value, column 10 for "."
    ''' and ciFlag_StartZeroNLSAStatus for "-", and other characters add nothing. For "12", column 1
    ''' of row 0 is followed by column 2 of row 1. An exception makes the function return Nothing.
    ''' </summary>
    Public Function Get_Check_Sum_4_Library(ByVal chkSum As String) As String
        Dim RSSS(20) As String
        RSSS(0) = "~!@#$%^&*()+" ' 0 1 2 3 4 5 6 7 8 K L
        RSSS(1) = "+[]{};:<>?/\"  ' 1 2 3 4 5 6 7 8 9 0 K
        RSSS(2) = "|=qwertyuiop"
        RSSS(3) = "asdfghjklzxc"
        RSSS(4) = "vbnmhjklzxcv"
        RSSS(5) = "bnmQWERTYUIO"
        RSSS(6) = "PASDFGHJKLZX"
        Dim i As Integer
        Dim j As Integer
        Dim output_Str As String = ""
        Dim sIn As String = ""
        Try

            For i = 0 To chkSum.Length - 1
                sIn = chkSum.Substring(i, 1)
                j = i Mod 6
                Select Case sIn
                    Case "0"
                        output_Str = output_Str & RSSS(j).Substring(0, 1)
                    Case "1"
                        output_Str = output_Str & RSSS(j).Substring(1, 1)
                    Case "2"
                        output_Str = output_Str & RSSS(j).Substring(2, 1)
                    Case "3"
                        output_Str = output_Str & RSSS(j).Substring(3, 1)
                    Case "4"
                        output_Str = output_Str & RSSS(j).Substring(4, 1)
                    Case "5"
                        output_Str = output_Str & RSSS(j).Substring(5, 1)
                    Case "6"
                        output_Str = output_Str & RSSS(j).Substring(6, 1)
                    Case "7"
                        output_Str = output_Str & RSSS(j).Substring(7, 1)
                    Case "8"
                        output_Str = output_Str & RSSS(j).Substring(8, 1)
                    Case "9"
                        output_Str = output_Str & RSSS(j).Substring(9, 1)
                    Case "."
                        output_Str = output_Str & RSSS(j).Substring(10, 1)
                    Case "-"
                        output_Str = output_Str & RSSS(j).Substring(ciFlag_StartZeroNLSAStatus, 1)

                End Select
            Next

            Return (output_Str)
        Catch ex As Exception
        End Try
        Exit Function

    End Function

    ''' <summary>
    ''' LbLAutoSize is used to measure text against a fixed width of 193. If the full name fits,
    ''' nothing changes. Otherwise, prefixes of 15 to 30 characters are tried with " . . . ." added,
    ''' and at the first one that reaches the width, a prefix one character shorter with " . . ." is
    ''' shown. A name whose tried prefixes never reach the width is left unchanged.
    ''' </summary>
    Private Sub Do_3_Points_in_CalibrationName()

        Dim iWid As Integer

        Dim s1 As String
        Dim sLn As String
        Dim i As Byte

        Me.LbLCalibrationNameD.Width = 193

        iWid = Me.LbLCalibrationNameD.Width

        s1 = Me.LbLCalibrationNameD.Text

        Me.LbLAutoSize.Text = s1
        If Me.LbLAutoSize.Width < iWid Then Exit Sub

        sLn = Me.LbLAutoSize.Text.Length
        For i = 15 To 30
            If i >= sLn Then Exit For
            Me.LbLAutoSize.Text = s1.Substring(0, i) & " . . . ."
            If Me.LbLAutoSize.Width >= iWid Then
                Me.LbLAutoSize.Text = s1.Substring(0, i - 1) & " . . ."
                Me.LbLCalibrationNameD.Text = Me.LbLAutoSize.Text
                Me.LbLCalibrationNameD.Width = Me.LbLCalibrationNameD.Width
                Exit For
            End If
        Next i
    End Sub

    Private Sub txtMaximumLoad_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaximumLoad.TextChanged
        Try
            ' Changes are ignored until Activated_form_Flag is set, so filling the box while the
            ' form loads triggers nothing.
            If Not Activated_form_Flag Then Exit Sub

            Txt_box_Changed(sender, 3, cMaxLoadApplied, fCurMaximumLoad_old)
            '   Checking if these strings is a number
            If IsNumeric2(sender.text) Then

                ' Numeric text becomes the new maximum load, the resolution is recomputed, and the
                ' Next label shows cNext2 only when validation passes; all exceptions are
                ' discarded.
                fCurMaximumLoad_new = sender.text
                Do_AutoResolution()
                If Validation_test() Then LbLNext.Text = cNext2
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class

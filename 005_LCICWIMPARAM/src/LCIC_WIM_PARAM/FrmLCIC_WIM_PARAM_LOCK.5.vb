' Finds and talks to a weighing card over a serial or USB port for the parameter-lock form: it
' opens the port and reads the card version, runs the continuous A/D and weight polling loop, and
' reads or writes single parameters addressed by a record number. Is_LCIC_Port_OLD opens the port
' through m_CommPort, activates an RS485 address when needed, sends "V" and derives fCard_version
' and iCard_version_EX from the reply. do_A2D_WGT loops while A2D_WGT_Flag is True, sending "<"
' for a raw A/D count and "?" for the current weight, and updates the displays, stability text and
' overflow label. Read_LCIC_WIM and Write_LCIC_WIM both go through Get_Response_From_LCIC, which
' reopens the port, sends the first command character alone and the rest after a short pause, then
' closes the port. Form fields such as m_CommPort, m_LCICPort, iBaudRateCur, DecSym and N_Flag_No
' are shared state, and most communication errors are recognised by comparing exception message
' text.
Imports System.Threading


Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
    Inherits System.Windows.Forms.Form


    'TimeoutCounter is used to keep trak how many time board does not respond.
    'sCard_Version is string that contains V#.##-##.### PIB string
    'fCard_version is the X.XX### part of V#.##-##.### string
    'this value (fCard_version) use as option filter 


    'Use following flag to control overflow conditions
    Private Const csOverflow As String = "Overflow"
    ''' <summary>
    ''' csOverflow above and csUnderflow here are the texts Overflow_test puts in LbLWeight when a
    ''' raw count reaches the upper or lower limit.
    ''' </summary>
    Private Const csUnderflow As String = "Underflow"

    ''' <summary>
    ''' Returns True with sCard_version, fCard_version and iCard_version_EX set and the port left
    ''' open when the card answers "V" usefully; otherwise returns False, in most paths after
    ''' closing the port.
    ''' </summary>
    Public Function Is_LCIC_Port_OLD(ByVal port As Integer) As Boolean
        Dim iCounter As Integer
' Control jumps back here after Do_New_Baudrate returns True, so the whole open-and-query sequence
' repeats with the current iBaudRateCur; iCounter is declared above the label and is not reset by
' the jump, so the address-retry limit spans all reopen attempts.
Open_Port:
        m_LCICPort = port
        Dim sVersionFraction As String
        Dim sSpecialVersionCharacter As String
        Dim iCharLoc As Int16
        Dim iDetectedCharOriginLoc As Int16

        Dim iBytesResponded As Integer
        Dim iResult As Integer

        ' TimeoutCounter counts "V" attempts for both the inner loop and the timeout handler; it
        ' is reset on each reopen, so each baud rate gets its own attempt budget.
        TimeoutCounter = 0
        Try
            'The message "Could not open " & CStr(i) & " port. Try to reset the board." 
            'usually shows if another application runs and that application occupied the port. 

            m_CommPort.Close()
            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                             COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                ' Port numbers start at 1 while Serial_Number is indexed from 0, so port 1 selects
                ' Serial_Number(0).
                m_CommPort.SerialNumber = Serial_Number(port - 1)
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                             COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            Do
                Try
                    Do
                        m_CommPort.ClearInputBuffer()
                        ' A USB port whose name lacks "USB2SCI" uses address 0 and skips
                        ' activation; a USB2SCI port scans for an address when no
                        ' address-selection form exists; a serial port skips activation when
                        ' SerialPortAddr0_FLag is set.
                        If sShortPortName.IndexOf("USB") >= 0 Then 'if the port is USB
                            'new code to scann first active address
                            If sShortPortName.IndexOf("USB2SCI") < 0 Then
                                iFirstRS485Address = 0
                                GoTo Next1
                            End If
                            If F_SEL_RS485Address Is Nothing Then
                                iResult = F_SEL_PRT.Scan_RS_485_Address()
                            End If
                        Else  ' if the port is Serial port, usually COM#
                            If SerialPortAddr0_FLag = True Then ' if that port don't have RS485 convertor we don't need check RS485address
                                GoTo Next1
                            End If
                        End If

Activate_New_Address:
                        ' iActivateNewAddress is kept because Get_Response_From_LCIC uses
                        ' WriteCOM_New for the first command character when it is positive. With
                        ' iCounter starting at 0, failures 1 to 3 retry after 555 ms and the
                        ' fourth shows the message and returns False.
                        iActivateNewAddress = ActivateNewAddress_New(iFirstRS485Address)
                        If iActivateNewAddress < 0 Then
                            iCounter = iCounter + 1
                            If iCounter <= 3 Then
                                DoEventsAndDelay(555)
                                GoTo Activate_New_Address
                            Else
                                sFirstRS485Address = CStr(iFirstRS485Address)
                                MessageBox.Show("No response from address " & sFirstRS485Address & _
                                ControlChars.Lf & ControlChars.Cr & "Please select another address.", _
                                "Attention!!!", _
                                MessageBoxButtons.OK)
                                F_SEL_RS485Address.Visible = True
                                iPrev_RS485Address = iPrev_RS485Address
                                Is_LCIC_Port_OLD = False
                                Exit Function
                            End If
                        End If
                        ' After activation CurrRS485Address and the stored address follow
                        ' iFirstRS485Address, and the selection form is hidden when it exists.
                        CurrRS485Address = iFirstRS485Address
                        Update_RS485Address(iFirstRS485Address)
                        If F_SEL_RS485Address Is Nothing Then 'if there isn't SEL_RS485Address form , that means there is no IVB RS485 card 
                        Else
                            F_SEL_RS485Address.Hide()
                        End If
Next1:

                        'to cause busy condition if card is busy reading and comparing current character
                        m_CommPort.WriteCOM("V")
                        Thread.Sleep(100) 'to prevent busy condition on IVB RS485
                        Application.DoEvents()

                        TimeoutCounter = TimeoutCounter + 1
                        'The total length of the string that contains V#.##-##.### PIB including data and terminator that is taken
                        'by "m_CommPort.ReadCOM" is 20 characters 
                        iBytesResponded = m_CommPort.ReadCOM(20) ' sSpecialVersionCharacter is = V
                        ' The reply is read as up to 20 characters, and its first character
                        ' decides how the version string is treated.
                        sCard_version = m_CommPort.InputStreamString
                        iCharLoc = 9 ' Set Defaulf  Character Location
                        sSpecialVersionCharacter = sCard_version.Substring(0, 1)
                        ' "V" is accepted directly; any other first character goes to
                        ' Test_1st_Char: 0 ends the application, -10 or 1 resend or change baud
                        ' rate, 9 is accepted with iCharLoc 9, and any other value closes the port
                        ' and returns False.
                        Select Case sSpecialVersionCharacter
                            Case "V"

                            Case Else  'some code is to do both Putty and VB6
                                Select Case Test_1st_Char(sSpecialVersionCharacter)

                                    Case 0 ' the card is not working 
                                        End
                                    Case -10, 1
                                        ' Under five attempts, "V" is resent. After that a new
                                        ' baud rate is tried, and if none is found the port stays
                                        ' closed and False is returned.
                                        If TimeoutCounter < 5 Then
                                            ' Continue Do clears the input buffer and resends "V";
                                            ' because TimeoutCounter grows each pass, the fifth
                                            ' unrecognised reply falls through to the baud-rate
                                            ' change.
                                            Continue Do
                                        End If
                                        m_CommPort.Close()
                                        ' When Do_New_Baudrate returns True the port is reopened
                                        ' from Open_Port; when it returns False the port stays
                                        ' closed and False is returned.
                                        If Do_New_Baudrate(port) Then
                                            GoTo Open_Port
                                        End If
                                        'Check for right baud rate before simply closing port
                                        'and ending attempt to connect 
                                        Is_LCIC_Port_OLD = False
                                        Exit Function
                                    Case 9  ' the actual PIB version is less than the standar PIB V1.##-##.###
                                        iCharLoc = 9 'this character location is for all new generation PIB 
                                    Case Else   'in this case the function Test_1st_Char gave negative answers except 0 and 1
                                        m_CommPort.Close()
                                        Is_LCIC_Port_OLD = False
                                        Exit Function
                                End Select
                        End Select
                        Exit Do
                    Loop   'end of Do loop

                    ' The caption is changed only once, guarded by Caption_defined_Flag. If it
                    ' holds "(detected:" after position 0, the version goes before that text and
                    ' the "(detected:..." tail moves to the end, so "Form (detected: X)" becomes
                    ' "Form V1.03, Card-Version <reply> (detected: X)"; otherwise sVersionFraction
                    ' is Nothing and adds nothing.
                    If Caption_defined_Flag = True Then
                    Else
                        Dim S2 As String = Me.Text
                        iDetectedCharOriginLoc = S2.IndexOf("(detected:")
                        If S2.Length > iDetectedCharOriginLoc Then
                            If iDetectedCharOriginLoc > 0 Then
                                sVersionFraction = " " & S2.Substring(CInt(iDetectedCharOriginLoc))
                                Me.Text = S2.Substring(0, CInt(iDetectedCharOriginLoc)) & "V1.03, Card-Version " & sCard_version
                            Else
                                Me.Text = S2 & " V1.03, Card-Version " & sCard_version
                            End If
                        Else
                            Me.Text = S2 & " V1.03, Card-Version " & sCard_version
                        End If
                        Me.Text = Me.Text & sVersionFraction
                        Caption_defined_Flag = True
                    End If

                    ' The five characters after iCharLoc are the numeric version; if they are
                    ' "1.031", fCard_version is 1.031 and iCard_version_EX is 1031, while
                    ' non-numeric text gives 0.19 and 190. A reply shorter than 15 characters
                    ' makes Substring throw, and the handler below closes the port and returns
                    ' False.
                    Dim s_CD_VersionX_XX As String = sCard_version.Substring(iCharLoc + 1, 5)
                    If IsNumeric2(s_CD_VersionX_XX) = True Then
                        fCard_version = CSng(s_CD_VersionX_XX)
                        iCard_version_EX = CInt(1000 * CDbl(s_CD_VersionX_XX))
                    Else
                        fCard_version = 0.19
                        iCard_version_EX = 190
                    End If
                    ' On success the port stays open with an empty input buffer for the caller.
                    m_CommPort.ClearInputBuffer()
                    Is_LCIC_Port_OLD = True
                    Exit Function   'end of simulation of Main

                Catch ex As Exception
                    ' A timeout restarts the outer loop until TimeoutCounter reaches 3, then a new
                    ' baud rate is tried; if none is found the user is told and False returned. A
                    ' ReadFile error or a write error goes straight to a baud-rate change.
                    If ex.Message = "Read Error: Timeout error" Then
                        If TimeoutCounter < 3 Then
                            Continue Do
                        Else
                            If Do_New_Baudrate(port) Then
                                GoTo Open_Port
                            End If
                            MsgBox("Could not open " & CStr(port) & " port. Try to reset the board.", , Text)
                            Is_LCIC_Port_OLD = False
                            Exit Function
                        End If
                    End If
                    If ex.Message = "Read Error: ReadFile error 0" Then
                        If Do_New_Baudrate(port) Then
                            GoTo Open_Port
                        End If
                    End If
                    If ex.Message.IndexOf("Write Error - Bytes Written ") >= 0 Then
                        If Do_New_Baudrate(port) Then
                            GoTo Open_Port
                        End If
                    End If
                    'In any situation with errors on closing ports should close ports
                    m_CommPort.Close()
                    ' Any other error, and any failed baud-rate change, ends here with the port
                    ' closed.
                    Is_LCIC_Port_OLD = False
                    Exit Function
                End Try
            Loop

        Catch ex As Exception
            ' The outer handler catches failures to open the port: it unchecks the port's entry in
            ' clstPorts (index port - 1) if present, then either reports the RS485 address or
            ' offers Yes/No, where No ends the program at once with End.
            If clstPorts.Items.Count > port - 1 Then
                clstPorts.SetItemChecked(port - 1, False)
            End If
            If RS485address_Flag Then
                MsgBox("Could not open " & CStr(port) & " port with address " & CurrRS485Address.ToString(), , Text)
            Else
                Dim dlgResult As DialogResult = MessageBox.Show("Could not open " & CStr(port) & " port." & _
                    ControlChars.Lf & ControlChars.Cr & "Possible problem: the board is in use by another application." & _
                    ControlChars.Lf & ControlChars.Cr & "Click 'Yes' to retry or 'No' to teminate program.", "Attention!!!", _
                                                     MessageBoxButtons.YesNo, _
                                                     MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                If dlgResult = Windows.Forms.DialogResult.No Then
                    End
                End If
            End If
            Is_LCIC_Port_OLD = False
        End Try
    End Function

    'Sub above does thehe actual A2D reading a returning A2D to main process
    'it is complex because of trying recover if weighing card is not responding trying different things

    Private Sub do_A2D_WGT()
        'The message "Could not open " & CStr(i) & " port. Try to reset the board." 
        'usually shows if another combination occupies unavailable port
        Dim iTimeStart, iTimeEnd As Integer  'This is used for testing
        Dim iErrorPlace As Integer
        ' Reopens the port and polls the card while A2D_WGT_Flag is True; nothing in this method
        ' sets it False, so the loop ends only when the flag is cleared by other code or an
        ' exception escapes to the handlers below.
        Try
            Dim iCounter As Long = 0
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                            COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            Try
                'code below turns ExtFilter OFF  whem move on AdvLev1 or Advlev2  and turns ON when move to Adv lev-3
                Init_ExtFTR_WGT()

                Do While A2D_WGT_Flag

                    ' iCounter wraps from 100001 to 0; since 0 Mod 5 = 0 the every-fifth-pass
                    ' display rhythm continues across the wrap.
                    iCounter = iCounter + 1
                    If iCounter > 100000 Then
                        iCounter = 0
                    End If
                    LbLForgotPassword.Visible = GrCurrentPassword.Visible

                    ' While Do_Suspend_Resune returns True, each pass sleeps 100 ms and only pumps
                    ' messages, with no port traffic.
                    If Do_Suspend_Resune() Then
                        Threading.Thread.Sleep(100)
                        GoTo Do_Application_Doevents
                    End If
                    ' A pending new password is saved once, then the password timer, its start
                    ' time and the timeout message are all cleared.
                    If Flag_New_Param_lock_PW = True Then
                        Save_PARAM_LOCK_PW()
                        Flag_New_Param_lock_PW = False
                        With Me.TimerPasswordTimeout
                            .Enabled = False
                        End With
                        Me.iStartTimeCurrentPassword = 0
                        With Me.LbLTimeoutMessage
                            .Text = ""
                            .Visible = False
                        End With
                    End If

                    ' While a start tick is set, the timer and message stay on; once elapsed ticks
                    ' exceed ParamLockPW.iCurrentPasswordTimeout, Do_AutoCancel runs. For example,
                    ' with a start of 10000 and a timeout of 60000, it fires from tick 70001 on.
                    If iStartTimeCurrentPassword <> 0 Then
                        Me.TimerPasswordTimeout.Enabled = True
                        With Me.LbLTimeoutMessage
                            .Visible = True
                        End With
                        If (GetTickCount() - iStartTimeCurrentPassword) > ParamLockPW.iCurrentPasswordTimeout Then
                            Do_AutoCancel()
                        End If
                    End If

                    Dim iATOD_read_time As Integer
                    iTimeStart = iTimeEnd
                    iTimeEnd = GetTickCount()


                    Dim s2 As String
                    Dim sA2Dvalue As String
                    Dim sgfWgt_current As String
                    Dim gfWgt_dummy As Single
                    Dim sCurResponse As String

                    Try  ' real life reading 

                        ' A set New_address_Flag uses up one pass without talking to the card and
                        ' is then cleared.
                        If New_address_Flag = True Then  'if flag exists don't call <> but WT or whatever 
                            New_address_Flag = False
                            GoTo Do_Application_Doevents
                        End If
                        If New_address_Flag = True Then  'this is exit scan_rs485 mode 
                            New_address_Flag = False 'reset the flag
                            GoTo Do_Application_Doevents
                        End If

                        ' "<" asks for the raw A/D count, read as up to 18 characters. A reply
                        ' without "mode" loses its last character, and the result is kept only if
                        ' numeric; otherwise the raw text stays for the checks below, such as
                        ' "Fill-mode". Zero bytes read calls DoStop.
                        m_CommPort.WriteCOM("<")
                        Dim Res As Integer
                        Res = m_CommPort.ReadCOM(18)
                        If Res > 0 Then
                            Dim S As String
                            sCurResponse = m_CommPort.InputStreamString
                            If sCurResponse.IndexOf("mode") < 0 Then
                                S = sCurResponse.Substring(0, Res - 1)
                                If IsNumeric2(S) Then
                                    sCurResponse = S

                                Else
                                End If
                            End If
                        Else
                            DoStop() 'new code to help eliminate a few problems 
                        End If
                    Catch ex As Exception
                        ' A port-not-open error reopens the port with the current settings, and
                        ' other errors go to CommunicationTest; either way the pass goes on to the
                        ' "?" weight read.
                        If ex.Message = "Please initialize and open port before using this method" Then
                            m_CommPort.Close()
                            A2D_WGT_Flag = True
                            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                                               COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                        Else
                            CommunicationTest(ex)
                        End If
                        iErrorPlace = 2
                        GoTo Try_Set1
                    End Try

Try_Set1:

                    Try  'ofut of real life readline
                        ' "?" returns the weight, read as up to 14 characters. "." is swapped for
                        ' DecSym so CSng parses it in the current culture, and the text before the
                        ' first CR becomes gfWgt_current and gfWgt_prev.
                        m_CommPort.WriteCOM("?")
                        m_CommPort.ReadCOM(14)
                        sgfWgt_current = m_CommPort.InputStreamString
                        If DecSym <> "." Then
                            sgfWgt_current = sgfWgt_current.Replace(".", DecSym)
                        End If
                        Dim iCR As Integer = sgfWgt_current.IndexOf(vbCr)
                        If iCR >= 0 Then  ' If Carriage return at position 7 (if Current Number="5" then Cur Wgt="5")
                            sgfWgt_current = sgfWgt_current.Substring(0, iCR)
                            gfWgt_dummy = CSng(sgfWgt_current)
                            gfWgt_current = CSng(sgfWgt_current)
                            gfWgt_prev = gfWgt_current
                            ' The weight is reformatted with gsCurResolutionFormat and roughly
                            ' centred in 8 characters: "12.5" (length 4) gets CInt(2) = 2 leading
                            ' spaces, length 5 gets CInt(1.5) = 2, length 6 gets 1, and lengths of
                            ' 7 or more get none.
                            sgfWgt_current = gfWgt_dummy.ToString(gsCurResolutionFormat)
                            Dim leftSpaces As String = ""
                            Dim ilenth As Byte = CByte(sgfWgt_current.Length)
                            If ilenth < 7 Then
                                leftSpaces = New String(" "c, CInt(0.5 * (8 - ilenth)))
                            End If
                            sgfWgt_current = leftSpaces & sgfWgt_current
                            s2 = sgfWgt_current
                        End If

                    Catch ex As Exception
                        If ex.Message = "Please initialize and open port before using this method" Then
                            m_CommPort.Close()
                            A2D_WGT_Flag = True
                            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                                               COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                        Else
                            CommunicationTest(ex)
                        End If
                        iErrorPlace = 2
                        GoTo Try_Set2
                    End Try
Try_Set2:
                    sA2Dvalue = sCurResponse
                    ' A numeric A/D reply resets NotNumberCounter. Every fifth pass updates the
                    ' displays and stability text; the other passes feed Get_StAbility and
                    ' Overflow_test and jump to the message pump, so Cur_A2D is set and the input
                    ' buffer cleared only on every fifth pass.
                    If IsNumeric2(sCurResponse) Then
                        NotNumberCounter = 0
                        If iCounter Mod 5 = 0 Then
                            DLED_CurWgt.Text = sgfWgt_current
                            DigitalLED1.Text = sgfWgt_current

                            ' Stability is 100 * (1 - spread / 16777216) ^ 30, where spread is
                            ' Max_A2D - Min_A2D. A spread of 16777 gives about 0.999 ^ 30 ≈
                            ' 0.9704, shown as "Stability 97.04...%". Results of exactly 0 or 100,
                            ' such as a zero spread, leave the label unchanged.
                            Dim D2D As Double = 1 - (Max_A2D - Min_A2D) / (16777216)
                            D2D = 100 * (D2D ^ (30.0))
                            If D2D > 0.0 And D2D < 100.0 Then
                                Me.LbLStability.Text = "Stability " & D2D.ToString("0.000000") & "%"
                            Else
                            End If
                            Stability_Flag = False
                        Else
                            Get_StAbility(CInt(sCurResponse))
                            Overflow_test(CInt(sCurResponse))
                            GoTo Do_Application_Doevents
                        End If
                        Cur_A2D = CLng(sCurResponse)
                    Else
                        ' "Fill-mode" is accepted silently, and other non-numeric replies are
                        ' counted. Past N_Flag_No, CommunicationTest2 asks the user, and it asks
                        ' again on every later non-numeric pass because only a numeric reply
                        ' resets the counter.
                        If sCurResponse = "Fill-mode" Then

                        Else
                            NotNumberCounter = NotNumberCounter + 1
                            If NotNumberCounter > N_Flag_No Then
                                CommunicationTest2("====>>>>")
                            End If
                        End If
                    End If
                    ' Clearing here keeps leftover characters out of the next "<" reply.
                    m_CommPort.ClearInputBuffer()
Do_Application_Doevents:
                    ' DoEvents keeps the form responsive and lets its timers and handlers run,
                    ' since the polling loop never returns to the message loop by itself.
                    System.Windows.Forms.Application.DoEvents()
                Loop
                m_CommPort.Close()

            Catch ex As Exception
                ' Exceptions that escape the loop end the method; iErrorPlace only records, in a
                ' local, which level caught them.
                iErrorPlace = 3
            End Try
        Catch ex As Exception
            iErrorPlace = 4
        End Try
    End Sub
    'Attached message boxes were used for test purpose of finding problems 
    'If message box shows then one need run simulation with break until apears test message(s)
    Private Sub CommunicationTest(ByVal exp As Exception)
        ' A "Write Error - Bytes Written" message is taken as a disconnected card: after the
        ' notice the application ends with End. Any other error calls Activate485_adress to
        ' reactivate the RS485 address.
        Dim sExp As String = exp.Message
        Dim iPosError As Integer = sExp.IndexOf("Write Error - Bytes Written ")
        If iPosError >= 0 Then
            MessageBox.Show("Card not connected", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End
        End If
        If Activate485_adress() = False Then
        End If
    End Sub

    Private Sub CommunicationTest2(ByVal s As String)
        ' Yes (not the default) ends the application through Do_End_Application; No reopens the
        ' port with the current settings and sets A2D_WGT_Flag to True so polling carries on.
        Dim dlgResult As DialogResult = MessageBox.Show("Card not connected. Do you wish terminate application? " & s, "Attention!!!", _
                                                     MessageBoxButtons.YesNo, _
                                                     MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
        If dlgResult = Windows.Forms.DialogResult.Yes Then
            Do_End_Application()
        Else
            m_CommPort.Close()
            A2D_WGT_Flag = True

            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                               COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
        End If
        Return
    End Sub

    Private Sub USBCommunicationTest(ByVal s As String)
        Dim iCounetr As Integer

        ' The port is closed before the prompt so the card can be reconnected; on No, the code
        ' pumps messages for 20 x 200 ms, about 4 s, before reopening.
        m_CommPort.Close()

        Dim dlgResult As DialogResult = MessageBox.Show("No response from card. Check connection and: " & _
                        "Click 'No' to retry or 'Yes' to terminate application" & s, "Attention!!!", _
                                                     MessageBoxButtons.YesNo, _
                                                     MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
        Refresh()
        If dlgResult = Windows.Forms.DialogResult.Yes Then
            Do_End_Application()
        Else
            For iCounetr = 1 To 20
                Delay(200)
                Application.DoEvents()
            Next
            m_CommPort.Close()
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                               COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
        End If
    End Sub


    Private Sub Overflow_test(ByVal a2d As Integer)
        ' Counts at or above 8388408 show csOverflow and counts at or below -8388408 show
        ' csUnderflow, and the label then replaces the digital display. For example, 8388500 shows
        ' "Overflow" and hides DLED_CurWgt, while 1000 clears the label and shows the display.
        Overflow_Flag = True
        If a2d >= 8388408 Then
            LbLWeight.Text = csOverflow
        Else
            If a2d <= -8388408 Then
                LbLWeight.Text = csUnderflow
            Else
                LbLWeight.Text = ""
                Overflow_Flag = False
            End If
        End If


        If Overflow_Flag Then
        Else
        End If

        LbLWeight.Visible = Overflow_Flag
        DLED_CurWgt.Visible = Not (LbLWeight.Visible)

        If bo_Analog_Output_Frm_is_Open Then

        End If
    End Sub

    Private Sub Do_Overflow_disable(ByVal FT As Boolean)
        'FT = False then  "Overflow_Label.Visibl" = True & "DLED_CurWgt.Visible" = False 
        'FT = True then  "Overflow_Label.Visibl" = False & "DLED_CurWgt.Visible" = True 
        'Overflow_Flag = True then by purpose disabel the display  numerical values 
        Overflow_Flag = Not (FT)
        LbLWeight.Visible = Overflow_Flag
        DLED_CurWgt.Visible = Not (LbLWeight.Visible)
    End Sub

    Public Sub Read_LCIC_WIM(ByVal R_command As String, ByRef txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String, ByVal defaultValue As String)
        Dim i As Integer
        ' R_command holds a command character, a record number and a CR; srecNum is the text
        ' between the first character and the CR.
        Dim commandIndex As Integer = R_command.IndexOf(vbCr)
        Dim srecNum As String
        If commandIndex >= 0 Then
            srecNum = R_command.Substring(1, commandIndex - 1)
        End If

        ' i is the number of leading reply characters compared with srecNum: the full length of
        ' srecNum when the record number is at least N_Flag_No, otherwise 1.
        If CInt(srecNum) >= N_Flag_No Then
            i = 2 'this if the length of receipt index when the value is more than 9			
            i = srecNum.Length
        Else
            i = 1 'this if the length of receipt index less than or equal to 9
        End If
        Dim iTrap As Integer = 0
        Do
            sResponse = ""
            ' this is the length of the string that will be taken form the  buffer""
            If Get_Response_From_LCIC(R_command, 25 + i, sResponse) = False Then 'The last one is in order to handle longer index responses 
                GoTo Next1
            End If
            Dim lenth As Integer = sResponse.Length
            ' A reply that does not start with the record number is not accepted. One containing
            ' "Cow" aborts the read with a message. After N_Flag_No such replies the board is taken
            ' out of a running mode.
            If sResponse.Substring(0, i) <> srecNum Then
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()
                If sResponse.IndexOf("Cow") >= 0 Then
                    MessageBox.Show("Card is buzy in Cow-mode", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' iTrap is not reset after a successful mode exit, so once it reaches N_Flag_No
                ' every further mismatch tries the exit again.
                iTrap += 1
                If iTrap >= N_Flag_No Then
                    ' Exit_From_XXX_mode returning 1 retries the read and 0 ends the application;
                    ' any other result tries "Cow-mode" the same way, and if that also gives
                    ' neither value "Error reading" is shown.
                    Dim res As Integer = Exit_From_XXX_mode(sResponse, "Wim-mode")
                    If res = 1 Then
                        Continue Do
                    ElseIf res = 0 Then
                        Do_End_Application()
                    Else
                        res = Exit_From_XXX_mode(sResponse, "Cow-mode")
                        If res = 1 Then
                            Continue Do
                        ElseIf res = 0 Then
                            Do_End_Application()
                        End If
                    End If
                    MessageBox.Show("Error reading", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                ' adding the following code in order to accomedate from 1 to 9999 line length 
                Dim sEnd As Integer
                sEnd = sResponse.LastIndexOf(vbCr)
                ' A reply with no CR after the value (cut short) gives the default, as an
                ' unparsable value does.
                If sEnd <= i Then
                    Do_defaultValue(txtControl, defaultValue)
                    Exit Do
                End If
                ' The value is the text after the record number and one separator, up to the last
                ' CR. With i = 2, "12 3.5" followed by CR has its CR at index 6, so Substring(3,
                ' 3) gives "3.5".
                Dim sFormatResponse As String = sResponse.Substring(i + 1, sEnd - 1 - i)
                sResponse = sResponse.Substring(i + 1)

                sResponse = sFormatResponse
                ' The point is replaced by DecSym only when it appears after the first character;
                ' Convert.ToSingle then parses in the current culture, and a good value is
                ' formatted with sResponseFormat, coloured black on white and advances the
                ' progress bar by 5.
                If sResponse.IndexOf(".") > 0 Then
                    If DecSym <> "." Then
                        sResponse = sResponse.Replace(".", DecSym)
                    End If
                End If

                Try
                    txtControl.Text = Convert.ToSingle(sResponse).ToString(sResponseFormat)
                    txtControl.ForeColor = System.Drawing.Color.Black
                    txtControl.BackColor = System.Drawing.Color.White
                    Add_Step_Show_ProgrBar(5)  '  Me.ProgressBar1.Value = Me.ProgressBar1.Value + 5
                Catch ex As Exception
                    Do_defaultValue(txtControl, defaultValue)
                End Try
                Exit Do
            End If
        Loop
Next1:
    End Sub

    Public Function Get_Response_From_LCIC(ByVal CommandString As String, ByVal ResponseLength As Integer, _
                                              ByRef ResponseString As String) As Boolean

        ' Closes and reopens the port on every call so each exchange starts fresh, and closes it
        ' again before returning True. The first command character is sent alone, through
        ' WriteCOM_New when iActivateNewAddress is positive, and the rest after 13 ms.
        Dim sModule As String = "Get_Response_From_LCIC"
        Dim sErrorDscr As String = ""

        Try
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            Dim Ticks_Current, Ticks_Prev As Long
            Ticks_Current = 0
            Dim iBadCounter As Integer = 0
            Dim iReadAttempt As Integer = 0
            Try
                Dim RS485_cmnd As String
                RS485_cmnd = CommandString.Substring(0, 1) ' RS485 command 
Do_RS485_Command:
                Do
                    If iActivateNewAddress > 0 Then
                        m_CommPort.WriteCOM_New(RS485_cmnd)
                    Else
                        m_CommPort.WriteCOM(RS485_cmnd)
                    End If

                    Dim SCI_cmnd As String = CommandString.Substring(1)  'SCI command

                    System.Threading.Thread.Sleep(13) ' if time between characters  hhh<13ms it will start responsing after first h and only the beginning will be displayed. 
                    m_CommPort.WriteCOM(SCI_cmnd)
Get_Again:
                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(20) 'in case not stable increase sleeping time
                    Dim iBytesRead As Integer = 0
                    Try
                        iBytesRead = m_CommPort.ReadCOM(ResponseLength)
                        If iBytesRead > 0 Then
                            ResponseString = m_CommPort.InputStreamString
                            ResponseString = ResponseString.Substring(0, iBytesRead)
                            m_CommPort.Close()
                            Return True
                        End If
                    Catch ex As Exception
                        ' On timeouts the code first re-reads up to 5 times, sleeping iReadAttempt
                        ' * ci_MaxItemsLastGraph ms; because iReadAttempt stays at 5, each of up
                        ' to 5 later re-sends gets one read, 11 reads in all, before "Else 1" is
                        ' logged. Other errors log "Else 2".
                        If ex.Message = "Read Error: Timeout error" Then
                            If iReadAttempt < 5 Then
                                iReadAttempt += 1
                                Threading.Thread.Sleep(iReadAttempt * ci_MaxItemsLastGraph)
                                GoTo Get_Again
                            Else 'try new baudrate
                                If iBadCounter < 5 Then
                                    iBadCounter += 1
                                    Threading.Thread.Sleep(iReadAttempt * ci_MaxItemsLastGraph)
                                    GoTo Do_RS485_Command
                                End If
                                sErrorDscr = "Else 1"
                                Add_to_ErrorLogFileName(Me.sModule & " " & sModule & " " & sErrorDscr)
                            End If
                        Else
                            sErrorDscr = "Else 2"
                            Add_to_ErrorLogFileName(Me.sModule & " " & sModule & " " & sErrorDscr)
                        End If

                    End Try
                    ' A read that returns zero bytes without an exception also leaves the loop,
                    ' and the method closes the port and returns False.
                    Exit Do
                Loop

                m_CommPort.Close()
                Return False

            Catch ex As Exception
                Return False
            End Try
        Catch ex As Exception
            ResponseString = ""
            m_CommPort.Close()
            Return False
        End Try
    End Function

    Private Sub txtFilter1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Passes the filter-1 limits and the iFilter1 value to Txt_box_Changed, the shared check
        ' for text-box edits.
        Txt_box_Changed(sender, iFilter1Min, iFilter1Max, iFilter1)
    End Sub
    Private Sub AdvancedLevel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Sets only the mouse-down flag; the handler does nothing else.
        MouseDown_True__Up_False_Flag = True
    End Sub

    Private Sub SaveToBoard_Filters()
        ' Only prepares ProgressBar1 as a 0 to 30 scale at 0 and shows it; each Write_LCIC_WIM
        ' call adds N_Flag_No, and each good Read_LCIC_WIM value adds 5 through
        ' Add_Step_Show_ProgrBar.
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = 30
        Me.ProgressBar1.Visible = True
        Me.ProgressBar1.Value = 0
    End Sub

    Public Sub Write_LCIC_WIM(ByVal W_command As String, ByVal txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Try
            Dim i As Integer
            Dim iAttempt As Integer = 0
            ' W_command is split at its first CR: Command1st is everything up to and including the
            ' CR, CommandEnd is the record number between the first character and the CR, and
            ' Command2nd is the value part sent afterwards. Both reads use W_command.Length + 1 as
            ' the length.
            Dim CommandIndex As Integer = W_command.IndexOf(vbCr)
            Dim Command1st, Command2nd, CommandEnd As String
            If CommandIndex >= 1 Then
                CommandEnd = W_command.Substring(1, CommandIndex - 1)
                Command1st = W_command.Substring(0, CommandIndex + 1)
                Command2nd = W_command.Substring(CommandIndex + 1)
            End If
            Dim r As Integer = W_command.Length + 1

            Do
                If Get_Response_From_LCIC(Command1st, r, sResponse) Then

                    ' The first reply is cut before its CR, and a reply with no CR at position 1
                    ' or later is retried up to 5 times. An echo equal to CommandEnd replaces
                    ' Command1st with the bare record number, which prefixes the final response.
                    CommandIndex = sResponse.IndexOf(vbCr)
                    If CommandIndex >= 1 Then
                        sResponse = sResponse.Substring(0, CommandIndex)
                    Else
                        iAttempt += 1
                        If iAttempt < 5 Then
                            Continue Do
                        End If
                    End If

                    If sResponse = CommandEnd Then
                        Command1st = sResponse
                    Else
                    End If
                End If
                Exit Do
            Loop

            ' A DecSym found after the first character is turned back into ".", so the card gets a
            ' point whatever the local decimal symbol.
            If DecSym <> "." Then
                If Command2nd.IndexOf(DecSym) > 0 Then
                    Command2nd = Command2nd.Replace(DecSym, ".")
                End If
            End If

            If Get_Response_From_LCIC(Command2nd, r, sResponse) Then
            End If
            sResponse = Command1st & vbCr & sResponse
            Dim ssResponse As String = sResponse
            Dim Reponse_len As Integer = sResponse.Length
            Dim TitleEnd_len As Integer = CommandEnd.Length
            ' The value is taken between the record number and "OK", dropping the character just
            ' before "OK". For "12", CR, "3.50OK", "OK" is at index 7, and Substring(3, 3) gives
            ' "3.5". A numeric value is formatted with sResponseFormat; other text is shown as it
            ' is.
            i = sResponse.IndexOf("OK")
            If i > 2 Then ' response contains "0OK\r"
                ssResponse = ssResponse.Substring(TitleEnd_len + 1, i - TitleEnd_len - 2)
                If IsNumeric2(ssResponse) Then
                    txtControl.Text = Convert.ToSingle(ssResponse).ToString(sResponseFormat)
                Else
                    txtControl.Text = ssResponse
                End If

            End If
            ' The bar advances by N_Flag_No only while that stays within Maximum. Any exception in
            ' this method ends it without a message.
            If Me.ProgressBar1.Value + N_Flag_No <= Me.ProgressBar1.Maximum Then
                Me.ProgressBar1.Value = Me.ProgressBar1.Value + N_Flag_No
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FrmLCIC_WIM_CATCH_WEIGHER_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Hands the cancel arguments to FrmLCIC_Closing, so that routine can keep the form open.
        FrmLCIC_Closing(e)
    End Sub

    Private Function WarningBeforeExit_old() As Boolean
        ' Returns True only for Yes; No is the default button. Refresh repaints the form after the
        ' dialog closes.
        Dim dlgResult As DialogResult = MessageBox.Show(sAreUsureUwant2ExitFromLCW, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        Me.Refresh()
        If dlgResult = DialogResult.Yes Then
            Return True
        End If
        Return False
    End Function

End Class
End Namespace

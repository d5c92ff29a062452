' Probes a serial or USB port for a load-cell card, runs the polling loop that reads raw A/D and
' weight values into the form's displays, and reads or writes single card parameters as command
' and reply exchanges. Get_Response_From_LCIC carries every parameter exchange: it reopens the
' port at iBaudRateCur, sends the command's first character apart from the rest, and returns the
' reply cut to the bytes read; Read_LCIC_WIM and Write_LCIC_WIM parse what it returns. The methods
' share m_CommPort, m_LCICPort, iBaudRateCur, iActivateNewAddress and A2D_WGT_Flag, and most of
' them close and reopen the port themselves instead of assuming its state. Error handling compares
' exception message text and jumps to labels to retry, to try the next baud rate, or to end the
' application.
Option Explicit On
Imports System.ComponentModel
Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once the card answers the "V" command with a usable reply, storing the port in
    ''' m_LCICPort and the reply in sCard_version. Port numbers are 1-based here: Serial_Number and
    ''' the checked port list are both indexed with port - 1. Each jump back to Start, made after
    ''' Do_New_Baudrate returns True, resets TimeoutCounter, so every baud rate gets its own retry
    ''' count.
    ''' </summary>
    Function Is_LCIC_Port_OLD(ByVal port As Integer) As Boolean
Start:
        m_LCICPort = port
        TimeoutCounter = 0
        Try

            ' Closing first releases a port left open by an earlier probe or by the polling loop;
            ' the reopen uses the iBaudRateCur current at that moment, which is how a retry from
            ' Start picks up a new rate.
            m_CommPort.Close()
            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                                COMport_DirectUSB.DataStopBit.StopBit_1, _
                                                4096)
            Else
                m_CommPort.SerialNumber = Serial_Number(port - 1)
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                                COMport_DirectUSB.DataStopBit.StopBit_1, _
                                                4096)
            End If

ToOpen_first:
            Dim iBytesRead As Integer
            Dim iFlush As Integer

' Failures from here on go to the inner Catch, which sorts them by message; failures of Close or
' Open above go to the outer Catch, which unchecks the port and prompts the user.
Restart:    Try
ReadAgain:
                ' Clearing the input on every attempt drops leftover bytes of an earlier reply, so
                ' the version read below sees only the new answer.
                m_CommPort.ClearInputBuffer()

                ' Address handling depends on the port name: USB ports other than USB2SCI use
                ' address 0 and skip activation, USB2SCI scans for RS485 addresses only when no
                ' address form exists yet, and RS232 skips activation when SerialPortAddr0_FLag is
                ' set.
                If sShortPortName.IndexOf("USB") >= 0 Then
                    If sShortPortName.IndexOf("USB2SCI") < 0 Then ' not USB2SCI
                        iFirstRS485Address = 0
                        GoTo ReadVersion
                    Else ' USB2SCI
                        If F_SEL_RS485Address Is Nothing Then
                            iFlush = F_SEL_PRT.Scan_RS_485_Address() ' must be before ActivateNewAddress_New and after ClearInputBuffer
                        End If

                    End If ' USB2SCI
                Else ' RS232 setup
                    If SerialPortAddr0_FLag Then GoTo ReadVersion
                End If '  RS232 setup

ActivateNewAdd:
                ' A negative result means no answer at that address. iBytesRead serves here as the
                ' attempt counter, so activation is tried four times in all, with 555 ms pauses
                ' and UI events between, before the user is told to pick another address.
                iActivateNewAddress = ActivateNewAddress_New(iFirstRS485Address)
                If iActivateNewAddress < 0 Then

                    iBytesRead += 1
                    If iBytesRead <= 3 Then
                        DoEventsAndDelay(555)
                        GoTo ActivateNewAdd
                    End If
                    sFirstRS485Address = iFirstRS485Address
                    MessageBox.Show("No response from address " & sFirstRS485Address & _
                                "" & vbLf & vbCr & "Please select another address.", _
                                "Attention!!!", MessageBoxButtons.OK)
                    ' Showing the address form and returning False leaves the next attempt, with
                    ' another address, to the user and the caller.
                    F_SEL_RS485Address.Visible = True
                    iPrev_RS485Address = iPrev_RS485Address
                    Return False
                Else
                End If
                ' On success the activated address becomes current and the address form, when one
                ' exists, is hidden.
                CurrRS485Address = iFirstRS485Address
                Update_RS485Address(iFirstRS485Address) ' as found
                If F_SEL_RS485Address Is Nothing Then
                Else
                    F_SEL_RS485Address.Hide()
                End If
ReadVersion:
                ' The card gets 100 ms to answer before up to 20 bytes are read. TimeoutCounter
                ' counts these reads for the current baud rate and caps both the re-reads below
                ' and the timeout retries in the Catch.
                m_CommPort.WriteCOM("V")
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()
                TimeoutCounter += 1
                Dim x1 As Integer
                x1 = m_CommPort.ReadCOM(20)
                sCard_version = m_CommPort.InputStreamString
                Dim i7 As Short
                ' i7 is the offset of the numeric version: four characters starting at index i7 +
                ' 1 = 10 are tested further down.
                i7 = 9
                Dim s8 As String
                ' Only the first character decides the case. An empty reply makes Substring throw,
                ' and that exception does not match any message in the Catch, so the port is
                ' closed and False returned.
                s8 = sCard_version.Substring(0, 1)
                Select Case s8
                    Case "V"

                    Case Else
                        Select Case Test_1st_Char(s8)
                            ' Results -10 and 1 re-read the version until TimeoutCounter reaches
                            ' 5, then try the next baud rate from Start, and give False when no
                            ' rate is left. Result 0 terminates the program, and 9 is accepted
                            ' like "V".
                            Case -10, 1
                                If TimeoutCounter < 5 Then
                                    GoTo ReadAgain ' try reading version one more time
                                End If
                                m_CommPort.Close()
                                If Do_New_Baudrate(port) Then
                                    GoTo Start
                                End If
                                Return False
                            Case 0
                                End

                            Case 9
                                i7 = 9 ' in case of 'Vers
                            Case Else
                                m_CommPort.Close()
                                Return False
                        End Select
                End Select

                'CHANGED FOR SCI_Card
                If Caption_defined_Flag Then
                Else
                    Dim sCurText As String
                    Dim iC2 As Short
                    sCurText = Me.Text
                    ' When "(detected:" is found past the start, the version is inserted before it
                    ' and the detected part is moved to the end. For example, "Params (detected:
                    ' COM3)" becomes "Params V1.05, Card-Version " plus the reply, followed by "
                    ' (detected: COM3)". When it is absent (-1) or at index 0, the version text is
                    ' appended to the whole caption.
                    iC2 = sCurText.IndexOf("(detected:")
                    Dim sDetected As String
                    If sCurText.Length > iC2 Then
                        If iC2 > 0 Then
                            sDetected = " " & sCurText.Substring(iC2)
                            Me.Text = sCurText.Substring(0, iC2) & "V1.05, Card-Version " & sCard_version
                        Else
                            Me.Text = sCurText & " V1.05, Card-Version " & sCard_version
                        End If
                    Else
                        Me.Text = sCurText & " V1.05, Card-Version " & sCard_version

                    End If
                    Me.Text &= sDetected
                    Caption_defined_Flag = True
                End If

                ' fCard_version changes only when the four characters at indices 10 to 13 are
                ' numeric, and otherwise keeps its earlier value. A reply shorter than 14
                ' characters throws here and ends in the Catch with False.
                If IsNumeric2(sCard_version.Substring(i7 + 1, 4)) Then
                    fCard_version = sCard_version.Substring(i7 + 1, 4)
                Else
                End If
                ' On success the port is left open with its input cleared, so the caller can use
                ' the card at once.
                m_CommPort.ClearInputBuffer()
                Return True
            Catch ex As System.Exception
                ' Timeouts go back to Restart while TimeoutCounter is below 3. Restart clears the
                ' input buffer but not the counter. After that the next baud rate is tried, and
                ' when none is left the user is told to reset the board. A ReadFile error 0 or a
                ' write error also moves to the next rate; any other error falls through to
                ' closing the port and returning False.
                If ex.Message = "Read Error: Timeout error" Then
                    If TimeoutCounter < 3 Then
                        GoTo Restart
                    Else
                        If Do_New_Baudrate(port) Then
                            GoTo Start
                        End If
                        MsgBox("Could not open " & port & " port. Try to reset the board.", , Me.Text)
                        Return False
                    End If
                ElseIf ex.Message = "Read Error: ReadFile error 0" Then
                    If Do_New_Baudrate(port) Then
                        GoTo Start
                    End If
                End If
                If ex.Message.IndexOf("Write Error - Bytes Written ") >= 0 Then
                    If Do_New_Baudrate(port) Then
                        GoTo Start
                    End If
                End If

Retry:
                m_CommPort.Close()
                Return False
            End Try

        Catch ex As System.Exception
            ' Reached when the port cannot be closed or opened. The list entry is unchecked only
            ' if index port - 1 exists. On the No branch the program stops with End. Choosing Yes
            ' just returns False, so the retry is left to the caller.
            If clstPorts.Items.Count > port - 1 Then
                clstPorts.SetItemChecked(port - 1, False)
            End If
            If RS485address_Flag Then
                MsgBox("Could not open " & port & " port with address " & CurrRS485Address.ToString, , Me.Text)
            Else
                Dim iResult As DialogResult
                iResult = MessageBox.Show("Could not open " & port & " port." & vbLf & vbCr _
                     & "Possible problem: the board is in use by another application." _
                     & vbLf & vbCr & "Click 'Yes' to retry or 'No' to teminate program.", "Attention!!!", _
                                                  MessageBoxButtons.YesNo, MessageBoxIcon.Warning, _
                                                    MessageBoxDefaultButton.Button1)
                If iResult = DialogResult.No Then
                    End
                End If

            End If
            Return False
        End Try


    End Function

 
    ''' <summary>
    ''' Polling loop that runs until A2D_WGT_Flag is cleared elsewhere. Each pass sends "&lt;" for
    ''' the raw A/D value and "?" for the weight. Application.DoEvents at Begin keeps the form
    ''' responsive and lets event handlers stop the loop or request an address change. An exception
    ''' that escapes the inner handlers ends the loop through the empty outer Catch blocks.
    ''' </summary>
    Private Sub do_A2D_WGT()
        Try
            Dim A2D As Long = 0
            Dim iA2D As Integer
            m_CommPort.Close()
            ' Set before the loop so it starts. Get_Response_From_LCIC and CommunicationTest2 also
            ' set it True when they reopen the port, so a parameter exchange does not stop
            ' polling.
            A2D_WGT_Flag = True

            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                                COMport_DirectUSB.DataStopBit.StopBit_1, _
                                                4096)
           

            Try


                Init_ExtFTR_WGT()
                Dim sFTR As String
                Dim iLenFTR As Integer

                Dim iStart_tick_cnt, iEnd_Tick_cnt As Integer

                While A2D_WGT_Flag
                    A2D += 1
                    ' The pass counter wraps after 100000 to keep A2D Mod 5 defined. Because both
                    ' 100000 and 0 are multiples of 5, the wrap gives two display passes in a row.
                    If A2D > 100000 Then
                        A2D = 0
                    End If

                    ' While suspended, a pass only sleeps 100 ms and still reaches Begin, so UI
                    ' events keep being handled.
                    If Do_Suspend_Resune() Then

                        System.Threading.Thread.Sleep(100)
                    Else

                        ' The previous pass's end tick becomes the start tick, so the pair
                        ' brackets one pass.
                        iStart_tick_cnt = iEnd_Tick_cnt
                        iEnd_Tick_cnt = GetTickCount()

                        Dim dwt As Single
                        Dim sCurWgt As String
                        Dim sWgt_A2D As String


                        Try
new_add_1:
                            ' A pending address change skips the rest of this pass. The flag is
                            ' cleared, so only one pass is skipped.
                            If New_address_Flag Then
                                New_address_Flag = False
                                GoTo Begin
                            End If
                            If New_address_Flag Then
                                New_address_Flag = False
                                GoTo Begin
                            End If
                            m_CommPort.WriteCOM("<")
                            Delay(111)
                            ' The card gets 111 ms to answer "<" before up to 18 bytes are read. A
                            ' reply without "mode" loses its last byte, and replaces sFTR only if
                            ' what remains is numeric. A reply with "mode" is kept whole so the
                            ' "Fill-mode" check below can match it. Reading zero bytes calls
                            ' DoStop.
                            iLenFTR = m_CommPort.ReadCOM(18)
                            If iLenFTR > 0 Then
                                sFTR = m_CommPort.InputStreamString

                                If sFTR.IndexOf("mode") < 0 Then
                                    sWgt_A2D = sFTR.Substring(0, iLenFTR - 1)

                                    If IsNumeric2(sWgt_A2D) Then
                                        sFTR = sWgt_A2D
                                    Else

                                    End If

                                End If
No_A2d:
                            Else
                                DoStop()
                            End If


                        Catch exp2 As Exception
                            ' A closed port is reopened at the current port and rate, and polling
                            ' goes on. Other errors go to CommunicationTest, which ends the
                            ' application only on a write error.
                            If exp2.Message = "Please initialize and open port before using this method" Then
                                m_CommPort.Close()
                                A2D_WGT_Flag = True
                                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                             COMport_DirectUSB.DataStopBit.StopBit_1, _
                                             4096)
                            Else

                                CommunicationTest(exp2)
                            End If
                        End Try

                        Try
                            m_CommPort.WriteCOM("?")
                            '-------Read the present weight
                            Dim iLen As Integer
                            ' The weight reply is read as up to 14 bytes and is valid only up to
                            ' its first CR. Without a CR, sCurWgt keeps the raw reply and the
                            ' stored weights stay as they were.
                            iLen = m_CommPort.ReadCOM(14)

                            sCurWgt = m_CommPort.InputStreamString
                            ' The card sends "." as its decimal point. The assignment to the
                            ' Single dwt converts using the current culture, so the point is first
                            ' replaced by DecSym. For example, "12.5" becomes "12,5" where the
                            ' symbol is a comma.
                            If DecSym <> "." Then
                                sCurWgt = sCurWgt.Replace(".", DecSym)
                            End If
                            Dim iDetectDataEnd2 As Integer
                            iDetectDataEnd2 = sCurWgt.IndexOf(vbCr) ' vbCr
                            If iDetectDataEnd2 >= 0 Then
                                sCurWgt = sCurWgt.Substring(0, iDetectDataEnd2)
                                dwt = sCurWgt
                                gfWgt_current = sCurWgt
                                gfWgt_prev = gfWgt_current
                                sCurWgt = dwt.ToString(gsCurResolutionFormat) '"0.000"

                                Dim sFirst5Space As String = ""
                                Dim iLen5 As Byte
                                iLen5 = sCurWgt.Length
                                If iLen5 < 7 Then
                                    ' Short values get a left pad of 0.5 * (8 - length) spaces,
                                    ' converted to Integer with banker's rounding. Length 6 gets 1
                                    ' space, length 5 gets 1.5 rounded to 2, and length 3 gets 2.5
                                    ' rounded to 2.
                                    sFirst5Space = New String(ChrW(32), 0.5 * (8 - iLen5))
                                End If
                                sCurWgt = sFirst5Space & sCurWgt

                                sWgt_A2D = sCurWgt
                            End If

                        Catch exp As Exception
                            If exp.Message = "Please initialize and open port before using this method" Then
                                m_CommPort.Close()
                                A2D_WGT_Flag = True
                                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                             COMport_DirectUSB.DataStopBit.StopBit_1, _
                                             4096)
                            Else

                                CommunicationTest(exp)
                            End If
                        End Try
                        ' When the A/D reply is numeric, every fifth pass refreshes the weight
                        ' displays and the stability label. The other passes update the stability
                        ' and overflow state and jump to Begin, so on those passes Cur_A2D is not
                        ' assigned and the input buffer is not cleared.
                        If IsNumeric2(sFTR) Then
                            NotNumberCounter = 0


                            If A2D Mod 5 = 0 Then


                                Me.DLED_CurWgt.Text = sCurWgt
                                Me.DigitalLED1.Text = sCurWgt
                                Dim fStability_coeff As Double
                                ' The A/D spread Max_A2D - Min_A2D is taken as a fraction of
                                ' 16777216, and one minus that fraction is raised to the 30th
                                ' power. For a spread of 16777, the base is about 0.999, and
                                ' 0.999^30 gives about 97.04%. A spread of 0 gives exactly 100,
                                ' which fails the test below, so the label keeps its earlier text.
                                fStability_coeff = 1 - (((0 + Max_A2D - Min_A2D)) / (16777216))
                                fStability_coeff = 100 * fStability_coeff ^ (30)
                                If 0 < fStability_coeff And fStability_coeff < 100 Then
                                    Me.LbLStability.Text = "Stability " & fStability_coeff.ToString("0.000000") & "%"
                                Else
                                End If


                                Stability_Flag = False
                            Else

                                Get_StAbility(sFTR)
                                Overflow_test(sFTR)
                                GoTo Begin
                            End If

                            Cur_A2D = sFTR

                        Else
                            ' "Fill-mode" replies are ignored. Any other non-numeric reply counts
                            ' toward N_Flag_No, and once the count is passed the user is asked
                            ' whether to terminate. A numeric reply resets the count.
                            If sFTR = "Fill-mode" Then
                            Else
                                NotNumberCounter += 1
                                If NotNumberCounter > N_Flag_No Then


                                    CommunicationTest2("====>>>>")
                                End If
                            End If

ToEnd1:
                        End If
                        m_CommPort.ClearInputBuffer()
                    End If
Begin:
                    Application.DoEvents()
                End While
                m_CommPort.Close()

            Catch exp As System.Exception

            End Try
        Catch exp As System.Exception
        End Try


    End Sub
    Private Sub CommunicationTest(ByVal exp As System.Exception)
        ' Update_PW_Timeout is called before the message box, as it is around every prompt in this
        ' class.
        Update_PW_Timeout()
        Dim index As Integer
        Dim sCurrWidget As String
        sCurrWidget = exp.Message
        ' Only a message containing the write-error phrase ends the application. Every other error
        ' is ignored here.
        index = sCurrWidget.IndexOf("Write Error - Bytes Written ")
        If index >= 0 Then

            MessageBox.Show("Card not connected", "Attention!!!", _
                              MessageBoxButtons.OK, MessageBoxIcon.Information)
            Do_End_Application()
        Else

        End If

    End Sub
    ''' <summary>
    ''' Asks whether to terminate, with No as the default button, and appends s to the text. On No
    ''' the port is reopened and A2D_WGT_Flag is set, so the polling loop goes on with a fresh port.
    ''' </summary>
    Private Sub CommunicationTest2(ByVal s As String)
        Update_PW_Timeout()
        Dim iResult As DialogResult
        iResult = MessageBox.Show("Card not connected. Do you wish terminate application? " & s, "Attention!!!", _
                         MessageBoxButtons.YesNo, MessageBoxIcon.Information, _
                           MessageBoxDefaultButton.Button2)
        If iResult = DialogResult.Yes Then
            Do_End_Application()
            Return
        End If

        m_CommPort.Close()
        A2D_WGT_Flag = True

        m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                                COMport_DirectUSB.DataStopBit.StopBit_1, _
                                                4096)

        Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' The port is closed before the prompt, so the card is released while the user checks the
    ''' cable. Choosing No waits 20 × 200 ms (about 4 s) while handling UI events, then reopens the
    ''' port at m_LCICPort and iBaudRateCur. Choosing Yes ends the application. No is the default
    ''' button.
    ''' </summary>
    Private Sub USBCommunicationTest(ByVal s As String)
        Dim iResult As DialogResult
        Dim x As Integer
        m_CommPort.Close()

        Update_PW_Timeout()
        iResult = MessageBox.Show("No response from card. Check connection and: " & _
            "Click 'No' to retry or 'Yes' to terminate application" & s, "Attention!!!", _
             MessageBoxButtons.YesNo, MessageBoxIcon.Information, _
               MessageBoxDefaultButton.Button2)
        Me.Refresh()
        Update_PW_Timeout()
        If iResult = DialogResult.Yes Then
            Do_End_Application()
        Else
            For x = 1 To 20
                Delay(200)
                Application.DoEvents()
            Next

            m_CommPort.Close()
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                                COMport_DirectUSB.DataStopBit.StopBit_1, _
                                                4096)

        End If
    End Sub

    ''' <summary>
    ''' A/D values at or beyond ±8388408 replace the weight display with the overflow or underflow
    ''' text. For example, 8388500 shows csOverflow and hides DLED_CurWgt, while 1000 clears the
    ''' label and shows the weight. The caller passes a string, which is converted to Integer here.
    ''' </summary>
    Private Sub Overflow_test(ByVal a2d As Integer)
        Overflow_Flag = True
        If a2d >= 8388408 Then

            Me.LbLWeight.Text = csOverflow
        ElseIf a2d <= -8388408 Then

            Me.LbLWeight.Text = csUnderflow
        Else
            Me.LbLWeight.Text = ""
            Overflow_Flag = False

        End If
        If Overflow_Flag Then

        Else

        End If
        Me.LbLWeight.Visible = Overflow_Flag
        Me.DLED_CurWgt.Visible = Not Me.LbLWeight.Visible
        If bo_Analog_Output_Frm_is_Open Then


        End If

    End Sub
    ''' <summary>
    ''' A True argument forces the overflow state off and shows the weight display. A False argument
    ''' shows the overflow label with whatever text it last had.
    ''' </summary>
    Private Sub Do_Overflow_disable(ByVal FT As Boolean)
        Overflow_Flag = Not FT
        Me.LbLWeight.Visible = Overflow_Flag
        Me.DLED_CurWgt.Visible = Not Me.LbLWeight.Visible
    End Sub

    ''' <summary>
    ''' R_command is an address character, then sub-command digits, then CR. The digits are the echo
    ''' the reply must begin with. For example, "A12" &amp; vbCr gives the echo "12". slen1 is the
    ''' echo length: the full digit count when the number is at least N_Flag_No, and 1 otherwise.
    ''' The expected reply length is c_i7_Gain + slen1. If Get_Response_From_LCIC fails, the method
    ''' returns with the control unchanged and sResponse empty.
    ''' </summary>
    Public Sub Read_LCIC_WIM(ByVal R_command As String, _
        ByRef txtControl As Control, _
        ByVal sResponseFormat As String, _
        ByRef sResponse As String, _
        ByVal defaultValue As String)
        Dim gsCurSubR_Flag As String
        Dim iDetectEndOF_subR As Integer
        iDetectEndOF_subR = R_command.IndexOf(vbCr)
        Dim slen1 As Integer
        If iDetectEndOF_subR >= 0 Then
            gsCurSubR_Flag = R_command.Substring(1, iDetectEndOF_subR - 1)
        End If
        If CInt(gsCurSubR_Flag) >= N_Flag_No Then
            slen1 = 2
            slen1 = gsCurSubR_Flag.Length
        Else
            slen1 = 1
        End If
        Dim depth As Integer
Restart:
        sResponse = ""
        If Get_Response_From_LCIC(R_command, c_i7_Gain + slen1, sResponse) Then
            Dim s7 As Integer
            Dim sCurWgt As String
            Dim iDetectEndOf_MainAddress As Integer
            Dim i7 As Integer
            s7 = sResponse.Length

            ' The reply is the echo, one separator character, the value, then CR. With slen1 = 2
            ' and the reply "12 3.5" & vbCr, the last CR is at index 6, and Substring(3, 6 - 1 -
            ' 2) gives "3.5".
            If sResponse.Substring(0, slen1) = gsCurSubR_Flag Then
                iDetectEndOf_MainAddress = sResponse.LastIndexOf(vbCr)
                ' A reply with no CR after the value (cut short) gives the default, as an
                ' unparsable value does.
                If iDetectEndOf_MainAddress <= slen1 Then
                    Do_defaultValue(txtControl, defaultValue)
                    Return
                End If
                sCurWgt = sResponse.Substring(slen1 + 1, iDetectEndOf_MainAddress - 1 - slen1)
                sResponse = sResponse.Substring(slen1 + 1)

                sResponse = sCurWgt
                ' The decimal point is replaced only when it occurs after the first character,
                ' because Convert.ToSingle below reads the text with the current culture's symbol.
                If sResponse.IndexOf(".") > 0 Then
                    If DecSym <> "." Then
                        sResponse = sResponse.Replace(".", DecSym)
                    End If
                End If
                Try
                    ' A successful conversion shows the value in sResponseFormat, restores black
                    ' text on white, and advances the progress bar by 5.
                    txtControl.Text = System.Convert.ToSingle(sResponse).ToString(sResponseFormat)
                    txtControl.ForeColor = Color.Black
                    txtControl.BackColor = System.Drawing.Color.White
                    Add_Step_Show_ProgrBar(5)
                Catch ex As Exception
                    Do_defaultValue(txtControl, defaultValue)
                End Try
            Else

                ' A reply without the expected echo is retried after 100 ms. A reply containing
                ' "Cow" aborts at once. After N_Flag_No retries the user is offered to leave
                ' Wim-mode and then Cow-mode: result 1 restarts the read, 0 ends the application,
                ' and any other result shows "Error reading" and returns.
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()

                i7 = sResponse.IndexOf("Cow")
                If i7 >= 0 Then
                    Update_PW_Timeout()
                    MessageBox.Show("Card is buzy in Cow-mode", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Update_PW_Timeout()
                    Return
                End If
                depth += 1
                If depth >= N_Flag_No Then
                    Dim iUserChoice As Integer
                    iUserChoice = Exit_From_XXX_mode(sResponse, "Wim-mode")
                    If iUserChoice = 1 Then
                        GoTo Restart
                    ElseIf iUserChoice = 0 Then
                        Do_End_Application()
                    Else
                        iUserChoice = Exit_From_XXX_mode(sResponse, "Cow-mode")
                        If iUserChoice = 1 Then
                            GoTo Restart
                        ElseIf iUserChoice = 0 Then
                            Do_End_Application()
                        Else

                        End If
                    End If
                    MessageBox.Show("Error reading", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return

                End If
                GoTo Restart
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs one exchange on a port freshly reopened at m_LCICPort and iBaudRateCur. The port is
    ''' closed after a successful read and after an exhausted retry, and A2D_WGT_Flag is left True.
    ''' The first character of CommandString, the address, is sent through WriteCOM_New when
    ''' iActivateNewAddress is positive and through WriteCOM otherwise. The rest follows 13 ms
    ''' later. Returns True with the reply cut to the bytes read, and False otherwise.
    ''' </summary>
    Public Function Get_Response_From_LCIC(ByVal CommandString As String, _
       ByVal ResponseLength As Integer, ByRef ResponseString As String) As Boolean
        Const csSub As String = "Get_Response_From_LCIC"
        Dim s1 As String = ""
        Try
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                                                COMport_DirectUSB.DataStopBit.StopBit_1, _
                                                4096)
            Dim iRetry As Long
            Dim iRetry_ReadError As Integer
            Dim iCount_10_retries As Integer = 0
            Dim NumberOfBytesRead As Integer
            Try
                Dim CharAddressString As String
                CharAddressString = CommandString.Substring(0, 1)
TryAgain:       Do

                    If iActivateNewAddress > 0 Then
                        m_CommPort.WriteCOM_New(CharAddressString)
                    Else
                        m_CommPort.WriteCOM(CharAddressString)
                    End If
                    Dim sSecondPart As String
                    sSecondPart = CommandString.Substring(1)
                    System.Threading.Thread.Sleep(13)
                    m_CommPort.WriteCOM(sSecondPart)

                    While True
ReadAgain:
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(20)
                        ' Reading zero bytes without an exception leaves the loop and returns
                        ' False.
                        NumberOfBytesRead = 0
                        Try
                            NumberOfBytesRead = m_CommPort.ReadCOM(ResponseLength)
                            If NumberOfBytesRead > 0 Then
                                ResponseString = m_CommPort.InputStreamString
                                ResponseString = ResponseString.Substring(0, NumberOfBytesRead)
                                m_CommPort.Close()
                                Return True
                            End If
                            Exit Do
                        Catch exp As System.Exception
                            ' Timeouts first re-read without resending, up to 5 times, sleeping
                            ' iCount_10_retries × ci_MaxItemsLastGraph each time. With the count
                            ' stuck at 5, each later timeout resends the whole command, up to 5
                            ' times, with one read each. The sixth timeout after that logs "Else
                            ' 1" and returns False, as any other read error does after logging
                            ' "Else 2".
                            If exp.Message = "Read Error: Timeout error" Then

                                If iCount_10_retries < 5 Then
                                    iCount_10_retries += 1
                                    System.Threading.Thread.Sleep(iCount_10_retries * ci_MaxItemsLastGraph)
                                    GoTo ReadAgain 'Continue While

                                Else
                                    If iRetry_ReadError < 5 Then
                                        iRetry_ReadError += 1
                                        System.Threading.Thread.Sleep(iCount_10_retries * ci_MaxItemsLastGraph)
                                        GoTo Do_loop_more_time

                                    Else
                                        s1 = "Else 1"
                                        Add_to_ErrorLogFileName(sModule & " " & csSub & " " & s1)

                                    End If
                                End If ' iCount_10_retries < 5

                            Else

                                s1 = "Else 2"
                                Add_to_ErrorLogFileName(sModule & " " & csSub & " " & s1)
                            End If

                        End Try

                        Exit Do ' always exit - way after exceptiom
                    End While
Do_loop_more_time:
                Loop


                m_CommPort.Close()
                Return False
            Catch exp As System.Exception

                Return False
            End Try
        Catch ex As System.Exception
            ' Failures to close or open the port land here, so the caller gets an empty reply
            ' along with False.
            ResponseString = ""

            m_CommPort.Close()
            Return False

        End Try
    End Function

    Private Sub txtFilter1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Filter 1's limits and value are handed to Txt_box_Changed, which does the checking.
        Txt_box_Changed(sender, iFilter1Min, iFilter1Max, iFilter1)

    End Sub
    Private Sub AdvancedLevel2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MouseDown_True__Up_False_Flag = True
    End Sub
    ''' <summary>
    ''' Only prepares the progress bar: range 0 to 30, visible, at 0. Write_LCIC_WIM then advances
    ''' it by N_Flag_No per parameter.
    ''' </summary>
    Private Sub SaveToBoard_Filters()
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = 30
        Me.ProgressBar1.Visible = True
        Me.ProgressBar1.Value = 0

    End Sub
    ''' <summary>
    ''' W_command holds a write command up to and including the first CR, followed by a read
    ''' command. The write is sent first, and its reply, cut at the first CR, is compared with the
    ''' sub-command digits. The read command then fetches the stored value, which goes to
    ''' txtControl. Any exception ends the method without a message and leaves the control as it
    ''' was.
    ''' </summary>
    Public Sub Write_LCIC_WIM(ByVal W_command As String, _
       ByVal txtControl As Control, _
       ByVal sResponseFormat As String, _
         ByRef sResponse As String)


        Dim Redefine_Counter As Integer = 0
        Try

            Dim gsCurSubR_Flag As String
            Dim sCurrW_command As String
            Dim sR_command As String
            Dim iDetectEndOF_Wcommand As Integer
            iDetectEndOF_Wcommand = W_command.IndexOf(vbCr)
            If iDetectEndOF_Wcommand >= 1 Then
                gsCurSubR_Flag = W_command.Substring(1, iDetectEndOF_Wcommand - 1)
                sCurrW_command = W_command.Substring(0, iDetectEndOF_Wcommand + 1)
                sR_command = W_command.Substring(iDetectEndOF_Wcommand + 1)
            End If

            Dim iLenSub_R_W As Integer
            ' The expected reply length is the whole W_command length plus one, and it is used for
            ' both exchanges.
            iLenSub_R_W = W_command.Length + 1

Redefine_W:
            If Get_Response_From_LCIC(sCurrW_command, iLenSub_R_W, sResponse) Then
                iDetectEndOF_Wcommand = sResponse.IndexOf(vbCr)
                Dim iLenResponse As Integer
                ' A write reply with no CR at index 1 or later is resent, up to five sends in all.
                ' After the fifth, the reply is used as it is.
                If iDetectEndOF_Wcommand >= 1 Then
                    sResponse = sResponse.Substring(0, iDetectEndOF_Wcommand)
                Else
                    Redefine_Counter += 1

                    If Redefine_Counter < 5 Then
                        GoTo Redefine_W
                    End If
                End If
                If sResponse = gsCurSubR_Flag Then

                    sCurrW_command = sResponse
                Else
                End If
            Else
Redefine_R:
            End If
            If DecSym <> "." Then
                ' The card expects "." as its decimal point, so the local symbol is turned back
                ' before the read command is sent.
                If sR_command.IndexOf(DecSym) > 0 Then
                    sR_command = sR_command.Replace(DecSym, ".")
                End If
            End If

            Dim sResponse_save As String
            If Get_Response_From_LCIC(sR_command, iLenSub_R_W, sResponse) Then


            End If
            sResponse = sCurrW_command & vbCr & sResponse
            sResponse_save = sResponse
            Dim iLen As Integer
            Dim iW_Len_String As Integer
            iLen = sResponse.Length
            iW_Len_String = gsCurSubR_Flag.Length
            ' The value sits between the echo and "OK". With echo "12" and combined text "12" &
            ' vbCr & "3.5 OK", "OK" is at index 7, and Substring(3, 7 - 2 - 2) gives "3.5". This
            ' assumes one character before "OK". A numeric value is formatted with
            ' sResponseFormat, and other text is shown as it is.
            iLen = sResponse_save.IndexOf("OK")
            If iLen > 2 Then


                sResponse_save = sResponse_save.Substring(iW_Len_String + 1, iLen - iW_Len_String - 2)

                If IsNumeric2(sResponse_save) Then

                    txtControl.Text = System.Convert.ToSingle(sResponse_save).ToString(sResponseFormat)
                Else
                    txtControl.Text = sResponse_save
                End If
            End If

            ' The step of N_Flag_No is applied only while the bar stays within Maximum, so the bar
            ' stops short rather than going out of range.
            If (Me.ProgressBar1.Value + N_Flag_No) <= Me.ProgressBar1.Maximum Then
                Me.ProgressBar1.Value = (Me.ProgressBar1.Value + N_Flag_No)
            End If

        Catch exp2 As Exception


        End Try

    End Sub

    Private Sub FrmLCIC_WIM_CATCH_WEIGHER_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing is handed to FrmLCIC_Closing with the CancelEventArgs, so that routine can
        ' cancel it.
        FrmLCIC_Closing(e)
        Return

    End Sub
    ''' <summary>
    ''' Returns True only on Yes. No is the default button, and on No the timeout is refreshed
    ''' before returning False.
    ''' </summary>
    Private Function WarningBeforeExit_old() As Boolean
        Dim iResult As DialogResult
        iResult = MessageBox.Show(sAreUsureUwant2ExitFromLCW, "Attention!!!", _
                              MessageBoxButtons.YesNo, MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button2)
        Me.Refresh()
        If iResult = DialogResult.Yes Then
            Return True
        Else

            Update_PW_Timeout()
            Return False
        End If

    End Function
End Class

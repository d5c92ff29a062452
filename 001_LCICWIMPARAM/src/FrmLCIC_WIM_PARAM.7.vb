' Handles serial and RS485 communication with the weighing board and loads the board's settings
' into this form. AddressScan reopens m_CommPort at iBaudRateCur and sends a wake-up string. It
' then sweeps the address check boxes on F_SEL_RS485Address while replies collect, and sorts the
' reply; after three failed passes it uses Do_NewAtt or Do_New_Baudrate to change the baud rate
' and scan again. ActivateNewAddress2 selects one board by address and lets Command_n_ decide the
' result when the reply is unclear. Read_Param_from_Board reads the address, then
' Read_Common_Parameters2 fills the unit, resolution and counter displays and the shared
' resolution globals. Everything runs on the UI thread with sleeps and Application.DoEvents, so
' other form events run during those waits.
Option Strict Off

Imports SDMan
Imports System.Threading
Imports System.Runtime.InteropServices

Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form


    'Parameter - 40
    'toolTip feature

    Public WithEvents LbLResolution As System.Windows.Forms.Label

    ''' <summary>
    ''' Returns False only when an SCI port keeps answering without a usable reply. Any other port
    ''' name returns True at once without touching the port. sShortPortName needs at least three
    ''' characters, because Substring(0, 3) throws on a shorter string.
    ''' </summary>
    Private Function Activate485_adress() As Boolean
        sShortPortName = sShortPortName   'will declare it Global in the GlobalConsts
        Dim fTextReceived As String
        Dim adrCount As Integer = 0
        If sShortPortName.Substring(0, 3) = "SCI" Then
            ' adrCount goes up twice on every pass that gets no "OK": once after the write and
            ' once in the check. Trace: pass 1 leaves 2, pass 2 leaves 4, and pass 3 reaches 6, so
            ' the third silent pass returns False.
            While True
                ' Each pass resends the same ":999" plus carriage return, then waits N_Flag_No ms
                ' before reading, so the board has time to answer.
                m_CommPort.WriteCOM(":999" + Chr(13))
                Thread.Sleep(N_Flag_No)
                Application.DoEvents()
                adrCount = adrCount + 1
                Try
                    Dim lRead As Integer = m_CommPort.ReadCOM(220)
                    fTextReceived = m_CommPort.InputStreamString
                    ' The test uses "> 0", so a reply that begins with "-mode" at position 0 does
                    ' not count as a match here.
                    If fTextReceived.IndexOf("-mode") > 0 Then
                        Return True
                    Else
                        ' "< 1" treats a missing "OK" (-1) and an "OK" at the very start (0) the
                        ' same way, as no acknowledgement.
                        If fTextReceived.IndexOf("OK") < 1 Then
                            adrCount = adrCount + 1
                            If adrCount < 5 Then
                                GoTo SkipToReadAdress
                            Else
                                Return False
                            End If
                        End If
                    End If
                Catch e1 As Exception
                    ' A failed read or any exception in this block counts as success, so the
                    ' caller carries on as if the address were active.
                    Return True
                End Try
                Exit While
SkipToReadAdress:
            End While

            Return (True)

        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Returns True only when Setpoint_toolTip_Flag is set and IsNumeric2 accepts sSetpoint;
    ''' otherwise it returns False.
    ''' </summary>
    Private Function Do_Setpoint_toolTip() As Boolean
        Dim sSetpoint As String
        If Setpoint_toolTip_Flag Then
            If IsNumeric2(sSetpoint) Then
                Return True
            End If
            Return False
        End If
        Return False
    End Function
    Private Function Do_1_Setpoint_toolTip(ByVal txtProcent As TextBox, ByVal txtSP_text As Single) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Marks a control whose value was replaced by a default: red text on yellow with an
    ''' explanatory tooltip. Otherwise it restores LBLWork's text colour, the form's background and
    ''' an empty tooltip.
    ''' </summary>
    Private Sub Do_BackColor_ToolTip(ByRef txtchk_box As Control)
        If DefaultParamFlag = True Then
            txtchk_box.ForeColor = Color.Red
            txtchk_box.BackColor = Color.Yellow
            toolTip1.SetToolTip(txtchk_box, "Value changed to default as it was illegal")
        Else
            txtchk_box.ForeColor = LBLWork.ForeColor
            txtchk_box.BackColor = Me.BackColor
            toolTip1.SetToolTip(txtchk_box, "")
        End If
        ' The flag is cleared on every call, so one setting of DefaultParamFlag highlights only
        ' the next control passed in.
        DefaultParamFlag = False
    End Sub
    ''' <summary>
    ''' Decodes the low two bits of i_WIM_PARAM40_D into three start/end modes, each kept as a Card
    ''' and a PC pair. All six flags are zeroed first, so exactly one pair ends up as 1.
    ''' </summary>
    Private Sub Read_Param40()
        '-----------------------------------------------Card----------------------------------
        iStartByInp1on_EndByInp2onCard = 0
        iStartByInp1on_EndByInp2on_PC = 0
        iStartEnd_by_Input1_on_off_Card = 0
        iStartEnd_by_Input1_on_off_PC = 0
        iStart_by_PC_only_Card = 0
        iStart_by_PC_only_PC = 0
        ' Both bits set selects input 1 start / input 2 end. Example: value 7 gives 7 And 3 = 3.
        If (i_WIM_PARAM40_D And 3) = 3 Then
            iStartByInp1on_EndByInp2onCard = 1
            iStartByInp1on_EndByInp2on_PC = 1

        ElseIf (i_WIM_PARAM40_D And 1) = 1 Then
            ' Only bit 0 set selects start and end on input 1 on/off. Example: value 5 gives 5 And
            ' 3 = 1 and 5 And 1 = 1.
            iStartEnd_by_Input1_on_off_Card = 1
            iStartEnd_by_Input1_on_off_PC = 1

        Else
            ' Bit 0 clear selects PC-only start; this includes value 2, where bit 1 alone is set.
            iStart_by_PC_only_Card = 1
            iStart_by_PC_only_PC = 1
        End If
    End Sub

    ''' <summary>
    ''' Sends ":" and then the address with a carriage return, and reads the reply for "^", "!" or
    ''' "A" followed by the address. Matching is by substring, so with address 1 a reply containing
    ''' "^12" also matches. Unclear replies are retried, and after that Command_n_ decides the
    ''' result (0 means True).
    ''' </summary>
    Public Function ActivateNewAddress2(ByVal NewAddress As Integer) As Boolean             '' the function to switch to a board with specified RS485 address
        Dim I As Integer = 0
        Dim Address_IsOK As Boolean = False
        Dim N_of_trial As Integer
        ActivateNewAddress2 = False
        ' Address 0 is accepted without any exchange on the port.
        If NewAddress = 0 Then
            Return True
        End If
        N_of_trial = 0

        ' The loop only repeats through GoTo Aden or Continue While. Every other path returns from
        ' inside the Try or the Catch.
        While (True)
            m_CommPort.WriteCOM(":")
            System.Threading.Thread.Sleep(N_Flag_No)
            m_CommPort.WriteCOM(CStr(NewAddress) + Chr(13))
            ' Fixed 500 ms wait after the address so the reply is complete before ReadCOM.
            Thread.Sleep(CInt(500))
            Application.DoEvents()
            I = I + 1
            Try
                Dim lRead As Integer = m_CommPort.ReadCOM(220)
                Dim fTextReceived As String = m_CommPort.InputStreamString

                ' A reply containing "^" plus the address followed by "!" or "A" plus the address
                ' is accepted at once. "^" alone means another round.
                If fTextReceived.IndexOf("^" + CStr(NewAddress)) >= 0 Then
                    Address_IsOK = True
                    If fTextReceived.IndexOf("!" + CStr(NewAddress)) >= 0 Then 'the same board responded, return
                        Return True
                    Else
                        If fTextReceived.IndexOf("A" + CStr(NewAddress)) >= 0 Then  'the same board responded with its own adddress
                            Return True
                        End If
                        ' N_of_trial counts unclear rounds in both branches. Rounds 1 to 5 repeat,
                        ' and the sixth unclear round hands over to Command_n_.
                        N_of_trial = N_of_trial + 1
                        If N_of_trial <= 5 Then GoTo Aden

                        If Command_n_(NewAddress) = 0 Then    'or return TRUE after N (5)attemts
                            Return True
                        Else
                            Return False
                        End If

                    End If
                Else 'not found
                    If fTextReceived.IndexOf("!" + CStr(NewAddress)) >= 0 Then  '-- return initial address
                        ' "!" plus the address without "^" is accepted directly only on the first
                        ' round. Once a retry has happened, Command_n_ must confirm it.
                        If N_of_trial = 0 Then
                            Return True
                        Else
                            If Command_n_(NewAddress) = 0 Then    'or return TRUE after N (5)attemts
                                Return True
                            Else
                                Return False
                            End If
                        End If

                    End If

                    ' "A" plus the address without "^" is never accepted directly; Command_n_
                    ' always decides this case.
                    If fTextReceived.IndexOf("A" + CStr(NewAddress)) >= 0 Then  ' --- return initial address

                        If Command_n_(NewAddress) = 0 Then    'or return TRUE after N (5)attemts
                            Return True
                        Else
                            Return False
                        End If
                    End If


                    N_of_trial = N_of_trial + 1
                    If N_of_trial <= 5 Then GoTo Aden

                    If Command_n_(NewAddress) = 0 Then    'or return TRUE after N (5)attemts
                        Return True
                    Else
                        Return False
                    End If

                End If

            Catch e1 As Exception
                ' On a comms exception the port is closed and reopened with the same settings, and
                ' A2D_WGT_Flag is set. Callers see only the final True or False.
                m_CommPort.Close()
                A2D_WGT_Flag = True      'try to estabilish comm. with A2D
                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                I = I + 1
                If I < 5 Then
                    Continue While
                End If
                I = 0
                Return False
            End Try
            Exit While
Aden:
        End While
    End Function

    ''' <summary>
    ''' Asks the board at Rs485adr to answer "n" and checks the reply. Codes: 0 = four matching
    ''' replies in a row, 1 = a reply other than "#" + address + CR, 2 = more characters than that
    ''' reply holds, 3 = no reply or the port threw. Callers in this class treat only 0 as success.
    ''' </summary>
    Public Function Command_n_(ByVal Rs485adr As Integer) As Integer
        ' Each passing check takes at least four rounds of 700 ms, about 2.8 s, before it can
        ' return 0.
        Dim fOutLen As Integer
        Dim fExpectedText As String
        Dim counter_2 As Integer   'increments when get '#'
        ' Example: address 12 expects "#12" plus a carriage return, which is four characters long,
        ' so fOutLen is 4.
        fExpectedText = ("#" & CStr(Rs485adr) & Chr(13))
        fOutLen = fExpectedText.Length
        counter_2 = 0

        'This function detects the problems of the communication with the board
        Try
            While True
                m_CommPort.WriteCOM("n")
                GlobalConsts.Delay(700)
                ' lRead is the count of characters received. Only that many leading characters of
                ' InputStreamString are compared below.
                Dim lRead As Integer = m_CommPort.Read(229)    '(&HE5)
                ' A reply longer than expected is rejected at once, without looking at its
                ' content.
                If lRead > fOutLen Then
                    Return 2 'Received chars >than expected

                ElseIf lRead > 0 Then
                    Dim s As String = m_CommPort.InputStreamString
                    s = s.Substring(0, lRead)
                    ' A shorter reply, such as "#1" for address 12, is not equal to the expected
                    ' text and returns 1.
                    If s = fExpectedText Then
                        counter_2 = counter_2 + 1
                        ' counter_2 must go past 3, so matches 1 to 3 repeat the "n" request and
                        ' the fourth match returns 0.
                        If counter_2 > 3 Then
                            Return 0  ' return no errors
                        Else
                            GoTo Repeat
                        End If
                    Else
                        Return (1) '_//_ not the same chars
                    End If
                Else
                    Return (3) 'no reply from the board
                End If
                Exit While
Repeat:
            End While
        Catch e1 As Exception
            Return (3) 'unable to receive or read the chars due to missed reply or wrong address 
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw reply containing "*" when boards answered, "RS232adr0" when a board answered
    ''' in address-0 serial mode, or "UserStoppedAddScan" when the user stopped the scan. It returns
    ''' "" when the baud-rate fallbacks give up, or the current Mssg2 when manual selection took
    ''' over. NewAddress is not read.
    ''' </summary>
    Friend Function AddressScan(ByVal NewAddress As Integer) As String  'Address scan version. 22.10.2004

        Dim i6_Att, iStart, iCur, iScanTime As Integer
        Dim Got_Reply As Boolean
        Dim tempInput As String
        Dim AddressNr_Sent As Integer = 0
        Dim InputLen As Integer
        Dim i As Integer

        ' The 40 ms wait per address check box paces the sweep. With giMaximalAddress at 64 or
        ' more, the sweep alone waits about 2.56 s before the reply is read.
        i6_Att = 40 'answer timeout (ms) for "n" command to one address
        iCur = 0
        iScanTime = 65 * i6_Att
        'determine fast or slow mode
SearchAddressAgain:
        Dim Mssg2 As String
        Dim NumDigits As Integer
        Dim jCounter As Integer
        Dim iAddress As Integer
        Dim ResponseFromXXX As Integer ' = 1 if receive CaTcH etc
        Dim icounter1 As Integer

        ' Each pass through SearchAddressAgain lands here. It clears Got_Reply and the address
        ' count, reopens the port at the current iBaudRateCur and restarts the mode counter at 1.
        ' The failure counter i is declared outside the loop, so it is kept across passes.
        While (True)
            Got_Reply = False
            iCur = 0

            m_CommPort.Close()                'close and open the comm
            iAddress = 0
            A2D_WGT_Flag = True                     ' to force restoring communication with the A2D board
            GlobalConsts.TotalAddressNumber = 0
            F_SEL_RS485Address.LbLMsg.Text = "Please wait..."
            F_SEL_RS485Address.LbLMsg.Text += vbCrLf + "Or click '" + F_SEL_RS485Address.btnStop.Text + "' to change Port and/or Baud Rate manually."

            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            AddressNr_Sent = 1
            icounter1 = 1
' icounter1 picks the wake-up string. Odd values send ":999" with a carriage return, even values
' send "::" through WriteCOM_New, so each retry through Try_newAtt switches between the two.
Try_newAtt:
            Mssg2 = ""

            iStart = GetTickCount()
            If icounter1 Mod 2 = 0 Then
                m_CommPort.WriteCOM_New("::")         ' for SLOW mode (LCD converter)
            Else
                m_CommPort.WriteCOM(":999" + vbCr)    ' as much as FAST mode, clears the reply buffer
            End If

            ' AddressNr_Sent records how far the read has got. The Catch uses the value 4 to tell
            ' a timeout inside ReadCOM from a later failure.
            AddressNr_Sent = 3
            jCounter = 0
' Re-entered from the Catch to repeat the sweep and the read without resending the wake-up string.
GetAddressAgain:
            Do

                If Flag_UserStoppedAddressScanning Then
                    Flag_UserStoppedAddressScanning = False
                    AddressScan = "UserStoppedAddScan"
                    Exit Function
                End If

                ' A disabled Stop button means the user chose manual selection. The address list
                ' is shown and the scan ends with whatever Mssg2 holds.
                If F_SEL_RS485Address.btnStop.Enabled = False Then
                    Do_Manual_Address_Selection()
                    AddressScan = Mssg2 ' => close by OK button +or by previous coding for PC_LCD 103,
                    Exit Function
                End If

                For iAddress = 1 To 64 'giMaximalAddress
                    If Flag_UserStoppedAddressScanning Then
                        Exit For
                    End If
                    ' A box already marked as detected keeps its colour. Every other box is
                    ' painted unchecked, refreshed so the change shows, and then marked as checked
                    ' but not detected.
                    If F_SEL_RS485Address.chkAddressList(iAddress).BackColor.Equals(GlobalConsts.ColChecked_And_Detected) = False Then
                        F_SEL_RS485Address.chkAddressList(iAddress).BackColor = GlobalConsts.ColUnchecked
                        F_SEL_RS485Address.chkAddressList(iAddress).Refresh()
                        F_SEL_RS485Address.chkAddressList(iAddress).BackColor = GlobalConsts.ColChecked_And_Not_Detected
                    End If

                    GlobalConsts.Delay(i6_Att)
                    Application.DoEvents()
                    If iAddress >= giMaximalAddress Then
                        Exit For
                    End If
                Next

                If Flag_UserStoppedAddressScanning Then
                    Flag_UserStoppedAddressScanning = False
                    AddressScan = "UserStoppedAddScan"
                    Exit Function
                End If

                Try
                    Delay(500)
                    AddressNr_Sent = 4
                    ' Reads up to 500 ms after a further 500 ms delay. The text is then cut to
                    ' InputLen characters so that only the bytes just received are examined.
                    InputLen = m_CommPort.ReadCOM(500)
                    AddressNr_Sent = 5
                    tempInput = m_CommPort.InputStreamString
                    AddressNr_Sent = 6

                    '-------------Check here for the catch, slot machine, etc.--------------------
                    tempInput = tempInput.Substring(0, InputLen)
                    ' Replies are checked in order. "Catch-mode" goes to Exit_From_XXX_mode. "00
                    ' OK", "FALSE" or "RS485" means address-0 serial mode. "?100" means retry with
                    ' the other wake-up string. Anything else is added to Mssg2.
                    AddressNr_Sent = 7

                    If tempInput.IndexOf("Catch-mode") >= 0 Then
                        Got_Reply = True
                        Dim nReturned As Integer
                        nReturned = Exit_From_XXX_mode(tempInput, "Catch-mode")

                        ' Only a result of 1 from Exit_From_XXX_mode returns. Any other result
                        ' stops via DoStop and falls through with Got_Reply already True.
                        If nReturned = 1 Then
                            SerialPortAddr0_FLag = True 'it forces changing comm. parameters
                            Return ("RS232adr0")
                        Else
                            DoStop()
                        End If

                    ElseIf tempInput.IndexOf("00 OK") >= 0 Or tempInput.IndexOf("FALSE") >= 0 Or tempInput.IndexOf("RS485") >= 0 Then
                        'Ver: (00 OK)  S_206,M_250,OF_LC-IC,FALSE,RS485=00,ADR0,BR115200)
                        'or---   Ver: (01.00 OK)  S_304,OF_WIM 4ch,?4ch,RS485=01,ADR0,BR038400
                        Got_Reply = True
                        ' Setting SerialPortAddr0_FLag and iFirstRS485Address to 0 tells the
                        ' caller to switch to the address-0 serial settings instead of RS485
                        ' addressing.
                        SerialPortAddr0_FLag = True             ' force to switch to ADR0 SerialPort
                        iFirstRS485Address = 0
                        ' Flag_Baudrate_Auto only moves from 0 to 1 here, and any other value is
                        ' left as it is.
                        If F_SEL_PRT.Flag_Baudrate_Auto = 0 Then

                            F_SEL_PRT.Flag_Baudrate_Auto = 1    ' baudrate has been changed automatically
                        End If
                        Return ("RS232adr0")
                    ElseIf tempInput.IndexOf("?100") >= 0 Then
                        ' "?100" switches the wake-up string and sends it again without reopening
                        ' the port.
                        icounter1 = icounter1 + 1
                        GoTo Try_newAtt
                    End If

                    Mssg2 = Mssg2 + tempInput

                    If Mssg2 <> "" Then
                        ' A "*" anywhere in the collected text counts as a successful scan. The
                        ' text is passed to AddressesScanning and the current port is saved as the
                        ' last one used.
                        If Mssg2.IndexOf("*") >= 0 Then
                            Got_Reply = True
                            F_SEL_RS485Address.AddressesScanning(Mssg2)
                            F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                            Return (Mssg2)
                        Else
                            ' Empty and non-empty replies without "*" follow the same rule. Each
                            ' one increments i, and the third one resets i and lets Do_NewAtt
                            ' decide between a new baud rate and giving up.
                            i = i + 1
                            If i > 2 Then
                                i = 0
                                If Do_NewAtt(Got_Reply) Then
                                    GoTo SearchAddressAgain
                                Else
                                    Return ("")
                                End If

                            Else
                                GoTo SearchAddressAgain
                            End If
                        End If
                    Else
                        i = i + 1
                        If i > 2 Then
                            i = 0
                            If Do_NewAtt(Got_Reply) Then
                                GoTo SearchAddressAgain
                            Else
                                Return ("")
                            End If

                        Else
                            GoTo SearchAddressAgain
                        End If
                    End If



                Catch e1 As Exception
                    ' Timeouts whose message contains "Read Error: Timeout error" keep switching
                    ' the wake-up string until icounter1 passes 8, which allows up to seven extra
                    ' attempts per pass.
                    If e1.Message.IndexOf("Read Error: Timeout error") >= 0 Then
                        icounter1 = icounter1 + 1
                        If icounter1 <= 8 Then
                            GoTo Try_newAtt
                        End If
                    End If
                    ' A failure inside ReadCOM then gets two more sweep-and-read tries at
                    ' GetAddressAgain before it counts as a pass failure.
                    If AddressNr_Sent = 4 Then   'timeout during reply
                        jCounter = jCounter + 1
                        If jCounter < 3 Then
                            Application.DoEvents()
                            GoTo GetAddressAgain
                        End If
                    End If
                    ' As in the Try block, the third pass failure decides the next step. Earlier
                    ' failures simply rescan at the same baud rate.
                    i = i + 1
                    If i > 2 Then
                        i = 0
                        If Not Got_Reply Then
                            ' With no reply at 19200 baud or below, the scan jumps to 115200 and
                            ' asks the user to reset the board before scanning again. Above 19200,
                            ' Do_New_Baudrate picks the next rate. A result at 9600 or below ends
                            ' the scan with "".
                            If iBaudRateCur <= 19200 Then
                                iBaudRateCur = 115200
                                Dim ErrMsg As String
                                ErrMsg = "The application can't communicate with the board." + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "Probably board's baud rate is more than 19200," + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "                  or the port # is incorrect." + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "    Please reset the board." + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "Board's actual baud rate will be displayed on " + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "the LED display (Sb xxxxx). Then click 'OK'. " + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "In case the port # is incorrect, click 'Stop' and redefine the port #."

                                MessageBox.Show(ErrMsg, "Attention!!!")
                                F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " + CStr(iBaudRateCur)
                                i = 0
                                GoTo SearchAddressAgain
                            Else
                                If Do_New_Baudrate(m_LCICPort) Then
                                    If iBaudRateCur <= 9600 Then
                                        Return ("")
                                    End If
                                    F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " + CStr(iBaudRateCur)
                                    F_SEL_RS485Address.Do_BackColorAddress(GlobalConsts.ColUnchecked)
                                    GoTo SearchAddressAgain
                                Else
                                    Return ("")
                                End If
                            End If
                        Else  'first address was ok
                            Return ("")
                        End If
                    End If
                    GoTo SearchAddressAgain
                End Try

                Exit Function

            Loop
        End While

    End Function

    ''' <summary>
    ''' Same flow as AddressScan, with these differences: the wake-up string is sent once as a run
    ''' of colons, then "999" after N_Flag_No ms; the sweep does not check the stop flag between
    ''' addresses; there is no "?100" or timeout-message retry, so only the jCounter retry and the
    ''' three-strike baud-rate fallback apply.
    ''' </summary>
    Friend Function AddressScan_OLD(ByVal NewAddress As Integer) As String  'Address scan version. 22.10.2004

        Dim i6_Att, iStart, iCur, iScanTime As Integer
        Dim Got_Reply As Boolean
        Dim tempInput As String
        Dim AddressNr_Sent As Integer = 0
        Dim InputLen As Integer
        Dim i As Integer

        i6_Att = 40 'answer timeout (ms) for "n" command to one address
        iCur = 0
        iScanTime = 65 * i6_Att
        'determine fast or slow mode
SearchAddressAgain:
        Dim Mssg2 As String
        Dim NumDigits As Integer
        Dim jCounter As Integer
        Dim iAddress As Integer
        Dim ResponseFromXXX As Integer ' = 1 if receive CaTcH etc

        While (True)
            Got_Reply = False
            iCur = 0

            m_CommPort.Close()                'close and open the comm
            iAddress = 0
            A2D_WGT_Flag = True                     ' to force restoring communication with the A2D board
            GlobalConsts.TotalAddressNumber = 0
            F_SEL_RS485Address.LbLMsg.Text = "Please, Wait..."

            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            AddressNr_Sent = 1
            Mssg2 = ""

            iStart = GetTickCount()
            ' Colons and address go out as two writes separated by a wait of N_Flag_No ms, not as
            ' the single ":999" string that AddressScan uses.
            m_CommPort.WriteCOM(":::::::::::::::::::")
            Delay(N_Flag_No)
            m_CommPort.WriteCOM("999" + vbCr)

            AddressNr_Sent = 3
            jCounter = 0
GetAddressAgain:
            Do

                If Flag_UserStoppedAddressScanning Then
                    Flag_UserStoppedAddressScanning = False
                    AddressScan_OLD = "UserStoppedAddScan"
                    Exit Function
                End If

                If F_SEL_RS485Address.btnStop.Enabled = False Then
                    Do_Manual_Address_Selection()
                    AddressScan_OLD = Mssg2 ' => close by OK button +or by previous coding for PC_LCD 103,
                    Exit Function
                End If

                For iAddress = 1 To 64 'giMaximalAddress
                    If F_SEL_RS485Address.chkAddressList(iAddress).BackColor.Equals(GlobalConsts.ColChecked_And_Detected) = False Then
                        F_SEL_RS485Address.chkAddressList(iAddress).BackColor = GlobalConsts.ColUnchecked
                        F_SEL_RS485Address.chkAddressList(iAddress).Refresh()
                        F_SEL_RS485Address.chkAddressList(iAddress).BackColor = GlobalConsts.ColChecked_And_Not_Detected
                    End If

                    GlobalConsts.Delay(i6_Att)
                    Application.DoEvents()
                    If iAddress >= giMaximalAddress Then
                        Exit For
                    End If
                Next

                Try
                    Delay(500)
                    AddressNr_Sent = 4
                    InputLen = m_CommPort.ReadCOM(500)
                    AddressNr_Sent = 5
                    tempInput = m_CommPort.InputStreamString
                    AddressNr_Sent = 6

                    '-------------Check here for the catch, slot machine, etc.--------------------
                    tempInput = tempInput.Substring(0, InputLen)
                    AddressNr_Sent = 7

                    ' Reply handling matches AddressScan. The difference is that a "?100" reply
                    ' gets no special case and is simply added to Mssg2.
                    If tempInput.IndexOf("Catch-mode") >= 0 Then
                        Got_Reply = True
                        Dim nReturned As Integer
                        nReturned = Exit_From_XXX_mode(tempInput, "Catch-mode")

                        If nReturned = 1 Then
                            SerialPortAddr0_FLag = True 'it forces changing comm. parameters
                            Return ("RS232adr0")
                        Else
                            DoStop()
                        End If

                    ElseIf tempInput.IndexOf("00 OK") >= 0 Or tempInput.IndexOf("FALSE") >= 0 Or tempInput.IndexOf("RS485") >= 0 Then
                        'Ver: (00 OK)  S_206,M_250,OF_LC-IC,FALSE,RS485=00,ADR0,BR115200)
                        'or---   Ver: (01.00 OK)  S_304,OF_WIM 4ch,?4ch,RS485=01,ADR0,BR038400
                        Got_Reply = True
                        SerialPortAddr0_FLag = True             ' force to switch to ADR0 SerialPort
                        iFirstRS485Address = 0
                        If F_SEL_PRT.Flag_Baudrate_Auto = 0 Then

                            F_SEL_PRT.Flag_Baudrate_Auto = 1    ' baudrate has been changed automatically
                        End If
                        Return ("RS232adr0")
                    End If

                    Mssg2 = Mssg2 + tempInput

                    If Mssg2 <> "" Then
                        If Mssg2.IndexOf("*") >= 0 Then
                            Got_Reply = True
                            F_SEL_RS485Address.AddressesScanning(Mssg2)
                            F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                            Return (Mssg2)
                        Else
                            i = i + 1
                            If i > 2 Then
                                i = 0
                                If Do_NewAtt(Got_Reply) Then
                                    GoTo SearchAddressAgain
                                Else
                                    Return ("")
                                End If

                            Else
                                GoTo SearchAddressAgain
                            End If
                        End If
                    Else
                        i = i + 1
                        If i > 2 Then
                            i = 0
                            If Do_NewAtt(Got_Reply) Then
                                GoTo SearchAddressAgain
                            Else
                                Return ("")
                            End If

                        Else
                            GoTo SearchAddressAgain
                        End If
                    End If

                Catch e1 As Exception
                    ' Without the timeout-message retry, a read timeout first uses the two
                    ' GetAddressAgain retries and then counts toward i.
                    If AddressNr_Sent = 4 Then   'timeout during reply
                        jCounter = jCounter + 1
                        If jCounter < 3 Then
                            Application.DoEvents()
                            GoTo GetAddressAgain
                        End If
                    End If
                    i = i + 1
                    If i > 2 Then
                        i = 0
                        If Not Got_Reply Then
                            If iBaudRateCur <= 19200 Then
                                iBaudRateCur = 115200
                                Dim ErrMsg As String
                                ErrMsg = "The application can't communicate with the board." + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "Probably board's baud rate is more than 19200," + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "                  or the port # is incorrect." + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "    Please reset the board." + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "Board's actual baud rate will be displayed on " + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "the LED display (Sb xxxxx). Then click 'OK'. " + Chr(10) + Chr(13)
                                ErrMsg = ErrMsg + "In case the port # is incorrect, click 'Stop' and redefine the port #."

                                MessageBox.Show(ErrMsg, "Attention!!!")
                                F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " + CStr(iBaudRateCur)
                                i = 0
                                GoTo SearchAddressAgain
                            Else
                                If Do_New_Baudrate(m_LCICPort) Then
                                    If iBaudRateCur <= 9600 Then
                                        Return ("")
                                    End If
                                    F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " + CStr(iBaudRateCur)
                                    F_SEL_RS485Address.Do_BackColorAddress(GlobalConsts.ColUnchecked)
                                    GoTo SearchAddressAgain
                                Else
                                    Return ("")
                                End If
                            End If
                        Else  'first address was ok
                            Return ("")
                        End If
                    End If
                    GoTo SearchAddressAgain
                End Try

                Exit Function

            Loop
        End While

    End Function

    Public Sub Do_Manual_Address_Selection()

        GlobalConsts.F_SEL_RS485Address.Show_Address_List(True)

    End Sub

    ''' <summary>
    ''' Returns True, meaning scan again, only when no reply was received and Do_New_Baudrate moved
    ''' to a rate above 9600. In that case it also updates the baud-rate label and resets the
    ''' address colours.
    ''' </summary>
    Public Function Do_NewAtt(ByVal Good_baudrate2 As Boolean) As Boolean
        If Good_baudrate2 = False Then
            If Do_New_Baudrate(m_LCICPort) = True Then
                ' 9600 or below is treated as the end of the baud-rate search, so the caller stops
                ' scanning.
                If iBaudRateCur <= 9600 Then
                    Return False
                End If
                F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " + CStr(iBaudRateCur)
                F_SEL_RS485Address.Do_BackColorAddress(GlobalConsts.ColUnchecked)
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shows the address in the caption of the current-reading group box.
    ''' </summary>
    Private Sub Update_RS485Address(ByVal iRS485Address As Integer)
        GrCurWeight.Text = "Current Reading (RS485 address = " + CStr(iRS485Address) + ")"

    End Sub

    ''' <summary>
    ''' Reads the board address first and then the common parameters, moving the progress bar
    ''' through 20, 30, 70, 80 and 100 percent of its Maximum. With Maximum 100, the first step sets
    ''' the value to 20.
    ''' </summary>
    Private Sub Read_Param_from_Board()
        ' Error highlighting for both the high and the low limit is sent to LBLWork while the
        ' parameters load.
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork
        ProgressBar1.Visible = True
        ProgressBar1.Value = 0.2 * ProgressBar1.Maximum
        Read_RS_485_address()
        ProgressBar1.Value = 0.3 * ProgressBar1.Maximum
        Read_Common_Parameters2()

        ProgressBar1.Value = 0.7 * ProgressBar1.Maximum

        ' The zast form is optional. When it is present, its own progress bar is moved to 95
        ' percent and a short delay lets it repaint.
        If zast IsNot Nothing Then
            zast.ProgressBar1.Visible = True
            zast.ProgressBar1.Value = 0.95 * zast.ProgressBar1.Maximum
            Delay(200)
        End If
        ProgressBar1.Value = 0.8 * ProgressBar1.Maximum
        Delay(200)

        ProgressBar1.Value = ProgressBar1.Maximum
        ProgressBar1.Visible = False
        lblErrMessage.Text = ""
    End Sub
    ''' <summary>
    ''' Loads three values from the board in this order: the unit index (parameter 2), the
    ''' resolution index (parameter 5) and the counter ("R9"). Each value is checked against its
    ''' range, and an out-of-range value falls back to a default or a negative marker.
    ''' </summary>
    Private Sub Read_Common_Parameters2()
        Dim temp2 As String
        Dim Index As Single
        Dim NNN As Integer
        Dim Descr As String
        Dim sFormat As String
        Dim sResponse As String
        Dim iRes As Integer

        Is_Default_Value = False
        Dim Number As Single
        NNN = N_Flag_No

        System.Threading.Thread.Sleep(100)

        LBLWork.BackColor = Color.White
        ' Index is given the value 1 before the read. Any result outside the combo box's item
        ' range is reset to 0, so the first unit is chosen.
        Index = 1
        Read_LCIC_WIM_TXTBOX(2, txtWork, Index, "1", "0")
        If (Index >= 0) And (Index < Cbx_Unit.Items.Count) Then
        Else
            Index = 0
        End If
        Cbx_Unit.Text = Cbx_Unit.Items(Index)
        sUnit_Text = Cbx_Unit.Text
        LbLUnit.Text = Cbx_Unit.Text
        ' Init_Resolution runs before the resolution index is read and looked up in
        ' ResolutionCalib.
        Init_Resolution()
        Read_LCIC_WIM_TXTBOX(5, txtWork, iRes, "11", "00")
        giResolIndex = iRes
        Descr = CStr(0)
        ' Only indexes 0 to 17 are looked up, and any other value shows "0.01" as the resolution.
        If (iRes >= 0) And (iRes <= 17) Then
            Descr = ResolutionCalib(iRes)
        Else
            Descr = "0.01"
        End If

        LbLResolution.Text = Descr
        ' The display format is built from the resolution text. Below 1, the last digit is
        ' replaced with "0" and the number of decimals is the length minus 2; "0.05" gives "0.00"
        ' with 2 decimals and "0.5" gives "0.0" with 1. At 1 or more, the format is "0" with no
        ' decimals.
        If IsNumeric2(Descr) Then
            ' The resolution is also used as fStableDeltaWeightMin, the smallest weight change
            ' counted.
            gfCurResolution = Convert.ToSingle(Descr)
            Number = gfCurResolution
            fStableDeltaWeightMin = gfCurResolution
            If Number < 1 Then
                sFormat = Descr.Substring(0, Descr.Length - 1) + "0"
                giResolutionDecSize = CStr(Len(sFormat) - 2)
            Else
                sFormat = "0"
                giResolutionDecSize = CStr(0)
            End If
            gsCurResolutionFormat = sFormat
            ' The tooltip on the weight display shows fMaximumLoad in the same resolution format.
            toolTip1.SetToolTip(DLED_CurWgt, "Weight Resolution = " + Descr + vbLf + vbCr + "Max. Applied Capacity = " + fMaximumLoad.ToString(gsCurResolutionFormat))


        End If
        Read_LCIC_WIM3("R9" + Chr(13), "9", LbLCounterD, "0", sResponse)

        ' The counter display uses marker values: "-3" for a reply that is not numeric, "-2" when
        ' the conversion throws, and "-1" for a value outside 0 to 10,000,000. A valid value is
        ' shown rounded to a whole number.
        If IsNumeric2(sResponse) Then
            Try
                fResponse = Convert.ToSingle(sResponse)
                If 0 <= fResponse And fResponse <= 10000000 Then
                    LbLCounterD.Text = fResponse.ToString("0")
                Else
                    LbLCounterD.Text = "-1"
                End If
            Catch e1 As Exception
                LbLCounterD.Text = "-2"
            End Try
        Else
            LbLCounterD.Text = "-3"
        End If

    End Sub


End Class

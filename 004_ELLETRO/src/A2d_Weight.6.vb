' Validates three numeric text boxes and finds an LCIC card on serial (COM) or direct-USB ports.
' Each TextChanged handler runs Not_number_test and then a range check, stores a per-field invalid
' flag and message, and passes the flag to Blok_AllTxtBoxes. Port discovery runs Init_Ports, which
' repeats CheckForPorts and then LCIC_WIM_is_detected; that probes each checked port with
' IsPortAvailable and then Is_LCIC_Port, which sends "V" and parses the card's reply into
' sCard_version, fCard_version and the window title. For USB, Serial_Number must be filled by
' GetUSB_Serial_Numbers first, because the probes index it by port number minus one. m_CommPort,
' m_LCICPort, m_IsLCICFound, RealMaxNumberOfPorts and the clstPorts check marks are shared across
' these calls.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports JalveVex.Win.Widgets
Imports IMSSwitch


Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    Private Sub txtMinWgtIN_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinWgtIN.TextChanged
        ' While Activated_form_Flag is False, edits are ignored, so the flag, the message and the
        ' box colours keep their earlier state.
        If Activated_form_Flag = False Then Exit Sub
        Try
            Dim fText_IN As Single
            ' Not_number_test returns True for a usable number, so the flag is its negation; it
            ' has already coloured the box and set or cleared the message.
            txt_IN_Invalid_flag = Not Not_number_test(sender)
            If txt_IN_Invalid_flag = False Then
                ' With Option Strict Off the late-bound text converts implicitly to Single; text
                ' that still fails to convert throws and lands in the Catch, which marks the field
                ' invalid.
                fText_IN = sender.text
                ' The test is strictly greater, so a value exactly equal to fMaximumLoad is
                ' accepted.
                If fText_IN > GlobalConsts.fMaximumLoad Then
                    txt_IN_Invalid_flag = True
                    sender.BackColor = Color.Yellow
                    LbLErrorMessage.Text = "Value must be less than " + GlobalConsts.fMaximumLoad.ToString(Resolution_Format)
                End If
            Else
                LbLErrorMessage.Text = "Invalid Data"
            End If
            ' Keeps this field's current message next to its flag, so the field's error text
            ' survives when another box overwrites LbLErrorMessage.
            txt_IN_ErrMsg = LbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_IN_Invalid_flag)
        Catch ex As Exception
            txt_IN_Invalid_flag = True
            LbLErrorMessage.Text = "Invalid Data"
            txt_IN_ErrMsg = LbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_IN_Invalid_flag)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the trimmed text passes IsNumeric2 and ends in a digit; on success it
    ''' restores white background, black text and the font from Get__Font and clears the message.
    ''' </summary>
    Private Function Not_number_test(ByVal sender As Object) As Boolean
        Dim s As String
        Dim i As Integer

        s = sender.text
        s = s.Trim
        If GlobalConsts.IsNumeric2(s) = False Then
            sender.BackColor = Color.Yellow
            ' Empty text turns the box yellow but returns without writing a message, so callers
            ' supply their own "Invalid Data" text.
            If s = "" Then Return False
            LbLErrorMessage.Text = "Invalid Data"
            Return False
        End If
        ' Format = "#.## but if last key wasn't "." then "##"
        i = s.Length
        ' Text such as "12." can pass IsNumeric2 while still being typed; requiring a final digit
        ' rejects it until the user finishes the number.
        If Char.IsNumber(s, i - 1) = False Then
            sender.BackColor = Color.Yellow
            LbLErrorMessage.Text = "Invalid Data"
            Return False
        End If
        sender.BackColor = Color.White
        sender.forecolor = Color.Black
        sender.font = Get__Font(sender, 1)
        LbLErrorMessage.Text = ""
        Return True
    End Function    ' Validation Input : Number

    Private Sub txtMinWgtOUT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinWgtOUT.TextChanged
        If Activated_form_Flag = False Then Exit Sub
        Try
            Dim fText_OUT As Single
            ' Same flow as the input box, but state goes to txt_Out_Invalid_flag and
            ' txt_Out_ErrMsg.
            txt_Out_Invalid_flag = Not Not_number_test(sender)
            If txt_Out_Invalid_flag = False Then
                fText_OUT = sender.text
                If fText_OUT > GlobalConsts.fMaximumLoad Then
                    txt_Out_Invalid_flag = True
                    sender.BackColor = Color.Yellow
                    LbLErrorMessage.Text = "Value must be less than " + GlobalConsts.fMaximumLoad.ToString(Resolution_Format)
                End If
            Else
                LbLErrorMessage.Text = "Invalid Data"
            End If
            txt_Out_ErrMsg = LbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_Out_Invalid_flag)
        Catch ex As Exception
            txt_Out_Invalid_flag = True
            LbLErrorMessage.Text = "Invalid Data"
            txt_Out_ErrMsg = LbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_Out_Invalid_flag)
        End Try
    End Sub     ' Validation Output : Number

    ''' <summary>
    ''' Checks the auto-stop time against the inclusive range iMinAutoStop to iMaxAutoStop, moves
    ''' focus back to the box when the value is outside it, and reports the flag through
    ''' Blok_AllTxtBoxes like the weight fields.
    ''' </summary>
    Private Sub txtAutoStopTime__TextChanged(ByVal sender As Object)
        If Activated_form_Flag = False Then Exit Sub
        Try
            Dim iText_AutoStop As Integer
            If Not_number_test(sender) Then
                ' Late-bound conversion to Integer rounds a decimal entry before the range check,
                ' halves to even, so "12.5" becomes 12 and "13.5" becomes 14.
                iText_AutoStop = sender.text
                ' Both ends are inclusive: a value equal to iMinAutoStop or iMaxAutoStop clears
                ' the flag and the message.
                If iText_AutoStop < iMinAutoStop Or iText_AutoStop > iMaxAutoStop Then
                    sender.BackColor = Color.Yellow
                    txtAutoStopTime.Focus()
                    LbLErrorMessage.Text = "Invalid Data: number out of range [" + iMinAutoStop.ToString _
                    + " - " + iMaxAutoStop.ToString + "]"
                    txt_AutoStop_Invalid_flag = True
                Else
                    txt_AutoStop_Invalid_flag = False
                    LbLErrorMessage.Text = ""
                End If
            Else
                LbLErrorMessage.Text = "Invalid Data"
                txt_AutoStop_Invalid_flag = True
            End If
            txt_AutoStop_ErrMsg = LbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_AutoStop_Invalid_flag)
        Catch ex As Exception
            txt_AutoStop_Invalid_flag = True
            LbLErrorMessage.Text = "Invalid Data"
            txt_AutoStop_ErrMsg = LbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_AutoStop_Invalid_flag)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to the worker without EventArgs, so the same validation can also be called with
    ''' only the text box.
    ''' </summary>
    Private Sub txtAutoStopTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAutoStopTime.TextChanged
        txtAutoStopTime__TextChanged(sender)
    End Sub

    ''' <summary>
    ''' Fills Serial_Number from index 0 up to NumDevs - 1, one entry per device in the list built
    ''' by FT_CreateDeviceInfoList.
    ''' </summary>
    Private Sub GetUSB_Serial_Numbers()
        Dim SerialNumberBuffer As String
        Dim dummy As String
        Dim j As Integer
        ' Builds a 256-character buffer of underscores, so the strings handed to the detail call
        ' already have room for the text it writes back.
        For j = 1 To 256
            dummy = dummy & "_"
        Next
        SerialNumberBuffer = dummy
        ' NumDevs is passed to the list call and then used as the device count; when it is zero
        ' the loop below does not run.
        Dim ftStatus As Integer = COMport_DirectUSB.FT_CreateDeviceInfoList(NumDevs)
        Dim n As Integer
        For n = 0 To NumDevs - 1
            Dim Flags As Integer
            Dim ID As Integer
            Dim Type_S As Integer
            Dim LocID As Integer
            Dim lpdwDevice As Integer
            ftStatus = COMport_DirectUSB.FT_GetDeviceInfoDetail(n, Flags, Type_S, ID, LocID, dummy, SerialNumberBuffer, lpdwDevice)
            ' Stores whatever the call leaves in dummy, the sixth argument, as that device's
            ' entry; SerialNumberBuffer, the seventh argument, is not stored.
            Serial_Number(n) = dummy
        Next
    End Sub     ' END Private Sub GetUSB_Serial_Numbers()

    Private Function GetLCIC_Driver_Type() As String
        Dim sOut As String
        Dim j As Integer
        Try
            Dim sWindowsPath As String
            ' Pre-sizes a 255-character buffer for GetWindowsDirectory, which writes the path into
            ' it followed by a null character.
            For j = 1 To 255
                sWindowsPath = sWindowsPath + "0"
            Next

            GlobalConsts.GetWindowsDirectory(sWindowsPath, sWindowsPath.Length)
            ' If no null character is found, j is -1 and the Substring below throws, which sends
            ' control to the Catch and returns Nothing.
            j = sWindowsPath.IndexOf(Chr(0))
            sWindowsPath = sWindowsPath.Substring(0, j)
            Dim k As Integer
            k = sWindowsPath.Length

            Dim sFileName As String
            Dim sFileNew As String
            sFileNew = sWindowsPath + "\System32\Drivers\FTSER2K.SYS"
            sFileName = sWindowsPath + "\System32\Drivers\FTD2XX.SYS"
            ' The VCP driver file gives "COM", else the D2XX driver file gives "USB". If an
            ' exception occurs, sOut stays Nothing rather than "NONE".
            If System.IO.File.Exists(sFileNew) Then
                Detected_Driver = " (detected: VCP (Virtual COM Port) Driver)"
                Me.Text = Me.Text + Detected_Driver

                sOut = "COM"
            ElseIf System.IO.File.Exists(sFileName) Then
                Detected_Driver = " (detected: Direct USB Driver)"
                Me.Text = Me.Text + Detected_Driver
                sOut = "USB"
            Else
                sOut = "NONE"
            End If
        Catch e As System.Exception
            GlobalConsts.sCurrentStopMessage = "Stop 1"
            MessageBox.Show(GlobalConsts.sCurrentStopMessage, "Critical error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

        End Try
        Return sOut
    End Function        ' END Function GetLCIC_Driver_Type() As String

    ''' <summary>
    ''' Returns True once a card is found and False after the user chooses demo mode; declining demo
    ''' mode closes the port and calls End_Application.
    ''' </summary>
    Private Function Init_Ports() As Boolean
        Dim response As DialogResult
        While 1 = 1

            ' Each pass rebuilds the port list before the search, so a board plugged in while the
            ' dialog is open is seen when the user answers Yes.
            CheckForPorts()
            If LCIC_WIM_is_detected() Then
                GlobalConsts.Virtual_LCIC_Flag = False
                Return True
            End If
            ' Set before the question so the flag already reads as virtual while the dialog is
            ' open; a later successful pass resets it to False.
            GlobalConsts.Virtual_LCIC_Flag = True
            response = MessageBox.Show("No free LCIC detected." & vbCrLf & _
                        "Possibly card in use by another application or none is connected.", _
                         "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)

            If response = System.Windows.Forms.DialogResult.No Then
                m_CommPort.Close()
                Exit While
            End If
        End While
        response = MessageBox.Show("No free LCIC detected." & vbCrLf & _
                    "Possibly card in use by another application or none is connected." & vbCrLf & _
                    "Do you want to continue in Demo mode?", _
                     "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)

        If response = System.Windows.Forms.DialogResult.No Then
            m_CommPort.Close()
            End_Application()
        Else
            GlobalConsts.Virtual_LCIC_Flag = True
            Me.Text = "LCIC-WIM-MONITOR (DEMO-MODE)"
            Return False
        End If
    End Function    '   Private Function Init_Ports() As Boolean

    ''' <summary>
    ''' Lists every candidate port as "COM1", "COM2" and so on, or "USB1", "USB2", and checks the
    ''' items that open, using item index PortNumber - 1.
    ''' </summary>
    Private Sub CheckForPorts()
        Dim PortTotal As Integer
        Dim PortNumber As Integer
        If m_CommPort.sPortType = "COM" Then
            ' COM mode lists a fixed cMaxNumberOfPorts ports, while USB mode lists only the
            ' NumDevs devices found.
            PortTotal = cMaxNumberOfPorts
            PortType = "COM"
        Else
            PortTotal = NumDevs
            PortType = "USB"
        End If

        clstPorts.Items.Clear()
        For PortNumber = 1 To PortTotal
            clstPorts.Items.Add(PortType & PortNumber, False)
            ' Lets the form repaint while the list grows, because port probing below can take a
            ' while.
            Application.DoEvents()
        Next

        'INITIALIZE ALL PORTS
        For PortNumber = 1 To PortTotal
            If IsPortAvailable(PortNumber) Then
                clstPorts.SetItemChecked(PortNumber - 1, True)
                ' Ends as the highest port number that opened: with ports 2 and 5 free it is 5, so
                ' the detection loop covers indices 0 to 4. When no port opens it keeps its
                ' previous value.
                RealMaxNumberOfPorts = PortNumber
            Else
                clstPorts.SetItemChecked(PortNumber - 1, False)
            End If
        Next
    End Sub     ' END CheckForPorts()

    ''' <summary>
    ''' Decides availability only by opening and closing the port at the current baud rate with 8
    ''' data bits, no parity and one stop bit; any exception means not available.
    ''' </summary>
    Private Function IsPortAvailable(ByVal ComPort As Integer) As Boolean
        Try
            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(ComPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                ' USB ports are numbered from 1 but Serial_Number from 0, so port 1 uses
                ' Serial_Number(0).
                m_CommPort.SerialNumber = Serial_Number(ComPort - 1)
                m_CommPort.Open(ComPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            m_CommPort.Close()
            Return True
        Catch
            Return False
        End Try

    End Function        ' END Private Function IsPortAvailable(ByVal ComPort As Integer) As Boolean

    ''' <summary>
    ''' Probes every checked port up to RealMaxNumberOfPorts and keeps the last one that answers as
    ''' an LCIC, so with two cards the higher port wins.
    ''' </summary>
    Private Function LCIC_WIM_is_detected() As Boolean

        Dim I As Integer
        Dim iFoundPort As Integer = 0
        For I = 0 To RealMaxNumberOfPorts - 1
            If clstPorts.GetItemChecked(I) = True Then
                ' The port is opened again here because the check mark is only as fresh as the
                ' last CheckForPorts.
                If IsPortAvailable(I + 1) = True Then
                    If Is_LCIC_Port(I + 1) = True Then
                        m_IsLCICFound = True
                        m_LCICPort = I + 1
                        iFoundPort = I + 1
                    Else
                    End If
                End If
            End If
        Next
        ' Is_LCIC_Port writes m_LCICPort for every port it tries, including ones that fail, so the
        ' last successful port is restored here.
        If iFoundPort > 0 Then m_LCICPort = iFoundPort
        ' m_IsLCICFound is only ever set to True in this method, so a True from an earlier call is
        ' still returned.
        Return (m_IsLCICFound)
    End Function    '  Private Function LCIC_WIM_is_detected() As Boolean

    Public Function Is_LCIC_Port(ByVal port As Integer) As Boolean
        Dim k As Integer
        Dim ii As Short
        Dim iNextPos As Integer
        Dim iChar_Position As Integer
        Dim value As DialogResult
        Dim iLockedForever As Integer
        Dim OpenCounter As Integer = 0
        Dim iOpenRetryCounter As Integer
        Dim iAddressRetryCounter As Integer
        Dim iCountAttempt As Integer
        Dim iCountIllegalPerson As Integer
        ' These counters sit above the Retry label and so persist across jumps back to Retry,
        ' while OpenCounter is reset on each pass.
        iOpenRetryCounter = 0
        iAddressRetryCounter = 0
        iOpenRetryCounter = 0
Retry:
        Do
            m_LCICPort = port
            OpenCounter = 0
            Try
                ' Closes any handle left by an earlier pass before opening, so a Retry after a
                ' baud-rate change starts from a closed port.
                m_CommPort.Close()
                If m_CommPort.sPortType = "COM" Then
                    m_CommPort.Open(port, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    GlobalConsts.Add_to_LogFile("1 port " & port & " is opened.")
                Else
                    m_CommPort.SerialNumber = Serial_Number(port - 1)
                    m_CommPort.Open(port, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    GlobalConsts.Add_to_LogFile("2 port " & port & " is opened.")
                End If

                Do      ' Read ComPort

                    Try
                        Do
                            m_CommPort.ClearInputBuffer()
                            ' A plain USB port name skips RS-485 addressing and reads the revision
                            ' at address 0; a USB2SCI name goes through address selection,
                            ' scanning first when no address form exists.
                            If GlobalConsts.sShortPortName.IndexOf("USB") >= 0 Then
                                If GlobalConsts.sShortPortName.IndexOf("USB2SCI") < 0 Then
                                    GlobalConsts.iFirstRS485Address = 0
                                    GlobalConsts.Add_to_LogFile("Is_LCIC_Port_USB case")
                                    GoTo Read_Revision
                                End If
                                If GlobalConsts.F_SEL_RS485Address Is Nothing Then
                                    iCountIllegalPerson = GlobalConsts.F_SEL_PRT.Scan_RS_485_Address()
                                End If
                                GlobalConsts.Add_to_LogFile("Is_LCIC_Port_RS485")
                            Else
                                GlobalConsts.Add_to_LogFile("2Is_LCIC_Port_RS485")
                                ' On a serial port, address 0 with SerialPortAddr0_FLag set also
                                ' skips address activation.
                                If GlobalConsts.SerialPortAddr0_FLag = True Then
                                    If GlobalConsts.iFirstRS485Address = 0 Then
                                        GoTo Read_Revision
                                    End If
                                End If
                            End If
                            iNextPos = ActivateNewAddress_New(GlobalConsts.iFirstRS485Address)

                            ' Only addresses above i_RS485_address_Min and up to
                            ' i_RS485_address_Max get the extra settling delay, which grows with
                            ' the address number.
                            If GlobalConsts.iFirstRS485Address > i_RS485_address_Min And GlobalConsts.iFirstRS485Address <= i_RS485_address_Max Then
                                GlobalConsts.Delay(XXX * GlobalConsts.iFirstRS485Address)  ' 20 * 10 = 200 millisecond
                                GlobalConsts.Delay(cSR200)
                            End If

                            ' A negative result means the address did not respond; after the fifth
                            ' failure the user is asked for another address and the method returns
                            ' False, otherwise Continue Do restarts the address stage.
                            If iNextPos < 0 Then
                                iAddressRetryCounter += 1
                                If iAddressRetryCounter > 4 Then
                                    GlobalConsts.sFirstRS485Address = GlobalConsts.iFirstRS485Address
                                    MessageBox.Show("No response from address " & GlobalConsts.sFirstRS485Address & vbLf & vbCr & _
                                    "Please select another address.", "Attention!!!", MessageBoxButtons.OK)
                                    GlobalConsts.F_SEL_RS485Address.Visible = True
                                    GlobalConsts.iPrev_RS485Address = GlobalConsts.iPrev_RS485Address
                                    Return False
                                End If
                                Continue Do
                            End If
                            CurrRS485Address = GlobalConsts.iFirstRS485Address
                            Call Update_RS485Address(GlobalConsts.iFirstRS485Address)

                            If GlobalConsts.F_SEL_RS485Address Is Nothing Then
                            Else
                                GlobalConsts.F_SEL_RS485Address.Hide()
                            End If
                            ' Resets the fast-mode retry count once per successful address
                            ' activation; the jump to Read_Revision skips this reset.
                            iCountAttempt = 0

Read_Revision:

                            Do
                                GlobalConsts.Add_to_LogFile("Is_LCIC_Port USB_case:")
                                ' "V" requests the card's revision text, which is read back
                                ' through InputStreamString below.
                                m_CommPort.WriteCOM("V")

                                GlobalConsts.Delay(10)
                                ' The reply wait grows with the RS-485 address: address 5 adds
                                ' Delay(10).
                                If GlobalConsts.iFirstRS485Address > i_RS485_address_Min And GlobalConsts.iFirstRS485Address <= i_RS485_address_Max Then
                                    GlobalConsts.Delay(2 * GlobalConsts.iFirstRS485Address)
                                End If

                                Application.DoEvents()

                                ' OpenCounter counts "V" requests in this pass and caps the
                                ' re-send branches below at five.
                                OpenCounter += 1
                                GlobalConsts.Add_to_LogFile("Is_LCIC_Port send V")
                                k = m_CommPort.ReadCOM(XXX)

                                ' When the read returns exactly XXX and Exit_from_Fast_mode
                                ' succeeds, the request is sent again, up to three times per
                                ' address activation.
                                If k = XXX Then
                                    If Exit_from_Fast_mode() Then
                                        iCountAttempt += 1
                                        If iCountAttempt <= 3 Then GoTo Read_Revision
                                    End If
                                End If
                                GlobalConsts.Add_to_LogFile("Is_LCIC_Port ReadCoM ")

                                sCard_version = m_CommPort.InputStreamString
                                iChar_Position = sCard_version.IndexOf("-mode")

                                ' A reply like "ABC-mode xyz" has "-mode" at index 3 and is cut to
                                ' "ABC-mode"; a match at index 0, 1 or 2 falls to the
                                ' gcCommon_Card_version search instead.
                                If iChar_Position >= 3 Then
                                    sCard_version = sCard_version.Substring(0, iChar_Position + 5)
                                Else
                                    iLockedForever = Get_LockForever_status()
                                    iChar_Position = sCard_version.IndexOf(gcCommon_Card_version)

                                    If iChar_Position >= 0 Then
                                        ' Drops any bytes before the known version prefix so that
                                        ' the first character of the kept text can be classified
                                        ' below.
                                        sCard_version = sCard_version.Substring(iChar_Position)
                                        If iLockedForever = 1 Then
                                            Flag_Locked_Forever = True
                                        End If
                                    Else
                                        ' A LOCKED reply sets Flag_Locked_Forever, and "V" is sent
                                        ' again while the lock status is not negative, up to five sends.
                                        If sCard_version.IndexOf("LOCKED") >= 0 Then
                                            Flag_Locked_Forever = True
                                            If iLockedForever >= 0 And OpenCounter < 5 Then
                                                GoTo Read_Revision
                                            End If
                                            DoStop()
                                        End If
                                        Print_Log_A2D_Wgt("Is_LCIC_Port(): If kV >= 0 Then (else)")
                                    End If
                                End If

                                ' The loop runs once; only the GoTo jumps above repeat the
                                ' request.
                                Exit Do
                            Loop

                            GlobalConsts.Add_to_LogFile("Is_LCIC_Port sCard_version " & sCard_version)

                            ii = 9
                            ' An empty sCard_version makes this Substring throw, and that message
                            ' matches no case in the Catch, so the port is closed and False is
                            ' returned.
                            Dim s As String = sCard_version.Substring(0, 1)
                            If s = "V" Then
                            Else
                                ' Revision or hex-format replies are retried from the address
                                ' stage while fewer than five requests were sent, then a new baud
                                ' rate is tried; an end-of-file result stops the whole program
                                ' with End, and an unknown kind rejects the port.
                                Select Case Test_1st_Char(s)
                                    Case ArrangeConst.W_Revision, ArrangeConst.Hex_format
                                        GlobalConsts.Add_to_LogFile("Select Case ReturnValue 1, -10")

                                        If OpenCounter < 5 Then
                                            Continue Do
                                        Else
                                            m_CommPort.Close()
                                            GlobalConsts.Add_to_LogFile("1 Do_New_Baudrate(port)")
                                            If Do_New_Baudrate(port) = True Then
                                                GoTo Retry
                                            End If
                                        End If
                                    Case ArrangeConst.End_of_File
                                        End
                                    Case ArrangeConst.Digit
                                        ii = 9
                                    Case Else
                                        m_CommPort.Close()
                                        Return False
                                End Select
                            End If
                            Exit Do
                        Loop

                        ' The title is built only once per run; later probes leave it as is.
                        If GlobalConsts.Caption_defined_Flag Then
                        Else
                            Dim caption As String = Me.Text
                            Dim pos As Short = caption.IndexOf("(detected:")
                            Dim sFoundDriverType As String
                            ' A detected-driver suffix such as "Monitor (detected: Direct USB
                            ' Driver)" becomes "Monitor V2.28, Card-Version <version> (detected:
                            ' Direct USB Driver)", so the driver text moves to the end.
                            If caption.Length > pos Then
                                If pos > 0 Then
                                    sFoundDriverType = " " & caption.Substring(pos)
                                    Me.Text = caption.Substring(0, pos) & "V2.28, Card-Version " & sCard_version
                                Else
                                    Me.Text = caption & " V2.28, Card-Version " & sCard_version
                                End If
                            Else
                                Me.Text = caption & " V2.28, Card-Version " & sCard_version
                            End If
                            Me.Text = Me.Text + sFoundDriverType
                            GlobalConsts.Caption_defined_Flag = True
                        End If

                        ' Reads five characters starting at index ii + 1, which is 10: "1.234"
                        ' there gives fCard_version 1.234 and iCard_version_EX 1234. Non-numeric
                        ' text falls back to 0.19 and 190, and a reply shorter than 15 characters
                        ' throws into the Catch.
                        Dim si As String = sCard_version.Substring(ii + 1, 5)
                        If GlobalConsts.IsNumeric2(si) Then
                            fCard_version = CSng(si)
                            iCard_version_EX = CInt(1000 * CDbl(si))
                        Else
                            fCard_version = 0.19
                            iCard_version_EX = 190
                        End If
                        m_CommPort.ClearInputBuffer()
                        Return True
                    Catch ex As Exception   'Read Com
                        ' A timeout repeats the outer read loop while fewer than five requests
                        ' were sent, then tries a new baud rate, and finally reopens the port up
                        ' to three times before the user is told to reset the board.
                        If ex.Message = "Read Error: Timeout error" Then
                            If OpenCounter < 5 Then
                                Continue Do
                            End If
                            If Do_New_Baudrate(port) = True Then
                                GlobalConsts.Add_to_LogFile("1 Do_New_Baudrate(port)")
                                GoTo Retry
                            Else
                                iOpenRetryCounter = iOpenRetryCounter + 1
                                If iOpenRetryCounter < 3 Then
                                    GlobalConsts.Add_to_LogFile("OpenCounter = " + iOpenRetryCounter.ToString)
                                    GoTo Retry
                                Else
                                    MsgBox("Could not open " & port & " port. Try to reset the board.", MsgBoxStyle.OkOnly, Me.Text)
                                    Return False
                                End If
                            End If
                        ElseIf ex.Message = "Read Error: ReadFile error 0" Then
                            If Do_New_Baudrate(port) = True Then
                                GoTo Retry
                            End If
                        ElseIf ex.Message.IndexOf("Write Error - Bytes Written ") >= 0 Then
                            If Do_New_Baudrate(port) = True Then
                                GoTo Retry
                            End If
                        End If

                        m_CommPort.Close()
                        Return False
                    End Try
                Loop
            Catch ex As Exception 'Open Com
                ' Unchecks the port that failed to open, so later scans of clstPorts skip it; the
                ' bounds test guards against a port number past the list.
                If clstPorts.Items.Count > port - 1 Then
                    clstPorts.SetItemChecked(port - 1, False)
                End If
                If RS485address_Flag = True Then
                    MsgBox("Could not open " & port & " port with address " & CurrRS485Address.ToString, MsgBoxStyle.OkOnly, Me.Text)
                Else
                    ' Answering Yes only returns False for this port; retrying is left to the
                    ' caller, such as another pass of the Init_Ports loop.
                    value = MessageBox.Show("Could not open " & port & " port." & vbLf & vbCr & _
                    "Possible problem: the board is in use by another application." & vbLf & vbCr & _
                    "Click 'Yes' to retry or 'No' to teminate program.", _
                    "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    If value = System.Windows.Forms.DialogResult.No Then
                        GlobalConsts.Do_End_Application()
                    End If
                End If
                Return False
            End Try
        Loop
    End Function     ' END Function Is_LCIC_Port(ByVal port As Integer) As Boolean

    ''' <summary>
    ''' Reopens the LCIC port at the current baud rate, resumes reading, and starts saving to file
    ''' in group mode before clearing High_Speed_Mode_Flag.
    ''' </summary>
    Private Sub SendHighSpeedCommand()
        Dim fRelativeDif As Single

        Try
            m_CommPort.Close()
            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            ' CSng throws on non-numeric rate text, which ends up in the single error dialog
            ' below.
            fTransmitRedingNew = CSng(txtEffectiveRate.Text)
            fRelativeDif = Math.Abs(fTransmitRedingNew - fTransmitRedingOld) / (fTransmitRedingNew + fTransmitRedingOld)
            ContinueReading()
            ' The flag is set only for the duration of this call, so btnStartSave2file__Click can
            ' tell a group start from a user click.
            StartSave2FileInGroup_Flag = True
            Call btnStartSave2file__Click()
            StartSave2FileInGroup_Flag = False
            High_Speed_Mode_Flag = False
        Catch ex As System.Exception
            MessageBox.Show("Unable to communicate with LCIC")
        End Try
    End Sub
End Class

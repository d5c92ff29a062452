' Scans a serial bus for board addresses, reads and writes board parameters, and handles zeroing
' and analog-output input for the weight form. Each exchange goes through the m_CommPort wrapper:
' a short text command, a fixed delay or timed read, then matching the reply text against expected
' markers. Address scanning retries through the loop_start label and falls back to Do_NewAtt or
' Do_New_Baudrate to try another baud rate. Parameter writes go through
' If_fParam_is_New_Then_Save_to_Board, which decides whether to send and then calls
' Write_LCIC_WIM4. Read_Internal_parameters2 saves the board's original 304 value so that
' End_Application can restore it through Restore_Internal_parameters. Several button handlers only
' set shared flags such as CalibZiro_Flag, Ziro_Flag and AnalogOutput_Flag, and other code acts on
' them later.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Color
Imports System.Threading
Imports Microsoft.Win32

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns "RS232adr0" when the reply shows the board is at address 0, the raw reply when it
    ''' contains "*", or "" after giving up. Each failed pass increments Attempt_Count and jumps
    ''' back to loop_start, so every baud rate gets three passes. After that the counter is reset
    ''' and a baud-rate change is tried, which gives the new rate three more passes.
    ''' </summary>
    Friend Function AddressScan_old(ByVal NewAddress As Integer) As String
        'Function should scan LCIC Addresses only 13
        'up to Timeout seconds. 
        ' Returns the current found active addresses
        'If ":13 => *13<CR>OK". Seems scan sometimes returns double *13<CR><CR>OK
        Dim DelayPeriod As Integer = 12    'msec Was 5 up to 28.12.2009
        Dim BoardCount As Integer = 0
        Dim i As Integer, iStart_Time As Integer
        Dim start As Integer = 0
        Dim icount As Integer = cB__SR000800 * DelayPeriod
        iStart_Time = 0
        Dim Attempt_Count As Integer = 0

' Every retry re-enters here. The port is closed and reopened so that a baud rate changed by
' Do_New_Baudrate takes effect on the next pass.
loop_start:
        Dim InitialResponse As Boolean = False
        BoardCount = 0

        m_CommPort.Close()
        i = 0
        A2D_WGT_Flag = True  '19.07.09
        TotalAddressNumber = 0
        F_SEL_RS485Address.LbLMsg.text = "Please, Wait..."
        ' Opens the port at the current iBaudRateCur with 8 data bits, no parity and 1 stop bit.
        m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

        Dim NumBytes As Integer
        Dim sInputString As String
        ' This declaration is executed again after each jump to loop_start, so the stored reply
        ' holds only the current pass's input.
        Dim sStored_Responce As String = ""
        iStart_Time = GetTickCount

        ' The two writes form one command: ":" and then the decimal address with CR. For example,
        ' NewAddress 13 sends ":" and then "13"+CR, which matches the reply form ":13 =>
        ' *13<CR>OK".
        m_CommPort.WriteCOM(":")           'Set to 0
        Delay(10)
        m_CommPort.WriteCOM(NewAddress & vbCr)     'Works with 09a
        start = 0

        ' When the Stop button is disabled, the reply is never read. The manual address list is
        ' shown and an empty string is returned.
        If F_SEL_RS485Address.btnStop.Enabled = False Then
            Do_Manual_Address_Selection()
            Return sStored_Responce

        End If

        ' Animates every address box from 1 to 64 that is not already detected. Each box takes
        ' DelayPeriod ms, so the loop gives the board at least 64 × 12 = 768 ms to answer before
        ' the read. DoEvents keeps the form responsive during that time.
        For i = 1 To 64
            If Not F_SEL_RS485Address.chkAddressList(i).BackColor.Equals(ColChecked_And_Detected) Then
                F_SEL_RS485Address.chkAddressList(i).BackColor = ColUnchecked
                F_SEL_RS485Address.chkAddressList(i).Refresh()
                Delay(DelayPeriod)
                F_SEL_RS485Address.chkAddressList(i).BackColor = ColChecked_And_Not_Detected
                System.Windows.Forms.Application.DoEvents()
            End If
        Next


        Try

            NumBytes = m_CommPort.ReadCOM(cSR500)  ' Wait for response max 500 ms
            sInputString = m_CommPort.InputStreamString
            ' Cuts the buffer down to the bytes actually read. If NumBytes exceeds the string
            ' length, Substring throws, and the Catch block counts the pass as a failed attempt.
            sInputString = sInputString.Substring(0, NumBytes)


            ' For a catch-mode reply, an exit code of 1 means the board is reachable at address 0.
            ' Any other code calls DoStop, and execution then continues to the common reply
            ' handling below.
            If sInputString.IndexOf("Catch-mode") >= 0 Then

                InitialResponse = True
                Dim iExitCode As Integer

                iExitCode = Exit_From_XXX_mode(sInputString, "Catch-mode")
                If iExitCode = 1 Then
                    SerialPortAddr0_FLag = True
                    Return "RS232adr0"
                Else
                    DoStop()
                End If


            Else
                ' Any one of these three markers means the board answered on address 0, so the
                ' first RS485 address is recorded as 0.
                If sInputString.IndexOf("00 OK") >= 0 Or sInputString.IndexOf("FALSE") >= 0 Or sInputString.IndexOf("RS485") >= 0 Then
                    InitialResponse = True
                    SerialPortAddr0_FLag = True
                    iFirstRS485Address = 0
                    Return "RS232adr0"
                End If
            End If

            sStored_Responce = sStored_Responce + sInputString
            If sStored_Responce <> "" Then
                ' A "*" marks at least one address reply. The reply is handed to
                ' AddressesScanning, and the port is saved as the last working one before the
                ' reply is returned.
                If sStored_Responce.IndexOf("*") >= 0 Then
                    InitialResponse = True
                    F_SEL_RS485Address.AddressesScanning(sStored_Responce)
                    F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                    Return sStored_Responce
                Else
                    ' Trace: the first failure gives a count of 1 and a retry, and the second
                    ' gives 2 and a retry. The third gives 3, which resets the counter and moves
                    ' on to a possible baud-rate change.
                    Attempt_Count += 1
                    If Attempt_Count <= 2 Then Goto loop_start   'Do It Again!!!
                    Attempt_Count = 0
                    'For N of attempts = MaxAttempts - Do New Baudrate or New Port
                    If Do_NewAtt(InitialResponse) Then
                        Goto loop_start
                    End If
                    ' Do_NewAtt returns False when a recognised reply was already seen, when no
                    ' new rate is available, or when the new rate is 9600 or less.
                    Return "" 'Get out
                End If
            Else
                ' An empty reply follows the same retry-then-baud-rate path as a reply without
                ' "*".
                Attempt_Count += 1
                If Attempt_Count <= 2 Then Goto loop_start   'Do It Again!!!
                Attempt_Count = 0
                'For N of attempts = MaxAttempts - Do New Baudrate or New Port or Exit
                If Do_NewAtt(InitialResponse) Then
                    Goto loop_start
                End If
                Return "" 'Get out
            End If

        Catch ex As Exception
            ' Exceptions, including a failed Substring or a failed port operation, follow the same
            ' three-pass counting. The baud-rate step below does the same work as Do_NewAtt.
            Attempt_Count += 1
            If Attempt_Count <= 2 Then Goto loop_start   'Do It Again!!!
            Attempt_Count = 0
            'For N of attempts = MaxAttempts - Do New Baudrate or New Port or Exit
            If Not InitialResponse Then
                If Do_New_Baudrate(m_LCICPort) Then
                    ' After a rate change, a rate of 9600 or less ends the scan. A higher rate
                    ' updates the label, resets the address colours and scans again.
                    If iBaudRateCur <= 9600 Then
                        Return "" 'Get out
                    Else
                        F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur
                        F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)
                        Goto loop_start
                    End If

                Else
                    Return "" 'Get out
                End If

            Else
                Return ""   'Get out
            End If

        End Try
    End Function


    ''' <summary>
    ''' Marks every address from sti to endi, inclusive, as not detected unless it is already
    ''' detected. Set_Board_Addresses then recolours the found address at endi as detected.
    ''' </summary>
    Private Sub FixUnExistAddressess(ByVal sti As Integer, ByVal endi As Integer)
        'Who Does not Exist
        Dim i As Integer
        Dim BackColorNeed As Color
        For i = sti To endi
            BackColorNeed = F_SEL_RS485Address.chkAddressList(i).BackColor
            If Not BackColorNeed.Equals(ColChecked_And_Detected) Then
                F_SEL_RS485Address.chkAddressList(i).BackColor = ColChecked_And_Not_Detected
                F_SEL_RS485Address.chkAddressList(i).Refresh()
            End If

        Next i

    End Sub


    ''' <summary>
    ''' Parses "*&lt;address&gt;&lt;CR&gt;" entries in order, starting the search at ci2. Trace with
    ''' ci2 = 1 and SResp = "*13"+CR+"*20"+CR: 13 is parsed, addresses 1 to 12 become not detected,
    ''' 13 is marked detected, checked and disabled, and ci2 becomes 13. The remaining "*20"+CR then
    ''' marks 13 to 19, where 13 is skipped because it is detected, and then 20. The remainder is
    ''' then empty, so parsing stops.
    ''' </summary>
    Private Sub Set_Board_Addresses(ByVal ci2 As Integer, ByVal SResp As String)
        Dim SR As String = SResp
        Dim iaddr, secondr, fsecond As Integer
Start:
        'SResp = ":13 => *13<CR>OK" or SResp is SubString:
        'SResp = "*13*1F*20*37<CR>..."
        '":01 =>" may be not in SResp as Substring of Start SResp
        Try
            secondr = SR.IndexOf("*")
            If secondr >= 0 Then     '1st Board is 13 Must Be >> 02.12.2009 ---> 13-32 - 1st board: *13 Important
                fsecond = SR.IndexOf(vbCr, secondr)
                ' A CR must follow the "*". Without one, the entry is ignored and parsing ends.
                If fsecond > 1 Then
                    iaddr = CInt(SR.Substring(secondr + 1, fsecond - secondr - 1))
                    ' Addresses must not decrease. An address below the previous one stops the
                    ' parse with nothing marked.
                    If iaddr >= ci2 Then
                        FixUnExistAddressess(ci2, iaddr)
                        F_SEL_RS485Address.chkAddressList(iaddr).BackColor = ColChecked_And_Detected
                        F_SEL_RS485Address.chkAddressList(iaddr).Checked = True
                        F_SEL_RS485Address.chkAddressList(iaddr).Enabled = False
                        TotalAddressNumber += 1
                        ' The label shows the largest count reached on any call, and
                        ' iDefault_Active_Address keeps the highest address detected.
                        If TotalAddressNumberMax < TotalAddressNumber Then TotalAddressNumberMax = TotalAddressNumber
                        F_SEL_RS485Address.LbLTotalAddressNumber.Text = CStr(TotalAddressNumberMax)
                        F_SEL_RS485Address.LbLTotalAddressNumber.Visible = True
                        F_SEL_RS485Address.LbLTotalAddress.Visible = True
                        If iDefault_Active_Address < iaddr Then iDefault_Active_Address = iaddr
                        ci2 = iaddr
                        SR = SR.Substring(fsecond + 1)
                        If SR <> "" Then
                            GoTo Start
                        End If

                    Else
                        'Confused - Program Error

                    End If
                Else
                    'Confused - Program Error

                End If
            Else
                DoStop()
                'Confused - Program Error

            End If

        Catch ex As Exception
            ' A non-numeric address text or an index outside the checkbox list ends up here.
            DoStop()

        End Try

    End Sub

    Public Sub Do_Manual_Address_Selection()
        F_SEL_RS485Address.Show_Address_List(True)
    End Sub


    ''' <summary>
    ''' Sets every existing entry of the 64-item menu to FT, then always disables the entry for the
    ''' first RS485 address. Menu index 0 corresponds to address 1. USB ports other than USB2SCI,
    ''' and address 0, leave the menu untouched.
    ''' </summary>
    Private Sub DisableContextMenu(ByVal FT As Boolean)

        Dim i As Integer
        'F_Main Listbox does it automatically
        If (GlobalConsts.sShortPortName.IndexOf("USB") >= 0 AndAlso _
                      GlobalConsts.sShortPortName.IndexOf("USB2SCI") < 0) Then Exit Sub   'USB: 05.02.2020

        If GlobalConsts.iFirstRS485Address = 0 Then Exit Sub  '11.03/09  default is 0 (not RS485)
        For i = 0 To 63
            If Not (MenuItem64(i) Is Nothing) Then
                MenuItem64(i).Enabled = FT
            End If
        Next i
        MenuItem64(iFirstRS485Address - 1).Enabled = False

    End Sub

    Private Sub Update_RS485Address(ByVal iRS485Address As Integer)

        GrCurrentReading.Text = "Current Reading (RS485 address = " & iRS485Address & ")"
    End Sub
    Private Sub Update_RS485Address_old()

        GrCurrentReading.Text = "Current Reading (RS485 address = " & iFirstRS485Address & ")"
    End Sub

    Public Function Command_n_OLD(ByVal Rs485adr As Integer) As Integer
        'Return 0-3   2-not bytes  Rs485adr = From 1 to 64
        Dim iInpBytes As Integer
        ' The board is expected to echo "#<address>" + CR. Return 2 means more bytes than the
        ' echo or none, 1 means a different reply, 0 means the echo matched on four reads in a
        ' row, and 3 means an exception.
        Dim s1 As String = "#" & Rs485adr & vbCr
        ' For Rs485adr 7, s1 is "#7"+CR with len1 3. Any read longer than 3 bytes returns 2 at
        ' once.
        Dim len1 As Integer = s1.Length, ikey As Integer

        Try
            ikey = 0
200:
            ' Each pass through label 200 sends "n", waits 700 ms and reads. A matching echo
            ' increments ikey and repeats while ikey is 3 or less.
            m_CommPort.WriteCOM("n")
            Delay(700)                              ' Delay 700 msec //06.06.2012 Was 400
            iInpBytes = m_CommPort.Read(229)
            If iInpBytes > len1 Then
                Return 2
            ElseIf iInpBytes > 0 Then
                Dim sInpString As String
                sInpString = m_CommPort.InputStreamString
                sInpString = sInpString.Substring(0, iInpBytes)
                If sInpString = s1 Then
                    ikey += 1
                    If ikey <= 3 Then GoTo 200   'There is a chance that LCIC Set Address =7 doesn't call the 
                    'returns 7E and blocked from changing to "7" address but must
                    Return 0
                Else
                    Return 1
                End If
            Else
                Return 2
            End If

        Catch ex As Exception
            Return 3
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when no good reply has been seen yet, Do_New_Baudrate succeeds, and the
    ''' resulting rate is above 9600. In that case it also updates the baud-rate label and resets
    ''' the address colours so the caller can scan again.
    ''' </summary>
    Public Function Do_NewAtt(ByVal Good_baudrate As Boolean) As Boolean
        If Not Good_baudrate Then
            If Do_New_Baudrate(m_LCICPort) Then
                If iBaudRateCur <= 9600 Then
                    Return False 'Get out
                Else
                    F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur
                    F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)
                    Return True
                End If
            Else
                Return False ' Get out
            End If
        Else
            Return False 'Get out
        End If

    End Function

    ''' <summary>
    ''' Sends "V" and classifies the reply: "Wim-mode" gives 3, "LCIC-WIM" gives 5, and a first
    ''' character other than "V" gives the result of Test_1st_Char. Results 1, -10 and 0 leave the
    ''' port open, and any other result closes it. A reply that starts with "V" and has neither
    ''' marker reaches the end without a Return, so the function yields the Integer default 0. An
    ''' empty reply makes Substring throw, which calls DoStop and also yields 0.
    ''' </summary>
    Private Function Is_theBoard_in_Win_Mode() As Integer

        Dim Zero_Char As String
        Dim NBytes_Read As Integer
        Dim Num_Of_Attempts, Catch_result As Integer
        Dim The_1st_Char As String
        Try

            m_CommPort.WriteCOM("V")           'V_ command <== "V" or "v"
            System.Threading.Thread.Sleep(10)       'Delay 10 msec
            System.Windows.Forms.Application.DoEvents()     'The User interaction
            TimeoutCounter = TimeoutCounter + 1
            NBytes_Read = m_CommPort.ReadCOM(CInt(XXX))     ' Wait for response max 50 ms
            sCard_version = m_CommPort.InputStreamString


            If sCard_version.IndexOf("Wim-mode") >= 0 Then
                Catch_result = 3
                Return Catch_result
            End If

            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                Catch_result = 5
                Return Catch_result
            End If

            The_1st_Char = sCard_version.Substring(0, 1)
            If The_1st_Char <> "V" Then            'NewVer = V.  1783 NO Response
                Catch_result = Test_1st_Char(The_1st_Char)
                Select Case Catch_result
                    Case 1, -10, 0 ' ... Or Sysetem in Single mode  02.09.2009
                        Return Catch_result
                    Case Else
                        m_CommPort.Close()
                        Return Catch_result
                End Select
            End If


            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                'NewVer = B
                Catch_result = 5

            End If

        Catch ex As Exception
            DoStop()
        End Try
    End Function

    ''' <summary>
    ''' Works like Is_theBoard_in_Win_Mode but has no "Wim-mode" check. A reply carrying only that
    ''' marker is classified by its first character.
    ''' </summary>
    Private Function Is_theBoard_in_Gen_Mode() As Integer

        Dim Zero_Char As String
        Dim NBytes_Read As Integer
        Dim Num_Of_Attempts, Catch_result As Integer
        Dim The_1st_Char As String
        Try

            m_CommPort.WriteCOM("V")           'V_ command <== "V" or "v"
            System.Threading.Thread.Sleep(10)       'Delay 10 msec
            System.Windows.Forms.Application.DoEvents()     'The User interaction
            TimeoutCounter = TimeoutCounter + 1
            NBytes_Read = m_CommPort.ReadCOM(CInt(XXX))     ' Wait for response max 50 ms
            sCard_version = m_CommPort.InputStreamString

            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                Catch_result = 5
                Return Catch_result
            End If


            The_1st_Char = sCard_version.Substring(0, 1)


            If The_1st_Char <> "V" Then            'NewVer = V.  1783 NO Response
                Catch_result = Test_1st_Char(The_1st_Char)
                Select Case Catch_result
                    Case 1, -10, 0 ' ... Or Sysetem in Single mode  02.09.2009
                        Return Catch_result
                    Case Else
                        m_CommPort.Close()
                        Return Catch_result
                End Select
            End If

            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                'NewVer = B

                Catch_result = 5
            End If


        Catch ex As Exception

            DoStop()
        End Try
    End Function

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        btnStart__Click()
    End Sub
    Private Sub Do_VisibleEffectiveSampleRate(ByVal FT As Boolean)
        LbLEffectiveRate.Visible = FT
        CbxEffectiveRate.Visible = FT
        LbLUnitSpeed.Visible = FT

    End Sub
    Private Sub DoAdd()

    End Sub
    ''' <summary>
    ''' Acts only after btnZeroOff has set CalibZiro_Flag. It sends "Z", waits 100 ms while
    ''' processing events, and reads up to 10 bytes. The flag is cleared whatever the reply, but an
    ''' exception skips the clearing and calls DoStop.
    ''' </summary>
    Public Sub RestoreCalib_Zero()
        Dim iRByt, iCounter As Integer
        Dim sRRC As String
        If CalibZiro_Flag Then
            Try
                m_CommPort.WriteCOM("Z")
                btnZeroOff.FaceColor = System.Drawing.Color.Green

                ' CalibZiro_Flag is True here, so the button is disabled for the whole exchange.
                btnZeroOff.Enabled = Not CalibZiro_Flag
                DoEventsAndDelay(100)

                iRByt = m_CommPort.ReadCOM(10)
                If iRByt > 0 Then
                    sRRC = m_CommPort.InputStreamString
                    sRRC = sRRC.Substring(0, 1)  'NewVer="Z" or 5A
                    ' In a single-line If, all three colon-separated statements belong to Then.
                    ' The flag is set and the zero controls are swapped only when the reply starts
                    ' with "Z".
                    If sRRC = "Z" Then New_Ziro_Flag = True : btnZero.Visible = False : GrZero.Visible = True
                End If
                CalibZiro_Flag = False
                btnZeroOff.Enabled = False
                btnZeroOff.FaceColor = System.Drawing.SystemColors.Control
                btnZeroOff.ForeColor = System.Drawing.SystemColors.ControlDark
            Catch ex As Exception
                DoStop()


            End Try


        End If

    End Sub

    Private Sub btnZeroOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZeroOn.Click
        Click__Zero()
    End Sub
    Private Sub btnZeroOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZeroOff.Click
        ' Only requests the zero-off command. The command is sent the next time RestoreCalib_Zero
        ' is called.
        CalibZiro_Flag = True
    End Sub
    Private Sub btnA_I_O_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnA_I_O_OK.Click

        Dim msg As String

        ' In auto mode the output voltage is refused with a message. Otherwise AnalogOutput_Flag
        ' requests the write, and the green background marks it as pending.
        If chkActivateAutoMode.CheckState = CheckState.Checked Then

            msg = "Current Analog Output mode is Auto - voltage can't be changed manually." + ControlChars.CrLf
            msg += "(To change this mode, run Settings, click 'Tools' / 'Analog Output...', " + ControlChars.CrLf
            msg += "deselect the 'Activate Auto Mode' option and click 'Save to Board'.)" + ControlChars.CrLf
            msg += ""
            MessageBox.Show(msg, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Gr_Outputs.Refresh()  ' 11.05.2016

        Else
            AnalogOutput_Flag = True  'Do it during Main Loop And run Flag is false
            txtCurr_A_O_Out.BackColor = LightGreen 'Do it during Main Loop And run Flag is false
        End If

    End Sub
    Private Sub txtCurr_A_O_Out_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurr_A_O_Out.TextChanged

        Dim txt_Value As Single
        ' Edits made before the form is activated are ignored, so initial loading of the text
        ' raises no error.
        If Not Activated_form_Flag Then Exit Sub
        Try
            txt_A_I_O_Out_Invalid_flag = Not Not_number_test(sender)
            If Not txt_A_I_O_Out_Invalid_flag Then
                txt_Value = CType(sender.text, Single)
                ' Valid values lie in the closed range 0 to 2.5. For example, "3" turns the box
                ' yellow with a range message, and "abc" gives "Invalid Data".
                If txt_Value > 2.5 Or txt_Value < 0 Then
                    txt_A_I_O_Out_Invalid_flag = True
                    sender.BackColor = Yellow
                    LbLErrorMessage.Text = ("Data Out of Range: [0,2.5]")
                End If

            Else

                LbLErrorMessage.Text = ("Invalid Data")
            End If
            ' The current message and the invalid flag are passed on so that Blok_AllTxtBoxes can
            ' lock or unlock the other inputs.
            txt_A_I_O_Out_ErrMsg = LbLErrorMessage.Text

            Blok_AllTxtBoxes(sender, txt_A_I_O_Out_Invalid_flag)


        Catch errr As Exception
            txt_A_I_O_Out_Invalid_flag = True
            LbLErrorMessage.Text = ("Invalid Data")

            txt_A_I_O_Out_ErrMsg = LbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_A_I_O_Out_Invalid_flag)

        End Try


    End Sub
    Public Sub Read_AutoZero_Limits()

        Dim mstr As String, therd_mstr As String
        Dim forth_mstr As String

        Read_LCIC_WIM(cR_WIM_AUTOZERO_WGT_UP_N, txtZeroMax, "0.000", therd_mstr, cD_WIM_AUTOZERO_WGT_UP_N)
        ' The manual zero limits are five times the auto-zero limits read from the board. For
        ' example, an upper limit of 0.200 gives fAutoZeroMax = 1.0.
        fAutoZeroMax = 5 * CDbl(txtZeroMax.Text)  '11.05.2016
        Read_LCIC_WIM(cR_WIM_AUTOZERO_WGT_LO_N, txtZeroMin, "0.000", therd_mstr, cD_WIM_AUTOZERO_WGT_LO_N)
        fAutoZeroMin = 5 * CDbl(txtZeroMin.Text)  '11.05.2016
    End Sub

    ''' <summary>
    ''' Reads the displayed weight and requests a zero only when the weight lies within the
    ''' inclusive manual limits. For example, with limits -1 to 1, a weight of 0.4 sets Ziro_Flag,
    ''' while 1.2 shows the message.
    ''' </summary>
    Public Sub Click__Zero()

        Dim MWgt As Single = CSng(DLED_Weight.Text)

        If fAutoZeroMin <= MWgt And MWgt <= fAutoZeroMax Then

            Ziro_Flag = True
        Else
            MessageBox.Show("Cannot do Zero because the current weight is out of Manual Zero Limits." & ControlChars.Lf & ControlChars.Cr _
            & "Note: Manual Zero Limits = 5 *(Auto Zero Limits)", _
             "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Public Sub Read_Container_parameters()
        Dim Response, Ask, Answer, RSponseM As String
        Dim iCurrentParam As Integer


        ' Runs only for the container case.
        If Not Flag_ContainerCase Then Exit Sub
        Ask = "R808" + vbCr
        Answer = "W808" + vbCr
        RSponseM = "R1210" + vbCr


        'If so, the system was not initialized to keep the initiale 
        'values of the paramets, it means that we had an interrupt
        'reading or writing from EEPROM so we need to reset all the par. vlues
        'to the default one. 
        Read_LCIC_WIM(Ask, LBLWork, "0", Response, "2048")             ' 808 R808:
        If GlobalConsts.IsNumeric2(LBLWork.Text) Then
            iCurrentParam = CInt(LBLWork.Text)
            ' Passing the value just read as the old value makes the new "2048" differ from it, so
            ' If_fParam_is_New_Then_Save_to_Board writes it.
            If iCurrentParam <> 2048 Then

                txtBufferSize.Text = "2048"
                Me.If_fParam_is_New_Then_Save_to_Board(Me.txtBufferSize, iCurrentParam, Answer, Me.ProgressBar_0)

            End If
        Else
            System.Windows.Forms.MessageBox.Show("Reading Error in Read_Container_parameters:", "COMM. Error")
            Add_to_LogFile("Sub: Read_Internal_parameters ")
        End If

        Read_LCIC_WIM(RSponseM, LBLWork, "0", Response, "999")     ' 1210 Default

        If GlobalConsts.IsNumeric2(LBLWork.Text) Then
            ' A non-numeric 1210 reply leaves ContainerIntegration unchanged.
            ContainerIntegration = CInt(LBLWork.Text)     ' 1210
        End If

    End Sub


    Public Sub Read_Internal_parameters2()
        Dim ONT_mstr, Work_mstr As String

        'Update LBLwork - fBoardResetByInp4_Before = LBLwork.text
        Read_LCIC_WIM(cR_304_BoardResetByInp4_N, LBLWork, "0.0", Work_mstr, "5")                 ' 304 R304 - Board Reset by Inp4
        If GlobalConsts.IsNumeric2(LBLWork.Text) Then
            ' The original board value is kept in fBoardResetByInp4_Before so that
            ' Restore_Internal_parameters can write it back on exit.
            fBoardResetByInp4_Before = CSng(LBLWork.Text)           '304
            fBoardResetByInp4 = CSng(LBLWork.Text)           '304
            ' The 0.001 tolerance treats tiny float values as zero. Any larger value is replaced
            ' by 0 on the board for this session.
            If System.Math.Abs(fBoardResetByInp4_Before) > 0.001 Then
                Write_LCIC_WIM("W304" + VB.vbCr + "0" + VB.vbCr, "304", LBLWork, "0", ONT_mstr)
                Me.If_fParam_is_New_Then_Save_to_Board(Me.TxtBoardResetByInp4, 0, cW_304_BoardResetByInp4_N, Me.ProgressBar_0)
            End If


        Else
            System.Windows.Forms.MessageBox.Show("Reading Error in Read_Internal_parameters:", "COMM. Error")
            Add_to_LogFile("Sub: Read_Internal_parameters ")
        End If

    End Sub

    Public Sub Restore_Internal_parameters()

        TxtBoardResetByInp4.Text = fBoardResetByInp4_Before.ToString
        ' Passing 0 as the old value makes any nonzero saved value differ from it and be written.
        ' For example, a saved 5 puts "5" in the box and sends the 304 write command with 5.
        If System.Math.Abs(fBoardResetByInp4_Before) > 0.001 Then
            Me.If_fParam_is_New_Then_Save_to_Board(Me.TxtBoardResetByInp4, 0, cW_304_BoardResetByInp4_N, Me.ProgressBar_0)
        End If

    End Sub

    Public Sub End_Application()
        Try
            ' The 304 value is restored while the port is still open, before it is closed. End
            ' then terminates the process, including after an exception.
            Restore_Internal_parameters()
            If Not (m_CommPort Is Nothing) Then
                m_CommPort.Close()
            End If

            Delay(100)
            Print_Log_A2D_Wgt("End_Application:   ")
            End


        Catch ex As Exception
            End
        End Try

    End Sub

    ''' <summary>
    ''' Writes the box's value only when it differs from fOld_param or when
    ''' Save_all_parameters_Flag2 is set. A default-coloured box, or Save_all_parameters_Flag, sets
    ''' the old value to the box value minus 1, which forces a difference. For example, "2048" with
    ''' old value 2048 is skipped, but with the default colour the old value becomes 2047 and the
    ''' value is written. Non-numeric text calls DoStop.
    ''' </summary>
    Public Sub If_fParam_is_New_Then_Save_to_Board(ByVal txtBox As TextBox, ByVal fOld_param As Single, ByVal W_Command As String, ByVal pbProgressBAR As ProgressBar)
        Dim fTxt_param, fOld_paramL As Single

        If IsNumeric2(txtBox.Text) Then
            fTxt_param = System.Convert.ToSingle(txtBox.Text)
            fOld_paramL = fOld_param   'fBoardResetByInp4_Before
            'If Label group on txt is Yellow and therefore is txtBox.BackColor = Yellow then
            'The current txt is the Default one and fBoardResetByInp4_Before   - value 
            'still not changed in EEPROM So at that case fBoardResetByInp4_Before = fTxt_param - 1 ...
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then fOld_paramL = fTxt_param - 1
            If Save_all_parameters_Flag Then fOld_paramL = fTxt_param - 1
            Dim ProgressBar As Integer, string_response As String, iCommand As Integer, ison As Integer
            'W301<CR>..W304<CR>.. 29.11.2010
            If fTxt_param <> fOld_paramL Or Save_all_parameters_Flag2 Then
                txtBox.BackColor = System.Drawing.Color.Green
                ' The command text is W_Command, then the value formatted as "0.0000", then CR.
                ' For example, "W808"+CR with 2048 gives "W808"+CR+"2048.0000"+CR. Write_LCIC_WIM4
                ' splits this at the first CR.
                Call Write_LCIC_WIM4(W_Command & fTxt_param.ToString("0.0000") & vbCr, LBLWork, "0", string_response)

                ison = W_Command.IndexOf(vbCr)
                If ison > 1 Then
                    iCommand = System.Convert.ToInt32(W_Command.Substring(1, ison))

                End If

                ' The bar advances by dPBval only while there is room, so it never passes its
                ' maximum.
                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then pbProgressBAR.Value += dPBval
                System.Threading.Thread.Sleep(iProgressBAR_Save_Delay)  'Delay 50 msec 27.02.06 iProgressBAR_Save_Delay was 20
            End If
        Else
            DoStop()
        End If
    End Sub

    Public Sub Write_LCIC_WIM4(ByVal W_command As String, ByVal txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)

        'Up to 30.11.2010   DON'T WORK for 24-bits DAC AD7791 ON LCIC V#.2069 and higher bards
        '
        'Writes W_command to LCIC converts W_Command to MODBUS RTU Command
        'and gets responces from Controller (Interface LCIC) after ... delay.
        'Analyze responce updates txtControl with Value(LCIC responce) 

        'W_command =McpssssW  where  M is mode char V or A
        'cp is parameter code,   ssss is SDV in MODBUS format 
        'W is "source bit" for the source command (RS232 or Keyboard)
        ' We should send:  reg_add = p + 300, 300 + p -1, p * 256 + 0
        'For example, mode V: C1W - 301,300,256   the same like C1W301

        Dim ndivider As Integer
        Dim i As Integer
        Dim RSPCommand As String = ""
        Dim RSPMsg As String = ""
        Dim W_SDV, RS_SDV As String
        Dim iRStartCh As Integer
        Dim iSDV As Integer, ikey As Integer = 0
        Dim RS_Msg, sRSPNET, MSG As String
        Dim NewVer1234 As String
        Try
            ' Splits the command at the first CR. For "W808"+CR+"2048.0000"+CR, RS_SDV becomes
            ' "808", RSPCommand becomes "W808"+CR, and RSPMsg becomes "2048.0000"+CR.
            iRStartCh = W_command.IndexOf(vbCr)
            If iRStartCh >= 1 Then
                RS_SDV = W_command.Substring(1, iRStartCh - 1)
                RSPCommand = W_command.Substring(0, iRStartCh + 1)
                RSPMsg = W_command.Substring(iRStartCh + 1)
            End If

            Dim NBytes As Integer = W_command.Length + 1
            ' Runs once unless the reply has no CR after its first character. In that case the
            ' command is sent again, up to five sends in all.
            While True
                If Get_Response_From_LCIC(RSPCommand, NBytes, sResponse) Then
                    iRStartCh = sResponse.IndexOf(vbCr)
                    If iRStartCh >= 1 Then
                        sResponse = sResponse.Substring(0, iRStartCh)
                    Else
                        ikey += 1
                        'Try to get correct Responce
                        If ikey < 5 Then
                            Continue While
                        End If
                    End If

                    'Value should Get on 3rd or thrid try
                    If sResponse = RS_SDV Then
                        RSPCommand = sResponse
                    Else
                    End If

                End If
                Exit While
            End While

            ' The value was formatted with the current culture, so a comma decimal symbol is
            ' turned into "." before it is sent.
            If DecSym <> "." Then
                If RSPMsg.IndexOf(DecSym) > 0 Then
                    RSPMsg = RSPMsg.Replace(DecSym, ".")
                End If
            End If

            If Get_Response_From_LCIC(RSPMsg, NBytes, sResponse) Then

            End If


            sResponse = RSPCommand + vbCr + sResponse
            'Now we have a sResponse like = ":04 => 716.34*OK"
            'Or sResponse = "V>*5A<13*V 3.0 *OK" - 10.09.09
            MSG = sResponse

            Dim ipos1, ipos2, ipos3, ipos4 As Integer
            ipos1 = sResponse.Length()
            ipos2 = RS_SDV.Length()
            ipos3 = MSG.IndexOf("OK")                  '10.09.09
            ' Trace for sResponse = "808"+CR+"2048.0000"+CR+"OK": ipos2 is 3 and "OK" is at 14.
            ' The value therefore starts at 4 with length 14 - 3 - 2 = 9, giving "2048.0000". With
            ' the format "0", the box then shows "2048".
            If ipos3 > 2 Then                   '10.09.09

                'Close but not good start 07.09.09
                MSG = MSG.Substring(ipos2 + 1, ipos3 - ipos2 - 2)     ' 10.09.09
                If IsNumeric2(MSG) Then txtControl.Text = System.Convert.ToSingle(MSG, System.Globalization.CultureInfo.InvariantCulture).ToString(sResponseFormat) Else txtControl.Text = MSG
            End If

        Catch ex As Exception
            DoStop()
        End Try
    End Sub

    Private Sub ChkActivateOnlyInputs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkActivateOnlyInputs.Click
        If ChkActivateOnlyInputs.CheckState = CheckState.Checked Then  ' If = 1 checed is true

            ' Each click moves the counter up or down by one with the check state, so checking and
            ' then unchecking leaves it unchanged.
            Flag_Scan_IOWA2DAOT += 1  ' 27.10.2013

        Else
            Flag_Scan_IOWA2DAOT -= 1
        End If

    End Sub
    Private Sub ChkScan_Outputs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkScan_Outputs.Click
        ' Handles ChkScan_Outputs
        If ChkScan_Outputs.CheckState = CheckState.Checked Then

        End If

    End Sub

    Private Sub btnLineAlgol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineAlgol.Click
        ' Each click creates and shows a new form instance and replaces the stored reference.
        ' Earlier instances stay open.
        Frm_LineAlgoritm = New FrmLineAlgoritm
        Frm_LineAlgoritm.Show()

    End Sub

End Class

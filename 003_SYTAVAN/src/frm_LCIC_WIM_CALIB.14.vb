' Runs the serial link between the PC and a board from a calibration form. The link covers
' scanning RS485 addresses and baud rates, reading and validating A2D readings, writing default
' auto-zero and WIM parameters, reading parameter replies with retries, and enforcing a
' parameter-lock password with a countdown. Every board exchange goes through the shared
' m_CommPort, which AddressScan reopens at iBaudRateCur before the other routines can talk to the
' board. The password flow runs Get_ParamLock_Status, then Show__Password__Form, then
' Show_Password_Form, storing state in ParamLockPW. TimerPasswordTimeout_Tick and
' Password_Timeout_Test rely on iStartTimeCurrentPassword being 0 when no password session is
' active.
Imports Microsoft.Win32
Imports System.ComponentModel.Design
Imports System.Threading
Imports System.Drawing.Printing
Imports System.IO.Ports
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports SDMan.DataService
Imports System.Configuration.ConfigurationSettings
Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns "UserStoppedAddScan" when the user stops the scan and "RS232adr0" when the board
    ''' answers as address 0. It returns the raw reply when the reply contains "*", and returns an
    ''' empty string when it gives up. Two labels drive the retries: GoToStartAddress reopens the
    ''' port at the current baud rate and restarts everything, while AddressCounter only sends a new
    ''' probe on the already open port.
    ''' </summary>
    Friend Function AddressScan(ByVal NewAddress As Integer) As String
        Dim ia As Integer = 0
        Dim ib As Integer
        Dim ic As Integer = 0
        ' iNumber is the per-checkbox delay in ms, so sweeping all 64 boxes costs at least 64 * 40
        ' = 2560 ms of visual animation per read attempt.
        Dim iNumber As Integer = 40
        Dim iAddress105_StartTime As Integer = 65 * iNumber 'ms
        Dim iAddress103_StartTime As Integer = 0
        Dim sReadCOM As String
        Dim sReadCOM_New As String
        Dim Flag_Address_0_detected As Boolean
        Dim iAddressNumber As Integer = 0
        Dim AuxPortDef_AddressNumber As Integer
        Dim BrCode_AddressNumber As Integer
        Dim PCPortDef_AddressNumber As Integer
        Dim LoCode_AddressNumber As Integer
        Dim gi_s As Integer

        ' id counts consecutive failed passes across restarts. Values 1 and 2 restart the scan,
        ' and the third failure (id = 3 > 2) resets it to 0 and escalates to Do_NewAtt or a
        ' baud-rate change.
        Dim id As Integer = 0

' Every restart closes and reopens the port, so a changed iBaudRateCur takes effect only from this
' point.
GoToStartAddress:
        Flag_Address_0_detected = False
        ic = 0
        m_CommPort.Close()
        ia = 0
        A2D_WGT_Flag = True
        TotalAddressNumber = 0

        Dim sActionString As String = csRS485Please_Wait1
        ' The message template carries the placeholder XXXXX, which is replaced with the quoted
        ' caption of the stop button.
        sActionString = sActionString.Replace("XXXXX", "'" + F_SEL_RS485Address.btnStop.Text + "'")
        F_SEL_RS485Address.LbLMsg.Text = csRS485Please_Wait0
        F_SEL_RS485Address.LbLMsg.Text &= vbNewLine + sActionString

        m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

        iAddressNumber = 1
        ' ia_s selects the probe form: odd values send ":999" plus CR, even values send "::"
        ' through WriteCOM_New. It goes up on a "?100" reply or a read timeout, and resets to 1 on
        ' every restart.
        Dim ia_s As Integer = 1
AddressCounter:
        sReadCOM = ""
        iAddress103_StartTime = GetTickCount()

        If ia_s Mod 2 = 0 Then
            m_CommPort.WriteCOM_New("::")
        Else
            m_CommPort.WriteCOM(":999" + vbCr)
        End If
        ' iAddressNumber records the last stage reached so the Catch block can tell where the
        ' failure happened. Stage 4 means ReadCOM itself threw.
        iAddressNumber = 3
        ' L limits how often a failing read is retried inside this Do loop. Continue Do re-runs
        ' the checkbox sweep and the read while L < 3, which gives at most two extra attempts.
        Dim L As Integer = 0
        Do
            If Flag_UserStoppedAddressScanning = True Then
                Flag_UserStoppedAddressScanning = False
                AddressScan = "UserStoppedAddScan"
                Exit Function
            End If

            ' A disabled stop button means the user switched to manual selection. sReadCOM has
            ' only been reset to "" before this point, so the caller receives an empty string
            ' here.
            If F_SEL_RS485Address.btnStop.Enabled = False Then
                Call Do_Manual_Address_Selection()
                AddressScan = sReadCOM
                Exit Function
            End If

            ' Boxes already marked as detected keep their colour. The others flash to unchecked
            ' and then turn to checked-not-detected. DoEvents keeps the form responsive, so a
            ' click on the stop button can set the stop flag mid-sweep.
            For ia = 1 To 64
                Dim sA_Color As Color
                If Flag_UserStoppedAddressScanning = True Then
                    Exit For
                End If
                sA_Color = F_SEL_RS485Address.chkAddressList(ia).BackColor
                If sA_Color.Equals(ColChecked_And_Detected) = False Then
                    F_SEL_RS485Address.chkAddressList(ia).BackColor = ColUnchecked
                    F_SEL_RS485Address.chkAddressList(ia).Refresh()
                    F_SEL_RS485Address.chkAddressList(ia).BackColor = ColChecked_And_Not_Detected
                End If
                Delay(iNumber)
                System.Windows.Forms.Application.DoEvents()

                ' The sweep stops at giMaximalAddress. For example, a maximum of 16 touches only
                ' boxes 1 to 16.
                If ia >= giMaximalAddress Then
                    Exit For
                End If

            Next
            If Flag_UserStoppedAddressScanning = True Then
                Flag_UserStoppedAddressScanning = False
                AddressScan = "UserStoppedAddScan"
                Exit Function
            End If
            Try
                Delay(500)
                iAddressNumber = 4
                ' ib is the number of characters read, and the reply string is trimmed to that
                ' length before it is classified.
                ib = m_CommPort.ReadCOM(500)
                iAddressNumber = 5
                sReadCOM_New = m_CommPort.InputStreamString
                iAddressNumber = 6
                sReadCOM_New = sReadCOM_New.Substring(0, ib)

                iAddressNumber = 7
                ' Replies are classified in this order: "Catch-mode" first, then the address-0
                ' markers "00 OK", "FALSE" and "RS485", then "?100". Anything else falls through
                ' to the "*" check below.
                If sReadCOM_New.IndexOf("Catch-mode") >= 0 Then
                    Flag_Address_0_detected = True
                    ' A result of 1 from Exit_From_XXX_mode is treated as address 0. Any other
                    ' result calls DoStop and then continues to the accumulation step.
                    gi_s = Exit_From_XXX_mode(sReadCOM_New, "Catch-mode")
                    If gi_s = 1 Then
                        SerialPortAddr0_FLag = True
                        AddressScan = "RS232adr0"
                        Exit Function
                    Else
                        DoStop()
                    End If
                ElseIf (sReadCOM_New.IndexOf("00 OK") >= 0) Or (sReadCOM_New.IndexOf("FALSE") >= 0) Or (sReadCOM_New.IndexOf("RS485") >= 0) Then
                    Flag_Address_0_detected = True
                    SerialPortAddr0_FLag = True
                    iFirstRS485Address = 0

                    If F_SEL_PRT.Flag_Baudrate_Auto = 0 Then
                        F_SEL_PRT.Flag_Baudrate_Auto = 1
                    End If
                    AddressScan = "RS232adr0"
                    Exit Function
                ElseIf sReadCOM_New.IndexOf("?100") >= 0 Then
                    ' "?100" makes the code switch to the other probe form and resend it without
                    ' reopening the port. For example, ia_s goes from 1 to 2, so "::" is sent
                    ' next.
                    ia_s += 1
                    GoTo AddressCounter
                End If
                sReadCOM = sReadCOM + sReadCOM_New
                If Not sReadCOM = "" Then
                    ' A "*" in the reply is taken as a completed scan. The reply is handed to the
                    ' address form for display, the current port is saved, and the raw text is
                    ' returned.
                    If sReadCOM.IndexOf("*") >= 0 Then
                        Flag_Address_0_detected = True
                        F_SEL_RS485Address.AddressesScanning(sReadCOM)
                        F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                        AddressScan = sReadCOM
                        Exit Function
                    Else
                        ' A reply without "*" and an empty reply share the same retry rule:
                        ' restart twice, then ask Do_NewAtt whether to try again.
                        id += 1
                        If id > 2 Then
                            id = 0
                            If Do_NewAtt(Flag_Address_0_detected) = True Then
                                GoTo GoToStartAddress
                            Else
                                AddressScan = ""
                                Exit Function
                            End If
                        Else
                            GoTo GoToStartAddress
                        End If
                    End If
                Else
                    id += 1
                    If id > 2 Then
                        id = 0
                        If Do_NewAtt(Flag_Address_0_detected) = True Then
                            GoTo GoToStartAddress
                        Else
                            AddressScan = ""
                            Exit Function
                        End If
                    Else
                        GoTo GoToStartAddress
                    End If
                End If
            Catch ex As Exception
                ' A read timeout re-probes while ia_s stays at 3 or below. Starting from 1, this
                ' allows probes 2 and 3 before the other retry paths are used.
                If (ex.Message.IndexOf("Read Error: Timeout error") >= 0) Then
                    ia_s += 1
                    If ia_s <= 3 Then
                        GoTo AddressCounter
                    End If
                End If
                ' Only a failure inside ReadCOM (stage 4) gets the in-loop retry. Failures at
                ' later stages go straight to the restart counter.
                If iAddressNumber = 4 Then
                    L += 1
                    If L < 3 Then
                        Application.DoEvents()
                        Continue Do
                    End If
                End If
                id += 1
                If id <= 2 Then
                    GoTo GoToStartAddress
                End If

                id = 0
                ' The baud-rate fallback runs only when no address-0 reply was seen during this
                ' pass. Otherwise the scan ends with an empty result.
                If Flag_Address_0_detected = False Then
                    ' At 19200 baud or below the scan jumps once to 115200 and explains this in a
                    ' message built from seven parts, two of which get the port number in place of
                    ' XXXXX. The next exhausted pass then reaches Do_New_Baudrate instead.
                    If iBaudRateCur <= 19200 Then
                        iBaudRateCur = 115200
                        Dim sMsg As String = (sMsgNoComm_tion_BR19200_1 & vbLf & vbCr)
                        sMsg = sMsg & (sMsgNoComm_tion_BR19200_2 & vbLf & vbCr)
                        sMsg = sMsg & (sMsgNoComm_tion_BR19200_3.Replace("XXXXX", CStr(m_LCICPort)) & vbLf & vbCr)
                        sMsg = sMsg & (sMsgNoComm_tion_BR19200_4 & vbLf & vbCr)
                        sMsg = sMsg & (sMsgNoComm_tion_BR19200_5 & vbLf & vbCr)
                        sMsg = sMsg & (sMsgNoComm_tion_BR19200_6 & vbLf & vbCr)
                        sMsg = sMsg & (sMsgNoComm_tion_BR19200_7.Replace("XXXXX", CStr(m_LCICPort)))
                        MessageBox.Show(sMsg, cAttention, MessageBoxButtons.OK)
                        F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(iBaudRateCur)
                        id = 0
                        GoTo GoToStartAddress
                    End If
                    ' When Do_New_Baudrate agrees, a resulting rate of 9600 or below ends the
                    ' scan. A higher rate refreshes the label, clears the checkbox colours and
                    ' restarts.
                    If Do_New_Baudrate(m_LCICPort) = True Then
                        If iBaudRateCur <= 9600 Then
                            AddressScan = ""
                            Exit Function
                        Else
                            F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(iBaudRateCur)
                            F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)
                            GoTo GoToStartAddress
                        End If
                    Else
                        AddressScan = ""
                        Exit Function
                    End If
                Else
                    AddressScan = ""
                    Exit Function
                End If
            End Try
            Exit Do
        Loop
    End Function

    Public Sub Print_Log_A2D_Wgt(ByVal sA2D_Wgt As String)
        ' The file is opened in append mode and closed again on every call, so each logged line is
        ' written out at once. iA2DFile must not be held open elsewhere while this runs.
        FileOpen(iA2DFile, sA2DFile, OpenMode.Append)
        PrintLine(iA2DFile, sA2D_Wgt)
        FileClose(iA2DFile)
    End Sub
    ''' <summary>
    ''' Sends "&lt;" and parses the reply up to its first CR as a plain integer. A reply containing
    ''' "e", ".", "+0" or "-0" is rejected, as is non-numeric text. For example, "1234" plus CR
    ''' gives 1234, while "12.5" logs PErr0 with iPnt 2 and returns 0. Every rejection logs a tagged
    ''' line with iCalibCounter, sets Flag_ReadError and returns 0. If nothing is read at all, 0 is
    ''' returned without setting the flag.
    ''' </summary>
    Public Function Read_A2D() As Integer
        Dim ia, ib, ic, id, ie, if_, ig As Integer
        Dim sResponse, sREsp_Num As String
        sResponse = ""
        sREsp_Num = ""
        ig = 0
        ib = 0
        ie = 0

        ic = -2
        if_ = 0
        id = 0
        Flag_ReadError = False
        ' The input buffer is cleared first so that only the answer to this "<" is parsed.
        m_CommPort.ClearInputBuffer()
        ia = 0
        m_CommPort.WriteCOM("<")
        System.Threading.Thread.Sleep(100)

        Try
            ig = m_CommPort.ReadCOM(12)
            If ig > 0 Then
                sResponse = m_CommPort.InputStreamString
                ib = sResponse.IndexOf(vbCr)
                ' A CR at position 0 counts the same as a missing CR and falls to the PErr3
                ' branch, because the value would be empty.
                If ib > 0 Then
                    sREsp_Num = sResponse.Substring(0, ib)
                    If IsNumeric2(sREsp_Num) = True Then
                        ic = sREsp_Num.IndexOf("e")
                        If ic = -1 Then
                            ie = sREsp_Num.IndexOf(".")
                            If ie = -1 Then
                                if_ = sREsp_Num.IndexOf("+0")
                                If if_ = -1 Then
                                    id = sREsp_Num.IndexOf("-0")
                                    If id = -1 Then
                                        ia = CInt(sREsp_Num)
                                    Else
                                        Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " PErrMZ " & sResponse & vbLf & vbCr & "iMZ " & CStr(id))
                                        Flag_ReadError = True
                                        Exit Try
                                    End If
                                Else
                                    Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " PErrPZ " & sResponse & vbLf & vbCr & "iPZ " & CStr(if_))
                                    Flag_ReadError = True
                                    Exit Try
                                End If
                            Else
                                Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " PErr0 " & sResponse & vbLf & vbCr & " iPnt " & CStr(ie))
                                Flag_ReadError = True
                                Exit Try
                            End If
                        Else
                            Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " PErr1 " & sResponse & vbLf & vbCr & " iE " & CStr(ic))
                            Flag_ReadError = True
                            Exit Try
                        End If
                    Else
                        Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " PErr2 " & sResponse & vbLf & vbCr & "iCR " & CStr(ib))
                        Flag_ReadError = True
                        Exit Try
                    End If
                Else
                    Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " PErr3 " & sResponse & vbLf & vbCr & "iR " & CStr(ig))
                    Flag_ReadError = True
                    Exit Try
                End If
                ' Only the first calibration reading is shown as raw text in DLED_A2D.
                If iCalibCounter = 1 Then
                    DLED_A2D.Text = sREsp_Num
                End If
            End If
        Catch ex As Exception
            ' An exception, including CInt overflowing on a long numeric reply, goes to
            ' CommunicationTest, and the function still returns 0.
            CommunicationTest(ex)
        End Try
        Return ia
    End Function
    ''' <summary>
    ''' Sends the first character of the command, waits 13 ms, then sends the rest, and pauses 20 ms
    ''' afterwards. The command string must hold at least one character, or Substring throws.
    ''' </summary>
    Public Sub Write_R_W(ByVal CommandString As String)
        Dim W_Com As String
        Dim sCom_Number_R As String
        W_Com = CommandString.Substring(0, 1)
        m_CommPort.WriteCOM(W_Com)
        sCom_Number_R = CommandString.Substring(1)
        System.Threading.Thread.Sleep(13)
        m_CommPort.WriteCOM(sCom_Number_R)
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(20)
    End Sub
    ''' <summary>
    ''' Sends "x" and treats a reply shorter than 25 characters as a successful return to the normal
    ''' mode. A full 25-character reply counts as continuing output, so the code retries after 22 ms
    ''' while iReadLen &lt; 5. The fifth full reply shows a communication message and ends the
    ''' application. An empty read or an exception returns False.
    ''' </summary>
    Public Function Exit_from_Fast_mode() As Boolean
        Dim Flag_OK_BackToMP As Boolean = False
        Dim iReadingsCounter As Integer = 0
        Dim iReadLen As Integer
        iReadLen = 0
        Dim message As String = ""
        ' The loop repeats only through Continue While. Every other path reaches Exit While after
        ' a single pass.
        While True
            m_CommPort.WriteCOM("x")
            Delay(ciFlag_StartZeroNLSAStatus)
            Try
                iReadingsCounter = m_CommPort.ReadCOM(25)
                If iReadingsCounter > 0 Then
                    message = m_CommPort.InputStreamString
                    If iReadingsCounter = 25 Then
                        iReadLen += 1
                        If iReadLen < 5 Then
                            Delay(22)
                            Continue While
                        Else
                            Dim s As String = ""

                            s &= vbLf + vbCr + sCOMMproblem1
                            s &= vbLf + vbCr + sCOMMproblem2
                            s &= vbLf + vbCr + sCOMMproblem3

                            ParamLockPW.Update_PW_Timeout()
                            MessageBox.Show(s, cAttention, MessageBoxButtons.OK)
                            ParamLockPW.Update_PW_Timeout()
                            Do_End_Application()
                        End If
                    Else
                        Flag_OK_BackToMP = True
                    End If
                End If
            Catch ex As Exception
                Add_to_LogFile("Func: Exit_from_Fast_mode(); ex.msg: " + ex.Message)
            End Try
            Exit While
        End While
        Return Flag_OK_BackToMP
    End Function
    ''' <summary>
    ''' Marks the reading group blue and shows the progress bar while the defaults are written,
    ''' auto-zero before WIM. Save_Default_Parameters_Counter is set to 1 by the auto-zero step and
    ''' cleared here once both steps finish.
    ''' </summary>
    Public Sub Save_Default_Parameters()
        GrCurrentReading.BackColor = Color.Blue
        ProgressBar1.Maximum = 100
        ProgressBar1.Visible = True
        Save_Default_AUTO_ZERO_Parameters()
        Save_Default_WIM_Parameters()
        ProgressBar1.Value = ProgressBar1.Maximum
        Delay(500)
        ProgressBar1.Visible = False
        Save_Default_Parameters_Counter = 0
        GrCurrentReading.BackColor = SystemColors.Control
    End Sub
    ''' <summary>
    ''' The resolution in CbxResolution becomes the upper auto-zero range, and its negation becomes
    ''' the lower range. For example, "0.5" writes 0.5 and -0.5. Non-numeric resolution text makes
    ''' CDbl throw before any write is sent. Each write sends the command, a CR, the value and a CR.
    ''' </summary>
    Public Sub Save_Default_AUTO_ZERO_Parameters()
        Dim sWImZeroRange, sWImZeroRange_N As String
        sWImZeroRange = CbxResolution.Text
        ' Negating the value converts it back to a string with the current culture's formatting,
        ' because the variable is declared as String.
        sWImZeroRange_N = -CDbl(CbxResolution.Text)
        Save_Default_Parameters_Counter = 1
        Dim sWriteResponse As String = Nothing
        Call Write_LCIC_WIM4("W1047" & vbCr & "0" & vbCr, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_WIM_AUTOZERO_WGT_UP_N & sWImZeroRange & vbCr, LBLWork, sResolution_Format, sWriteResponse)
        Call Write_LCIC_WIM4(cW_WIM_AUTOZERO_WGT_LO_N & sWImZeroRange_N & vbCr, LBLWork, sResolution_Format, sWriteResponse)
        Call Write_LCIC_WIM4("W1050" & vbCr & "5" & vbCr, LBLWork, "0", sWriteResponse)

    End Sub
    Public Sub Save_Default_WIM_Parameters()
        Dim sWIM_Threshold As String
        Dim sWriteResponse As String = Nothing
        Call Write_LCIC_WIM4(cW_Start_WgtAuto_Timeout_ms, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_End_WgtAuto_Timeout_ms, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_Start_WgtThre_Timeout_ms, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_Threshold_TimeoutLo_ms, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_Threshold_TimeoutUp_ms, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_Threshold_TimeoutLoUp_ms, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_Interval_perc, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_StartInterval_perc, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_AccumulatedDelta, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_ExpectedSpeed, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_CowmodeStartsByReSet, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_WIM_WITH_PC_N, LBLWork, "0", sWriteResponse)


        ' The WIM threshold is 50 times the resolution, formatted with sResolution_Format. For
        ' example, a resolution of 0.2 gives a threshold of 10.
        sWIM_Threshold = CSng(50 * CDbl(CbxResolution.Text)).ToString(sResolution_Format)
        Call Write_LCIC_WIM4(cW_WIM_THRESHOLD_N & sWIM_Threshold & vbCr, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_WIM_SCALE_WIDTH_N, LBLWork, "0", sWriteResponse)
        Call Write_LCIC_WIM4(cW_WIM_MAX_SPEED_N, LBLWork, "0", sWriteResponse)

    End Sub
    ''' <summary>
    ''' The reply must begin with R_command_number. ic is that prefix length for numbers above 10
    ''' (for example, "1047" gives 4) and 1 otherwise. The value is taken from between the prefix
    ''' plus one separator character and the last CR. It then has its "." swapped for DecSym, and
    ''' the control turns white. If Get_Response_From_LCIC fails, nothing is retried and sResponse
    ''' stays empty.
    ''' </summary>
    Friend Sub Read_LCIC_WIM3(ByVal R_command As String, ByVal R_command_number As String, ByRef txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim ia, ib, ic, id, ie, if_ As Integer
        Dim OldResponse(15) As String
        If CDbl(R_command_number) > 10 Then
            ic = R_command_number.Length
        Else
            ic = 1
        End If
        id = 0
Try_Response:
        sResponse = ""
        ' The call waits for up to 25 characters of reply.
        If Get_Response_From_LCIC(R_command, (25), sResponse) Then

            ia = sResponse.Length
            If sResponse.Substring(0, ic) = R_command_number Then
                ie = sResponse.LastIndexOf(vbCr)
                if_ = sResponse.LastIndexOf("e")
                ' A well-formed reply ends in an exponent whose "e" sits exactly four characters
                ' before the last CR. For example, in "1047 2.5e+00" plus CR, the CR is at index
                ' 12 and the "e" is at 8. Replies holding csBoardDefaultValue or "inf" instead
                ' mark the control yellow and stop. Anything else is retried every 10 ms.
                If if_ = ie - 4 Then
                Else
                    If sResponse.IndexOf(csBoardDefaultValue) > 0 Then
                        txtControl.BackColor = Color.Yellow
                        Exit Sub
                    ElseIf sResponse.IndexOf("inf") > 0 Then
                        txtControl.BackColor = Color.Yellow
                        sResponse = csBoardDefaultValue
                        Exit Sub
                    End If
                    id = id + 1
                    ' id is shared by both retry paths, so the exponent check and the CR-position
                    ' check together allow ten retries in total before a message box.
                    If id <= 10 Then
                        Delay(10)
                        GoTo Try_Response
                    Else
                        MessageBox.Show("kE <> kR - 4 " + CStr(if_) + " " + CStr(ie - 4), "", MessageBoxButtons.OK)
                        Exit Sub
                    End If
                End If
                If ie > ic Then
                Else
                    OldResponse(id) = sResponse
                    id = id + 1
                    If id <= 10 Then
                        Delay(10)
                        GoTo Try_Response
                    Else
                        MessageBox.Show("LastCRcounter " + CStr(id), "", MessageBoxButtons.OK)
                        Exit Sub
                    End If
                End If
                ' Continuing the example, ic = 4 and ie = 12 give Substring(5, 7), which is
                ' "2.5e+00".
                sResponse = sResponse.Substring(ic + 1, ie - 1 - ic)
                ' The position test uses > 0, so a "." in the first character is left unchanged.
                If sResponse.IndexOf(".") > 0 Then
                    If Not DecSym = "." Then
                        sResponse = sResponse.Replace(".", DecSym)
                    End If
                End If
                txtControl.BackColor = Color.White
            Else
                System.Threading.Thread.Sleep(100)
                System.Windows.Forms.Application.DoEvents()
                ' A prefix mismatch gets its own counter, ib, which starts at 0. Ib values of 1
                ' and 2 retry after 100 ms, which gives two extra attempts.
                ib = ib + 1
                If ib <= 2 Then
                    GoTo Try_Response
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the lock password from the board and keeps a copy in sCurrentBoardPassWord for
    ''' Password_Timeout_Test. An empty result leaves the lock state untouched. The two listed open
    ''' values set status 1, "InvalidPassword" sets status 3, and any other value prompts the user
    ''' for the password.
    ''' </summary>
    Public Sub Get_ParamLock_Status()
        ParamLockPW.txtNewPassWord_Text = ParamLockPW.Get_PARAM_LOCK_PW_From_board()
        ParamLockPW.sCurrentBoardPassWord = ParamLockPW.txtNewPassWord_Text
        If Not ParamLockPW.txtNewPassWord_Text = "" Then
            Select Case ParamLockPW.txtNewPassWord_Text
                Case "_____", "PATUAH"
                    ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True
                    ParamLockPW.iPARAM_LOCK_Status = 1
                Case "InvalidPassword"
                    ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = False
                    ParamLockPW.iPARAM_LOCK_Status = 3
                Case Else
                    Show__Password__Form()
                    Master_M_Form.Refresh()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' The board is marked locked and the fields are disabled before the dialog opens, so a
    ''' cancelled prompt leaves them read-only. Accepting sets status 2, stamps the start time and
    ''' starts the countdown timer. Anything else sets status 3 and sets the start time to 0, which
    ''' the timeout code reads as having no active session.
    ''' </summary>
    Public Sub Show__Password__Form()
        ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = False
        ParamLockPW.iPARAM_LOCK_Status = 3
        Do_txt_enabled(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
        Dim iButtClicked As DialogResult
        iButtClicked = Show_Password_Form()
        Select Case iButtClicked
            Case DialogResult.OK
                ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True
                ParamLockPW.iStartTimeCurrentPassword = GetTickCount()
                ParamLockPW.iPARAM_LOCK_Status = 2
                TimerPasswordTimeout.Enabled = True
            Case Else
                ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = False
                ParamLockPW.iStartTimeCurrentPassword = 0
                ParamLockPW.iPARAM_LOCK_Status = 3
                TimerPasswordTimeout.Enabled = False
        End Select
    End Sub
    ''' <summary>
    ''' A new FrmPassword is built on every call, with its OK button disabled at the start.
    ''' frm_Password_DialogResult is reset to None so that a value set by the password form during
    ''' ShowDialog wins over ShowDialog's own return value.
    ''' </summary>
    Public Function Show_Password_Form() As System.Windows.Forms.DialogResult

        ParamLockPW.frm_Password_DialogResult = DialogResult.None
        ParamLockPW.frm_Password = New FrmPassword
        ParamLockPW.frm_Password.btnOK_Password.Enabled = False

        ParamLockPW.frm_Password.LbLPW_msg.Text = "The board is locked." & ControlChars.CrLf
        ParamLockPW.frm_Password.LbLPW_msg.Text = ParamLockPW.frm_Password.LbLPW_msg.Text & "Currently, you are authorized only to read (view) the parameters, but not to change them." & ControlChars.CrLf
        ParamLockPW.frm_Password.LbLPW_msg.Text = ParamLockPW.frm_Password.LbLPW_msg.Text & "However, if you do want to change them, please enter the password and click 'OK'."
        Dim b_DialogResult As System.Windows.Forms.DialogResult
        b_DialogResult = ParamLockPW.frm_Password.ShowDialog()
        If ParamLockPW.frm_Password_DialogResult = DialogResult.None Then
            ParamLockPW.frm_Password_DialogResult = b_DialogResult
        End If
        Return ParamLockPW.frm_Password_DialogResult
    End Function

    Private Sub TimerPasswordTimeout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPasswordTimeout.Tick
        If Not ParamLockPW.iStartTimeCurrentPassword = 0 Then
            ' Remaining seconds are (timeout - elapsed) / 1000, rounded by CInt. For example, a
            ' 300000 ms timeout with 120400 ms elapsed shows 180. Once the result turns negative,
            ' the start time moves forward 1000 ms per tick, 0 is shown, and Flag_Msg_NO is set.
            Dim si_PW_TimeOut_Second As Integer = CInt((1 / 1000) * (ParamLockPW.iCurrentPasswordTimeout - (GetTickCount() - ParamLockPW.iStartTimeCurrentPassword)))
            If si_PW_TimeOut_Second < 0 Then
                ParamLockPW.iStartTimeCurrentPassword = ParamLockPW.iStartTimeCurrentPassword + 1000
                si_PW_TimeOut_Second = 0
                ParamLockPW.Flag_Msg_NO = True
            End If
            Dim sMsg_TimeoutS As String = LbLTimeoutMessage_Text
            sMsg_TimeoutS = LbLTimeoutMessage_Text.Replace("XXXXX", CStr(si_PW_TimeOut_Second))
            LbLTimeoutMessage.Text = sMsg_TimeoutS
            ' The label moves one pixel right when its left position is even and one pixel left
            ' when it is odd, so it alternates between two positions on every tick.
            If LbLTimeoutMessage.Left Mod 2 = 0 Then
                LbLTimeoutMessage.Left += 1
            Else
                LbLTimeoutMessage.Left -= 1

            End If
        End If
    End Sub

    ''' <summary>
    ''' Grows the form by one label height and places the label three heights above the new bottom
    ''' edge, centred horizontally. For example, a 600-pixel form with a 20-pixel label becomes 620
    ''' pixels, and the label's top is set to 560.
    ''' </summary>
    Public Sub Locate_LbLTimeoutMessage()
        Me.Height = Me.Height + 1 * LbLTimeoutMessage.Height
        LbLTimeoutMessage.Top = Me.Height - 3 * LbLTimeoutMessage.Height
        LbLTimeoutMessage.Left = CInt(0.5 * (Me.Width - LbLTimeoutMessage.Width))
    End Sub

    ''' <summary>
    ''' Focus and click events on the editable fields call Update_PW_Timeout, so user activity on
    ''' this form refreshes the password timeout.
    ''' </summary>
    Private Sub txtSerialNumber_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNumber.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub txtCalib_Name_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCalib_Name.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub txtLoadCellsCapacity_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLoadCellsCapacity.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub txtStatus_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStatus.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub ChkSave2Library_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSave2Library.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub ChkSave2Library_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSave2Library.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Boards whose stored password is one of the two open values are skipped, and so is a session
    ''' with no start time. Once elapsed ms exceed iCurrentPasswordTimeout, the user is prompted
    ''' again. On refusal, edited data is discarded by re-reading every parameter with
    ''' Flag_Read_Board_With_Disabled cleared for the read, and the fields are disabled. On
    ''' acceptance, this form and any open library form are enabled according to the password flag.
    ''' </summary>
    Public Sub Password_Timeout_Test()
        If Not ParamLockPW.sCurrentBoardPassWord = "PATUAH" And Not ParamLockPW.sCurrentBoardPassWord = "_____" Then
            If Not ParamLockPW.iStartTimeCurrentPassword = 0 Then
                TimerPasswordTimeout.Enabled = True
                If CInt(GetTickCount() - ParamLockPW.iStartTimeCurrentPassword) > ParamLockPW.iCurrentPasswordTimeout Then
                    LbLTimeoutMessage.Text = ""
                    TimerPasswordTimeout.Enabled = False
                    Show__Password__Form()
                    ' Show__Password__Form leaves the start time at 0 only when the prompt was not
                    ' accepted.
                    If ParamLockPW.iStartTimeCurrentPassword = 0 Then
                        Dim ii_Return As Integer
                        ii_Return = Are_data_changed()
                        If ii_Return > 0 Then
                            ParamLockPW.Flag_Read_Board_With_Disabled = False
                            Do_txt_enabled(False)
                            Call Read_All_Calib_Parameters(2)
                            ParamLockPW.Flag_Read_Board_With_Disabled = True
                            ParamLockPW.iStartTimeCurrentPassword = 0
                            TimerPasswordTimeout.Enabled = False
                        End If
                        Do_txt_enabled(False)
                    Else
                        Do_txt_enabled(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
                        If Not Lib_Calib_Form Is Nothing Then
                            Lib_Calib_Form.Do_txt_enabled(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class

' Handles the serial or USB link to a load cell board for a calibration form. It suspends and
' resumes the port, builds a context menu of the RS485 addresses checked in the address selection
' form, and switches the board between those addresses. It also marks which addresses a scan reply
' reports, probes the board with single-character commands, and compares PC and board clock ticks.
' Board parameters are read and written as numbered text commands ended by carriage returns.
' Shared state includes m_CommPort, the MenuItem64 array (slot i holds address i+1),
' iFirstRS485Address and iPrev_RS485Address. CreateItemsForConMenu must fill MenuItem64 before
' SelectRS485address_Click and DisableContextMenu index into it.
Option Strict Off
Option Explicit On
Imports System.Management
Imports System.net.Mail
Imports JalveVex.WinForms.Controls
Imports System.Threading
Imports System.Math
Imports System.Data.OleDb
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the button shows csResume, closing the port first if Port_Stop_Flag is
    ''' set, and also when reopening fails. Returns False after a successful reopen or when no
    ''' reopen was pending.
    ''' </summary>
    Private Function Do_Suspend_Resune() As Boolean

        If btnSuspendResume.Text = csResume Then
            If Port_Stop_Flag Then
                m_CommPort.Close()
                Port_Stop_Flag = False
            End If
            Do_Suspend_Resune = True
        Else
            If Port_Cont_Flag Then
                Try
                    ' The port is closed before reopening so that Open always starts from a closed
                    ' port.
                    m_CommPort.Close()
                    Port_Cont_Flag = False
                    ' The port reopens at the current baud rate with 8 data bits, no parity, 1
                    ' stop bit and a 4096 buffer.
                    m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    Board_isBuzy_by_another_Application = False
                Catch ex As Exception
                    btnSuspendResume.Text = csResume
                    Port_Cont_Flag = True
                    Port_Stop_Flag = False
                    btnNext.Enabled = False
                    LbLNext.Text = csBoardIsBuzyByAnotherApplication
                    Board_isBuzy_by_another_Application = True
                    Dim str2 As String = csClickResume2reconnectThisAppL1 & vbCr & csClickResume2reconnectThisAppL2
                    toolTip1.SetToolTip(btnSuspendResume, str2)
                    Do_Suspend_Resune = True
                    Exit Function
                End Try
            End If
            Do_Suspend_Resune = False
        End If

    End Function
    Public Sub Create_Coll()
        ' Collection indices start at 1, so txtCalib_Name is item 1 and txtLoadCellOutput_SIM is
        ' item 9. Changing the order of these Add calls changes every index.
        Coll = New Collection
        Coll.Add(txtCalib_Name)
        Coll.Add(txtMaximumLoad)
        Coll.Add(txtLoadCellsCapacity)
        Coll.Add(txtSpecifyWeight)
        Coll.Add(Cbx_Unit)
        Coll.Add(CbxResolution)
        Coll.Add(txtZeroBalance_REAL)
        Coll.Add(txtLoadCellmV_V_REAL)
        Coll.Add(txtLoadCellOutput_SIM)
    End Sub


    '==================================================================================

    '==================================================================================

    Public Sub CreateItemsForConMenu()
        iFirstRS485Address = iFirstRS485Address
        ' iPrev_RS485Address stays at the first address unless the loop below finds that address's
        ' menu item.
        iPrev_RS485Address = iFirstRS485Address
        Dim i As Integer = 0
        Dim chState As System.Windows.Forms.CheckState
        Dim iCurItem As Integer = -1
        Dim iMenuIndex As Integer
        ' Walks all 64 list items, where index i stands for RS485 address i+1. iMenuIndex counts
        ' only the checked items, so menu positions stay contiguous. For example, if items 2 and 5
        ' are checked, "RS485->3" gets menu index 0 and "RS485->6" gets index 1, and only
        ' MenuItem64(2) and MenuItem64(5) are created.
        Do
            chState = F_SEL_RS485Address.ChkLstbxRS485Address.GetItemCheckState(i)
            If chState = CheckState.Checked Then
                MenuItem64(i) = New System.Windows.Forms.MenuItem
                ContextMenuSelectAddress.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {MenuItem64(i)})
                MenuItem64(i).Index = iMenuIndex
                iMenuIndex = iMenuIndex + 1
                MenuItem64(i).Text = "RS485->" & CStr(i + 1)
                If i + 1 = iFirstRS485Address Then iCurItem = i
                AddHandler MenuItem64(i).Click, AddressOf SelectRS485address_Click
            End If
            i = i + 1
        Loop While i <= 63
        ' If the first address was among the checked items, its item is disabled and, through
        ' Checked = Not Enabled, shown checked. This keeps it from being picked again.
        If iCurItem >= 0 And iCurItem <= 63 Then
            MenuItem64(iCurItem).Enabled = False
            MenuItem64(iCurItem).Checked = Not MenuItem64(iCurItem).Enabled
            iPrev_RS485Address = iCurItem + 1
        End If
    End Sub

    ''' <summary>
    ''' Also runs for CMenuItem1. Clicks are ignored while the link is suspended. Otherwise the flow
    ''' parses the address, tries to activate it and checks the board's mode. The switch is only
    ''' committed if both steps succeed; in every other case the previous address's item is disabled
    ''' again.
    ''' </summary>
    Private Sub SelectRS485address_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMenuItem1.Click
        Dim iAddress As Integer
        Dim sText As String = sender.text
        Dim sAddress As String = sender.text
        ParamLockPW.Update_PW_Timeout()
        If btnSuspendResume.Text = csResume Then
        Else
            Try
                ' Re-enables the previous address's item first. Every exit path below either
                ' disables it again or moves the disabled mark to the new address.
                MenuItem64(iPrev_RS485Address - 1).Enabled = True
                MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                iAddress = sText.IndexOf("RS485->")
                If iAddress >= 0 Then
                    ' "RS485->" is 7 characters long, so for "RS485->12" IndexOf gives 0,
                    ' Substring(7) gives "12" and CInt gives 12.
                    sAddress = sText.Substring(iAddress + 7)
                    iAddress = CInt(sAddress)
                    ' A result of 0 from ActivateNewAddress_New is handled as no response. The
                    ' message is shown and the previous item is disabled again, so the selection
                    ' does not change.
                    If ActivateNewAddress_New(iAddress) = 0 Then
                        sFirstRS485Address = sAddress
                        ParamLockPW.Update_PW_Timeout()
                        Show_No_response_from_address()
                        ParamLockPW.Update_PW_Timeout()
                        MenuItem64(iPrev_RS485Address - 1).Enabled = False
                        MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                        Exit Sub
                    End If
                    ' iEnd1_or_Ignore0 is 0 only while the mode query runs and is set back to 1
                    ' right after it.
                    iEnd1_or_Ignore0 = 0
                    Dim iGenMode As Integer = Is_theBoard_in_Gen_Mode()
                    iEnd1_or_Ignore0 = 1
                    ' A mode result of 0 also covers an exception or an unrecognised reply inside
                    ' the query. In that case the board is switched back to the previous address.
                    If iGenMode = 0 Then
                        sFirstRS485Address = sAddress
                        MenuItem64(iPrev_RS485Address - 1).Enabled = False
                        MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                        ActivateNewAddress_New(iPrev_RS485Address)
                        Exit Sub
                    End If
                    New_address_Flag = True
                    iFirstRS485Address = iAddress
                    MenuItem64(iPrev_RS485Address - 1).Enabled = True
                    MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                    MenuItem64(iFirstRS485Address - 1).Enabled = False
                    MenuItem64(iFirstRS485Address - 1).Checked = Not MenuItem64(iFirstRS485Address - 1).Enabled
                    iPrev_RS485Address = iFirstRS485Address
                    ' The menu is disabled while all parameters are read from the new address, so
                    ' no other address can be picked halfway through. It is then enabled again,
                    ' apart from the current item.
                    DisableContextMenu(False)
                    Read_All_Calib_Parameters(2)
                    Show_Step_Number(1)
                    Update_RS485Address(iFirstRS485Address)
                    DisableContextMenu(True)
                Else
                    ' Menu text without "RS485->", and any exception above, stop the link through
                    ' DoStop.
                    DoStop()
                End If
            Catch ex As Exception
                DoStop()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Recolours each address index from sti to endi inclusive that is not already marked detected.
    ''' Refresh repaints each box at once instead of waiting for the next paint.
    ''' </summary>
    Private Sub FixUnExistAddressess(ByVal sti As Integer, ByVal endi As Integer)
        Dim i As Integer
        Dim cBackColor As System.Drawing.Color
        For i = sti To endi
            cBackColor = F_SEL_RS485Address.chkAddressList(i).BackColor
            If Not cBackColor.Equals(ColChecked_And_Detected) Then
                F_SEL_RS485Address.chkAddressList(i).BackColor = ColChecked_And_Not_Detected
                F_SEL_RS485Address.chkAddressList(i).Refresh()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parses a scan reply made of entries "*&lt;address&gt;" each followed by a carriage return.
    ''' ci2 is the lowest address not yet handled. Example with ci2 = 0 and reply "*3\r*7\r":
    ''' addresses 0–3 are marked not detected and 3 is then set detected, making ci2 3. Next, 3–7
    ''' are processed; 3 keeps its detected colour and 7 becomes detected.
    ''' </summary>
    Private Sub Set_Board_Addresses(ByVal ci2 As Integer, ByVal SResp As String)
        Dim iCR, iAddress, iStar As Integer
        Dim sRest As String = SResp
        Do
            Try
                iStar = sRest.IndexOf("*")
                ' A reply with no further "*" calls DoStop. After the last entry, though, sRest is
                ' empty and the loop exits without stopping.
                If iStar >= 0 Then
                    iCR = sRest.IndexOf(vbCr, iStar)
                    ' iCR must exceed 1 and the address must not be below ci2. Otherwise the loop
                    ' ends and the remaining entries are ignored.
                    If iCR > 1 Then
                        iAddress = CInt(sRest.Substring(iStar + 1, iCR - iStar - 1))
                        If iAddress >= ci2 Then
                            FixUnExistAddressess(ci2, iAddress)
                            F_SEL_RS485Address.chkAddressList(iAddress).BackColor = ColChecked_And_Detected
                            F_SEL_RS485Address.chkAddressList(iAddress).Checked = True
                            F_SEL_RS485Address.chkAddressList(iAddress).Enabled = False
                            ' TotalAddressNumber counts each accepted entry. The label shows the
                            ' largest count seen, and iDefault_Active_Address keeps the highest
                            ' address found.
                            TotalAddressNumber = TotalAddressNumber + 1
                            If TotalAddressNumberMax < TotalAddressNumber Then TotalAddressNumberMax = TotalAddressNumber
                            F_SEL_RS485Address.LbLTotalAddressNumber.Text = CStr(TotalAddressNumberMax)
                            F_SEL_RS485Address.LbLTotalAddressNumber.Visible = True
                            F_SEL_RS485Address.LbLTotalAddress.Visible = True
                            If iDefault_Active_Address < iAddress Then iDefault_Active_Address = iAddress
                            ci2 = iAddress
                            sRest = sRest.Substring(iCR + 1)
                            If sRest <> "" Then
                                ' Continue Do skips the Exit Do below, so only a non-empty
                                ' remainder keeps the parsing going.
                                Continue Do
                            End If
                        End If
                    End If
                Else
                    DoStop()
                End If
            Catch ex As Exception
                DoStop()
            End Try
            Exit Do
        Loop
    End Sub

    Public Sub Do_Manual_Address_Selection()
        F_SEL_RS485Address.Show_Address_List(True)
    End Sub

    Private Sub DisableContextMenu(ByVal FT As Boolean)
        ' USB ports other than USB2SCI leave the menu untouched. Address 0 means no current item,
        ' so there is nothing to change.
        If sShortPortName.IndexOf("USB") >= 0 AndAlso sShortPortName.IndexOf("USB2SCI") < 0 Then
        Else
            If iFirstRS485Address = 0 Then
                Exit Sub
            End If
            Dim i As Integer = 0
            Do
                ' Slots never created by CreateItemsForConMenu are Nothing and are skipped.
                If Not MenuItem64(i) Is Nothing Then MenuItem64(i).Enabled = FT
                i = i + 1
            Loop While i <= 63
            ' The item for the current address stays disabled even when FT is True, so it cannot
            ' be reselected.
            MenuItem64(iFirstRS485Address - 1).Enabled = False
        End If
    End Sub

    Private Sub Update_RS485Address(ByVal iRS485Address As Integer)
        GrCurrentReading.Text = "Current Reading (RS485 address = " & CStr(iRS485Address) & ")"
    End Sub

    ''' <summary>
    ''' Each try sends "n" and waits 700 ms. For address 5 the expected reply is "#5" &amp; vbCr,
    ''' three characters. The result is 0 after four matching replies in a row, 1 on a different
    ''' reply, 2 on a longer one or none and 3 on an exception.
    ''' </summary>
    Public Function Command_n_OLD(ByVal Rs485adr As Integer) As Integer
        Dim iCount As Integer
        Dim sExpected As String = "#" & CStr(Rs485adr) & vbCr
        Dim iExpectedLen As Integer = sExpected.Length
        iCount = 0
        Try
            Do
                m_CommPort.WriteCOM("n")
                Delay(700)
                Dim iRead As Integer = m_CommPort.Read(229)
                If iRead > iExpectedLen Then
                    Command_n_OLD = 2
                    Exit Function
                End If
                If iRead > 0 Then
                    Dim sResp As String = m_CommPort.InputStreamString
                    sResp = sResp.Substring(0, iRead)
                    If sResp = sExpected Then
                        iCount = iCount + 1
                        If iCount <= 3 Then
                            Continue Do
                        End If
                        Command_n_OLD = 0
                        Exit Function
                    End If
                    Command_n_OLD = 1
                    Exit Function
                End If
                Command_n_OLD = 2
                Exit Do
            Loop
        Catch ex As Exception
            Command_n_OLD = 3
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the baud rate is not already known good, Do_New_Baudrate succeeds and
    ''' the new rate is above 9600. For example, a new rate of 19200 shows the rate and resets the
    ''' address colours to ColUnchecked, while 9600 returns False.
    ''' </summary>
    Public Function Do_NewAtt(ByVal Good_baudrate As Boolean) As Boolean
        If Not Good_baudrate Then
            If Do_New_Baudrate(m_LCICPort) Then
                If iBaudRateCur <= 9600 Then
                    Return False
                Else
                    F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(iBaudRateCur)
                    F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)
                    Return True
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends "V" and reads the reply. A reply containing "LCIC-WIM" returns 5. If the first
    ''' character is not "V", the result comes from Test_1st_Char. Results 1, -10 and 0 leave the
    ''' port open; any other result closes the port before returning.
    ''' </summary>
    Private Function Is_theBoard_in_Gen_Mode() As Integer
        Dim iResult As Integer
        Dim iRead As Integer
        Dim sFirstChar As String
        Try
            m_CommPort.WriteCOM("V")
            Thread.Sleep(10)
            Application.DoEvents()
            TimeoutCounter2 = TimeoutCounter2 + 1
            iRead = m_CommPort.ReadCOM(20)
            sCard_version = m_CommPort.InputStreamString
            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                iResult = 5
                Return iResult
            End If
            ' An empty reply makes Substring throw. The catch then calls DoStop, and the function
            ' returns the default 0.
            sFirstChar = sCard_version.Substring(0, 1)
            If sFirstChar <> "V" Then
                iResult = Test_1st_Char(sFirstChar)
                Select Case iResult
                    Case 1
                        Return iResult
                    Case -10
                        Return iResult
                    Case 0
                        Return iResult
                    Case Else
                        m_CommPort.Close()
                        Return iResult
                End Select
            End If
            ' If the reply starts with "V" but lacks "LCIC-WIM", iResult is never set. No Return
            ' follows, so the caller gets 0.
            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then iResult = 5
        Catch ex As Exception
            DoStop()
        End Try
    End Function

    ''' <summary>
    ''' Runs only when Timing_Flag is set and Flag_Version_APPL is not. Every call can shake the
    ''' error display, and every tenth calibCounter value takes one board/PC tick sample.
    ''' </summary>
    Private Sub Do_Timing(ByVal calibCounter As Integer)
        Dim iMaxTimingCounter As Integer
        Dim lTickBRD As Long
        If Not Timing_Flag Then
        Else
            If Flag_Version_APPL Then
                Exit Sub
            End If
            iMaxTimingCounter = 2
            ' Only the second assignment takes effect. The error display therefore starts once
            ' TimingCounter reaches 4.
            iMaxTimingCounter = 3
            If TimingCounter > iMaxTimingCounter Then
                ' Odd and even counts swap the text and move the label by 10 pixels and the group
                ' box by 2 pixels in opposite directions. This makes the warning jitter on each
                ' call.
                If calibCounter Mod 2 = 0 Then
                    lblErrMessage.Left += 10
                    GrBoxParameters.Text = " " & csBoard_Timing_Error & " "
                    GrBoxParameters.Left += 2
                Else
                    lblErrMessage.Left -= 10
                    GrBoxParameters.Text = GrBoxParameters.Text.Trim()
                    GrBoxParameters.Text = "   ============= "
                    GrBoxParameters.Left -= 2
                End If
                lblErrMessage.Text = GrBoxParameters.Text
                Delay(200)
            End If
            ' Samples are taken at counts 10, 20, 30 and so on. The first valid board tick only
            ' records the start pair, and each later one closes a window measured from that start.
            If calibCounter Mod 10 = 0 Then
                lTickBRD = GetTickCountBRD()
                ' A board tick of 0 or less is ignored, so the sampling window stays open.
                If lTickBRD > 0 Then
                    If StartTimingPC_ms <= 0 Then
                        StartTimingPC_ms = GetTickCount()
                        StartTimingBRD_ms = lTickBRD
                    Else
                        EndTimingPC_ms = GetTickCount()
                        EndTimingBRD_ms = lTickBRD
                        Select Case Timing_Test()
                            ' A result of 1 starts a new window from the end pair and clears the
                            ' error count. A result of 0 starts a new window but keeps the count.
                            ' A result of -1 sounds the alarm and clears the count, but keeps the
                            ' old start pair, so the next window still measures from it.
                            Case 1
                                StartTimingPC_ms = EndTimingPC_ms
                                StartTimingBRD_ms = EndTimingBRD_ms
                                TimingCounter = 0
                                Exit Sub
                            Case 0
                                StartTimingPC_ms = EndTimingPC_ms
                                StartTimingBRD_ms = EndTimingBRD_ms
                                Exit Sub
                            Case -1
                                TimingCounter = iMaxTimingCounter + 1
                                Timing_Test_Sound()
                                TimingCounter = 0
                        End Select
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks that parameter 190 holds 12345. The first 12 characters of the reply are compared
    ''' with "190", a carriage return and "1.234500". If they differ, 12345 is written and read back
    ''' once. A second mismatch shows a critical error and ends the application. A reply shorter
    ''' than 12 characters skips the check.
    ''' </summary>
    Private Sub ReadWriteTestLCIC_WIM()
        Dim pbProgress As System.Windows.Forms.ProgressBar
        Dim sExpected As String
        Dim sCommandNumber As String = CStr(190)
        sExpected = "190" & vbCr & "1.234500e+04"
        Dim sResponse As String
        Dim sWriteResponse As String
        Read_LCIC_WIM3("R190" & vbCr, "0", LBLWork, "0", sResponse)
        If sResponse.Length >= 12 Then
            If sResponse.Substring(0, 12) <> sExpected.Substring(0, 12) Then
                Write_LCIC_WIM_6("W190" & vbCr & "12345" & vbCr, "190", LBLWork, "000000", sWriteResponse, pbProgress)
                Read_LCIC_WIM3("R190" & vbCr, "0", LBLWork, "0", sResponse)
                If sResponse.Length >= 12 AndAlso sResponse.Substring(0, 12) <> sExpected.Substring(0, 12) Then
                    ParamLockPW.Update_PW_Timeout()
                    MessageBox.Show(sE_SquareError, sCriticalError, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ParamLockPW.Update_PW_Timeout()
                    Do_End_Application()
                End If
            End If
        End If
    End Sub

    Private Sub txtCalibCounter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCalibCounter.TextChanged
        ' Changes made before the form is activated are ignored.
        If Not Activated_form_Flag Then
        Else
            ' A "0" is ignored while the serial number label starts with five underscores. The
            ' label must hold at least five characters, or Substring throws.
            If sender.Text = "0" AndAlso LbLSerialNumberD.Text.Substring(0, 5) = "_____" Then
                Exit Sub
            End If
            ' The entry is kept within 1 to 999999 before it is stored and the progress maximum is
            ' recomputed.
            Txt_box_Changed2(sender, 1.0F, 999999.0F, iCalibrationNnumber)
            sCur_Calib_Serial_Number_New = sender.text
            MaxProgrBar = Is_new_calibration(1)
        End If
    End Sub

    Public Sub Read_Internal_parameters()
        Dim sResponse As String
        Dim sMessage As String
        Dim sPortName As String
        Read_LCIC_WIM2(cR_304_BoardResetByInp4_N, LBLWork, "0.0", sResponse, "5")
        ' A numeric reply sets both the saved "before" value and the working value.
        ' Write_Internal_parameters later copies the "before" value back into the text box.
        If IsNumeric2(LBLWork.Text) Then
            fBoardResetByInp4_Before = CSng(LBLWork.Text)
            fBoardResetByInp4 = CSng(LBLWork.Text)
        Else
            sMessage = ""
            sPortName = LbLShortPortName.Text
            sMessage = ReadingErrInternParam0
            ' Port names containing "USB port COM" get two extra lines of advice in the message.
            If sPortName.IndexOf("USB port COM") >= 0 Then
                sMessage &= vbLf & vbCr
                sMessage = sMessage & ReadingErrInternParam1 & vbLf & vbCr
                sMessage &= ReadingErrInternParam2
            End If
            ParamLockPW.Update_PW_Timeout()
            MessageBox.Show(sMessage, "COMM. Error")
            ParamLockPW.Update_PW_Timeout()
            Add_to_LogFile("Sub: Read_Internal_Parameters ")
        End If
    End Sub

    Public Sub Write_Internal_parameters()
        ' Only copies the value read at start-up into the text box. There is no port traffic here.
        TxtBoardResetByInp4.Text = fBoardResetByInp4_Before.ToString()
    End Sub

    ''' <summary>
    ''' Sends W_command, expecting 25 characters, and takes the value between the echoed number and
    ''' "OK". Example with R_command_number "190" and reply "190\r12.5\rOK": iOK is 9, and
    ''' Substring(4, 9-3-2) gives "12.5", formatted with sResponseFormat. A reply with a different
    ''' prefix changes nothing, and a failed or too-short reply clears sResponse.
    ''' </summary>
    Private Sub Write_LCIC_WIM(ByVal W_command As String, ByVal R_command_number As String, ByVal txtControl As System.Windows.Forms.Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim iRespLen, iOK As Integer
        If Get_Response_From_LCIC(W_command, 25, sResponse) Then
            Dim iCmdLen As Integer
            Dim sValue As String = sResponse
            iRespLen = sResponse.Length
            iCmdLen = R_command_number.Length
            If iRespLen >= iCmdLen Then
                If sResponse.Substring(0, iCmdLen) = R_command_number Then
                    iOK = sValue.IndexOf("OK")
                    If iOK > iCmdLen + 1 Then
                        sValue = sValue.Substring(iCmdLen + 1, iOK - iCmdLen - 2)
                        If IsNumeric2(sValue) Then
                            txtControl.Text = Convert.ToSingle(sValue).ToString(sResponseFormat)
                        Else
                            txtControl.Text = sValue
                        End If
                    Else
                        ' If "OK" is missing, up to 6 more characters are read from the port.
                        If iOK = -1 Then
                            m_CommPort.ReadCOM(6)
                            sValue = m_CommPort.InputStreamString
                        End If
                    End If
                Else
                End If
            Else
                sResponse = ""
            End If
        Else
            sResponse = ""
        End If
    End Sub

    ''' <summary>
    ''' Same as Write_LCIC_WIM, but the value is always taken from offset 2. For "5\r3.2\rOK", iOK
    ''' is 6 and Substring(2, 3) gives "3.2". This only fits one-character command numbers.
    ''' </summary>
    Private Sub Write_LCIC_WIM_OLD(ByVal W_command As String, ByVal R_command_number As String, ByVal txtControl As System.Windows.Forms.Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim iRespLen, iOK As Integer
        If Get_Response_From_LCIC(W_command, 25, sResponse) Then
            Dim iCmdLen As Integer
            Dim sValue As String = sResponse
            iRespLen = sResponse.Length
            iCmdLen = R_command_number.Length
            If iRespLen >= iCmdLen Then
                If sResponse.Substring(0, iCmdLen) = R_command_number Then
                    iOK = sValue.IndexOf("OK")
                    If iOK > 2 Then
                        sValue = sValue.Substring(2, iOK - 3)
                        If IsNumeric2(sValue) Then
                            txtControl.Text = Convert.ToSingle(sValue).ToString(sResponseFormat)
                        Else
                            txtControl.Text = sValue
                        End If
                    Else
                        If iOK = -1 Then
                            m_CommPort.ReadCOM(6)
                            sValue = m_CommPort.InputStreamString
                        End If
                    End If
                Else
                End If
            Else
                sResponse = ""
            End If
        Else
            sResponse = ""
        End If
    End Sub

    ''' <summary>
    ''' Writes the text box value only when it differs from fOld_param. A box still in the default
    ''' colour, or Save_all_parameters_Flag, sets fCompare 1 lower so the write always happens.
    ''' Save_all_parameters_Flag2 also forces it. Non-numeric text calls DoStop.
    ''' </summary>
    Public Sub If_fParam_is_New_Then_Save_to_Board(ByVal txtBox As System.Windows.Forms.Control, ByVal fOld_param As Single, ByVal W_Command As String, ByVal pbProgressBAR As System.Windows.Forms.ProgressBar)
        Dim fNew_param, fCompare As Single
        Dim sResponse As String
        Dim iParamNumber As Integer
        If IsNumeric2(txtBox.Text) Then
            fNew_param = Convert.ToSingle(txtBox.Text)
            fCompare = fOld_param
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then fCompare = fNew_param - 1.0F
            If Save_all_parameters_Flag Then fCompare = fNew_param - 1.0F
            Dim iCR As Integer
            If Not (fNew_param = fCompare) Or Save_all_parameters_Flag2 Then
                txtBox.BackColor = Color.Green
                ' With W_Command "W190" plus a carriage return and the value 12.5, this sends
                ' "W190\r12.5000000000\r". The format uses the current culture's decimal
                ' separator, which Write_LCIC_WIM4 turns into a point.
                Write_LCIC_WIM4(W_Command & fNew_param.ToString("0.0000000000") & vbCr, LBLWork, "0", sResponse)
                iCR = W_Command.IndexOf(vbCr)
                ' Substring(1, iCR) keeps the carriage return ("190\r"). Integer parsing accepts
                ' it as trailing white space and gives 190. If no carriage return is found past
                ' index 1, the read-after-save flag is set at index 0.
                If iCR > 1 Then iParamNumber = Convert.ToInt32(W_Command.Substring(1, iCR))
                bReadAfterSave_Flag(iParamNumber) = 1
                ' The bar advances by dPBval only while it stays below Maximum minus dPBval, so it
                ' never overflows.
                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then
                    pbProgressBAR.Value += dPBval
                End If
                Thread.Sleep(iProgressBAR_Save_Delay)
            End If
        Else
            DoStop()
        End If
    End Sub

    ''' <summary>
    ''' Splits the command at the first carriage return. "W190\r12.5000000000\r" gives the number
    ''' "190", part 1 "W190\r" and part 2 "12.5000000000\r". Part 1 is sent first and part 2 after
    ''' it. Both expect one more character than the full command.
    ''' </summary>
    Public Sub Write_LCIC_WIM4(ByVal W_command As String, ByVal txtControl As System.Windows.Forms.Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim iOK, iNumberLen, iCR As Integer
        Dim sCommandPart1 As String
        Dim iRetry As Integer = 0
        Dim sCommandPart2 As String
        Dim sValue As String
        Dim sCommandNumber As String
        Dim iExpectedLen As Integer
        Try
            iCR = W_command.IndexOf(vbCr)
            If iCR >= 1 Then
                sCommandNumber = W_command.Substring(1, iCR - 1)
                sCommandPart1 = W_command.Substring(0, iCR + 1)
                sCommandPart2 = W_command.Substring(iCR + 1)
            End If
            iExpectedLen = W_command.Length + 1
            Do
                If Get_Response_From_LCIC(sCommandPart1, iExpectedLen, sResponse) Then
                    iCR = sResponse.IndexOf(vbCr)
                    ' A reply without a carriage return after its first character resends part 1,
                    ' for at most 5 sends in all. A failed call to Get_Response_From_LCIC leaves
                    ' the loop without retrying.
                    If iCR >= 1 Then
                        sResponse = sResponse.Substring(0, iCR)
                    Else
                        iRetry = iRetry + 1
                        If iRetry < 5 Then
                            Continue Do
                        End If
                    End If
                    If sResponse = sCommandNumber Then
                        sCommandPart1 = sResponse
                    Else
                    End If
                End If
                Exit Do
            Loop
            If DecSym <> "." Then
                ' The decimal separator is swapped only when it appears after the first character,
                ' so "12,5" becomes "12.5".
                If sCommandPart2.IndexOf(DecSym) > 0 Then sCommandPart2 = sCommandPart2.Replace(DecSym, ".")
            End If
            If Get_Response_From_LCIC(sCommandPart2, iExpectedLen, sResponse) Then
            End If
            ' Adding the number and a carriage return in front lets the reply parse like
            ' Write_LCIC_WIM. For part 2 reply "12.5\rOK", the rebuilt "190\r12.5\rOK" has iOK 9
            ' and yields "12.5".
            sResponse = sCommandNumber & vbCr & sResponse
            sValue = sResponse
            iOK = sResponse.Length
            iNumberLen = sCommandNumber.Length
            iOK = sValue.IndexOf("OK")
            If iOK > 2 Then
                sValue = sValue.Substring(iNumberLen + 1, iOK - iNumberLen - 2)
                If IsNumeric2(sValue) Then
                    txtControl.Text = Convert.ToSingle(sValue).ToString(sResponseFormat)
                Else
                    txtControl.Text = sValue
                    App_To_ErrorLogFile("Sub: Write_LCIC_WIM4() sResponse2 =" & sValue, 0)
                End If
            End If
            ' While default parameters are being saved, each write moves ProgressBar1 on by 10.
            ' When that would pass Maximum, it wraps back to 0.
            If Save_Default_Parameters_Counter > 0 Then
                Save_Default_Parameters_Counter = Save_Default_Parameters_Counter + 1
                If ProgressBar1.Value + 10 <= ProgressBar1.Maximum Then
                    ProgressBar1.Value = ProgressBar1.Value + 10
                Else
                    ProgressBar1.Value = 0
                End If
            End If
        Catch ex As Exception
            DoStop()
        End Try
    End Sub

    ''' <summary>
    ''' The text box is restored and the port closed before logging. The log gets "No Errors" only
    ''' when the error counter is exactly 1.
    ''' </summary>
    Public Sub End_Application()
        Write_Internal_parameters()
        m_CommPort.Close()
        If iErrLogFileCounter = 1 Then App_To_ErrorLogFile("No Errors", 0)
        ' End stops the program at once, so any step needed on exit must come before it.
        App_To_ErrorLogFile("End_Application " & Now.ToShortDateString() & "  " & Now.ToShortTimeString(), 0)
        End
    End Sub

End Class

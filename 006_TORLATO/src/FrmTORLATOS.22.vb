' Scans a serial link for responding devices and their addresses, and handles the sort-range,
' tooltip and group/port-list controls of the main form. AddressScan_OLD opens the port at the
' current baud rate, sends an address command and reads the reply. It then reports a single device
' on address 0, hands a list of "*"-prefixed addresses to the address-selection form, or retries
' the pass, falling back to another baud rate through Do_NewAtt or Do_New_Baudrate.
' Set_Board_Addresses turns the same "*address" reply format into checkbox colors and counters,
' with FixUnExistAddressess painting the gaps. The group handlers read group files from the parent
' directory and fill the machine list; selecting a machine rebuilds the port list and iPortGroupe.
' Shared form-level state includes m_CommPort, Good_baudrate, iBaudRateCur, TotalAddressNumber and
' the F_SEL_RS485Address checkbox array.
Imports System.IO
Imports System.Threading

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns "RS232adr0" when the reply shows a device at address 0 or an exit-mode status of 1.
    ''' It returns the raw reply when it contains "*", and an empty string when manual selection is
    ''' chosen or the baud-rate fallback gives up. Every retry jumps back to Begining, which reopens
    ''' the port and resends the whole command.
    ''' </summary>
    Friend Function AddressScan_OLD(ByVal NewAddress As Integer) As String
        Dim k As Integer
        AddressScan_OLD = ""
        Dim i As Integer

        Dim ResponseTime As Integer = 12 'ms
        Dim iStdByte As Integer = 0
        Dim TstTime As Integer
        Dim TotTime As Integer = cSR800_B * ResponseTime
        Dim Tstart As Integer = 0
        Dim iAttempt As Integer = 0

        '**************************************************
Begining:
        iStdByte = 0
        ' Closing and reopening with iBaudRateCur on each pass is what makes a baud rate chosen by
        ' the fallback take effect on the next attempt.
        GlobalConsts.m_CommPort.Close()
        k = 0
        A2D_WGT_Flag = True
        ' The address count restarts at zero on every pass, including retries.
        TotalAddressNumber = 0
        GlobalConsts.F_SEL_RS485Address.LbLMsg.Text = CommonMessages.csRS485Please_Wait0
        m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
        Dim iNBRead As Integer
        Dim ss As String
        ' A Dim with an initializer runs again each time control reaches it, so FirstResponse is
        ' empty at the start of every pass and the later append leaves it holding only this pass's
        ' reply.
        Dim FirstResponse As String = ""

        Tstart = GetTickCount()
        m_CommPort.WriteCOM(":")
        ' i is only ever 0 at this point, so the gap between ":" and the address is always 10 ms.
        Call Delay(10 * (i + 1))
        m_CommPort.WriteCOM(NewAddress.ToString + Chr(13))

        i = 0

        ' With Stop disabled the user picks addresses by hand, and the function returns an empty
        ' string because FirstResponse has not been filled yet.
        If (GlobalConsts.F_SEL_RS485Address.btnStop.Enabled = False) Then
            Call Do_Manual_Address_Selection()
            AddressScan_OLD = FirstResponse
            Exit Function
        End If

        ' Animates the 64 address boxes while the device answers. Each box not yet marked detected
        ' shows the unchecked color for ResponseTime, so the loop spends about 64 × 12 = 768 ms
        ' plus repaint time before the read. DoEvents lets the form repaint and react to clicks
        ' between boxes.
        For k = 1 To 64
            If Not (GlobalConsts.F_SEL_RS485Address.chkAddressList(k).BackColor.Equals((GlobalConsts.ColChecked_And_Detected))) Then
                GlobalConsts.F_SEL_RS485Address.chkAddressList(k).BackColor = GlobalConsts.ColUnchecked
                GlobalConsts.F_SEL_RS485Address.chkAddressList(k).Refresh()
                Delay(ResponseTime)
                GlobalConsts.F_SEL_RS485Address.chkAddressList(k).BackColor = GlobalConsts.ColChecked_And_Not_Detected
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        Try
            ' Only the first iNBRead characters of the input buffer belong to this reply. Any
            ' exception here, including one from Substring, counts as a failed attempt in the
            ' Catch block.
            iNBRead = m_CommPort.ReadCOM(500)
            ss = m_CommPort.InputStreamString
            ss = ss.Substring(0, iNBRead)
            ' Good_baudrate is cleared before the checks, so only the address-0 markers or a "*"
            ' reply set it again on this pass.
            Good_baudrate = False
            ' Each mode name is tried in turn while the status is 3; the first other status jumps
            ' to Exit_if2. Status 1 ends the scan as address 0, and every other status calls
            ' DoStop and then continues with the reply checks.
            Dim exit_status As Integer = Exit_From_XXX_mode(ss, "Catch-mode")
            If exit_status = 3 Then exit_status = Exit_From_XXX_mode(ss, "CHW-mode") Else GoTo Exit_if2
            If exit_status = 3 Then exit_status = Exit_From_XXX_mode(ss, "Fill-mode") Else GoTo Exit_if2
            If exit_status = 3 Then exit_status = Exit_From_XXX_mode(ss, "Wim-mode") Else GoTo Exit_if2
Exit_if2:
            If exit_status = 1 Then
                SerialPortAddr0_FLag = True
                AddressScan_OLD = "RS232adr0"
                Exit Function
            Else
                DoStop()
            End If

            ' Any of these three markers means one device answered on address 0. Setting
            ' iFirstRS485Address to 0 makes DisableContextMenu leave the menu alone.
            If (((ss.IndexOf("00 OK") >= 0)) Or ((ss.IndexOf("FALSE") >= 0) Or (ss.IndexOf("RS485") >= 0))) Then
                Good_baudrate = True
                SerialPortAddr0_FLag = True
                iFirstRS485Address = 0
                AddressScan_OLD = "RS232adr0"
                Exit Function
            Else
                FirstResponse = FirstResponse & ss
                If FirstResponse <> "" Then
                    ' A "*" marks the address-list format that Set_Board_Addresses parses. The raw
                    ' reply goes to AddressesScanning, and the port is saved as the last working
                    ' one before returning.
                    If FirstResponse.IndexOf("*") >= 0 Then ' looking for "*"
                        Good_baudrate = True
                        F_SEL_RS485Address.AddressesScanning(FirstResponse)
                        F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                        AddressScan_OLD = FirstResponse
                        Exit Function
                    Else
                        ' Good_baudrate is still False here, so after the third failed pass
                        ' Do_NewAtt tries another baud rate or ends the scan with an empty
                        ' result. The first two failures rerun the whole pass at the same baud
                        ' rate.
                        iAttempt = iAttempt + 1
                        If iAttempt > 2 Then
                            iAttempt = 0
                            If Do_NewAtt(Good_baudrate) Then
                                GoTo Begining
                            Else
                                AddressScan_OLD = ""
                                Exit Function
                            End If
                        Else : GoTo Begining
                        End If
                    End If  ' If FirstResponse.IndexOf("*") >= 0 Then ' looking for "*"
                Else
                    ' An empty reply follows the same count: attempts 1 and 2 rerun the pass at
                    ' the same rate, and the third resets the counter and asks Do_NewAtt for
                    ' another rate.
                    iAttempt = iAttempt + 1
                    If iAttempt > 2 Then
                        iAttempt = 0
                        If Do_NewAtt(Good_baudrate) Then
                            GoTo Begining
                        Else
                            AddressScan_OLD = ""
                            Exit Function
                        End If
                    Else : GoTo Begining
                    End If
                End If  ' if FirstResponse <> "" then 
            End If '  If ((ss.IndexOf("00 OK") >= 0)) Then
        Catch ex As Exception
            ' Exceptions use the same three-try count with Do_NewAtt's logic written inline. If
            ' Good_baudrate is already True, possibly left over from an earlier pass or call when
            ' the failure came before it was cleared, the scan ends empty instead of changing
            ' rate.
            iAttempt = iAttempt + 1
            If iAttempt > 2 Then
                iAttempt = 0
                If Not (Good_baudrate) Then
                    If (Do_New_Baudrate(m_LCICPort)) Then
                        ' A new rate of 9600 or below ends the scan with an empty result instead
                        ' of retrying.
                        If (iBaudRateCur <= 9600) Then
                            AddressScan_OLD = ""
                            Exit Function
                        End If
                        F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur.ToString
                        F_SEL_RS485Address.Do_BackColorAddress(GlobalConsts.ColUnchecked)
                        GoTo Begining
                    Else
                        AddressScan_OLD = ""
                        Exit Function
                    End If
                Else
                    AddressScan_OLD = ""
                    Exit Function
                End If
            Else
                GoTo Begining
            End If
        End Try

    End Function

    ''' <summary>
    ''' Paints every box from sti to endi inclusive as checked-but-not-detected, except boxes
    ''' already marked detected. Both bounds are used directly as chkAddressList indexes.
    ''' </summary>
    Private Sub FixUnExistAddressess(ByVal sti As Integer, ByVal endi As Integer)
        Dim k As Integer
        For k = sti To endi
            If Not (GlobalConsts.F_SEL_RS485Address.chkAddressList(k).BackColor.Equals(GlobalConsts.ColChecked_And_Detected)) Then
                GlobalConsts.F_SEL_RS485Address.chkAddressList(k).BackColor = GlobalConsts.ColChecked_And_Not_Detected
                GlobalConsts.F_SEL_RS485Address.chkAddressList(k).Refresh()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parses entries of the form "*address" + CR, which must appear in non-decreasing order
    ''' starting from ci2. For example, with ci2 = 1 and "*3" CR "*7" CR: boxes 1–3 are painted
    ''' not-detected and box 3 detected. Then boxes 4–7 are painted not-detected and box 7 detected
    ''' (box 3 keeps its color). The total rises by 2 and iDefault_Active_Address becomes at least
    ''' 7.
    ''' </summary>
    Private Sub Set_Board_Addresses(ByVal ci2 As Integer, ByVal SResp As String)
        Dim ic As Integer
        Dim i2 As Integer
        Dim SResp4Scan2 As String = SResp
        Try
repeat2:
            i2 = SResp4Scan2.IndexOf("*")
            If i2 >= 0 Then
                ic = SResp4Scan2.IndexOf(Chr(13), i2)
                ' ic is -1 when no CR follows, and 1 when a "*" at position 0 is followed directly
                ' by CR; both stop parsing, with earlier entries kept.
                If (ic > 1) Then
                    Dim ia As Integer = CInt(SResp4Scan2.Substring(i2 + 1, ic - i2 - 1))
                    ' A smaller address than the previous one stops parsing here.
                    If (ia >= ci2) Then
                        ' The painted range includes ia itself, which the next lines then mark
                        ' detected.
                        FixUnExistAddressess(ci2, ia)
                        GlobalConsts.F_SEL_RS485Address.chkAddressList(ia).BackColor = GlobalConsts.ColChecked_And_Detected
                        GlobalConsts.F_SEL_RS485Address.chkAddressList(ia).Checked = True
                        GlobalConsts.F_SEL_RS485Address.chkAddressList(ia).Enabled = False
                        TotalAddressNumber += 1
                        ' The label shows the highest count reached in any scan, not the current
                        ' one.
                        If TotalAddressNumberMax < TotalAddressNumber Then TotalAddressNumberMax = TotalAddressNumber
                        GlobalConsts.F_SEL_RS485Address.LbLTotalAddressNumber.Text = TotalAddressNumberMax.ToString
                        GlobalConsts.F_SEL_RS485Address.LbLTotalAddressNumber.Visible = True
                        GlobalConsts.F_SEL_RS485Address.LbLTotalAddress.Visible = True
                        ' iDefault_Active_Address only ever grows, so it ends at the highest
                        ' address seen.
                        If iDefault_Active_Address < ia Then iDefault_Active_Address = ia
                        ci2 = ia
                        SResp4Scan2 = SResp4Scan2.Substring(ic + 1)
                        ' Parsing repeats while text remains. Leftover text without a "*", such as
                        ' a trailing line feed, reaches DoStop on the next round.
                        If SResp4Scan2 <> "" Then GoTo repeat2
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                DoStop()
            End If
        Catch ex As Exception
            ' A non-numeric address between "*" and CR makes CInt throw and lands here.
            DoStop()
        End Try
    End Sub

    Public Sub Do_Manual_Address_Selection()
        GlobalConsts.F_SEL_RS485Address.Show_Address_List(True)
    End Sub

    Private Sub DisableContextMenu(ByVal FT As Boolean)
        Dim i As Integer

        ' On a port whose short name contains "USB" but not "USB2SCI", the menu is left untouched.
        If GlobalConsts.sShortPortName.IndexOf("USB") >= 0 Then
            If GlobalConsts.sShortPortName.IndexOf("USB2SCI") < 0 Then
                Exit Sub
            End If
        End If

        If iFirstRS485Address = 0 Then Exit Sub
        For i = 0 To 63
            If (MenuItem64(i) Is Nothing) = False Then MenuItem64(i).Enabled = FT
        Next i
        ' Menu items are zero-based while addresses are one-based, so address 5 disables
        ' MenuItem64(4). That item is disabled whatever FT is.
        MenuItem64(iFirstRS485Address - 1).Enabled = False  'This board is active and should NOT be sellected
    End Sub
    Private Sub Update_RS485Address(ByVal iRS485Address As Integer)
        GrCurWeight.Text = Messages.GrCurWeight_Text & CStr(iRS485Address) & ")"
    End Sub

    ''' <summary>
    ''' Sends "n" and compares the reply with "#" + address + CR. For address 12 the expected reply
    ''' is "#12" CR (4 characters), and reading 5 or more characters returns 2. A different reply
    ''' returns 1, and a failure returns 3. Four exact matches in a row return 0.
    ''' </summary>
    Function Command_n_222(ByVal Rs485adr As Integer) As Integer ' returns iNBRead
        Dim ii As Integer
        Dim iNBRead As Integer
        Dim sComm2 As String = ("#" + Rs485adr.ToString + Chr(13))
        Dim iNBA As Integer = sComm2.Length
        ii = 0
        Try
repeat:
            m_CommPort.WriteCOM("n")
            ' Sleeps on the calling thread, so the form is frozen for 700 ms per try and about 2.8
            ' s for a full set of four tries.
            Call Delay(700)
            iNBRead = m_CommPort.Read(229)
            If iNBRead > iNBA Then Return 2 ' one board answered for all address

            ' When nothing is read, the function returns 3, the same value as a failed read.
            If iNBRead > 0 Then
                Dim ss As String = m_CommPort.InputStreamString

                ss = ss.Substring(0, iNBRead)

                ' The comparison is exact, CR included.
                If ss = sComm2 Then ' the board at right address
                    ii = ii + 1
                    If ii <= 3 Then
                        GoTo repeat
                    Else
                        Return 0
                    End If
                Else ' the board at wrong address
                    Return 1
                End If
            End If
            Return 3
        Catch ex As Exception
            Return 3
        End Try
    End Function


    ''' <summary>
    ''' Returns True only when the rate is not yet good, Do_New_Baudrate succeeds and the new rate
    ''' is above 9600. In that case the rate label and box colors are reset for a fresh pass. A rate
    ''' already marked good returns False, ending the caller's retries.
    ''' </summary>
    Public Function Do_NewAtt(ByVal Good_baudrate2 As Boolean) As Boolean
        If Not (Good_baudrate2) Then
            If (Do_New_Baudrate(m_LCICPort)) Then
                If (iBaudRateCur <= 9600) Then
                    Return False
                End If
                F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur.ToString
                F_SEL_RS485Address.Do_BackColorAddress(GlobalConsts.ColUnchecked)
                Return True
            Else : Return (False)
            End If
        End If
        Return False
    End Function

    Public Sub Delay(ByVal iTime As Integer)
        ' Blocks the calling thread, so on the UI thread nothing repaints during the wait.
        System.Threading.Thread.Sleep(iTime)

    End Sub

    Public Sub DoEventsAndDelay(ByVal iTime As Integer)
        ' Pending window messages are handled once, before the sleep, not during it.
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(iTime)

    End Sub
    ''' <summary>
    ''' Sends "V" and classifies the reply. Replies containing "LCIC-WIM" return 5, and replies not
    ''' starting with "V" return the code from Test_1st_Char. Every other path, including
    ''' exceptions, returns the Integer default 0.
    ''' </summary>
    Private Function Is_theBoard_in_Gen_Mode() As Integer

        Dim wmode As Integer

        Try
            m_CommPort.WriteCOM("V")
            Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
            Dim lenSResp As Integer = m_CommPort.ReadCOM(20)
            ' sCard_version receives the whole input buffer, not just the lenSResp characters
            ' read, and stays set for other code.
            sCard_version = m_CommPort.InputStreamString

            If (sCard_version.IndexOf("LCIC-WIM") >= 0) Then
                wmode = 5
                Return wmode
            Else
                ' An empty reply makes Substring throw, which goes to DoStop and returns 0.
                Dim sTmp1 As String = sCard_version.Substring(0, 1)
                If sTmp1 <> "V" Then
                    wmode = Test_1st_Char(sTmp1)
                    ' Codes 1, -10 and 0 leave the port open; any other code closes it before
                    ' returning.
                    Select Case wmode
                        Case 1, -10, 0
                            Return wmode
                        Case Else
                            m_CommPort.Close()
                            Return wmode
                    End Select
                End If '  If sTmp1 <> "V" Then
            End If ' (sCard_version.IndexOf("LCIC-WIM") >= 0) Then
            ' A reply starting with "V" reaches here without wmode ever being assigned or
            ' returned, so the function returns 0.
            If (sCard_version.IndexOf("LCIC-WIM") >= 0) Then wmode = 5


        Catch ex As Exception
            DoStop()
        End Try

    End Function

    Private Sub InitToolTipInstructions4ALL_mode()
        Dim tmp As String = "  " & vbLf & vbCr & "  " & vbLf & vbCr & "  "
        ' The baud-rate group gets its tip only while its caption equals csBaud_Rate.
        If GrBaudrate.Text = csBaud_Rate Then
            toolTip1.SetToolTip(GrBaudrate, TooltipsSettings.csShow_Recovery_timeout_value)
        End If
    End Sub
    Private Sub InitToolTipInstructions4Wim_mode()
        Dim tmp As String
        ' The start-mode tip matches the checkbox state at the time of the call and does not
        ' follow later changes unless this runs again.
        If ChkWiMmodeStartByReset.CheckState = CheckState.Checked Then
            toolTip1.SetToolTip(Gr_Start_End_Mode, TooltipsSettings.sTipWIMmodeHowTostart_chk)
        Else
            toolTip1.SetToolTip(Gr_Start_End_Mode, TooltipsSettings.sTipWIMmodeHowTostart_unchk)
        End If
        tmp = TooltipsSettings.sTipWIMmodeTimeout1 & vbCrLf
        tmp += TooltipsSettings.sTipWIMmodeTimeout2 & vbCrLf
        tmp += TooltipsSettings.sTipWIMmodeTimeout3
        toolTip1.SetToolTip(GrTimeout, tmp)
        toolTip1.SetToolTip(LbLWim_Timeout, tmp)


        Dim Tip_value As String = ""
        Tip_value = TooltipsSettings.TipGetResultImmediately1 & vbCrLf
        Tip_value += TooltipsSettings.TipGetResultImmediately2 & vbCrLf
        Tip_value += TooltipsSettings.TipGetResultImmediately3 & vbCrLf
        Tip_value += TooltipsSettings.TipGetResultImmediately4
        toolTip1.SetToolTip(ChkGetResultsimmediately, Tip_value)


        Dim TipThreshold As String = ""
        TipThreshold = TooltipsSettings.TipLbLThreshold1 & vbCrLf
        TipThreshold += TooltipsSettings.TipLbLThreshold2 & vbCrLf
        TipThreshold += TooltipsSettings.TipLbLThreshold3
        toolTip1.SetToolTip(LbLThreshold, TipThreshold)
        toolTip1.SetToolTip(LbLUnit_threshold, TipThreshold)
        ' These settings belong to the whole ToolTip, so every tip on toolTip1 stays 5000 ms and
        ' shows even when the form is inactive.
        toolTip1.AutoPopDelay = 5000
        toolTip1.ShowAlways = True

        ' Constants for  Wim_mode
        Dim Tmpi_s As String
        Dim TipScaleWidth As String
        ' TipScaleWidth starts as Nothing. VB string concatenation treats Nothing as empty, so the
        ' tip is just the two lines.
        TipScaleWidth += TooltipsSettings.TipScaleWidth1 & vbCrLf
        TipScaleWidth += TooltipsSettings.TipScaleWidth2
        toolTip1.SetToolTip(LbLScaleWidth, TipScaleWidth)
        toolTip1.SetToolTip(LbLUnit_ScaleWidth, TipScaleWidth)


        Dim TipMaxSpeed As String = ""
        TipMaxSpeed += TooltipsSettings.TipMaxSpeed1 & vbCrLf
        TipMaxSpeed += TooltipsSettings.TipMaxSpeed2 & vbCrLf
        TipMaxSpeed += TooltipsSettings.TipMaxSpeed3
        toolTip1.SetToolTip(LbLMaxSpeed, TipMaxSpeed)
        toolTip1.SetToolTip(LbLUnit_MaxSpeed, TipMaxSpeed)

        Dim TipSpeedCorrectionFactor As String = ""
        TipSpeedCorrectionFactor += TooltipsSettings.TipSpeedCorrectionFactor1 & vbCrLf
        TipSpeedCorrectionFactor += TooltipsSettings.TipSpeedCorrectionFactor2 & vbCrLf
        TipSpeedCorrectionFactor += TooltipsSettings.TipSpeedCorrectionFactor3

        toolTip1.SetToolTip(LbLSpeedCorrectionFactor, TipSpeedCorrectionFactor)

        Dim TipTime_Limit_ms As String = ""
        TipTime_Limit_ms = TooltipsSettings.TipTime_Limit_ms1 & vbCrLf
        TipTime_Limit_ms += TooltipsSettings.TipTime_Limit_ms2
        toolTip1.SetToolTip(LbLTime_Limit_ms, TipTime_Limit_ms)
        toolTip1.SetToolTip(LbLUnitStartUp_ms, TipTime_Limit_ms)


        Dim TipImpactLevelwim As String = ""
        TipImpactLevelwim = TooltipsSettings.TipImpactLevel_wim1 & vbCrLf
        TipImpactLevelwim += TooltipsSettings.TipImpactLevel_wim2
        toolTip1.SetToolTip(LbLImpactLevel_wim, TipImpactLevelwim)

        Dim TipSensitivity As String = ""
        TipSensitivity += TooltipsSettings.TipSensitivity1 & vbCrLf
        TipSensitivity += TooltipsSettings.TipSensitivity2
        toolTip1.SetToolTip(LbLSensitivity, TipSensitivity)

        Dim TipIntegration As String = ""
        TipIntegration = TooltipsSettings.TipIntegration1 & vbCrLf
        TipIntegration += TooltipsSettings.TipIntegration2
        toolTip1.SetToolTip(LbLIntegration, TipIntegration)
        toolTip1.SetToolTip(LbLExpectedSpeed, TooltipsSettings.TipExpectedSpeed)

    End Sub


    Private Sub btnSortRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSortRange.Click
        ' CInt throws on non-numeric text before anything is written.
        PARAM_RangeSize = CInt(txtRangeSize.Text)
        If ChkGroup.Checked = True Then
            PARAM_ListboxGroup_SelectedIndex = Master_M_Form.ListboxGroup.SelectedIndex
        Else : PARAM_ListboxGroup_SelectedIndex = 0
        End If
        Call CreateSortParamFile()
        Dim SValue As String

        ' Only a LightGray box triggers the write to the device. The value is read back so
        ' RealArraySortRangeSize holds what the device reports.
        If txtRangeSize.BackColor.Equals(Color.LightGray) Then
            Call If_fParam_is_New_Then_Save_to_Board(txtRangeSize, CSng(RealArraySortRangeSize), cW_SORT_RANGE_SIZE_N)
            Read_LCIC_WIM(cR_SORT_RANGE_SIZE_N, txtRangeSize, "0", SValue, cD_SORT_RANGE_SIZE)
            RealArraySortRangeSize = CInt(txtRangeSize.Text)
        End If

        Call Refresh()
        ' The port is closed before the sort-range form is created and run. Afterwards
        ' ChildFileClosed.txt is deleted and Suspend/Resume stays disabled.
        m_CommPort.Close()
        RunSortRangesForm_Flag = True
        Call CreateRunSortRangesForm()
        Call Refresh()
        Call Delay(200)
        Call RunSortRangesForm()
        GlobalConsts.DeleteFile("ChildFileClosed.txt")
        btnSuspendResume.Enabled = False
        Call Refresh()

    End Sub
    Private Sub Read_Sort_W_Parameters()
        Dim SValue As String = ""
        ' Is_Default_Value is cleared before the read.
        Is_Default_Value = False
        Read_LCIC_WIM(cR_SORT_RANGE_SIZE_N, txtRangeSize, "0", SValue, cD_SORT_RANGE_SIZE)
        RealArraySortRangeSize = CInt(txtRangeSize.Text)
    End Sub

    Private Sub Read_New_Sort_W_Parameters()
        Dim SValue As String = ""
        Is_Default_Value = False
        ' Each read fills a text box using the given format and fallback. The variable is then
        ' parsed back from that box, so the box text is the single source of the value.
        Read_LCIC_WIM(cR_SORT_StableDeltaWeight, txtStableDeltaWeight, gsCurResolutionFormat, SValue, cD_SORT_StableDeltaWeight)
        fStableDeltaWeight = CSng(txtStableDeltaWeight.Text)

        Read_LCIC_WIM(cR_SORT_StabilizationTime, TxtStabilizationTime, "0", SValue, cD_SORT_StabilizationTime)
        iStabilizationTime = CInt(TxtStabilizationTime.Text)

        Read_LCIC_WIM(cR_SORT_StabilizationTimeout, txtSortStabilizationTimeout, "0", SValue, cD_SORT_StabilizationTimeout)
        iSortStabilizationTimeout = CInt(txtSortStabilizationTimeout.Text)

        Read_LCIC_WIM(cR_SORT_RANGE_SIZE_N, txtRangeSize, "0", SValue, cD_SORT_RANGE_SIZE)
        RealArraySortRangeSize = CInt(txtRangeSize.Text)

        ' The maximum load is read with the literal "R4" command, one decimal place and a fallback
        ' of "100000".
        Read_LCIC_WIM("R4" & Chr(13), txtWork, "0.0", SValue, "100000") ' cMAX_LOAD
        fMaximumLoad = CSng(txtWork.Text)

    End Sub

    Private Sub txtRangeSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRangeSize.TextChanged
        ' Delegates validation to Txt_box_Changed with fixed arguments 2 and 10 and the current
        ' device value.
        Txt_box_Changed(sender, 2, 10, RealArraySortRangeSize)
    End Sub

    Private Sub ChkGroup__Click_forALL_PORTS()
        Dim i As Integer

        ' The path is relative to the parent of the working directory.
        If Not File.Exists("..\GroupsFile.txt") Then
            MessageBox.Show("Please first run the program 'SetGroups.exe'. ", CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GrGroup.Visible = True
            GrMachines.Visible = False
            GrPorts.Visible = False
            btnSetGroup.Visible = True

        Else
            GrGroup.Visible = True
            GrMachines.Visible = True
            GrPorts.Visible = True

            LoadDataForListBox()
            ' Machines are numbered from 1, and names are appended to whatever the list already
            ' holds.
            For i = 1 To iTotalNumberOfMachines
                ListboxGroup.Items.Add(Machine(i).MachineName)
            Next
            ' CheckState 1 is Checked.
            GrGroup.Visible = (ChkGroup.CheckState() = 1)

            If ChkGroup.CheckState() = 1 Then
                PARAM_UseAllMachineCard = 1
                All_Boards_With_TheSameVersion_Flag = True

            Else : PARAM_UseAllMachineCard = 0
            End If
            ' Setting the index raises SelectedValueChanged, which builds the port list for
            ' machine 1.
            ListboxGroup.SelectedIndex = 0

        End If
    End Sub

    Private Sub ChkGroup__Click_for_RS485()
        Dim i As Integer
        Dim GroupsFileRS485 As String = "..\GroupsFileRS485.txt"

        If Not File.Exists(GroupsFileRS485) Then
            ' After the message and layout changes, the End statement terminates the whole
            ' application immediately.
            MessageBox.Show("File " & GroupsFileRS485 + " not found." & Chr(10) & Chr(13) & _
                             "Please first run the program 'SetGroupsRS485.exe'." & Chr(10) & Chr(13) & _
                             "This application will terminate.", CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GrGroup.Visible = True
            GrMachines.Visible = False
            GrPorts.Visible = False
            GrPorts.Text = "Address(es)"
            GrPorts.Width = CInt(0.5 * GrGroup.Width)
            btnSetGroup.Visible = False
            End
        Else
            GrGroup.Visible = True
            GrMachines.Visible = True
            GrPorts.Visible = True

            LoadDataForListBox()
            For i = 1 To iTotalNumberOfMachines
                ListboxGroup.Items.Add(Machine(i).MachineName)
            Next
            GrGroup.Visible = (ChkGroup.CheckState() = 1)

            If ChkGroup.CheckState() = 1 Then
                PARAM_UseAllMachineCard = 1
                All_RS485_Boards_With_TheSameVersion_Flag = True
                ' The flag was just set True, so the sort-range button is hidden whenever the
                ' group box is checked in RS485 mode.
                btnSortRange.Visible = Not All_RS485_Boards_With_TheSameVersion_Flag
            Else : PARAM_UseAllMachineCard = 0
            End If

            ListboxGroup.SelectedIndex = 0
            GrPorts.Text = "Address(es)"
            GrPorts.Width = CInt(0.4 * GrGroup.Width)

            btnSetGroup.Visible = False
        End If

    End Sub

    Private Sub ChkGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkGroup.Click
        Dim iaddress As Integer
        ' Non-numeric text calls DoStop and leaves iaddress at 0, which selects the all-ports
        ' branch.
        If IsNumeric2(txtRS485address.Text) Then
            iaddress = Convert.ToInt32(txtRS485address.Text)
        Else
            DoStop()
        End If
        If iaddress > 0 Then
            RS485address_Flag = True
            Call ChkGroup__Click_for_RS485()
        Else
            RS485address_Flag = False
            Call ChkGroup__Click_forALL_PORTS()
        End If

    End Sub

    Private Sub ListboxGroup_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListboxGroup.SelectedValueChanged
        ' sender is accessed late-bound. The zero-based list index plus one gives the one-based
        ' machine number.
        Dim Index As Integer = CInt(sender.SelectedIndex)
        Dim MachineSelectedName As String = (sender.Items.Item(Index)).ToString()
        CreatePortList(Index + 1)

    End Sub

    ''' <summary>
    ''' Copies the machine's one-based port list into the list box, then into iPortGroupe from index
    ''' 1. For example, ports "3" and "5" give iPortGroupe(1) = 3 and iPortGroupe(2) = 5, and later
    ''' entries keep their old values. A non-numeric port makes CInt throw.
    ''' </summary>
    Private Sub CreatePortList(ByVal MachineNumber As Integer)
        Dim Items As Integer
        Dim i As Integer
        ListBoxPorts.Items.Clear()
        For i = 1 To Machine(MachineNumber).PortListSize
            ListBoxPorts.Items.Add(Machine(MachineNumber).PortList(i))
        Next i
        Items = ListBoxPorts.Items.Count
        For i = 0 To Items - 1
            iPortGroupe(i + 1) = CInt(ListBoxPorts.Items(i))
        Next
    End Sub

End Class

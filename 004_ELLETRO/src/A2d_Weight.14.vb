' Lets the user choose and activate a board address on a serial link, and scans a port for a board
' that answers. CreateItemsForConMenu builds a context-menu item for each address checked on the
' selection form and fills MenuItem64 by address position. SelectRS485address_Click relies on
' those items: it parses the chosen address, activates it, checks the board mode and then reads
' the board parameters. The three scan functions open m_CommPort at GlobalConsts.iBaudRateCur,
' send a request and animate the address checkboxes while they wait. They then sort the reply and
' retry, reopen the port or change baud rate when nothing usable comes back. Current and previous
' address, baud rate and the stop flag are held in GlobalConsts.
Imports System.Threading

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    '------------------------------------------------------------
    Public Sub CreateItemsForConMenu()
        ' iFrstRS485_Positn is never assigned before the loop, so it starts at the Visual Basic
        ' default of 0. It then counts only the addresses that get an item, which makes it the
        ' next menu index.
        Dim iLoop, iStrtPs, iFrstRS485_Positn As Integer
        Dim Indicate_Pressed_Fault As CheckState

        GlobalConsts.iFirstRS485Address = GlobalConsts.iFirstRS485Address
        GlobalConsts.iPrev_RS485Address = GlobalConsts.iFirstRS485Address
        ' -1 means the current address is not among the checked ones, and then no item is marked
        ' as active below.
        iStrtPs = -1
        ' Checklist positions 0 to 63 stand for addresses 1 to 64. MenuItem64 is indexed by
        ' position, not by menu order, and unchecked positions get no item.
        For iLoop = 0 To 63
            Indicate_Pressed_Fault = GlobalConsts.F_SEL_RS485Address.ChkLstbxRS485Address.GetItemCheckState(iLoop)
            If Indicate_Pressed_Fault = CheckState.Checked Then
                MenuItem64(iLoop) = New MenuItem
                ContextMenuSelectAddress.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem64(iLoop)})
                ' Menu order follows checklist order over checked entries only. For example, with
                ' addresses 2 and 5 checked, positions 1 and 4 get menu indices 0 and 1.
                MenuItem64(iLoop).Index = iFrstRS485_Positn
                iFrstRS485_Positn = iFrstRS485_Positn + 1
                ' & binds more loosely than +, so position 4 gives "RS485->5". The click handler
                ' reads the number that follows this prefix.
                Me.MenuItem64(iLoop).Text = "RS485->" & iLoop + 1
                If iLoop + 1 = GlobalConsts.iFirstRS485Address Then
                    iStrtPs = iLoop
                End If
                AddHandler Me.MenuItem64(iLoop).Click, AddressOf Me.SelectRS485address_Click
            End If
        Next

        ' Disabled together with checked marks the active address. Checked is computed as Enabled
        ' <> True, so it becomes True here. If the address was not found, iPrev_RS485Address keeps
        ' the value copied from iFirstRS485Address above.
        If iStrtPs >= 0 And iStrtPs <= 63 Then
            MenuItem64(iStrtPs).Enabled = False
            MenuItem64(iStrtPs).Checked = MenuItem64(iStrtPs).Enabled <> True
            GlobalConsts.iPrev_RS485Address = (iStrtPs + 1)
        End If

    End Sub

    '------------------------------------------------------------
    Private Sub SelectRS485address_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMenuItem1.Click
        Dim fndrs485 As Integer
        Dim stYP, sNum As String
        ' sender is typed Object, so .text is late-bound and needs the sender to expose a Text
        ' property.
        stYP = sender.text
        sNum = sender.text

        ' While btnSuspendResume shows csCont, clicks are ignored and no menu state changes.
        If btnSuspendResume.Text = csCont Then
            Exit Sub
            '-----------------------------------------------------------
        End If

        Try
            ' Releases the previously active item before the new address is tried. Throughout this
            ' handler Checked is set to Not Enabled, so an enabled item is never checked and a
            ' disabled one always is.
            MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled = True
            MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled
            fndrs485 = stYP.IndexOf("RS485->")

            If fndrs485 >= 0 Then
                ' 7 is the length of "RS485->". For "RS485->12" IndexOf gives 0 and Substring(7)
                ' gives "12".
                sNum = stYP.Substring(fndrs485 + 7)
                ' Implicit String-to-Integer conversion. Text that is not numeric throws
                ' InvalidCastException, which the Catch below turns into DoStop.
                fndrs485 = sNum

                ' A result of 0 is treated as no answer. The previous item is disabled again so
                ' the menu still shows the old address as active, and iFirstRS485Address stays
                ' unchanged. sFirstRS485Address takes the failed number only so the message can
                ' show it.
                If ActivateNewAddress_New(fndrs485) = 0 Then
                    GlobalConsts.sFirstRS485Address = sNum
                    MessageBox.Show("No response from address " & GlobalConsts.sFirstRS485Address & vbLf & vbCr & _
                    "Please select another address.", "Attention!!!", MessageBoxButtons.OK)
                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled = False
                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled
                    Exit Sub
                End If

                ' iEnd1_or_Ignore0 is 0 only while the mode query runs, and it is set back to 1
                ' right after.
                GlobalConsts.iEnd1_or_Ignore0 = 0
                Dim Mode As Integer = Is_theBoard_in_Gen_Mode()
                GlobalConsts.iEnd1_or_Ignore0 = 1
                '-----------------------------------------------------------
                If Mode = 0 Then
                    ' Mode 0 keeps the previous address: its item is marked active again and that
                    ' address is activated once more. Only the text copy sFirstRS485Address takes
                    ' the chosen number.
                    GlobalConsts.sFirstRS485Address = sNum
                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled = False
                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled
                    ActivateNewAddress_New(GlobalConsts.iPrev_RS485Address)
                Else
                    ' Any nonzero mode adopts the new address, and New_address_Flag records the
                    ' change.
                    GlobalConsts.New_address_Flag = True
                    GlobalConsts.iFirstRS485Address = fndrs485
                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled = True
                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled

                    ' iFirstRS485Address now holds the chosen number, so this marks the new item
                    ' as active.
                    MenuItem64(GlobalConsts.iFirstRS485Address - 1).Enabled = False
                    MenuItem64(GlobalConsts.iFirstRS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iFirstRS485Address - 1).Enabled

                    ' The next click re-enables this item first, so iPrev_RS485Address must follow
                    ' every change of the active address.
                    GlobalConsts.iPrev_RS485Address = GlobalConsts.iFirstRS485Address
                    ' The menu stays disabled while the parameters are read, so another click
                    ' cannot start a second switch. It is enabled again after Update_RS485Address.
                    DisableContextMenu(False)
                    ' Places the progress bar along the bottom edge of GrCurrentReading.
                    ProgressBar_0.Top = GrCurrentReading.Height - ProgressBar_0.Height
                    ProgressBar_0.Visible = True

                    ' Filter parameters are read before calibration parameters, and both are read
                    ' before the new address is passed to Update_RS485Address.
                    Read_Filters_Parameters()

                    '2010-10-22
                    Read_Calib_Parameters_Monitor()

                    ProgressBar_0.Visible = True
                    ' The bar is shown full before it is hidden once the update finishes.
                    ProgressBar_0.Value = ProgressBar_0.Maximum
                    Update_RS485Address(GlobalConsts.iFirstRS485Address)
                    '-----------------------------------------------------------
                    DisableContextMenu(True)
                    ProgressBar_0.Visible = False
                End If
            Else
                ' Menu text without the "RS485->" prefix stops through GlobalConsts.DoStop.
                GlobalConsts.DoStop()
            End If
        Catch ex As Exception
            ' Any exception in the switch, including a failed number conversion, ends in DoStop.
            GlobalConsts.DoStop()
        End Try

    End Sub

    '------------------------------------------------------------
    '------------------------------------------------------------
    Private Const cSR500 As Integer = 500
    ''' <summary>
    ''' cSR500 serves as both the pause before each read and the ReadCOM timeout. cB__SR000800 is
    ''' multiplied by each scan's delay constant to give istop.
    ''' </summary>
    Private Const cB__SR000800 As Integer = 65

    '-----------------------------------------------------------

#Region " Windows Form Designer generated code "

#End Region

#Region " Windows Form Designer generated code "

#End Region

    '------------------------------------------------------------
    Friend Function AddressScan(ByVal NewAddress As Integer) As String

        '---------------------------------------------------------

        Dim y As Integer = 0
        ' Probes the port in m_LCICPort at iBaudRateCur until it gets one of these results. It
        ' returns "UserStoppedAddScan" when the stop flag is set and "RS232adr0" for a reply from
        ' address 0. It returns the raw reply when that contains "*". It returns an empty string
        ' on manual selection or once the retries and baud fallback give up.
        Dim s, l As String
        Const iDelay As Integer = 40
        Dim istart As Integer = 0
        Dim istop, fn, iEndRead, iRectToCheck As Integer
        Dim Good_Address As Boolean

        ' 65 × 40 = 2600.
        istop = cB__SR000800 * iDelay
        Dim m_offset As Integer = 0
        Dim iIndex As Integer = 0
        ' ik0 is declared outside all loops, so its count survives Restart_Scan. Good_Address and
        ' y are reset on each pass.
        Dim ik0 As Integer = 0
        While (1)
' Every jump here closes and reopens the port at the current iBaudRateCur, so a baud change takes
' effect on the next pass.
Restart_Scan:
            '-----------------------------------------------------
            Good_Address = False
            istart = 0
            m_CommPort.Close()
            iRectToCheck = 0
            A2D_WGT_Flag = True
            GlobalConsts.TotalAddressNumber = 0

            GlobalConsts.F_SEL_RS485Address.LbLMsg.Text = ("Please wait...")
            GlobalConsts.F_SEL_RS485Address.LbLMsg.Text += (vbCrLf & "Or click '" & GlobalConsts.F_SEL_RS485Address.btnStop.Text & "'" & _
            " to change Port and/or Baud Rate manually.")

            '-----------------------------------------------------
            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            ' m_offset records how far the current attempt got. The Catch reads it to tell a
            ' ReadCOM failure (4) from later stages.
            m_offset = 1
            ' y = 1 makes the first request after each port opening ":999" followed by CR.
            y = 1

            While (1)
' Jumps here resend a request on the open port without reopening it.
Send_Request:
                s = ""
                fn = GlobalConsts.GetTickCount()
                ' Odd y sends ":999"+CR through WriteCOM, even y sends "::" through WriteCOM_New.
                ' A "?100" reply and a read timeout both advance y, so the request form
                ' alternates.
                If y Mod 2 = 0 Then
                    m_CommPort.WriteCOM_New("::")
                Else
                    m_CommPort.WriteCOM(":999" & vbCr)
                End If

                m_offset = 3
                iEndRead = 0
                ' Continue While in the Catch comes back to this loop. It sweeps and reads again
                ' without a new request.
                While (1)
                    '-----------------------------------------------------
                    If GlobalConsts.Flag_UserStoppedAddressScanning Then
                        GlobalConsts.Flag_UserStoppedAddressScanning = False
                        Return "UserStoppedAddScan"
                    End If
                    '-----------------------------------------------------
                    If GlobalConsts.F_SEL_RS485Address.btnStop.Enabled = False Then
                        Call Do_Manual_Address_Selection()
                        Return s
                    End If
                    '-----------------------------------------------------
                    iRectToCheck = 1

                    ' Sweeps addresses 1 to giMaximalAddress, never past 64, with a 40 ms delay
                    ' and DoEvents each step. At 64 addresses that is about 2.56 s, which gives
                    ' the board time to answer and lets a Stop click set the flag.
                    Do
                        '-----------------------------------------------------
                        If GlobalConsts.Flag_UserStoppedAddressScanning Then
                            Exit Do
                        End If
                        '-----------------------------------------------------
                        If GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).BackColor.Equals(GlobalConsts.ColChecked_And_Detected) = False Then
                            GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).BackColor = GlobalConsts.ColUnchecked
                            GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).Refresh()
                            GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).BackColor = GlobalConsts.ColChecked_And_Not_Detected
                        End If
                        '-----------------------------------------------------
                        GlobalConsts.Delay(iDelay)
                        Application.DoEvents()
                        If iRectToCheck >= GlobalConsts.giMaximalAddress Then
                            Exit Do
                        End If
                        '-----------------------------------------------------
                        iRectToCheck = iRectToCheck + 1

                    Loop Until iRectToCheck > 64
                    '-----------------------------------------------------
                    If GlobalConsts.Flag_UserStoppedAddressScanning Then
                        ' The flag is cleared before returning, so the next scan does not stop at
                        ' once.
                        GlobalConsts.Flag_UserStoppedAddressScanning = False
                        Return "UserStoppedAddScan"
                    End If
                    '-----------------------------------------------------
                    Try
                        '-----------------------------------------------------
                        GlobalConsts.Delay(cSR500)

                        '-----------------------------------------------------
                        m_offset = 4
                        ' ReadCOM waits up to cSR500 and returns a character count. Only that many
                        ' characters of InputStreamString are kept.
                        iIndex = m_CommPort.ReadCOM(cSR500)
                        '-----------------------------------------------------
                        m_offset = 5
                        l = m_CommPort.InputStreamString
                        m_offset = 6
                        l = l.Substring(0, iIndex)
                        '-----------------------------------------------------
                        m_offset = 7
                        Dim ExtractFromXXX_Mode As Integer
                        ' A "Catch-mode" reply is passed to Exit_From_XXX_mode. Only result 1 ends
                        ' the scan; other results call DoStop and fall through with Good_Address
                        ' already True.
                        If l.IndexOf("Catch-mode") >= 0 Then
                            Good_Address = True
                            ExtractFromXXX_Mode = Exit_From_XXX_mode(l, "Catch-mode")
                            If ExtractFromXXX_Mode = 1 Then
                                GlobalConsts.SerialPortAddr0_FLag = True
                                Return "RS232adr0"
                            Else
                                GlobalConsts.DoStop()
                            End If
                        Else
                            '>>>> 09-09-2009
                            If l.IndexOf("00 OK") >= 0 Or l.IndexOf("FALSE") >= 0 Or l.IndexOf("RS485") >= 0 Then
                                Good_Address = True
                                GlobalConsts.SerialPortAddr0_FLag = True
                                GlobalConsts.iFirstRS485Address = 0
                                If GlobalConsts.F_SEL_PRT.Flag_Baudrate_Auto = 0 Then
                                    GlobalConsts.F_SEL_PRT.Flag_Baudrate_Auto = 1
                                End If

                                Return "RS232adr0"
                            End If
                            ' "?100" advances y, so the other request form goes out on the same
                            ' open port.
                            If l.IndexOf("?100") >= 0 Then
                                y += 1
                                GoTo Send_Request
                            End If
                        End If
                        ' s was reset before the request, so it holds only this reply.
                        s = s & l

                        If s <> ("") Then
                            ' A "*" in the reply marks an address list. AddressesScanning reads it
                            ' from s, and the port is saved as the last used configuration.
                            If s.IndexOf("*") >= 0 Then
                                Good_Address = True
                                GlobalConsts.F_SEL_RS485Address.AddressesScanning(s)
                                GlobalConsts.F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                                Return s
                            Else
                                ' The first two failures restart the scan, and the third resets
                                ' ik0 and lets Do_NewAtt decide. For example, ik0 values 1 and 2
                                ' jump to Restart_Scan, and 3 becomes 0 and calls Do_NewAtt.
                                ik0 = ik0 + 1
                                If ik0 <= 2 Then
                                    GoTo Restart_Scan
                                End If
                                ik0 = 0

                                If Do_NewAtt(Good_Address) Then
                                    GoTo Restart_Scan
                                End If
                                Return ""
                            End If
                        Else
                            ik0 = ik0 + 1
                            If ik0 <= 2 Then
                                GoTo Restart_Scan
                            End If
                            ik0 = 0

                            If Do_NewAtt(Good_Address) Then
                                GoTo Restart_Scan
                            End If
                            Return ""
                        End If
                    Catch ex As Exception
                        ' A read timeout advances y and resends while y ≤ 8. Since y also counts
                        ' "?100" replies, later timeouts fall through to the handling below.
                        If ex.Message.IndexOf("Read Error: Timeout error") >= 0 Then
                            y += 1
                            If y <= 8 Then
                                GoTo Send_Request
                            End If
                        End If

                        '**********************************************************************

                        '-----------------------------------------------------
                        If m_offset = 4 Then
                            ' Other failures inside ReadCOM get up to two rereads without a new
                            ' request. iEndRead is reset at every send.
                            iEndRead = iEndRead + 1
                            If iEndRead < 3 Then
                                Application.DoEvents()
                                Continue While
                            End If
                        End If
                        ik0 = ik0 + 1
                        If ik0 <= 2 Then
                            GoTo Restart_Scan
                        End If
                        ik0 = 0
                        ' Baud fallback runs only while nothing recognisable has been received.
                        ' Otherwise the scan ends with an empty string.
                        If Good_Address = False Then

                            ' At 19200 or lower the PC switches once to 115200, asks the user to
                            ' reset the board, shows the new rate and restarts with ik0 cleared.
                            ' Above 19200 the choice passes to Do_New_Baudrate.
                            If GlobalConsts.iBaudRateCur <= 19200 Then
                                GlobalConsts.iBaudRateCur = 115200
                                Dim s3 As String = "The application can't communicate with the board." & Chr(10) & Chr(13)
                                s3 += "Probably board's baud rate is more than 19200," & Chr(10) & Chr(13)
                                s3 += "                  or the port # is incorrect." & Chr(10) & Chr(13)
                                s3 += "    Please reset the board." & Chr(10) & Chr(13)
                                s3 += "Board's actual baud rate will be displayed on " & Chr(10) & Chr(13)
                                s3 += "the LED display (Sb xxxxx). Then click 'OK'. " & Chr(10) & Chr(13)
                                s3 += "In case the port # is incorrect, click 'Stop' and redefine the port #."

                                MessageBox.Show(s3, "Attention!!!", MessageBoxButtons.OK)
                                GlobalConsts.F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(GlobalConsts.iBaudRateCur)
                                ik0 = 0
                                GoTo Restart_Scan
                            Else
                                If Do_New_Baudrate(m_LCICPort) Then
                                    ' If Do_New_Baudrate has moved the rate to 9600 or lower, the
                                    ' scan gives up.
                                    If GlobalConsts.iBaudRateCur <= 9600 Then
                                        Return ""
                                    End If
                                    GlobalConsts.F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(GlobalConsts.iBaudRateCur)
                                    ' Clears the checkbox colors so the next sweep starts from
                                    ' unchecked.
                                    GlobalConsts.F_SEL_RS485Address.Do_BackColorAddress(GlobalConsts.ColUnchecked)
                                    GoTo Restart_Scan
                                Else
                                    Return ""
                                End If

                            End If
                        End If

                        Return ""
                    End Try

                    '**********************************************************************
                End While
            End While
        End While

        Return ""

    End Function

    '------------------------------------------------------------
    Friend Function AddressScan_old3(ByVal NewAddress As Integer) As String
        '---------------------------------------------------------

        Dim y As Integer = 0
        ' Sends one request per port opening and has no timeout-driven resend. Read failures go
        ' through the same iEndRead, ik0 and baud fallback steps as the scan above.
        Dim s, l As String
        Const iDelay As Integer = 40
        Dim istart As Integer = 0
        Dim istop, fn, iEndRead, iRectToCheck As Integer
        Dim Good_Address As Boolean

        istop = cB__SR000800 * iDelay
        Dim m_offset As Integer = 0
        Dim iIndex As Integer = 0
        Dim ik0 As Integer = 0
        While (1)
Restart_Scan:
            '-----------------------------------------------------
            Good_Address = False
            istart = 0
            m_CommPort.Close()
            iRectToCheck = 0
            A2D_WGT_Flag = True
            GlobalConsts.TotalAddressNumber = 0

            GlobalConsts.F_SEL_RS485Address.LbLMsg.Text = ("Please, Wait...")

            '-----------------------------------------------------
            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            m_offset = 1
            s = ""
            fn = GlobalConsts.GetTickCount()
            ' Only this request is sent before the read, and retries inside the loop read again
            ' without sending.
            m_CommPort.WriteCOM("::::::999" & vbCr)

            m_offset = 3
            iEndRead = 0
            ' Continue While in the Catch returns here, which repeats the sweep and read on the
            ' same opening.
            While (1)
                '-----------------------------------------------------
                If GlobalConsts.Flag_UserStoppedAddressScanning Then
                    GlobalConsts.Flag_UserStoppedAddressScanning = False
                    Return "UserStoppedAddScan"
                End If
                '-----------------------------------------------------
                If GlobalConsts.F_SEL_RS485Address.btnStop.Enabled = False Then
                    Call Do_Manual_Address_Selection()
                    Return s
                End If
                '-----------------------------------------------------
                iRectToCheck = 1

                ' The stop flag is not checked inside this sweep, only at the top of the enclosing
                ' loop.
                Do

                    If GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).BackColor.Equals(GlobalConsts.ColChecked_And_Detected) = False Then
                        GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).BackColor = GlobalConsts.ColUnchecked
                        GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).Refresh()
                        GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).BackColor = GlobalConsts.ColChecked_And_Not_Detected
                    End If
                    '-----------------------------------------------------
                    GlobalConsts.Delay(iDelay)
                    Application.DoEvents()
                    If iRectToCheck >= GlobalConsts.giMaximalAddress Then
                        Exit Do
                    End If
                    '-----------------------------------------------------
                    iRectToCheck = iRectToCheck + 1

                Loop Until iRectToCheck > 64
                '-----------------------------------------------------

                Try
                    GlobalConsts.Delay(cSR500)
                    '-----------------------------------------------------
                    m_offset = 4
                    iIndex = m_CommPort.ReadCOM(cSR500)
                    '-----------------------------------------------------
                    m_offset = 5
                    l = m_CommPort.InputStreamString
                    m_offset = 6
                    l = l.Substring(0, iIndex)
                    '-----------------------------------------------------
                    m_offset = 7
                    Dim ExtractFromXXX_Mode As Integer
                    If l.IndexOf("Catch-mode") >= 0 Then
                        Good_Address = True
                        ' Only result 1 returns. Other results call DoStop and continue to the
                        ' reply checks with Good_Address True.
                        ExtractFromXXX_Mode = Exit_From_XXX_mode(l, "Catch-mode")
                        If ExtractFromXXX_Mode = 1 Then
                            GlobalConsts.SerialPortAddr0_FLag = True
                            Return "RS232adr0"
                        Else
                            GlobalConsts.DoStop()

                        End If
                    Else
                        ' A reply from address 0 sets iFirstRS485Address to 0 and switches
                        ' Flag_Baudrate_Auto from 0 to 1.
                        If l.IndexOf("00 OK") >= 0 Or l.IndexOf("FALSE") >= 0 Or l.IndexOf("RS485") >= 0 Then
                            Good_Address = True
                            GlobalConsts.SerialPortAddr0_FLag = True
                            GlobalConsts.iFirstRS485Address = 0
                            If GlobalConsts.F_SEL_PRT.Flag_Baudrate_Auto = 0 Then
                                GlobalConsts.F_SEL_PRT.Flag_Baudrate_Auto = 1
                            End If
                            Return "RS232adr0"
                        End If

                    End If
                    s = s & l

                    If s <> ("") Then
                        ' "*" marks an address list, which is handed to AddressesScanning before
                        ' the port configuration is saved.
                        If s.IndexOf("*") >= 0 Then
                            Good_Address = True
                            GlobalConsts.F_SEL_RS485Address.AddressesScanning(s)
                            GlobalConsts.F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                            Return s
                        Else
                            ' Two restarts with a reopened port, then Do_NewAtt decides on the
                            ' third failure.
                            ik0 = ik0 + 1
                            If ik0 <= 2 Then
                                GoTo Restart_Scan
                            End If
                            ik0 = 0

                            If Do_NewAtt(Good_Address) Then
                                GoTo Restart_Scan
                            End If
                            Return ""
                        End If
                    Else
                        ik0 = ik0 + 1
                        If ik0 <= 2 Then
                            GoTo Restart_Scan
                        End If
                        ik0 = 0

                        If Do_NewAtt(Good_Address) Then
                            GoTo Restart_Scan
                        End If
                        Return ""
                    End If
                Catch ex As Exception
                    '-----------------------------------------------------
                    If m_offset = 4 Then
                        ' A ReadCOM failure is reread at most twice before it counts toward ik0.
                        iEndRead = iEndRead + 1
                        If iEndRead < 3 Then
                            Application.DoEvents()
                            Continue While
                        End If
                    End If
                    ik0 = ik0 + 1
                    If ik0 <= 2 Then
                        GoTo Restart_Scan
                    End If
                    ik0 = 0
                    If Good_Address = False Then

                        ' Same fallback as the scan above: one jump to 115200 from 19200 or lower,
                        ' otherwise Do_New_Baudrate, giving up at 9600 or lower.
                        If GlobalConsts.iBaudRateCur <= 19200 Then
                            GlobalConsts.iBaudRateCur = 115200
                            Dim s3 As String = "The application can't communicate with the board." & Chr(10) & Chr(13)
                            s3 += "Probably board's baud rate is more than 19200," & Chr(10) & Chr(13)
                            s3 += "                  or the port # is incorrect." & Chr(10) & Chr(13)
                            s3 += "    Please reset the board." & Chr(10) & Chr(13)
                            s3 += "Board's actual baud rate will be displayed on " & Chr(10) & Chr(13)
                            s3 += "the LED display (Sb xxxxx). Then click 'OK'. " & Chr(10) & Chr(13)
                            s3 += "In case the port # is incorrect, click 'Stop' and redefine the port #."

                            MessageBox.Show(s3, "Attention!!!", MessageBoxButtons.OK)
                            GlobalConsts.F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(GlobalConsts.iBaudRateCur)
                            ik0 = 0
                            GoTo Restart_Scan
                        Else
                            If Do_New_Baudrate(m_LCICPort) Then
                                If GlobalConsts.iBaudRateCur <= 9600 Then
                                    Return ""
                                End If
                                GlobalConsts.F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(GlobalConsts.iBaudRateCur)
                                GlobalConsts.F_SEL_RS485Address.Do_BackColorAddress(GlobalConsts.ColUnchecked)
                                GoTo Restart_Scan
                            Else
                                Return ""
                            End If

                        End If
                    End If

                    Return ""
                End Try

            End While
        End While

        Return ""
    End Function


    '------------------------------------------------------------
    Friend Function AddressScan_old2(ByVal NewAddress As Integer) As String
        ' 12 is the per-box delay in the sweep and also gives istop = 65 × 12 = 780.
        Dim Baud_Rate_Subloop As Integer = 12
        Dim iDelay As Integer = 0
        Dim istop As Integer
        Dim istart, iRectToCheck As Integer
        Dim iEndRead As Integer
        Dim i0 As Integer = 0
        ' This starts at 0 and is only ever set back to 0, so the pause after ":" always gets an
        ' argument of 10.
        Dim iRemember_from_Previous_loop As Integer

        istop = cB__SR000800 * Baud_Rate_Subloop
        istart = 0

        ' Every Continue While comes back here, so each retry closes, reopens and sends again.
        While (1)

            iDelay = 0
            m_CommPort.Close()
            iRectToCheck = 0
            A2D_WGT_Flag = True
            GlobalConsts.TotalAddressNumber = 0
            GlobalConsts.F_SEL_RS485Address.LbLMsg.Text = ("Please, Wait...")

            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Dim s, l As String

            s = ""
            istart = GlobalConsts.GetTickCount()
            ' The address request goes out in two writes: ":" first, then a pause, then NewAddress
            ' followed by CR.
            m_CommPort.WriteCOM(":")
            Delay(10 * (iRemember_from_Previous_loop + 1))
            m_CommPort.WriteCOM(NewAddress & vbCr)
            '-----------------------------------------------------
            iRemember_from_Previous_loop = 0
            '----------------------------------------------------

            If GlobalConsts.F_SEL_RS485Address.btnStop.Enabled = False Then
                ' s is still empty at this point, so the caller gets an empty string.
                Call Do_Manual_Address_Selection()
                Return s
            End If
            '-----------------------------------------------------
            iRectToCheck = 1

            ' Sweeps all 64 boxes with no giMaximalAddress limit. The 12-unit delay and DoEvents
            ' run only for boxes not already detected.
            Do

                If GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).BackColor.Equals(GlobalConsts.ColChecked_And_Detected) = False Then
                    GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).BackColor = GlobalConsts.ColUnchecked
                    GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).Refresh()
                    Delay(Baud_Rate_Subloop)
                    GlobalConsts.F_SEL_RS485Address.chkAddressList(iRectToCheck).BackColor = GlobalConsts.ColChecked_And_Not_Detected
                    Application.DoEvents()
                End If
                iRectToCheck = iRectToCheck + 1

            Loop Until iRectToCheck > 64
            '-----------------------------------------------------

            Try
                Dim ilngth As Integer = m_CommPort.ReadCOM(cSR500)
                l = m_CommPort.InputStreamString
                l = l.Substring(0, ilngth)
                ' Good_baudrate is not reset in this method. Once any read succeeds, later read
                ' failures skip the baud fallback and return an empty string.
                Good_baudrate = True

                Dim ExtractFromXXX_Mode As Integer
                ' Tries Catch, CHW, Fill and Wim mode in turn while the result is 3. Any other
                ' result jumps ahead; for example, 3 for Catch and 1 for CHW returns "RS232adr0".
                ExtractFromXXX_Mode = Exit_From_XXX_mode(l, "Catch-mode")
                If ExtractFromXXX_Mode = 3 Then
                    ExtractFromXXX_Mode = Exit_From_XXX_mode(l, "CHW-mode")
                Else
                    GoTo PastCatchChwMode
                End If
                If ExtractFromXXX_Mode = 3 Then
                    ExtractFromXXX_Mode = Exit_From_XXX_mode(l, "Fill-mode")
                Else
                    GoTo PastCatchChwMode
                End If
                If ExtractFromXXX_Mode = 3 Then
                    ExtractFromXXX_Mode = Exit_From_XXX_mode(l, "Wim-mode")
                Else
                    GoTo PastCatchChwMode
                End If


PastCatchChwMode:
                ' Result 1 ends the scan. Any other result, including 3 after all four modes,
                ' calls DoStop and goes on to the reply checks.
                If ExtractFromXXX_Mode = 1 Then
                    GlobalConsts.SerialPortAddr0_FLag = True
                    '***************************************************************
                    Return "RS232adr0"
                Else
                    GlobalConsts.DoStop()
                End If
                '*****************************************************************
                '-----------------------------------------------------
                If l.IndexOf("00 OK") >= 0 Or l.IndexOf("FALSE") >= 0 Or l.IndexOf("RS485") >= 0 Then
                    Good_baudrate = True
                    GlobalConsts.SerialPortAddr0_FLag = True
                    GlobalConsts.iFirstRS485Address = 0
                    Return "RS232adr0"
                End If
                '-----------------------------------------------------
                s = s & l
                If s <> ("") Then
                    If s.IndexOf("*") >= 0 Then
                        Good_baudrate = True
                        GlobalConsts.F_SEL_RS485Address.AddressesScanning(s)
                        GlobalConsts.F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                        Return s
                    Else
                        ' i0 allows two full retries, then resets and lets Do_NewAtt decide.
                        i0 = i0 + 1
                        If i0 <= 2 Then
                            Continue While
                        End If
                        i0 = 0

                        If Do_NewAtt(Good_baudrate) Then
                            Continue While
                        End If
                        Return ""

                    End If
                Else
                    i0 = i0 + 1
                    If i0 <= 2 Then
                        Continue While
                    End If
                    i0 = 0

                    If Do_NewAtt(Good_baudrate) Then
                        Continue While
                    End If
                    Return ""

                End If
            Catch ex As Exception

                '-----------------------------------------------------
                i0 = i0 + 1
                ' A read failure also retries twice before any baud change.
                If i0 <= 2 Then
                    Continue While
                End If
                i0 = 0

                If Good_baudrate = False Then
                    If Do_New_Baudrate(m_LCICPort) Then
                        ' A new rate of 9600 or lower ends the scan. Otherwise the label and box
                        ' colors are reset and the loop reopens at the new rate.
                        If GlobalConsts.iBaudRateCur <= 9600 Then
                            Return ""
                        Else
                            GlobalConsts.F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(GlobalConsts.iBaudRateCur)
                            GlobalConsts.F_SEL_RS485Address.Do_BackColorAddress(GlobalConsts.ColUnchecked)
                            Continue While
                        End If
                    Else
                        Return ""
                    End If
                End If

                ' Reached when Good_baudrate is already True or Do_New_Baudrate declines.
                Return ""

            End Try
            Exit While
        End While

    End Function

End Class

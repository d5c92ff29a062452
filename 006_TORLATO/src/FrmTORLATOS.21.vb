' Handles the form's sampling-rate menus for USB and SCI ports, turns a chosen rate into the
' parameter value sent to the board, reads a weight reply for display, and marks CATCH_W settings
' that differ from their stored values. It also builds the RS485 address context menu, switches
' the active address, and scans the serial link to find which board answers. These parts share
' MenuItem64, iFirstRS485Address, iPrev_RS485Address and m_CommPort. CreateItemsForConMenu must
' build the menu items before SelectRS485address_Click can index them. AddressScan reopens the
' port for each attempt, so it can change baud rate between attempts.
Imports TORLATO.GlobalConsts

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the same Checked value on all fifteen USB rate items, so that at most one can be
    ''' re-checked afterwards.
    ''' </summary>
    Private Sub Do_SamplingRateMenuUSB_Checked(ByVal FT As Boolean)

        MenuSR17578.Checked = FT
        MenuSR12500.Checked = FT
        MenuSR10000.Checked = FT
        MenuSR8500.Checked = FT
        MenuSR5000.Checked = FT
        MenuSR4000.Checked = FT
        MenuSR3000.Checked = FT
        MenuSR2000.Checked = FT
        MenuSR1500.Checked = FT
        MenuSR1000.Checked = FT
        MenuSR800.Checked = FT
        MenuSR500.Checked = FT
        MenuSR400.Checked = FT
        MenuSR300.Checked = FT
        MenuSR200.Checked = FT

    End Sub

    ''' <summary>
    ''' Resets the USB rate menu by clearing every checkmark first and then enabling every item; a
    ''' caller then checks the one current rate.
    ''' </summary>
    Private Sub Do_SamplingRateMenuUSB()
        Dim FT As Boolean

        FT = False
        Do_SamplingRateMenuUSB_Checked(FT)

        FT = True
        Do_SamplingRateMenuUSB_Enabled(FT)
    End Sub

    ''' <summary>
    ''' Returns the rate parameter for the board. On a port whose label lacks "USB" (a
    ''' case-sensitive match), the first table is final only when Flag_Sampling_Rate is "SCI".
    ''' Otherwise the second table overwrites the result. For example, a non-USB port with the flag
    ''' not "SCI" and NewSampRate 1000 gets 50 from the first table and then cSR1000_B from the
    ''' second.
    ''' </summary>
    Private Function GetNewSampRatePar20(ByVal NewSampRate As Integer)

        Dim WIM_SR As Integer

        WIM_SR = 0
        If LbLShortPortName.Text.IndexOf("USB") < 0 Then
            Select Case NewSampRate
                Case cSR_sci1900_br115200pc
                    WIM_SR = 3
                Case 1000
                    WIM_SR = 50
                Case 500
                    WIM_SR = 100
                Case Else
                    WIM_SR = 3
            End Select
            ' Without this early return, the USB table below replaces the value chosen above.
            If Flag_Sampling_Rate = "SCI" Then
                Return WIM_SR
            End If
        End If

        ' Select Case takes the first matching case, and any rate not listed falls back to 3, the
        ' same value as the 17578 Hz entry.
        Select Case NewSampRate
            Case cSR17578Max
                WIM_SR = 3 'Set Data Rate to 17578Hz
            Case cSR12500
                WIM_SR = 4
            Case cSR10000 'Set Data Rate to 10000Hz
                WIM_SR = 5
            Case cSR8500 'Set Data Rate to 8500Hz
                WIM_SR = 6
            Case 5000 'Set Data Rate to 5000Hz
                WIM_SR = 10
            Case cSR4000 'Set Data Rate to 4000Hz
                WIM_SR = cSR4000_B
            Case cSR3000 'Set Data Rate to 3000Hz
                WIM_SR = cSR3000_B
            Case cSR2000 'Set Data Rate to 2000Hz
                WIM_SR = cSR2000_B

            Case 1500 'Set Data Rate to 1500Hz
                WIM_SR = cSR1500_B
            Case 1000 'Set Data Rate to 1000Hz
                WIM_SR = cSR1000_B
            Case cSR800 'Set Data Rate to 800Hz
                WIM_SR = cSR800_B
            Case 500 'Set Data Rate to 500Hz
                WIM_SR = cSR500_B
            Case cSR400 'Set Data Rate to 400Hz
                WIM_SR = cSR400_B
            Case cSR300 'Set Data Rate to 300Hz
                WIM_SR = cSR300_B
            Case 200 'Set Data Rate to 200Hz
                WIM_SR = cSR200_B

            Case Else
                WIM_SR = 3
        End Select

        Return WIM_SR


    End Function

    ''' <summary>
    ''' Uses the same two tables as GetNewSampRatePar20, but any port without "USB" in its label
    ''' returns the first table's value whatever Flag_Sampling_Rate holds.
    ''' </summary>
    Private Function GetNewSampRatePar20_OLD(ByVal NewSampRate As Integer)

        Dim WIM_SR As Integer

        WIM_SR = 0
        If LbLShortPortName.Text.IndexOf("USB") < 0 Then
            Select Case NewSampRate
                Case cSR_sci1900_br115200pc
                    WIM_SR = 3
                Case 1000
                    WIM_SR = 50
                Case 500
                    WIM_SR = 100
                Case Else
                    WIM_SR = 3
            End Select
            Return WIM_SR
        End If

        Select Case NewSampRate
            Case cSR17578Max
                WIM_SR = 3 'Set Data Rate to 17578Hz
            Case cSR12500
                WIM_SR = 4
            Case cSR10000 'Set Data Rate to 10000Hz
                WIM_SR = 5
            Case cSR8500 'Set Data Rate to 8500Hz
                WIM_SR = 6
            Case 5000 'Set Data Rate to 5000Hz
                WIM_SR = 10
            Case cSR4000 'Set Data Rate to 4000Hz
                WIM_SR = cSR4000_B
            Case cSR3000 'Set Data Rate to 3000Hz
                WIM_SR = cSR3000_B
            Case cSR2000 'Set Data Rate to 2000Hz
                WIM_SR = cSR2000_B

            Case 1500 'Set Data Rate to 1500Hz
                WIM_SR = cSR1500_B
            Case 1000 'Set Data Rate to 1000Hz
                WIM_SR = cSR1000_B
            Case cSR800 'Set Data Rate to 800Hz
                WIM_SR = cSR800_B
            Case 500 'Set Data Rate to 500Hz
                WIM_SR = cSR500_B
            Case cSR400 'Set Data Rate to 400Hz
                WIM_SR = cSR400_B
            Case cSR300 'Set Data Rate to 300Hz
                WIM_SR = cSR300_B
            Case 200 'Set Data Rate to 200Hz
                WIM_SR = cSR200_B

            Case Else
                WIM_SR = 3
        End Select

        Return WIM_SR


    End Function


    ''' <summary>
    ''' The suffix of each item's name matches the value the non-USB table returns for its caption's
    ''' rate: 1000 gives 50 and 500 gives 100.
    ''' </summary>
    Private Sub Do_Menu_Text_SCI_port_SR()

        MenuSR_sci_3.Text = "1900"
        MenuSR_sci_50.Text = "1000"
        MenuSR_sci_100.Text = "500"

    End Sub

    ''' <summary>
    ''' All SCI rate items route to Check_menu_SamplingRate with the clicked item as sender, so one
    ''' routine works out which rate was picked.
    ''' </summary>
    Private Sub MenuSR_sci_3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSR_sci_3.Click

        Check_menu_SamplingRate(sender)

    End Sub

    ''' <summary>
    ''' Follows the same clear-then-enable order as Do_SamplingRateMenuUSB, but for the three SCI
    ''' items.
    ''' </summary>
    Private Sub Do_SamplingRateMenuSCI()
        Dim FT As Boolean

        FT = False
        Do_SamplingRateMenuSCI_Checked(FT)

        FT = True
        Do_SamplingRateMenuSCI_Enabled(FT)
    End Sub

    Private Sub Do_SamplingRateMenuSCI_Enabled(ByVal FT As Boolean)

        MenuSR_sci_3.Enabled = FT
        MenuSR_sci_50.Enabled = FT
        MenuSR_sci_100.Enabled = FT

    End Sub

    Private Sub Do_SamplingRateMenuSCI_Checked(ByVal FT As Boolean)

        MenuSR_sci_3.Checked = FT
        MenuSR_sci_50.Checked = FT
        MenuSR_sci_100.Checked = FT

    End Sub

    ''' <summary>
    ''' The handler names do not match their items: this one is wired to MenuSR_sci_50, and the next
    ''' one to MenuSR_sci_100.
    ''' </summary>
    Private Sub MenuSR_sci_4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSR_sci_50.Click

        Check_menu_SamplingRate(sender)

    End Sub

    Private Sub MenuSR_sci_5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSR_sci_100.Click

        Check_menu_SamplingRate(sender)

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only if attached with AddHandler.
    ''' </summary>
    Private Sub MenuSR_sci_6_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Check_menu_SamplingRate(sender)

    End Sub

    ''' <summary>
    ''' Sends "?", waits 50 ms, reads 17 bytes, and takes the numeric field between carriage
    ''' returns. It returns that field right-aligned to eight characters, or "" if no field is found
    ''' or the field is not numeric.
    ''' </summary>
    Private Function Get_Weight_for_LED() As String
        Dim out_A2D As Single
        Dim p As Integer
        Dim p2 As Integer
        Dim st As String
        Dim st0 As String
        Dim lns As Byte

        m_CommPort.WriteCOM("?")
        Delay(50) 'Message to the Operator - wait please
        m_CommPort.ReadCOM(17)
        'Get st with 12 ON_SCALE Weight
        st = m_CommPort.InputStreamString
        st0 = st 'for debug
        ' Replacing the point with the local decimal symbol lets the later conversion to Single
        ' parse the reply under the current culture.
        If DecSym <> "." Then
            st = st.Replace(".", DecSym)
        End If

        out_A2D = 0
        p = st.IndexOf(CR)
        p2 = -1
        ' A leading CR is skipped and the field ends at the next CR. For example, CR + "  12.345"
        ' + CR gives p = 8 and the field "  12.345". If no second CR follows, p becomes -1 and the
        ' function returns "".
        If p = 0 Then
            st = st.Substring(1)
            p = st.IndexOf(CR)
        ElseIf p > 10 Then 'error

        ElseIf p < 0 Then
            'error
        Else
            ' When the first CR lies at position 1 to 10, the text up to it is dropped. The next
            ' CR replaces p only when it is at position 10 or later.
            st = st.Substring(p + 1)

            p2 = st.IndexOf(CR)
            If p2 >= 0 Then
                If p2 >= 10 Then
                    p = p2
                Else
                    'error
                End If
            Else
                'error
            End If
        End If

        ' p of 0 or less means no usable field was found, so the function returns "". The error
        ' branches above are empty, so a first CR beyond position 10 still leaves p positive and
        ' takes the text before it.
        If p > 0 Then
            st = st.Substring(0, p)
            If IsNumeric2(st) Then
                out_A2D = CType(st, Single)
                st = out_A2D.ToString(gsCurResolutionFormat)
                'Without any text
                Dim ss As String

                lns = CType(st.Length, Byte)
                ss = ""
                ' Pads with spaces up to eight characters. For example, "12.35" (5 characters)
                ' gets 3 spaces; a string of 8 or more characters is returned unpadded.
                If lns <= 7 Then
                    ss = New String(" ", 8 - lns)
                End If
                st = ss & st
            Else  'error 
                Return ""
            End If
        Else  'error 
            Return ""
        End If

        Return st

    End Function


    ''' <summary>
    ''' Each CATCH_W text box passes itself, its minimum, its maximum and its stored value to
    ''' Txt_box_Changed, which does the shared checking.
    ''' </summary>
    Private Sub txtThreshold_In_CATCH_W_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtThreshold_In_CW.TextChanged

        Txt_box_Changed(sender, f_CATCH_W_Threshold_In_Min, f_CATCH_W_Threshold_In_Max, f_CATCH_W_Threshold_In)

    End Sub

    Private Sub txtSamplingRate_CATCH_W_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSamplingRate_CW.TextChanged

        Txt_box_Changed(sender, f_CATCH_W_SamplingRate_Min, f_CATCH_W_SamplingRate_Max, f_CATCH_W_SamplingRate)

    End Sub

    Private Sub txtImpactLevel_CATCH_W_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImpactLevel_CW.TextChanged

        Txt_box_Changed(sender, f_CATCH_W_ImpactLevel_Min, f_CATCH_W_ImpactLevel_Max, f_CATCH_W_ImpactLevel)

    End Sub

    ''' <summary>
    ''' Compares the checkbox (1 if checked, 0 otherwise) with the stored value. If they differ, it
    ''' shades the box light gray and flags a change; if not, it restores the form color.
    ''' Are_data_changed then reacts to the flag.
    ''' </summary>
    Private Sub Chk_CATCH_W_modeStartsByReSet__Click()
        Dim C_ind As Integer

        ' Clicks that arrive before Activated_form_Flag is set are ignored, so filling in the
        ' controls at start-up does not mark data as changed.
        If Not Activated_form_Flag Then
            Exit Sub
        End If

        If chkCW_modeStartsByReSet.CheckState = CheckState.Checked Then
            C_ind = 1
        Else
            C_ind = 0
        End If

        If C_ind <> txt_CATCH_W_StartByReSet Then
            chkCW_modeStartsByReSet.BackColor = Color.LightGray
            ' The flag is assigned here, not accumulated, so it holds this control's latest
            ' comparison when Are_data_changed runs.
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            chkCW_modeStartsByReSet.BackColor = Me.BackColor
        End If
        Are_data_changed()
    End Sub

    Private Sub chkCW_modeStartsByReSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCW_modeStartsByReSet.Click

        Chk_CATCH_W_modeStartsByReSet__Click()

    End Sub

    Private Sub txtMinTimeMS_onScale_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinTimeMS_onScale.TextChanged

        Txt_box_Changed(sender, f_CATCH_W_MinTimeMS_onScale_Min, f_CATCH_W_MinTimeMS_onScale_Max, f_CATCH_W_MinTimeMS_onScale)

    End Sub

    Private Sub txtOpticSensorTimeout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOpticSensorTimeout.TextChanged

        Txt_box_Changed(sender, f_CATCH_W_OpticSensorTimeout_Min, f_CATCH_W_OpticSensorTimeout_Max, f_CATCH_W_OpticSensorTimeout)

    End Sub

    Private Sub ChkOpticSensorInUse__Click()
        Dim C_ind As Integer

        If Not Activated_form_Flag Then
            Exit Sub
        End If

        ' When the optic sensor is in use, the threshold box is disabled and the sensor timeout
        ' box is enabled; the reverse holds when it is not in use.
        If ChkOpticSensorInUse.CheckState = CheckState.Checked Then
            txtThreshold_In_CW.Enabled = False
            C_ind = 1
        Else
            C_ind = 0
            txtThreshold_In_CW.Enabled = True
        End If

        txtOpticSensorTimeout.Enabled = (C_ind = 1)

        ' The comparison is against the value read from the board, so changing the box and then
        ' changing it back clears the highlight.
        If C_ind <> iReaD_CATCH_W_OpticSensorInUse Then
            ChkOpticSensorInUse.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkOpticSensorInUse.BackColor = Me.BackColor
        End If
        Are_data_changed()
    End Sub

    Private Sub ChkOpticSensorInUse_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOpticSensorInUse.Click

        ChkOpticSensorInUse__Click()

    End Sub


    ''' <summary>
    ''' Adds one context-menu item for each address checked on F_SEL_RS485Address. Item im shows the
    ''' 1-based address im+1 and is stored at MenuItem64(im). The item for iFirstRS485Address is
    ''' disabled and checked to mark it as current. Each call appends new items and handlers to the
    ''' menu.
    ''' </summary>
    Public Sub CreateItemsForConMenu()
        Dim ListBoxNumb As Integer
        Dim imaxAddress As Integer = -1
        Dim im As Integer


        iFirstRS485Address = iFirstRS485Address


        ' Defaults the previous address to the current one, in case no checked item matches it
        ' below.
        iPrev_RS485Address = iFirstRS485Address

        ListBoxNumb = 0
        For im = 0 To 63
            Dim Status As CheckState = F_SEL_RS485Address.ChkLstbxRS485Address.GetItemCheckState(im)
            If Status = CheckState.Checked Then
                Me.MenuItem64(im) = New System.Windows.Forms.MenuItem

                Me.ContextMenuSelectAddress.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem64(im)})

                ' Menu position follows the count of checked addresses, not im, so the item for
                ' address 5 can sit at index 0 if it is the first one checked.
                MenuItem64(im).Index = ListBoxNumb
                ListBoxNumb = ListBoxNumb + 1

                MenuItem64(im).Text = "RS485->" & CType(im + 1, String)
                If (im + 1) = iFirstRS485Address Then

                    imaxAddress = im
                End If

                AddHandler MenuItem64(im).Click, AddressOf Me.SelectRS485address_Click
            End If
        Next

        ' Throughout this file, "disabled and checked" marks the active address; Checked is always
        ' set to the opposite of Enabled.
        If imaxAddress >= 0 And imaxAddress <= 63 Then
            MenuItem64(imaxAddress).Enabled = False
            MenuItem64(imaxAddress).Checked = Not MenuItem64(imaxAddress).Enabled
            iPrev_RS485Address = imaxAddress + 1
        End If

    End Sub

    ''' <summary>
    ''' Switches the board to the clicked RS485 address. The new address is kept only if the board
    ''' answers and reports generation mode; otherwise the previous address stays marked as active
    ''' and, when the board answered but was not in that mode, is activated again. Parameters are
    ''' then read from the board while the context menu is disabled.
    ''' </summary>
    Private Sub SelectRS485address_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMenuItem1.Click
        Dim lst As String
        Dim st As String
        Dim Option_intOn As Integer
        Dim Option_int As Integer

        lst = sender.text
        st = sender.text

        ParamLockPW.Update_PW_Timeout()


        ' Ignores the click while scanning is suspended (the button then shows csResume).
        If btnSuspendResume.Text = csResume Then
            Exit Sub
        End If

        Try

            ' Unmarks the previous address first. Each exit path below marks either it or the new
            ' address again. A previous address of 0 indexes -1, throws, and ends in DoStop
            ' through the Catch.
            MenuItem64(iPrev_RS485Address - 1).Enabled = True
            MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled

            Option_intOn = lst.IndexOf("RS485->")
            If Option_intOn >= 0 Then


                ' The number follows the 7-character prefix "RS485->"; for example, "RS485->12"
                ' gives 12.
                st = lst.Substring(Option_intOn + 7)
                Option_int = CType(st, Integer)
                If ActivateNewAddress_New(Option_int) = 0 Then 'no response from address iFirstRS485Address
                    sFirstRS485Address = st
                    MessageBox.Show("No response from address " & sFirstRS485Address & vbLf & vbCr & "Please select another address.", cAttention, MessageBoxButtons.OK)

                    MenuItem64(iPrev_RS485Address - 1).Enabled = False
                    MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                    Exit Sub
                Else
                    ' iEnd1_or_Ignore0 is 0 only while the generation-mode check runs, and is set
                    ' back to 1 right after it.
                    iEnd1_or_Ignore0 = 0
                    Dim iGenMode As Integer = Is_theBoard_in_Gen_Mode()
                    iEnd1_or_Ignore0 = 1
                    If iGenMode = 0 Then
                        sFirstRS485Address = st

                        'restore prev address
                        MenuItem64(iPrev_RS485Address - 1).Enabled = False
                        MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled

                        ActivateNewAddress_New(iPrev_RS485Address)
                        Exit Sub
                    Else
                        New_address_Flag = True
                        iFirstRS485Address = Option_int

                        MenuItem64(iPrev_RS485Address - 1).Enabled = True
                        MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled

                        ' The marker moves from the previous address to the new one before
                        ' iPrev_RS485Address is updated, so both indexes still refer to the right
                        ' items.
                        MenuItem64(iFirstRS485Address - 1).Enabled = False
                        MenuItem64(iFirstRS485Address - 1).Checked = Not MenuItem64(iFirstRS485Address - 1).Enabled

                        iPrev_RS485Address = iFirstRS485Address

                        AddressChanged_Flag = True

                        DisableContextMenu(False)

                        ProgressBar1.Visible = True
                        ' The progress bar moves through 20%, 80% and 100% of Maximum (for example
                        ' 20, 80 and 100 of 100) around the parameter read and the address update.
                        ' AddressChanged_Flag is True only during these two steps.
                        ProgressBar1.Value = CInt(0.2 * ProgressBar1.Maximum)

                        Read_Param_from_Board()

                        ProgressBar1.Value = CInt(0.8 * ProgressBar1.Maximum)

                        Update_RS485Address(iFirstRS485Address)

                        ProgressBar1.Value = ProgressBar1.Maximum

                        AddressChanged_Flag = False
                        ProgressBar1.Value = ProgressBar1.Maximum

                        DisableContextMenu(True)


                        ProgressBar1.Visible = False
                    End If
                End If
            Else
                DoStop()

            End If
        Catch ex As Exception
            DoStop()
        End Try

    End Sub

    'Detect the source of input data from COM-port
    Friend Function AddressScan(ByVal NewAddress As Integer) As String
        ' Returns the board's reply containing "*", "RS232adr0" for a board answering as address
        ' 0, "UserStoppedAddScan" if the user stops, or "" when every attempt and baud rate fails.
        Dim st As String
        Dim sReceived As String
        Dim TimeBetweenRS485AddressWrite As Integer
        Dim RS485Number As Integer
        Dim RS485_16_packets As Integer
        Dim i As Integer
        Dim iTimeStart As Integer
        Dim AddressFindCounter As Integer
        Dim nBytesRead As Integer
        Dim ix As Integer
        Dim j As Integer
        Dim k As Integer
        Dim AttemptCounter As Integer
        Dim FvFoundAddress As Boolean



        k = 0
        TimeBetweenRS485AddressWrite = 40
        RS485Number = 0
        ' RS485Number, RS485_16_packets, iTimeStart and AddressFindCounter are set here but not
        ' read again in this function.
        RS485_16_packets = cSR800_B * TimeBetweenRS485AddressWrite
        iTimeStart = 0
        AddressFindCounter = 0
        AttemptCounter = 0

again:

        FvFoundAddress = False

        RS485Number = 0
        ' Closing and reopening at "again" makes every restart use the current iBaudRateCur, which
        ' the error path may have changed.
        m_CommPort.Close()

        AddressFindCounter = 0
        A2D_WGT_Flag = True
        TotalAddressNumber = 0

        Dim sWaitMsg As String = csRS485Please_Wait1
        ' Puts the Stop button's caption, in quotes, in place of the XXXXX placeholder in the wait
        ' message.
        sWaitMsg = sWaitMsg.Replace("XXXXX", "'" & F_SEL_RS485Address.btnStop.Text & "'")
        F_SEL_RS485Address.LbLMsg.Text = csRS485Please_Wait0
        F_SEL_RS485Address.LbLMsg.Text &= vbCrLf & sWaitMsg


        m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
        k = 1
        ' The loop ends only through Return. Continue For and the timeout path advance i, which
        ' switches between the two stop commands.
        For i = 1 To Integer.MaxValue
NextTry:
            st = ""
            iTimeStart = GetTickCount()
            'First step:   Stop transmitting from board
            If i Mod 2 = 0 Then
                m_CommPort.WriteCOM_New("::")
                k = 3

            Else
                m_CommPort.WriteCOM(":999" & CR)
                k = 3

            End If

            j = 0
            Do
                ' Resets the stop flag before returning, so the next scan does not stop at once.
                If Flag_UserStoppedAddressScanning Then
                    Flag_UserStoppedAddressScanning = False
                    Return "UserStoppedAddScan"
                End If
                ' A disabled Stop button switches to manual selection. st was reset on this pass,
                ' so the function returns "".
                If Not F_SEL_RS485Address.btnStop.Enabled Then
                    Call Do_Manual_Address_Selection()
                    Return st
                End If

                For ix = 1 To 64
                    If Flag_UserStoppedAddressScanning Then
                        Exit For
                    End If

                    ' Boxes not yet detected are flashed to the unchecked color and redrawn, then
                    ' set to the not-detected color. Each box is delayed 40 ms, up to
                    ' giMaximalAddress boxes.
                    Dim ColStatus As Color = F_SEL_RS485Address.chkAddressList(ix).BackColor
                    If Not ColStatus.Equals(ColChecked_And_Detected) Then
                        F_SEL_RS485Address.chkAddressList(ix).BackColor = ColUnchecked
                        F_SEL_RS485Address.chkAddressList(ix).Refresh()
                        F_SEL_RS485Address.chkAddressList(ix).BackColor = ColChecked_And_Not_Detected 'blue
                    End If

                    Delay(TimeBetweenRS485AddressWrite)
                    ' DoEvents lets a Stop click set Flag_UserStoppedAddressScanning while the
                    ' scan is running.
                    Application.DoEvents()
                    If ix >= giMaximalAddress Then
                        Exit For
                    End If
                Next

                If Flag_UserStoppedAddressScanning Then
                    Flag_UserStoppedAddressScanning = False
                    Return "UserStoppedAddScan"
                End If

                Try

                    Delay(500)
                    ' k records the last step reached, so that the Catch can tell a failed ReadCOM
                    ' (k = 4) from a later failure.
                    k = 4
                    nBytesRead = m_CommPort.ReadCOM(500)
                    k = 5
                    sReceived = m_CommPort.InputStreamString
                    k = 6
                    ' Keeps only the bytes actually read. If nBytesRead is larger than the string,
                    ' an exception is thrown with k = 6 and handled as a failed attempt.
                    sReceived = sReceived.Substring(0, nBytesRead)
                    k = 7
                    If sReceived.IndexOf("Catch-mode") >= 0 Then
                        FvFoundAddress = True

                        Dim ix1 As Integer

                        ' If the board can be taken out of Catch-mode (result 1), it is treated as
                        ' a serial board at address 0. Otherwise DoStop runs and the reply is
                        ' still checked below.
                        ix1 = Exit_From_XXX_mode(sReceived, "Catch-mode")

                        If ix1 = 1 Then
                            SerialPortAddr0_FLag = True
                            Return "RS232adr0"
                        Else
                            DoStop()
                        End If

                    ElseIf sReceived.IndexOf("00 OK") >= 0 Or sReceived.IndexOf("FALSE") >= 0 Or sReceived.IndexOf("RS485") >= 0 Then
                        FvFoundAddress = True
                        SerialPortAddr0_FLag = True
                        iFirstRS485Address = 0
                        If F_SEL_PRT.Flag_Baudrate_Auto = 0 Then
                            F_SEL_PRT.Flag_Baudrate_Auto = 1
                        End If
                        Return "RS232adr0"
                    ElseIf sReceived.IndexOf("?100") >= 0 Then
                        Continue For

                    End If


                    st = st & sReceived

                    If st <> "" Then
                        ' A reply containing "*" is handed to the address form for parsing, and
                        ' the port is saved as the last one used.
                        If st.IndexOf("*") >= 0 Then
                            FvFoundAddress = True
                            F_SEL_RS485Address.AddressesScanning(st)
                            F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                            Return st
                        Else
                            ' Each reply without "*" restarts the scan. After the third such
                            ' reply, Do_NewAtt decides whether to start again or give up with "".
                            AttemptCounter = AttemptCounter + 1
                            If AttemptCounter > 2 Then
                                AttemptCounter = 0
                                If Do_NewAtt(FvFoundAddress) Then
                                    GoTo again
                                Else
                                    Return ""
                                End If

                            End If
                            GoTo again
                        End If
                    Else
                        AttemptCounter = AttemptCounter + 1
                        If AttemptCounter > 2 Then
                            AttemptCounter = 0
                            If Do_NewAtt(FvFoundAddress) Then
                                GoTo again
                            Else
                                Return ""
                            End If

                        End If
                        GoTo again

                    End If

                Catch ex As Exception
                    ' On a read timeout the pass number is bumped by one and the command is
                    ' resent, up to i = 8. For example, a timeout at i = 1 moves to i = 2, which
                    ' sends "::".
                    If ex.Message.IndexOf("Read Error: Timeout error") >= 0 Then
                        i = i + 1
                        If i <= 8 Then
                            GoTo NextTry
                        End If
                    End If

                    ' A ReadCOM failure repeats the animation and the read without resending, at
                    ' most twice (j = 1 and 2).
                    If k = 4 Then
                        j = j + 1
                        If j < 3 Then
                            Application.DoEvents()
                            Continue Do
                        End If
                    End If
                    ' Other failures restart the scan up to two more times before the baud-rate
                    ' steps below.
                    AttemptCounter = AttemptCounter + 1
                    If AttemptCounter <= 2 Then
                        GoTo again
                    End If
                    AttemptCounter = 0
                    If Not FvFoundAddress Then

                        ' If no board was found at 19200 baud or below, the rate is raised once to
                        ' 115200 and the user is told why, before Do_New_Baudrate is tried.
                        If iBaudRateCur <= 19200 Then
                            iBaudRateCur = 115200
                            Dim ss_msg As String
                            ss_msg = sMsgNoComm_tion_BR19200_1 & vbLf & vbCr
                            ss_msg = ss_msg & sMsgNoComm_tion_BR19200_2 & vbLf & vbCr
                            ss_msg = ss_msg & sMsgNoComm_tion_BR19200_3 & vbLf & vbCr
                            ss_msg = ss_msg & sMsgNoComm_tion_BR19200_4 & vbLf & vbCr
                            ss_msg = ss_msg & sMsgNoComm_tion_BR19200_5 & vbLf & vbCr
                            ss_msg = ss_msg & sMsgNoComm_tion_BR19200_6 & vbLf & vbCr
                            ss_msg = ss_msg & sMsgNoComm_tion_BR19200_7
                            MessageBox.Show(ss_msg, cAttention, MessageBoxButtons.OK)
                            F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(iBaudRateCur)
                            AttemptCounter = 0
                            GoTo again
                        End If

                        ' Do_New_Baudrate picks the next rate. A result of 9600 or below ends the
                        ' scan with "". Otherwise the label and box colors are reset and the scan
                        ' restarts.
                        If Do_New_Baudrate(m_LCICPort) Then
                            If iBaudRateCur <= 9600 Then
                                Return ""
                            End If
                            F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & CStr(iBaudRateCur)

                            F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)

                            GoTo again
                        Else
                            Return ""
                        End If

                    End If
                    ' A board was found but could not be read, so the function returns "" without
                    ' trying other baud rates.
                    Return ""
                End Try

            Loop

        Next

        Return st

    End Function


End Class

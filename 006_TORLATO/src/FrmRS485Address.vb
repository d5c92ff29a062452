' Provides the RS485 address-selection form: an 8-by-8 grid of button-style check boxes numbered 1
' to 64, plus a checked list and an auto list that mirror the same addresses. Scan results from
' AddressesScanning, or the user's clicks, colour each grid button as unchecked, detected or not
' detected, and a right-click marks the address to be accessed first. Each selection restarts a
' countdown held in txtAfter, GetTickCount and iAutoContinuationLimit. The maximal address and
' board count are loaded from a small text file and written back when edited. Load must run
' InitLegEnd before Create_NewAdress_list, because the grid takes its button size from a legend
' box.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports TORLATO.GlobalConsts
Public Class FrmRS485Address

    ''' <summary>
    ''' Slot 0 stays unused; Create_NewAdress_list fills slots 1 to 64, so an address indexes its
    ''' own button directly.
    ''' </summary>
    Public chkAddressList(64) As System.Windows.Forms.CheckBox
    Private Const csRS485_def_txt As String = "RS485_def.txt"

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Init_LstbxRS495Address()

        ' Places the auto list exactly over the checked list so that either one can be shown in
        ' the same spot.
        LstbxRS485AddressAuto.Top = Me.ChkLstbxRS485Address.Top
        LstbxRS485AddressAuto.Left = ChkLstbxRS485Address.Left
        ChkLstbxRS485Address.Items.Clear()
        LstbxRS485AddressAuto.Items.Clear()
        Dim I As Integer
        iFirstSwitchAddress(I) = 0
        ' List item N holds address N+1, which is why other methods use index iAddr - 1.
        For I = 1 To giMaximalAddress
            Me.ChkLstbxRS485Address.Items.Add(I)
        Next

        ' Seeds the click history with the base button, given text "0", so the first grid click
        ' has a previous sender to shift into PrevSEnder.
        CurrSEnder = Me.chkAddressList_Base
        PrevSEnder = CurrSEnder
        PrevSEnder.text = "0"
        Me.LbLMsg.Text = CommonMessages.LbLMsg_Txt11
    End Sub

    Private Sub FrmRS485Address_Load(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = CommonMessages.RS485BoardsScanning
        ' Keeps the form hidden while the file is read and the 64 grid buttons are built, then
        ' shows it fully drawn.
        Me.Hide()
        Read_RS485_param_from_File()
        ' Must precede Create_NewAdress_list, which sizes every grid button from ChkLgndUnchecked.
        InitLegEnd()
        Init_LstbxRS495Address()

        Me.chkDefinedInAdvance.BackColor = ColUnchecked
        Me.ChkLgndCheckedDetected.BackColor = ColChecked_And_Detected
        Me.ChkLgndCheckedNotDetected.BackColor = ColChecked_And_Not_Detected
        Me.ChkLgndUnchecked.BackColor = ColUnchecked
        Me.ChkLgndMarkedToBeAccesseddFirst.BackColor = ColChecked_And_Detected
        Me.ChkLgndMarkedToBeAccesseddFirst.ForeColor = ColMarkedToBeAccessedFirst
        Create_NewAdress_list()
        Me.Visible = True

        Me.Refresh()

        iAutoContinuationStart = GetTickCount
        ' The countdown length in milliseconds comes from the seconds shown in
        ' F_SEL_RS485Address.txtAfter, e.g. "10" gives 10000.
        iAutoContinuationLimit = 1000 * Convert.ToInt32(F_SEL_RS485Address.txtAfter.Text)
        ' Set last so the TextChanged handlers do not rewrite the file while
        ' Read_RS485_param_from_File fills the text boxes during load.
        OpenForm_Flag = True
    End Sub
    Private Sub btnEnd_Click(ByVal sEnder As System.Object, ByVal e As System.EventArgs)
        End
    End Sub


    Private Sub btnSelectAddress_Click(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click

        gAddressesCsan_Flag = True
        SelectAddress_Flag = True
        iFirstRS485Address = iFirstRS485Address
        ' Stores the chosen port configuration before the form hides and the flags above let the
        ' caller continue.
        GlobalConsts.F_SEL_PRT.Save_LastPort_Config(GlobalConsts.gSelectedPort)

        Me.Hide()

    End Sub
    '------------------------------------------------------------------------------
    Private Sub ChkLstbxRS485Address_SelectedValueChanged(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles ChkLstbxRS485Address.SelectedValueChanged

        Dim iItem As Integer
        iItem = Me.ChkLstbxRS485Address.SelectedIndex
        ' Items hold the numbers 1 to giMaximalAddress, so the item text converts straight to the
        ' address.
        iFirstRS485Address = CInt(Me.ChkLstbxRS485Address.Items.Item(iItem).ToString)
        GlobalConsts.sFirstRS485Address = iFirstRS485Address.ToString
        btnContinue.Enabled = True
    End Sub


    ''' <summary>
    ''' Parses scan output in which each address follows a '*' and ends at the next carriage return;
    ''' e.g. "*3" &amp; vbCr &amp; "*17" &amp; vbCr gives "3", then "17". Each pass cuts the string
    ''' after the CR, and the loop ends when no '*' remains.
    ''' </summary>
    Public Sub AddressesScanning(ByVal sBase As String)
        Dim iAddr, iPositionStart, iPositionCR As Integer
        Dim sItem, sAltBase As String
        Me.LstbxRS485AddressAuto.Items.Clear()
        sAltBase = sBase
        iPositionStart = 1
        While iPositionStart >= 0
            iPositionStart = sAltBase.IndexOf("*")
            If iPositionStart < 0 Then Exit While
            iPositionCR = sAltBase.IndexOf(vbCr)
            ' For "*3" & vbCr, the '*' is at 0 and the CR at 2, so Substring(1, 1) yields "3".
            sItem = sAltBase.Substring(iPositionStart + 1, iPositionCR - iPositionStart - 1)
            sAltBase = sAltBase.Substring(iPositionCR + 1)
            If IsNumeric2(sItem) Then
                iAddr = CInt(sItem)

                ' Addresses outside 1 to giMaximalAddress have no list item or grid button and
                ' are skipped. The last address kept becomes the one accessed first.
                If iAddr >= 1 And iAddr <= Me.ChkLstbxRS485Address.Items.Count Then
                    GlobalConsts.iFirstRS485Address = iAddr
                    Me.ChkLstbxRS485Address.SetItemChecked(iAddr - 1, True)
                    chkAddressList(iAddr).BackColor = ColChecked_And_Detected
                    LstbxRS485AddressAuto.Items.Add(iAddr)
                End If
            Else
                ' A non-numeric entry between '*' and CR hands control to DoStop instead of being
                ' skipped.
                GlobalConsts.DoStop()
            End If
        End While
        Me.LbLTotalAddressNumber.Visible = True
        Me.LbLTotalAddress.Visible = True

        ' Both the running count and its maximum start from the number of addresses found by the
        ' scan.
        TotalAddressNumberMax = LstbxRS485AddressAuto.Items.Count
        TotalAddressNumber = TotalAddressNumberMax
        LbLTotalAddressNumber.Text = TotalAddressNumberMax.ToString

    End Sub


    ''' <summary>
    ''' Rebuilds the auto list from the checked list, paints each checked address as detected and
    ''' returns how many there are; zero means nothing was selected.
    ''' </summary>
    Public Function Do_ChkLstbxRS485AddressAuto() As Integer
        Me.LstbxRS485AddressAuto.Items.Clear()
        Dim retVal As Integer = 0
        For I As Integer = 1 To giMaximalAddress
            If Me.ChkLstbxRS485Address.GetItemChecked(I - 1) Then
                Me.LstbxRS485AddressAuto.Items.Add(I)
                chkAddressList(I).BackColor = ColChecked_And_Detected
                retVal += 1
            End If
        Next
        Return retVal
    End Function


    Private Sub FrmRS485Address_Closed(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        End
    End Sub


    Private Sub ChkManual_Address_Selection_Click(ByVal sEnder As System.Object, ByVal e As System.EventArgs)
    End Sub


    Private Sub LstbxRS485AddressAuto_SelectedValueChanged(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles LstbxRS485AddressAuto.SelectedValueChanged
        Dim iItem As Integer

        iItem = Me.LstbxRS485AddressAuto.SelectedIndex
        If iItem < 0 Then Exit Sub
        iFirstRS485Address = CInt(Me.LstbxRS485AddressAuto.Items.Item(iItem).ToString)
        sFirstRS485Address = iFirstRS485Address.ToString
        iPrev_RS485Address = iFirstRS485Address

    End Sub


    Private Sub LstbxRS485AddressAuto_Click(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles LstbxRS485AddressAuto.Click
    End Sub


    ''' <summary>
    ''' FT = True only shows btnContinue; the auto list is hidden for False but is not made visible
    ''' here for True. Resetting fore colours also clears the first-access marker.
    ''' </summary>
    Public Sub Show_Address_List(ByVal FT As Boolean)
        If FT Then
        Else
            Me.LstbxRS485AddressAuto.Visible = False

        End If
        Me.btnContinue.Visible = FT
        Do_ForeColorBlack()
    End Sub

    Public Sub Create_NewAdress_list()
        Dim NrColumns, NrRows, ItemNo, X_Btn, Y_Btn, X_Pos, Y_Pos As Integer
        Dim OutsideMargin As Integer
        NrColumns = 1
        ItemNo = 0
        NrRows = 1

        ' These 42s are overwritten at once by the legend box size, which InitLegEnd set to 42 by
        ' 30.
        X_Btn = 42
        Y_Btn = 42
        X_Btn = Me.ChkLgndUnchecked.Width
        Y_Btn = Me.ChkLgndUnchecked.Height
        ' Centres the 8-column grid in the space left of the legend; e.g. form width 800, legend
        ' 200, button width 42 gives 0.5 * (800 - 200 - 336) = 132.
        OutsideMargin = CInt(0.5 * (Me.Width - Me.GrLegEnd.Width - 8 * X_Btn))
        For NrRows = 1 To 8
            For NrColumns = 1 To 8
                ItemNo = ItemNo + 1
                Me.chkAddressList(ItemNo) = New System.Windows.Forms.CheckBox

                chkAddressList(ItemNo).Appearance = System.Windows.Forms.Appearance.Button

                chkAddressList(ItemNo).FlatStyle = System.Windows.Forms.FlatStyle.System
                chkAddressList(ItemNo).BackColor = ColUnchecked
                chkAddressList(ItemNo).CheckState = System.Windows.Forms.CheckState.Unchecked
                chkAddressList(ItemNo).FlatStyle = System.Windows.Forms.FlatStyle.Popup

                chkAddressList(ItemNo).Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
                X_Pos = (NrColumns - 1) * X_Btn + OutsideMargin
                Y_Pos = Me.chkAddressList_Base.Top + (NrRows - 1) * Y_Btn
                chkAddressList(ItemNo).Location = New System.Drawing.Point(X_Pos, Y_Pos)

                ' The 2-pixel reduction leaves a gap between neighbouring buttons.
                chkAddressList(ItemNo).Size = New System.Drawing.Size(X_Btn - 2, Y_Btn - 2)
                chkAddressList(ItemNo).TabIndex = 6 + NrColumns
                chkAddressList(ItemNo).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                chkAddressList(ItemNo).Text = CStr(ItemNo)

                ' Buttons start disabled; btnStop__Click enables them through
                ' Do_Endis_chkAddressList once some address is checked.
                chkAddressList(ItemNo).Enabled = False
                chkAddressList(ItemNo).Visible = True
                Me.SuspendLayout()
                chkAddressList(ItemNo).Refresh()

                Me.Controls.Add(chkAddressList(ItemNo))
                Me.ResumeLayout()

                ' Every generated button shares the base button's click and mouse-down handlers,
                ' which tell buttons apart by their text.
                AddHandler chkAddressList(ItemNo).Click, New System.EventHandler(AddressOf Me.chkAddressList_Base_Click)
                AddHandler chkAddressList(ItemNo).MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf Me.chkAddressList_Base_MouseDown)

            Next
        Next
    End Sub

    Public Sub Do_Endis_chkAddressList(ByVal FT As Boolean)
        For I As Integer = 1 To giMaximalAddress
            Me.chkAddressList(I).Enabled = FT
        Next
    End Sub
    ''' <summary>
    ''' CurrSEnder and PrevSEnder hold the last two clicked grid buttons; members are called on them
    ''' late-bound.
    ''' </summary>
    Dim CurrSEnder As Object
    Dim PrevSEnder As Object
    Dim PrevSEnder2 As Object
    Dim OpenForm_Flag As Boolean
    Public Sub chkAddressList_Base_Click(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles chkAddressList_Base.Click
        chkAddressList_Base_ClickNew(sEnder)
    End Sub
    Public Sub chkAddressList_Base_ClickNew(ByVal sEnder As System.Object)
        Dim sCurr As String
        Dim iCurr As Integer

        ' The button text is its address, so "17" selects address 17.
        sCurr = sEnder.text
        iCurr = Convert.ToInt32(sCurr)
        Try
            PrevSEnder = CurrSEnder
            CurrSEnder = sEnder
            Do_Other(iCurr)
            Do_AutoContinuationStart()

            ' Counts buttons whose colour is ColChecked_And_Detected and overwrites the label text
            ' that Do_Other just set from TotalAddressNumberMax.
            Dim I, nAddr As Integer
            For I = 1 To giMaximalAddress
                If chkAddressList(I).BackColor.Equals(ColChecked_And_Detected) Then
                    nAddr += 1
                End If
            Next
            LbLTotalAddressNumber.Text = nAddr

        Catch ex As Exception
            GlobalConsts.DoStop()
        End Try
    End Sub
    ''' <summary>
    ''' A click on an unchecked button only checks it. When already checked, the address is
    ''' activated through Master_M_Form.ActivateNewAddress_New; a result of 0 or more means the
    ''' board answered, and a negative result means it did not.
    ''' </summary>
    Private Sub Do_Other(ByVal isn As Integer)
        Dim col As System.Drawing.Color
        Dim iAddressReturned As Integer
        Try
            If Me.CurrSEnder.checked = False Then
                Me.CurrSEnder.checked = True
            Else
                iAddressReturned = Master_M_Form.ActivateNewAddress_New(isn)
                If iAddressReturned >= 0 Then
                    col = CType(CurrSEnder.backColor, System.Drawing.Color)
                    CurrSEnder.backColor = ColChecked_And_Detected
                    GlobalConsts.iFirstRS485Address = isn
                    Me.ChkLstbxRS485Address.SetItemChecked(isn - 1, True)

                    Do_Active_Address(Me.chkAddressList(isn))
                    ' The count only rises when the colour actually changed, so a second click on
                    ' an already detected button adds nothing.
                    If col.Equals(CurrSEnder.backColor) Then
                    Else
                        TotalAddressNumber += 1
                    End If
                    If TotalAddressNumberMax < TotalAddressNumber Then TotalAddressNumberMax = TotalAddressNumber
                Else
                    ' Stored so the failure message names the address that did not answer.
                    sFirstRS485Address = CStr(isn)

                    Dim sTemp As String
                    sTemp = CommonMessages.sNoResponseFromAddress.Replace("XXXXX", sFirstRS485Address)
                    MessageBox.Show(sTemp + vbLf + vbCr + CommonMessages.sPleaseSelect__Address, CommonMessages.cAttention)
                    CurrSEnder.checked = False
                    CurrSEnder.backColor = ColChecked_And_Not_Detected
                    ' Clamped at zero so repeated failures never push the count negative.
                    TotalAddressNumber -= 1
                    If TotalAddressNumber <= 0 Then TotalAddressNumber = 0
                End If
                LbLTotalAddressNumber.Text = TotalAddressNumberMax.ToString
            End If
        Catch ex As Exception
            GlobalConsts.DoStop()
        End Try
    End Sub
    Public Sub Do_ForeColorBlack()
        For I As Integer = 1 To giMaximalAddress
            Me.chkAddressList(I).ForeColor = Color.Black
        Next
    End Sub
    ''' <summary>
    ''' Refreshing each button repaints it at once instead of waiting for the next paint cycle.
    ''' </summary>
    Public Sub Do_BackColorAddress(ByVal Color_p As Color)
        For I As Integer = 1 To giMaximalAddress
            Me.chkAddressList(I).BackColor = Color_p
            Me.chkAddressList(I).Refresh()
        Next
    End Sub

    Private Sub chkAddressList_Base_MouseDown(ByVal sEnder As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkAddressList_Base.MouseDown
        Dim myMouseButton As Windows.Forms.MouseButtons = e.Button
        Try
            Select Case myMouseButton
                Case MouseButtons.Right
                    ' Only detected addresses can be marked for first access; right-clicks on any
                    ' other button are ignored.
                    If sEnder.backcolor.Equals(ColChecked_And_Detected) Then
                        ' Keeps the former first address before it is replaced by the clicked
                        ' button's number.
                        iPrev_RS485Address = iFirstRS485Address
                        iFirstRS485Address = sEnder.Text
                        Do_ForeColorBlack()
                        sEnder.ForeColor = ColMarkedToBeAccessedFirst
                        btnContinue.Enabled = True
                        Do_AutoContinuationStart()
                        F_SEL_RS485Address.LbLAddressToBeAccessedFirstNumber.Text = iFirstRS485Address.ToString

                    End If
                Case Else
            End Select
        Catch ex As Exception
            GlobalConsts.DoStop()
        End Try
    End Sub

    ''' <summary>
    ''' If any address is checked, the grid is opened for manual editing and the countdown restarts;
    ''' otherwise only the stop flag is set for the scanning code to read.
    ''' </summary>
    Public Sub btnStop__Click()
        If Me.Do_ChkLstbxRS485AddressAuto > 0 Then
            Do_Endis_chkAddressList(True)
            Me.btnStop.Enabled = False
            Me.LbLMsg.Text = CommonMessages.LbLMsg_Txt01 + vbLf + vbCr + CommonMessages.LbLMsg_Txt02
            Do_AutoContinuationStart()
        Else
            Flag_UserStoppedAddressScanning = True
        End If
    End Sub

    Private Sub btnStop_Click(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        btnStop__Click()
    End Sub

    Private Sub Timer1_Tick(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick lowers the displayed seconds by one; the text is converted to a number and
        ' back implicitly.
        Me.txtAfter.Text = Me.txtAfter.Text - 1
    End Sub

    Public Sub Do_AutoContinuationStart()
        ' Resets the visible countdown to 10 and restarts the timing base; focus on btnContinue
        ' makes Enter continue.
        Me.txtAfter.Text = "10"
        iAutoContinuationLimit = 1000 * Convert.ToInt32(F_SEL_RS485Address.txtAfter.Text)
        iAutoContinuationStart = GetTickCount
        Timer1.Enabled = True
        Me.btnContinue.Focus()

    End Sub

    Public Sub Do_Active_Address(ByVal sEnder As System.Object)
        ' Acts only when the button's colour is exactly Color.LightGreen.
        If sEnder.backcolor.Equals(Color.LightGreen) Then
            iFirstRS485Address = sEnder.Text
            Do_ForeColorBlack()
            sEnder.ForeColor = ColMarkedToBeAccessedFirst
            btnContinue.Enabled = True
            F_SEL_RS485Address.LbLAddressToBeAccessedFirstNumber.Text = iFirstRS485Address.ToString
        End If

    End Sub

    Private Sub InitLegEnd()
        Dim dx, dy As Integer
        dx = 42
        dy = 30

        Me.ChkLgndCheckedDetected.Width = dx
        Me.ChkLgndCheckedNotDetected.Width = dx
        Me.ChkLgndUnchecked.Width = dx
        Me.ChkLgndMarkedToBeAccesseddFirst.Width = dx

        Me.ChkLgndUnchecked.Height = dy
        Me.ChkLgndCheckedDetected.Height = dy

        Me.ChkLgndCheckedNotDetected.Height = dy

        Me.ChkLgndMarkedToBeAccesseddFirst.Height = dy
    End Sub

    ''' <summary>
    ''' Expects the four-line layout written by Save_RS485_param_from_File: a header line, "Maximal
    ''' Address: N", "Total Number of Boards: M" and an end line. The text Get_RightPart returns for
    ''' the ": " separator is used when numeric, and 64 is used otherwise.
    ''' </summary>
    Public Sub Read_RS485_param_from_File()
        Dim FNo As Integer
        Dim Sn, S_Base As String

        S_Base = csRS485_def_txt
        Try
            If IO.File.Exists(S_Base) Then

                FNo = FreeFile()

                FileOpen(FNo, S_Base, OpenMode.Input)

                ' The first read skips the header line; the second holds the maximal address.
                Sn = LineInput(FNo)
                Sn = LineInput(FNo)
                Dim S_RHS As String
                S_RHS = Get_RightPart(Sn, ": ")
                If IsNumeric2(S_RHS) Then
                    Me.txtMaximalAddress.Text = S_RHS
                Else
                    Me.txtMaximalAddress.Text = 64
                End If

                Sn = LineInput(FNo)
                S_RHS = Get_RightPart(Sn, ": ")
                If IsNumeric2(S_RHS) Then
                    Me.txtTotal_NumberOfBoards.Text = S_RHS
                Else
                    Me.txtTotal_NumberOfBoards.Text = 64
                End If
                ' The board count may not exceed the maximal address; e.g. 70 boards with maximal
                ' address 32 becomes 32.
                If CInt(Me.txtTotal_NumberOfBoards.Text) > CInt(txtMaximalAddress.Text) Then
                    Me.txtTotal_NumberOfBoards.Text = Me.txtMaximalAddress.Text
                End If
                ' Reads past the end marker; the value is not used.
                Sn = LineInput(FNo)

                FileClose()
            Else
                Me.txtMaximalAddress.Text = 64
                Me.txtTotal_NumberOfBoards.Text = Me.txtMaximalAddress.Text
            End If
        Catch ex As Exception
            ' FNo is 0 if the failure came before FreeFile, so only an opened file number is
            ' closed.
            If FNo > 0 Then FileClose(FNo)
            Me.txtMaximalAddress.Text = 64
            Me.txtTotal_NumberOfBoards.Text = Me.txtMaximalAddress.Text
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the file with the header, both values and the end marker, the layout that
    ''' Read_RS485_param_from_File expects.
    ''' </summary>
    Public Sub Save_RS485_param_from_File()
        Dim FNo As Integer
        Dim S_Base As String

        S_Base = csRS485_def_txt
        Try
            FNo = FreeFile()
            FileOpen(FNo, S_Base, OpenMode.Output)

            PrintLine(FNo, S_Base + " Begin")
            PrintLine(FNo, "Maximal Address: " + Me.txtMaximalAddress.Text)
            PrintLine(FNo, "Total Number of Boards: " + Me.txtTotal_NumberOfBoards.Text)
            PrintLine(FNo, S_Base + " End")
            FileClose()
        Catch ex As Exception
            GlobalConsts.DoStop()
        End Try
    End Sub

    Private Sub txtMaximalAddress_TextChanged(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles txtMaximalAddress.TextChanged

        ' Before load finishes nothing is saved, so filling the box from the file does not rewrite
        ' the file.
        If OpenForm_Flag = False Then
        Else
            ' Non-numeric edits are not saved, so the file keeps its last numeric value.
            If IsNumeric2(sEnder.text) Then
                Save_RS485_param_from_File()
            End If
        End If

    End Sub

    Private Sub txtTotal_NumberOfBoards_TextChanged(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles txtTotal_NumberOfBoards.TextChanged
        If OpenForm_Flag = False Then
        Else

            ' Saves the whole file, including the current maximal address, whenever this count
            ' changes to a numeric value after load.
            If IsNumeric2(sEnder.text) Then
                Save_RS485_param_from_File()
            End If
        End If
    End Sub

End Class

' Shows a grid of toggle buttons, one per RS485 address, together with a checked list box and an
' auto list, so the user can confirm which boards answer and pick the address to be accessed
' first. On load the form reads the maximal address and board count from a text file, sizes the
' legend, builds the button grid and starts the auto-continuation window. AddressesScanning fills
' the lists and colours from a scan reply string. After Stop the buttons become clickable:
' left-click probes an address through the main form, and right-click on a detected button marks
' it as first. Button BackColor carries state, since several methods count or test it against the
' shared colour values, so colour and check state must be changed together.
Namespace IXRELIN
Public Class FrmRS485Address

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Global varible and initialization "

    ''' <summary>
    ''' Only indices 1 to 64 are filled, so address n maps to chkAddressList(n) and index 0 stays
    ''' Nothing.
    ''' </summary>
    Public chkAddressList(64) As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Button of the latest click; Do_Other reads and changes its Checked and BackColor, so it must
    ''' be set before Do_Other runs.
    ''' </summary>
    Private CurrSender As Object
    Private PrevSender As Object
    Private PrevSender2 As Object
    ''' <summary>
    ''' Relative name, so the file is looked up in the process's current directory.
    ''' </summary>
    Private Const csRS485_def_txt As String = "RS485_def.txt"

    ''' <summary>
    ''' Places the auto list over the checked list and refills the checked list with 1 up to
    ''' giMaximalAddress. With giMaximalAddress = 12, items 1..12 sit at indices 0..11, so an item's
    ''' index is always its address minus one, which SetItemChecked(i - 1) elsewhere relies on.
    ''' </summary>
    Private Sub Init_LstbxRS495Address()
        LstbxRS485AddressAuto.Top = ChkLstbxRS485Address.Top
        LstbxRS485AddressAuto.Left = ChkLstbxRS485Address.Left
        ChkLstbxRS485Address.Items.Clear()
        LstbxRS485AddressAuto.Items.Clear()
        Dim i As Integer

        iFirstSwitchAddress(i) = 0
        For i = 1 To 64
            If i > giMaximalAddress Then Exit For
            ChkLstbxRS485Address.Items.Add(i)
        Next
        ' Starts from the designer template button, whose text is set to "0".
        CurrSender = chkAddressList_Base
        PrevSender = CurrSender
        PrevSender.text = "0" 'Initial value
        LbLMsg.Text = "Click 'Stop' to select addresses by Manual Mode."
    End Sub

    ''' <summary>
    ''' Set only at the end of Load, so TextChanged events raised while the file values are loaded
    ''' do not write the file back.
    ''' </summary>
    Dim OpenForm_Flag As Boolean

#End Region

    ''' <summary>
    ''' InitLegend must run before Create_NewAdress_list, because the grid takes its cell size from
    ''' ChkLgndUnchecked.
    ''' </summary>
    Private Sub FrmRS485Address_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Hide()
        Read_RS485_param_from_File()
        InitLegend()
        Init_LstbxRS495Address()
        chkDefinedInAdvance.BackColor = ColUnchecked
        ChkLgndCheckedDetected.BackColor = ColChecked_And_Detected
        ChkLgndCheckedNotDetected.BackColor = ColChecked_And_Not_Detected
        ChkLgndUnchecked.BackColor = ColUnchecked
        ChkLgndMarkedToBeAccesseddFirst.BackColor = ColChecked_And_Detected
        ChkLgndMarkedToBeAccesseddFirst.ForeColor = ColMarkedToBeAccessedFirst
        Create_NewAdress_list()

        Me.Visible = True
        Me.Refresh()

        iAutoContinuationStart = GetTickCount()
        ' Window length in milliseconds: a value of 10 gives 10000.
        iAutoContinuationLimit = (1000 * Convert.ToInt32(F_SEL_RS485Address.txtAfter.Text))
        OpenForm_Flag = True
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        End

    End Sub

    ''' <summary>
    ''' Sets the flags read by the caller, saves the port setup and hides the form instead of
    ''' closing it, because closing runs End and stops the whole application.
    ''' </summary>
    Private Sub btnSelectAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        gAddressesCsan_Flag = True
        SelectAddress_Flag = True
        iFirstRS485Address = iFirstRS485Address
        F_SEL_PRT.Save_LastPort_Config(gSelectedPort)
        Me.Hide()
        zast.ProgressBar1.Value = 1
    End Sub

    Private Sub ChkLstbxRS485Address_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkLstbxRS485Address.SelectedValueChanged
        Dim i As Integer
        Dim s As String
        i = ChkLstbxRS485Address.SelectedIndex
        ' The selected item is turned back into an integer address and also kept as text.
        iFirstRS485Address = CType(ChkLstbxRS485Address.Items(i).ToString(), Integer)
        sFirstRS485Address = iFirstRS485Address.ToString
        btnContinue.Enabled = True
    End Sub

    ''' <summary>
    ''' Parses a reply in which each address is a '*' followed by its number and a carriage return;
    ''' for "*3" CR "*12" CR it handles 3 and then 12. Each number from 1 to 64 grows the checked
    ''' list if needed so index i - 1 exists, checks it, colours its button and adds it to the auto
    ''' list; the last valid number becomes the first address. A part that is not numeric calls
    ''' DoStop, and parsing goes on.
    ''' </summary>
    Sub AddressesScanning(ByVal sBase As String)
        Dim i As Integer
        Dim MaxV As Integer = 0
        LstbxRS485AddressAuto.Items.Clear()
        Dim i1, i2 As Integer
        Dim sn, s As String
        s = sBase
        i1 = 1
        Do While i1 >= 0
            i1 = s.IndexOf("*")
            If i1 < 0 Then Exit Do
            i2 = s.IndexOf(vbCr)
            sn = s.Substring(i1 + 1, i2 - i1 - 1)
            s = s.Substring(i2 + 1)
            If IsNumeric2(sn) = True Then
                i = CType(sn, Integer)
                If i >= 1 And i <= 64 Then
                    Do While ChkLstbxRS485Address.Items.Count < i
                        ChkLstbxRS485Address.Items.Add(ChkLstbxRS485Address.Items.Count + 1)
                    Loop
                    If MaxV < i Then MaxV = i
                    iFirstRS485Address = i
                    ChkLstbxRS485Address.SetItemChecked(i - 1, True)
                    chkAddressList(i).BackColor = ColChecked_And_Detected
                    LstbxRS485AddressAuto.Items.Add(i)
                End If
            Else
                DoStop()
            End If
            ' Lets pending window messages, such as a Stop click, run between entries.
            Application.DoEvents()
        Loop
        ' Raises the maximal address when the reply holds a higher one; with MaxV = 20 and a limit
        ' of 12 both become 20, and the text change saves the file once loading is done.
        If MaxV > giMaximalAddress Then
            giMaximalAddress = MaxV
            txtMaximalAddress.Text = CType(MaxV, String)
        End If

        LbLTotalAddressNumber.Visible = True
        LbLTotalAddress.Visible = True

        ' Both totals restart from the number of entries in the auto list.
        TotalAddressNumberMax = LstbxRS485AddressAuto.Items.Count
        TotalAddressNumber = TotalAddressNumberMax
        LbLTotalAddressNumber.Text = TotalAddressNumberMax.ToString

    End Sub

    ''' <summary>
    ''' Rebuilds the auto list from the checked items up to giMaximalAddress, colours those buttons
    ''' as detected and returns how many there were.
    ''' </summary>
    Function Do_ChkLstbxRS485AddressAuto() As Integer
        Dim i As Integer
        Dim found_p As Integer
        LstbxRS485AddressAuto.Items.Clear()
        found_p = 0
        For i = 1 To 64
            If i > giMaximalAddress Then Exit For
            If ChkLstbxRS485Address.GetItemChecked(i - 1) = True Then
                LstbxRS485AddressAuto.Items.Add(i)
                chkAddressList(i).BackColor = ColChecked_And_Detected
                found_p += 1
            End If
        Next
        Return found_p
    End Function


    ''' <summary>
    ''' Closing the form ends the process.
    ''' </summary>
    Private Sub FrmRS485Address_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        End
    End Sub

    Private Sub ChkManual_Address_Selection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected, so the handler returns before reading Items.
    ''' </summary>
    Private Sub LstbxRS485AddressAuto_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstbxRS485AddressAuto.SelectedValueChanged
        Dim i As Integer
        Dim s As String
        i = LstbxRS485AddressAuto.SelectedIndex
        If i < 0 Then Exit Sub
        iFirstRS485Address = CType(LstbxRS485AddressAuto.Items(i).ToString(), Integer)
        sFirstRS485Address = iFirstRS485Address.ToString
        iPrev_RS485Address = iFirstRS485Address
    End Sub

    ''' <summary>
    ''' FT = False hides the auto list and Continue; FT = True shows Continue and leaves the auto
    ''' list as it is. In both cases every first-access mark is cleared.
    ''' </summary>
    Sub Show_Address_List(ByVal FT As Boolean)

        If FT = True Then
        Else
            LstbxRS485AddressAuto.Visible = False
        End If

        btnContinue.Visible = FT
        Do_ForeColorBlack()
    End Sub

    ''' <summary>
    ''' Builds 8 rows of 8 buttons numbered row by row, so address = (row - 1) * 8 + column. Each
    ''' button is 2 pixels smaller than the legend cell to leave a gap; with a 42 by 30 cell it is
    ''' 40 by 28. Buttons start disabled until Stop enables them, and all share the template's Click
    ''' and MouseDown handlers.
    ''' </summary>
    Sub Create_NewAdress_list()
        Dim X0, Y0, DeltaX, DeltaY As Integer
        Dim Colm, i, j As Integer
        Colm = 1
        i = 0
        Dim W1 As Integer
        Dim H1 As Integer
        DeltaX = 42
        DeltaY = 42
        DeltaX = ChkLgndUnchecked.Width
        DeltaY = ChkLgndUnchecked.Height
        ' Centres the grid in the width left beside the legend: a form 800 wide with a 200 wide
        ' legend and 42 wide cells gives 0.5 * (800 - 200 - 336) = 132.
        X0 = 0.5 * (Me.Width - GrLegend.Width - 8 * DeltaX)
        Me.SuspendLayout()
        For j = 1 To 8

            For Colm = 1 To 8
                i += 1
                chkAddressList(i) = New CheckBox
                chkAddressList(i).Appearance = Appearance.Button
                chkAddressList(i).FlatStyle = FlatStyle.System
                chkAddressList(i).BackColor = ColUnchecked
                chkAddressList(i).CheckState = CheckState.Unchecked
                chkAddressList(i).FlatStyle = FlatStyle.Popup
                chkAddressList(i).Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
                W1 = (Colm - 1) * DeltaX + X0
                H1 = chkAddressList_Base.Top + (j - 1) * DeltaY
                chkAddressList(i).Location = New System.Drawing.Point(W1, H1)
                chkAddressList(i).Size = New System.Drawing.Size(DeltaX - 2, DeltaY - 2)
                chkAddressList(i).TabIndex = 6 + Colm
                chkAddressList(i).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                chkAddressList(i).Text = CType(i, String)
                chkAddressList(i).Enabled = False
                chkAddressList(i).Visible = True
                chkAddressList(i).Refresh()
                Me.Controls.Add(chkAddressList(i))
                AddHandler chkAddressList(i).Click, AddressOf chkAddressList_Base_Click
                AddHandler chkAddressList(i).MouseDown, AddressOf chkAddressList_Base_MouseDown

            Next Colm

        Next j
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Only the first giMaximalAddress buttons are changed; higher ones keep their state.
    ''' </summary>
    Sub Do_EnDis_chkAddressList(ByVal FT As Boolean)
        Dim i As Integer
        For i = 1 To 64
            If i > giMaximalAddress Then Exit For
            chkAddressList(i).Enabled = FT
        Next
    End Sub

    Sub chkAddressList_Base_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddressList_Base.Click

        chkAddressList_Base_ClickNew(sender)
    End Sub

    ''' <summary>
    ''' The button text is the address. After the probe the countdown restarts, and the label is set
    ''' to the number of buttons coloured as detected, replacing the value Do_Other wrote.
    ''' </summary>
    Sub chkAddressList_Base_ClickNew(ByVal sender As System.Object)
        Dim nom As Integer
        Dim nomS As String
        Dim i As Integer
        nomS = sender.text
        nom = Convert.ToInt32(nomS)
        Dim found As Integer
        Try

            PrevSender = CurrSender
            CurrSender = sender
            Do_Other(nom)
            Do_AutoContinuationStart()
            For i = 1 To 64
                If i > giMaximalAddress Then Exit For
                If chkAddressList(i).BackColor.Equals(ColChecked_And_Detected) Then found = found + 1
            Next
            LbLTotalAddressNumber.Text = CType(found, String)
        Catch exception As Exception
            DoStop()
        End Try

    End Sub

    'WE WANT TO SET (turn ON) current switch and connected card: type of board and serial number
    Private Sub Do_Other(ByVal isn As Integer)

        ' By the time Click runs, a Button-style CheckBox has already toggled itself. If it is now
        ' unchecked, the user clicked a checked button, so it is checked again and nothing else
        ' happens; a detected address cannot be deselected by a click. Otherwise the address is
        ' probed, and a result of 0 or more counts as a reply.
        Try


            Dim nom As Integer

            If CurrSender.checked = False Then

                CurrSender.checked = True
                Exit Sub

            End If

            nom = CType(Master_M_Form.ActivateNewAddress_New(isn), Integer)
            If nom >= 0 Then 'New Board is detected

                Dim curColor As System.Drawing.Color
                curColor = CurrSender.backColor
                CurrSender.backColor = ColChecked_And_Detected

                iFirstRS485Address = isn
                ChkLstbxRS485Address.SetItemChecked(isn - 1, True)
                Do_Active_Address(chkAddressList(isn))
                ' The count grows only when the colour actually changed, so probing an already
                ' detected button again does not count it twice.
                If curColor.Equals(CurrSender.backColor) Then
                Else
                    TotalAddressNumber += 1
                End If

                If TotalAddressNumberMax < TotalAddressNumber Then
                    TotalAddressNumberMax = TotalAddressNumber
                End If

            Else

                sFirstRS485Address = CType(isn, String)
                MessageBox.Show("No response from address " + sFirstRS485Address + ControlChars.Lf + ControlChars.Cr + "Please select another address.", "Attention!!!", MessageBoxButtons.OK)
                CurrSender.checked = False
                CurrSender.backColor = ColChecked_And_Not_Detected
                ' On no reply the count drops by one but never below 0.
                TotalAddressNumber -= 1
                If TotalAddressNumber <= 0 Then
                    TotalAddressNumber = 0
                End If
            End If

            LbLTotalAddressNumber.Text = TotalAddressNumberMax.ToString
        Catch exception As Exception
            DoStop()
        End Try
    End Sub

    Sub Do_ForeColorBlack()
        Dim i As Integer
        For i = 1 To 64
            If i > giMaximalAddress Then Exit For
            chkAddressList(i).ForeColor = Color.Black
        Next i
    End Sub

    Sub Do_BackColorAddress(ByVal Color_p As System.Drawing.Color)
        Dim i As Integer
        For i = 1 To 64
            If i > giMaximalAddress Then Exit For
            chkAddressList(i).BackColor = Color_p
            chkAddressList(i).Refresh()
        Next
    End Sub

    ''' <summary>
    ''' Only a right-click on a detected button acts: it keeps the old first address, takes the new
    ''' one from the button text, clears every mark, marks this button, enables Continue and
    ''' restarts the countdown.
    ''' </summary>
    Private Sub chkAddressList_Base_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkAddressList_Base.MouseDown
        Dim b As MouseButtons
        b = e.Button
        Try
            Select Case b
                Case MouseButtons.Right
                    If sender.backcolor.Equals(ColChecked_And_Detected) Then

                        iPrev_RS485Address = iFirstRS485Address
                        iFirstRS485Address = sender.text
                        Do_ForeColorBlack()
                        sender.forecolor = ColMarkedToBeAccessedFirst
                        btnContinue.Enabled = True
                        Do_AutoContinuationStart()
                        F_SEL_RS485Address.LbLAddressToBeAccessedFirstNumber.Text = iFirstRS485Address.ToString

                    Else

                    End If
            End Select

        Catch exception As Exception
            DoStop()
        End Try
    End Sub

    ''' <summary>
    ''' With at least one checked address, manual mode starts and the grid is enabled; with none,
    ''' only the flag is set for the code running the scan.
    ''' </summary>
    Sub btnStop__Click()
        Dim found As Integer

        found = Do_ChkLstbxRS485AddressAuto()
        If found > 0 Then

            Do_EnDis_chkAddressList(True)
            btnStop.Enabled = False
            btnContinue.Enabled = True
            LbLMsg.Text = "Left-click to define a board as existing." + ControlChars.Lf + ControlChars.Cr + "Right-click to mark the board to be accessed first."
            Do_AutoContinuationStart()
        Else
            Flag_UserStoppedAddressScanning = True
        End If

    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        btnStop__Click()
    End Sub

    ''' <summary>
    ''' Counts the shown value down by one per tick and stops at 0.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim nom As Integer = CType(txtAfter.Text, Integer)
        If nom > 0 Then
            nom -= 1
            txtAfter.Text = CType(nom, String)
        End If
    End Sub


    ''' <summary>
    ''' Resets the shown countdown to 10 and restarts the window from the current tick count.
    ''' </summary>
    Sub Do_AutoContinuationStart()
        txtAfter.Text = "10"
        iAutoContinuationLimit = (1000 * Convert.ToInt32(F_SEL_RS485Address.txtAfter.Text))
        iAutoContinuationStart = GetTickCount()
        Timer1.Enabled = True
        btnContinue.Focus()
    End Sub

    ''' <summary>
    ''' Marks the button as first only when its BackColor equals Color.LightGreen; unlike a
    ''' right-click it keeps the previous address and leaves the countdown alone.
    ''' </summary>
    Sub Do_Active_Address(ByVal sender As Object)
        If sender.backcolor.Equals(Color.LightGreen) Then
            iFirstRS485Address = sender.text
            Do_ForeColorBlack()
            sender.forecolor = ColMarkedToBeAccessedFirst
            btnContinue.Enabled = True
            F_SEL_RS485Address.LbLAddressToBeAccessedFirstNumber.Text = iFirstRS485Address.ToString
        Else
        End If
    End Sub


    Private Sub InitLegend()
        Dim wid, heig As Integer
        wid = 42
        heig = 30
        ChkLgndCheckedDetected.Width = wid
        ChkLgndCheckedNotDetected.Width = wid
        ChkLgndUnchecked.Width = wid
        ChkLgndMarkedToBeAccesseddFirst.Width = wid
        ChkLgndUnchecked.Height = heig
        ChkLgndCheckedDetected.Height = heig
        ChkLgndCheckedNotDetected.Height = heig
        ChkLgndMarkedToBeAccesseddFirst.Height = heig
    End Sub


    ''' <summary>
    ''' Expects four lines: a header, "Maximal Address: n", "Total Number of Boards: n" and a
    ''' trailer, and takes the text after ": ". A value that is not numeric becomes 64, and the
    ''' board count is limited to the maximal address, so 12 and 20 give 12. A missing file or any
    ''' read error sets both to 64.
    ''' </summary>
    Sub Read_RS485_param_from_File()
        Dim F_NOM As Integer
        Dim s As String
        Dim ss As String
        Dim FName As String = csRS485_def_txt

        Try

            If System.IO.File.Exists(FName) Then

                F_NOM = FreeFile()
                FileOpen(F_NOM, FName, OpenMode.Input)

                s = LineInput(F_NOM) 'RS485_def.txt Begin
                s = LineInput(F_NOM) 'Maximal Address: 12
                ss = Get_RightPart(s, ": ")
                If IsNumeric2(ss) = True Then
                    txtMaximalAddress.Text = ss
                Else
                    txtMaximalAddress.Text = CType(64, String)
                End If
                s = LineInput(F_NOM) 'Total Number of Boards: 12
                ss = Get_RightPart(s, ": ")
                If IsNumeric2(ss) = True Then
                    txtTotal_NumberOfBoards.Text = ss
                Else
                    txtTotal_NumberOfBoards.Text = CType(64, String)
                End If
                If CType(txtTotal_NumberOfBoards.Text, Integer) > CType(txtMaximalAddress.Text, Integer) Then
                    txtTotal_NumberOfBoards.Text = txtMaximalAddress.Text
                End If
                s = LineInput(F_NOM) 'RS485_def.txt End
                FileClose()
            Else
                txtMaximalAddress.Text = CType(64, String)
                txtTotal_NumberOfBoards.Text = txtMaximalAddress.Text
            End If
        Catch ex As Exception
            FileClose()
            txtMaximalAddress.Text = CType(64, String)
            txtTotal_NumberOfBoards.Text = txtMaximalAddress.Text
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites the file with the same four-line layout that Read_RS485_param_from_File expects.
    ''' </summary>
    Sub Save_RS485_param_from_File()
        Dim F_NOM As Integer
        Dim FName As String = csRS485_def_txt

        F_NOM = FreeFile()
        FileOpen(F_NOM, FName, OpenMode.Output)

        PrintLine(F_NOM, FName + " " + "Begin")
        PrintLine(F_NOM, ("Maximal Address: " + txtMaximalAddress.Text))
        PrintLine(F_NOM, ("Total Number of Boards: " + txtTotal_NumberOfBoards.Text))
        PrintLine(F_NOM, FName + " " + "End")
        FileClose()

    End Sub

    Private Sub txtMaximalAddress_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaximalAddress.TextChanged
        ' Saves only after loading and only for numeric text, so an empty or half-typed value is
        ' not written.
        If OpenForm_Flag = False Then Exit Sub
        If IsNumeric2(sender.text) = True Then
            Save_RS485_param_from_File()
        End If
    End Sub

    Private Sub txtTotal_NumberOfBoards_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotal_NumberOfBoards.TextChanged
        If OpenForm_Flag = False Then Exit Sub
        If IsNumeric2(sender.text) = True Then
            Save_RS485_param_from_File()
        End If
    End Sub
End Class
End Namespace

Imports System.IO

Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read by the shared splash (frmWelcome) when it shows its OK button; this program never locks
    ''' a board for good, so it stays False.
    ''' </summary>
    Friend Flag_Locked_Forever As Boolean = False

    ''' <summary>
    ''' Switches the RS-485 bus to the board at NewAddress (ActivateNewAddress2). Gives the address
    ''' when that board answered, -1 when it did not. Address 0 is the board on a plain serial
    ''' link and needs no switching.
    ''' </summary>
    Public Function ActivateNewAddress_New(ByVal NewAddress As Integer) As Integer
        If ActivateNewAddress2(NewAddress) Then Return NewAddress
        Return -1
    End Function

    ' As 003 (Frm_LCIC_WIM_CALIB_Progr) and 004 (A2d_Weight) hold it: it uses the form's port
    ' number and polling flag.
    Private Function Do_High_Speed_LCIC_WIM_Command(ByVal CommandString As String, ByRef ResponseString As String) As Boolean
        Try
            ' The port is closed and reopened on every call, so each command starts on a freshly
            ' opened port.
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            Dim t2 As Long = 0
            Try
                m_CommPort.WriteCOM(CommandString)
                ' This gives the card 20 ms to answer before the read.
                System.Threading.Thread.Sleep(20)
                m_CommPort.ReadCOM(16)
                ResponseString = m_CommPort.InputStreamString
                ' Numeric replies are normalised to three decimals. Any other text is returned as
                ' received.
                If IsNumeric2(ResponseString) Then
                    ResponseString = Convert.ToSingle(ResponseString).ToString("0.000")
                End If
                ' The port is closed on every exit path. Any failure returns False with an empty
                ' response.
                m_CommPort.Close()
                Return True
            Catch ex As Exception
                ResponseString = ""
                m_CommPort.Close()
                Return False
            End Try
        Catch ex As Exception
            ResponseString = ""
            m_CommPort.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the board's password words. A free board ("_____" or "PATUAH") may be written and an
    ''' invalid password may not; a locked board asks for its password (FrmPassword), whose
    ''' acceptance starts the password time and gives the right to save (status 2).
    ''' </summary>
    Public Sub Get_ParamLock_Status()
        sCurrentBoardPassWord = Get_PARAM_LOCK_PW_From_board()
        Select Case sCurrentBoardPassWord
            Case ""
            Case csPARAM_LOCK_Free0, csPARAM_LOCK_Free
                Flag_PARAM_LOCK_CORRECT_PW = True
                iPARAM_LOCK_Status = 1
            Case csPARAM_LOCK_Invalid_Password
                Flag_PARAM_LOCK_CORRECT_PW = False
                iPARAM_LOCK_Status = 3
            Case Else
                Flag_PARAM_LOCK_CORRECT_PW = (Show_Password_Form() = DialogResult.OK)
                If Flag_PARAM_LOCK_CORRECT_PW Then
                    iStartTimeCurrentPassword = GetTickCount()
                    iPARAM_LOCK_Status = 2
                Else
                    iPARAM_LOCK_Status = 3
                End If
                TimerPasswordTimeout.Enabled = Flag_PARAM_LOCK_CORRECT_PW
        End Select
    End Sub

    ''' <summary>
    ''' Counts the accepted password's time down in LbLTimeoutMessage. Once it has run out, the
    ''' next download asks for the password again.
    ''' </summary>
    Private Sub TimerPasswordTimeout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPasswordTimeout.Tick
        If iStartTimeCurrentPassword = 0 Then Exit Sub
        Dim TimerTimeout As Integer = CInt(0.001 * (iCurrentPasswordTimeout - (GetTickCount() - iStartTimeCurrentPassword)))
        If TimerTimeout <= 0 Then
            iStartTimeCurrentPassword = 0
            TimerPasswordTimeout.Enabled = False
            LbLTimeoutMessage.Visible = False
            Exit Sub
        End If
        LbLTimeoutMessage.Text = "Password is expiring in " & TimerTimeout & " seconds "
        LbLTimeoutMessage.Visible = True
    End Sub

    ''' <summary>
    ''' Lists the parameter files of the program's PARAM-LIBRARY folder (sALL_Param_DIR), in name
    ''' order.
    ''' </summary>
    Private Sub Show_param_dir()
        sALL_Param_DIR = sApplDir & "\" & csALL_PARAM
        LstBxParamFiles.Items.Clear()
        If Not Directory.Exists(sALL_Param_DIR) Then Exit Sub
        Dim sFiles() As String = Directory.GetFiles(sALL_Param_DIR, "*.txt")
        Array.Sort(sFiles)
        For Each sFile As String In sFiles
            LstBxParamFiles.Items.Add(Path.GetFileName(sFile))
        Next
    End Sub

    ''' <summary>
    ''' The file selected in the list is the one to download.
    ''' </summary>
    Private Sub Select_file()
        If LstBxParamFiles.SelectedIndex < 0 Then Exit Sub
        FileFromBrowse = ""
        Show_Selected_File(CStr(LstBxParamFiles.SelectedItem))
        Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Shows the file to download under the list; "" hides the box.
    ''' </summary>
    Private Sub Show_Selected_File(ByVal sFile As String)
        txtSelectedFile.Text = sFile
        LbLSelectedFile.Visible = sFile <> ""
        txtSelectedFile.Visible = sFile <> ""
    End Sub

    Private Sub LstBxParamFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstBxParamFiles.Click
        Select_file()
    End Sub

    Private Sub LstBxParamFiles_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstBxParamFiles.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                Flag_Selected_File_by_Key_Enter = True
                Select_file()
            Case Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                Select_file()
        End Select
    End Sub

    Private Sub GrLibrary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrLibrary.Click
        Show_param_dir()
    End Sub

    ''' <summary>
    ''' A parameter file from anywhere; it is downloaded instead of the list's selection.
    ''' </summary>
    Private Sub BtnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBrowse.Click
        OpenFileDialog1.InitialDirectory = sALL_Param_DIR
        OpenFileDialog1.Filter = "Parameters files (PARAM*.txt)|PARAM*.txt|txt files (*.txt)|*.txt|All files (*.*)|*.*"
        OpenFileDialog1.FileName = ""
        Update_PW_Timeout()
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            FileFromBrowse = OpenFileDialog1.FileName
            LstBxParamFiles.ClearSelected()
            Show_Selected_File(FileFromBrowse)
        End If
        Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Asks the upload or download loop to stop; it asks the user before it does.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        btnCancel.Enabled = False
        Flag_Cancel = True
    End Sub

    Private Sub txtAddrMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddrMin.TextChanged
        txt_Test(txtAddrMin, 0, iMAX_PARAM)
    End Sub

    Private Sub txtAddrMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddrMax.TextChanged
        txt_Test(txtAddrMax, 0, iMAX_PARAM)
    End Sub

    ''' <summary>
    ''' A file that is not a parameter file as the upload writes it: header, "address  value"
    ''' lines, ENDPARAM.
    ''' </summary>
    Private Sub ParametersFileIsBad(ByVal sFile As String)
        Update_PW_Timeout()
        MessageBox.Show("The file " & sFile & vbLf & vbCr & "is not a valid parameters file." & vbLf & vbCr & "Nothing was downloaded from it.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Checks the whole file before anything goes to the board: the four header lines, then lines
    ''' of an address 0..iMAX_PARAM and a number, up to ENDPARAM.
    ''' </summary>
    Private Function Validation_Test_for_Write_AllParam(ByVal sFile As String) As Boolean
        Try
            Dim sLines() As String = File.ReadAllLines(sFile)
            If sLines.Length > 4 AndAlso sLines(0).IndexOf(csFile_Name) >= 0 AndAlso sLines(1).IndexOf(csBoard_Serial_Number) >= 0 Then
                For i As Integer = 4 To sLines.Length - 1
                    If sLines(i) = csENDPARAM Then Return True
                    Dim sParts() As String = sLines(i).Replace("  ", " ").Split(" "c)
                    If sParts.Length <> 2 OrElse Not IsNumeric2(sParts(0)) OrElse Not IsNumeric2(sParts(1)) Then Exit For
                    If CDbl(sParts(0)) < 0 OrElse CDbl(sParts(0)) > iMAX_PARAM Then Exit For
                Next
            End If
        Catch ex As Exception
            Add_to_ErrorLogFileName("Func:Validation_Test_for_Write_AllParam() ex.msg " & ex.Message)
        End Try
        BtnBrowse.Enabled = True
        LstBxParamFiles.Enabled = True
        ParametersFileIsBad(sFile)
        Return False
    End Function

    ''' <summary>
    ''' The RS-485 menu: "RS485->n" for each board the RS-485 address form holds, the current one
    ''' checked. The start builds it on an RS-485 bus.
    ''' </summary>
    Private Sub CreateItemsForConMenu()
        ContextMenuSelectAddress.MenuItems.Clear()
        For i As Integer = 1 To F_SEL_RS485Address.ChkLstbxRS485Address.Items.Count
            If F_SEL_RS485Address.ChkLstbxRS485Address.GetItemChecked(i - 1) Then
                MenuItem64(i - 1) = New MenuItem("RS485->" & i, AddressOf CMenuItem1_Click)
                MenuItem64(i - 1).Checked = (i = iFirstRS485Address)
                ContextMenuSelectAddress.MenuItems.Add(MenuItem64(i - 1))
            End If
        Next
        Me.ContextMenu = ContextMenuSelectAddress
    End Sub

    ''' <summary>
    ''' Switches to the board of the menu item and reads its settings; an address that does not
    ''' answer is reported and the current board stays.
    ''' </summary>
    Private Sub CMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMenuItem1.Click
        Dim iAddress As Integer = CInt(CType(sender, MenuItem).Text.Substring("RS485->".Length))
        Update_PW_Timeout()
        If btnSuspendResume.Text = "Resume" Then Exit Sub
        If ActivateNewAddress_New(iAddress) < 0 Then
            MessageBox.Show("No response from address " & iAddress & vbLf & vbCr & "Please select another address.", "Attention!!!", MessageBoxButtons.OK)
            ActivateNewAddress_New(iFirstRS485Address)
            Exit Sub
        End If
        iFirstRS485Address = iAddress
        New_address_Flag = True
        For Each m As MenuItem In ContextMenuSelectAddress.MenuItems
            m.Checked = (m Is sender)
        Next
        Init_ReadAfterSave_Flag(1)
        Read_Param_from_Board()
        Update_RS485Address(iAddress)
    End Sub

End Class

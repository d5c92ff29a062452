' Lists the calibration library files (*.Lbr) from the library directory, lets the user sort them
' by name or by date in either direction, and shows the parameters of the selected file after
' checking its field order and checksum. Create_Lib_Files_List builds four pre-sorted arrays once.
' Sort_Lib_File copies one of them into the list box, and each selection change runs
' Select_Lib_file, which reads the file one field at a time through ReadLibraryString. Sending a
' file to the board first snapshots the main form's values with
' Remember_Parameters_Before_LibraryNew and then pushes the library values into that form;
' Restore_Parameters_Before_LibraryNew writes the snapshot back, which also happens when this form
' closes. The chosen sort state is kept in a small text file that is read back on load.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Messaging
Imports System.Runtime.CompilerServices

Partial Public Class Lib_CalibForm
    Inherits System.Windows.Forms.Form
#Region "------------------=== CONSTANTS ===---------------------------------------------------"
    ''' <summary>
    ''' A relative name, so the sort-state file is read and written in the process's current
    ''' directory.
    ''' </summary>
    Const csCALIB_LIB_TXT As String = "CALIB-LIB.txt"
#End Region
#Region "------------------=== DEFINED VARIABLES ===------------------------------------------"
    ''' <summary>
    ''' This tooltip is recreated in the Load handler with its delays. Select_Lib_file and the error
    ''' paths reuse it to show the file date or the file problem on the list box.
    ''' </summary>
    Dim toolTip_Lib2 As New ToolTip()
    ''' <summary>
    ''' Four parallel views of the same list entries, all of equal length. Sort_Lib_File picks one
    ''' of them from the direction marker and the date radio button. Each entry has the form file
    ''' name, dots, last-write date text.
    ''' </summary>
    Dim sLib_FilesSortedByNameA_Z() As String
    Dim sLib_FilesSortedByDateA_Z() As String
    Dim sLib_FilesSortedByNameZ_A() As String
    Dim sLib_FilesSortedByDateZ_A() As String
    ''' <summary>
    ''' The list index selected at the latest Select_Lib_file call and at the call before it.
    ''' ReadLibraryString adjusts PrevSelectedIndex when a file turns out to be malformed.
    ''' </summary>
    Dim CurSelectedIndex As Integer
    ''' <summary>
    ''' A snapshot of this form's own displayed values and group visibility, filled by
    ''' Save_PrevParams2 and written back by Restore_PrevParams2.
    ''' </summary>
    Dim PrevGrBoxLibraryParameters As Boolean
    ''' <summary>
    ''' Set when the sort-state file could not be read and the user declined to retry. While it is
    ''' set, SaveToFileLibSort writes nothing.
    ''' </summary>
    Dim Flag_No_Access_to_CALIB_LIB As Boolean
    Dim PrevSelectedIndex As Integer
    Dim PrevCalib_name As String
    Dim PrevCalib_LoadCellmV_V As String
    Dim PrevFull_Load_Cell_Capacity As String
    Dim PrevMaximum_Applied_Capacity As String
    Dim PrevResolution As String
    Dim PrevZeroA2D As String
    Dim PrevGain As String
    Dim PrevUnit As String
    ''' <summary>
    ''' Raw values as stored in the selected library file: the gain text and the indexes into the
    ''' main form's lists. Get_Check_Sum_L_ParamString uses these raw values, not the converted
    ''' texts shown in the boxes.
    ''' </summary>
    Dim iLbr_Gain As String
    Dim iLbr_ResolutionIndex As Integer

    Dim iLbr_LoadCellmV_V As Integer
    Dim iLbr_UnitIndex As Integer
#End Region
#Region "------------------=== LOCAL VARIABLES ===---------------------------------------------"
    ''' <summary>
    ''' True while a snapshot of the main form's values is held.
    ''' Remember_Parameters_Before_LibraryNew sets it and Restore_Parameters_Before_LibraryNew
    ''' clears it, so only the first snapshot taken before a restore is kept.
    ''' </summary>
    Dim Flag_BL As Boolean = False
    Dim bchkFastCalib_BL_old As Boolean = False
    Dim sCur_Calib_Name_BL_old As String
    Dim fcbxLoadCellmV_V_BL_old As Single
    Dim ftxtLoadCellmV_V_REAL_BL_old As Single
    Dim sCur_Unit_BL_old As String
    Dim fCurLoadCellsCapacity_BL_old As Single
    Dim fCurMaximumLoad_BL_old As Single
    Dim fCurResolution_BL_old As Single
    Dim dGain_BL_old As Double
    Dim iZeroA2D_BL_Old As Integer
    ''' <summary>
    ''' These are Friend, so other code in the same assembly can read or change the saved zero
    ''' balance and real mV/V values between remember and restore.
    ''' </summary>
    Friend fZeroBalance_REAL_Old As Single
    Friend fLoadCellmV_V_REAL_old As Single
#End Region

    Private Sub Lib_CalibForm_Load _
                (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The tooltip is built again here, with a ten-second display time and short initial and
        ' reshow delays, before the list is filled.
        toolTip_Lib2 = New System.Windows.Forms.ToolTip()
        toolTip_Lib2.AutoPopDelay = 10000
        toolTip_Lib2.InitialDelay = 100
        toolTip_Lib2.ReshowDelay = 50
        ' Filling the list also reads the saved sort state and hides the parameter group until a
        ' file is chosen.
        Create_Lib_Files_List()
        ' The big message label is given exactly the group box's place and size, and it is shown
        ' whenever the group is hidden, so one of the two always fills that area.
        LbL_Big_Lib_Message.Size = GrBoxLibraryParameters.Size
        LbL_Big_Lib_Message.Location = GrBoxLibraryParameters.Location
        LbL_Big_Lib_Message.Text = ""
        LbL_Big_Lib_Message.Visible = Not GrBoxLibraryParameters.Visible
        btnSaveToBoard.Text = btnSaveToBoard.Text + GlobalConsts.Lib_Me_Text + "."
    End Sub
    Private Sub Lib_CalibForm_Closed _
                (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Writes the main form's previous values back if a library file was applied and not
        ' undone. It does nothing when no snapshot is held.
        Restore_Parameters_Before_LibraryNew()
        GlobalConsts.Master_M_Form.btnLibrary.Enabled = True
        GlobalConsts.Lib_Calib_Form = Nothing
    End Sub
    Private Sub Create_Lib_Files_List()
        Dim d As Integer
        Dim BWidth As Integer
        ' Layout of the sort group, where d is both the gap and the frame width. Example with
        ' GrSort 200 wide and 50 high: BWidth = 50 - 20 = 30; PicA_Z is 22 wide (0.75*30, rounded
        ' to even) and 33 high, at left 0.5*(200-60)+9 = 79; PicZ_A then sits at 79+22+6 = 107.
        d = 3
        PicA_Z.Top = 10
        BWidth = GrSort.Height - 2 * PicA_Z.Top
        RB_Date.Left = GrSort.Width - 2 * d - RB_Date.Width
        RB_Name.Left = 2 * d
        PicA_Z.Width = 0.75 * BWidth
        PicA_Z.Height = BWidth + d
        PicA_Z.Left = 0.5 * (GrSort.Width - 2 * BWidth) + 3 * d
        PicZ_A.Top = PicA_Z.Top
        PicZ_A.Width = PicA_Z.Width
        PicZ_A.Height = PicA_Z.Height
        PicZ_A.Left = PicA_Z.Left + PicA_Z.Width + 2 * d
        ' The frame labels are sized after the pictures, d larger on every side. The Z-A frame
        ' starts hidden, so A-Z is the default until ReadFileLibSort says otherwise.
        Do_Fine_Border_For_PicA_Z(d)
        Do_Fine_Border_For_PicZ_A(d)
        LBLBG_Z_A.Visible = False
        ReadFileLibSort()
        Try
            Lst_bx_LibraryFiles.Items.Clear()
            ' GetFiles returns full paths, which the loop reduces to file names. With no .Lbr
            ' files, the upper bound is -1, the ReDims give empty arrays and every later loop is
            ' skipped.
            sLib_FilesSortedByNameA_Z = Directory.GetFiles(GlobalConsts.Full_Library_Dir_name, "*.Lbr")
            Dim ub As System.IO.File
            Dim i As Integer
            Dim max_file_idx As Integer
            Dim a_fn As String
            Dim adt As DateTime
            max_file_idx = sLib_FilesSortedByNameA_Z.Length - 1
            ReDim Preserve sLib_FilesSortedByNameZ_A(max_file_idx)
            ReDim Preserve sLib_FilesSortedByDateA_Z(max_file_idx)
            ReDim Preserve sLib_FilesSortedByDateZ_A(max_file_idx)
            i = 0
            For Each a_fn In sLib_FilesSortedByNameA_Z
                ' The write time is read from element i before the lines below replace that
                ' element with its display text. i advances in step with a_fn, so both refer to
                ' the same file.
                adt = File.GetLastWriteTime(sLib_FilesSortedByNameA_Z(i))
                sLib_FilesSortedByDateA_Z(i) = Path.GetFileName(a_fn)
                Dim BlankPosition, BlankPositionTerget As Integer
                Dim BlankTimeStr As String
                ' Short names are padded with dots to a fixed width of 23 characters, and names of
                ' 20 or more characters get just three dots. Example: "A.Lbr" has length 5, so 23
                ' - 5 = 18 dots are added before the date. Select_Lib_file later finds the first
                ' "..." to cut the name back out.
                BlankPositionTerget = 20
                BlankPosition = sLib_FilesSortedByDateA_Z(i).Length
                If BlankPosition < BlankPositionTerget Then
                    'add blanks
                    BlankTimeStr = New String("."c, BlankPositionTerget + 3 - BlankPosition)
                Else
                    BlankTimeStr = "..."
                End If
                ' The display entry is name, dots, date. Both name arrays start from this same
                ' text.
                sLib_FilesSortedByNameA_Z(i) = sLib_FilesSortedByDateA_Z(i) + BlankTimeStr + GlobalConsts.Get_DateTime(adt)
                sLib_FilesSortedByNameZ_A(i) = sLib_FilesSortedByNameA_Z(i)
                Lst_bx_LibraryFiles.Items.Add(sLib_FilesSortedByNameA_Z(i))
                sLib_FilesSortedByDateA_Z(i) = sLib_FilesSortedByNameA_Z(i)
                ' The date list gets a second copy of the date in front of the entry, so a plain
                ' string sort orders it by the date text.
                sLib_FilesSortedByDateA_Z(i) = GlobalConsts.Get_DateTime(adt) + sLib_FilesSortedByDateA_Z(i)
                i = i + 1
            Next a_fn
            ' Sorting the prefixed copies orders them by the text of the date prefix. The Z-A date
            ' list is a copy of that result, reversed.
            Array.Sort(sLib_FilesSortedByDateA_Z, 0, max_file_idx + 1)
            For i = 0 To max_file_idx
                sLib_FilesSortedByDateZ_A(i) = sLib_FilesSortedByDateA_Z(i)
            Next
            Array.Reverse(sLib_FilesSortedByDateZ_A, 0, max_file_idx + 1)
            Array.Sort(sLib_FilesSortedByNameA_Z, 0, max_file_idx + 1)
            Array.Sort(sLib_FilesSortedByNameZ_A, 0, max_file_idx + 1)
            ' The Z-A name list is the reverse of the sorted A-Z list.
            Array.Reverse(sLib_FilesSortedByNameZ_A, 0, max_file_idx + 1)
            For i = 0 To max_file_idx
                ' Cuts off the first 20 characters, expecting them to be the prepended date copy.
                ' After this the date lists hold the same entries as the name lists, only in
                ' another order.
                sLib_FilesSortedByDateA_Z(i) = sLib_FilesSortedByDateA_Z(i).Substring(20)
                sLib_FilesSortedByDateZ_A(i) = sLib_FilesSortedByDateZ_A(i).Substring(20)
            Next
            ' No file is selected yet, so the parameters stay hidden and the message label shows
            ' in their place.
            GrBoxLibraryParameters.Visible = False
            LbL_Big_Lib_Message.Visible = Not GrBoxLibraryParameters.Visible
            SetToolTipsSort_Lib()
            ' Sort_Lib_File fills the list box from the array chosen by the loaded sort state and
            ' writes that state back to the file.
            Sort_Lib_File()
        Catch ex As Exception
            ' Any failure, such as a missing library directory, is shown in a message box, and the
            ' list keeps whatever was built up to that point.
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text)
            ParamLockPW.Update_PW_Timeout()
        End Try
    End Sub
    ''' <summary>
    ''' Reports a malformed library file. It puts the error text into the big message label in place
    ''' of the hidden parameters, closes the file number and asks whether to leave the library
    ''' window. Yes closes this form. In every case the Yes or No answer is returned to the caller,
    ''' and the password timeout is refreshed both before and after the dialog.
    ''' </summary>
    Private Function Invalid_Library_File_structure _
                (ByVal i__FL As Integer, ByVal ErrorString As String) As DialogResult
        Dim DLG_Rslt As DialogResult
        Dim BigMessage As String
        ParamLockPW.Update_PW_Timeout()
        BigMessage = Messages.Invalid_LibFile + vbCrLf + ErrorString
        GrBoxLibraryParameters.Visible = False
        LbL_Big_Lib_Message.Visible = Not GrBoxLibraryParameters.Visible
        LbL_Big_Lib_Message.Text = BigMessage
        DLG_Rslt = System.Windows.Forms.MessageBox.Show(BigMessage + vbCr + _
                    Messages.DoUwantExitFromLib, _
                    CommonMessages.cAttention, _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Stop, _
                    MessageBoxDefaultButton.Button2)
        FileClose(i__FL)
        Select Case DLG_Rslt
            Case DialogResult.Yes
                FileClose(i__FL)
                Me.Close()
            Case DialogResult.No
        End Select

        ParamLockPW.Update_PW_Timeout()
        Return DLG_Rslt
    End Function
    ''' <summary>
    ''' Reads one field of a library file. Input takes the next delimited item and compares it with
    ''' the expected tag Param_Name, then the value is read with LineInput, trimmed, and put into
    ''' txtBox. Returns True when the tag matches and the value is usable, otherwise False. Paths
    ''' that reach the end without a Return also give False, the default for Boolean.
    ''' </summary>
    Private Function ReadLibraryString(ByVal i_FL As Integer, _
                          ByVal Param_Name As String, _
                          ByVal txtBox As TextBox) As Boolean
        Dim Buff_prm As String
        Try
            Input(i_FL, Buff_prm)
            If Buff_prm = Param_Name Then
                ' IMS is the last tag, and the lines after it optionally carry the real mV/V and
                ' the zero balance. This branch closes the file and returns True without writing
                ' txtBox.
                If Param_Name = "IMS" Then
                    Me.txtZeroBalance_REAL.Visible = False
                    Me.LbLZeroBalance.Visible = False
                    'zero balance
                    If Not EOF(i_FL) Then
                        Input(i_FL, Buff_prm)
                        Dim idx_LoadCellmV_V, idx_ZeroBalance As Integer
                        Dim l__string_Len, l__str_lib_REALmV_V As Integer
                        idx_LoadCellmV_V = -1
                        idx_ZeroBalance = -1
                        idx_LoadCellmV_V = Buff_prm.IndexOf("Load CellmV_V: ")
                        If idx_LoadCellmV_V >= 0 Then
                            l__str_lib_REALmV_V = "Load CellmV_V: ".Length
                            ' The real mV/V text replaces the list value that Select_Lib_file put
                            ' into txtLoadCellmV_V. A line without this marker leaves the zero
                            ' balance controls hidden.
                            Me.txtLoadCellmV_V.Text = Buff_prm.Substring(idx_LoadCellmV_V + l__str_lib_REALmV_V)
                            Input(i_FL, Buff_prm)
                            idx_ZeroBalance = Buff_prm.IndexOf("Zero Balance: ")
                            If idx_ZeroBalance >= 0 Then
                                l__string_Len = "Zero Balance: ".Length
                                Me.txtZeroBalance_REAL.Text = Buff_prm.Substring(idx_ZeroBalance + l__string_Len)
                            End If
                            Me.txtLoadCellmV_V.Visible = True
                            Me.txtZeroBalance_REAL.Visible = True
                            Me.LbLZeroBalance.Visible = True
                        End If
                    Else
                        Me.txtZeroBalance_REAL.Visible = False
                        Me.LbLZeroBalance.Visible = False
                    End If
                    FileClose(i_FL)
                    Return True
                End If
                txtBox.Text = Trim(LineInput(i_FL))
                ' The calibration name and the checksum are free text. Every other field must pass
                ' IsNumeric2, or the file is reported as malformed.
                If txtBox.Name = "txtCalib_Name" Or _
                   txtBox.Name = "txtLibraryCheckSum" Then
                    'calibration name
                    Return True
                End If
                If IsNumeric2(txtBox.Text) Then Return True
                If Invalid_Library_File_structure(i_FL, Param_Name) = DialogResult.Cancel Then
                    Me.Close()
                    Return False
                End If
            Else
                ' A wrong tag means the fields are not in the expected order. The box shows
                ' question marks. If the user stays and both selection indexes are equal and zero,
                ' PrevSelectedIndex becomes 1. With one file or fewer in the list, the form
                ' closes.
                FileClose(i_FL)
                txtBox.Text = "???????"
                GrBoxLibraryParameters.Visible = False
                If Invalid_Library_File_structure(i_FL, Param_Name) = DialogResult.Yes Then
                    Me.Close()
                    Return False
                End If
                If Lst_bx_LibraryFiles.Items.Count > 1 Then
                    'modified at 5-2-11
                    If PrevSelectedIndex = CurSelectedIndex Then
                        If PrevSelectedIndex = 0 Then PrevSelectedIndex = 1
                    End If
                Else
                    Me.Close()
                End If
                Return False
            End If
        Catch ex As Exception
            ' The runtime's end-of-file message is matched by its exact text, so a file that stops
            ' early is treated as malformed. Any other exception is shown as it is, with the
            ' parameters hidden.
            Dim str_exc As String
            FileClose(i_FL)
            str_exc = ex.Message
            Select Case str_exc
                Case "Input past end of file."
                    If Invalid_Library_File_structure(i_FL, Param_Name) = DialogResult.Cancel Then
                        Me.Close()
                        Return False
                    End If
                Case Else
                    GrBoxLibraryParameters.Visible = False
                    MessageBox.Show(str_exc, Me.Text)
            End Select
        End Try
    End Function
    ''' <summary>
    ''' Copies the displayed library values and the group's visibility into the Prev fields.
    ''' Restore_PrevParams2 writes the same set back.
    ''' </summary>
    Private Sub Save_PrevParams2()
        PrevGrBoxLibraryParameters = GrBoxLibraryParameters.Visible
        PrevCalib_name = txtCalib_Name.Text
        PrevCalib_LoadCellmV_V = txtLoadCellmV_V.Text
        PrevFull_Load_Cell_Capacity = txtLoadCellsCapacity.Text
        PrevMaximum_Applied_Capacity = txtMaximumLoad.Text
        PrevResolution = txtResolution.Text
        PrevZeroA2D = txtZeroA2D_LC.Text
        PrevGain = txtGain_LC.Text
        PrevUnit = txt_Unit.Text
    End Sub
    Private Sub Restore_PrevParams2()
        GrBoxLibraryParameters.Visible = PrevGrBoxLibraryParameters
        txtCalib_Name.Text = PrevCalib_name
        txtLoadCellmV_V.Text = PrevCalib_LoadCellmV_V
        txtLoadCellsCapacity.Text = PrevFull_Load_Cell_Capacity
        txtMaximumLoad.Text = PrevMaximum_Applied_Capacity
        txtResolution.Text = PrevResolution
        txtZeroA2D_LC.Text = PrevZeroA2D
        txtGain_LC.Text = PrevGain
        txt_Unit.Text = PrevUnit
    End Sub

    ''' <summary>
    ''' Copies the displayed texts, as converted for display, straight into the main form's
    ''' controls. The gain box carries the displayed reciprocal, not the raw file gain.
    ''' </summary>
    Private Sub Send_Library_Parameters_2_step2()
        GlobalConsts.Master_M_Form.txtCalib_Name.Text = Me.txtCalib_Name.Text
        GlobalConsts.Master_M_Form.txtLoadCellsCapacity.Text = Me.txtLoadCellsCapacity.Text
        GlobalConsts.Master_M_Form.txtMaximumLoad.Text = Me.txtMaximumLoad.Text
        GlobalConsts.Master_M_Form.CbxLoadCellmV_V.Text = Me.txtLoadCellmV_V.Text
        GlobalConsts.Master_M_Form.Cbx_Unit.Text = Me.txt_Unit.Text
        GlobalConsts.Master_M_Form.CbxResolution.Text = Me.txtResolution.Text
        GlobalConsts.Master_M_Form.LbLZeroA2D.Text = Me.txtZeroA2D_LC.Text
        GlobalConsts.Master_M_Form.LbLGainStep1Val.Text = Me.txtGain_LC.Text
    End Sub
    ''' <summary>
    ''' Returns the first selected index. With nothing selected, SelIdx keeps its initial value 0,
    ''' so 0 is returned while the list has items; an empty list gives -1.
    ''' </summary>
    Private Function GetSelectedIndex2() As Integer
        Dim FromIdx As Integer
        Dim SelIdx As Integer = Nothing
        For FromIdx = 0 To Lst_bx_LibraryFiles.Items.Count - 1
            If Lst_bx_LibraryFiles.GetSelected(FromIdx) Then
                SelIdx = FromIdx
                Exit For
            End If
        Next
        If SelIdx < Lst_bx_LibraryFiles.Items.Count Then
            Return SelIdx
        Else
            Return -1
        End If
    End Function
#Region "-----------------------------------------------------------------------------------------"

    ''' <summary>
    ''' Marks the calibration as coming from the library, sets the main form to step 5 and runs its
    ''' Next handler as if clicked, passing the main form's own Next button as sender.
    ''' </summary>
    Private Sub btnSaveToCard_Click(sender As System.Object,  _
                                    e As System.EventArgs)
        GlobalConsts.Master_M_Form.Text = "quadalio"
        GlobalConsts.Calib_From_Library_Flag = True
        GlobalConsts.Master_M_Form.CurStep = 5
        GlobalConsts.Master_M_Form.btnNext_Click(GlobalConsts.Master_M_Form.btnNext, e)
    End Sub
    ''' <summary>
    ''' Concatenates the raw library values in a fixed order for the checksum. Example: mV/V index
    ''' 2, capacity "500", maximum "400", resolution index 3, zero "8000", gain "0.0025" and unit
    ''' index 1 give "2500400380000.00251". It must run while the capacity boxes still hold the
    ''' unformatted file text.
    ''' </summary>
    Private Function Get_Check_Sum_L_ParamString() As String
        Dim lbr_param_str As String = ""
        Dim DUMMY_str As String = ""
        Dim STR__Step As String = ""
        lbr_param_str = lbr_param_str & Me.iLbr_LoadCellmV_V
        lbr_param_str = lbr_param_str & Me.txtLoadCellsCapacity.Text
        lbr_param_str = lbr_param_str & Me.txtMaximumLoad.Text
        lbr_param_str = lbr_param_str & Me.iLbr_ResolutionIndex
        lbr_param_str = lbr_param_str & Me.txtZeroA2D_LC.Text
        lbr_param_str = lbr_param_str & iLbr_Gain
        lbr_param_str = lbr_param_str & Me.iLbr_UnitIndex
        Return lbr_param_str
    End Function

    ''' <summary>
    ''' Loads the newly selected file. On success, delete and save on the shared library form follow
    ''' the password state. The save button's final state here comes from the load result alone.
    ''' Delete is disabled for results below -100, which are no selection (-1000) and the file
    ''' access failures (-101 to -103).
    ''' </summary>
    Private Sub Lst_bx_LibraryFiles_SelectedIndexChanged(sender As Object,  _
                                                         e As System.EventArgs _
                                                         ) Handles Lst_bx_LibraryFiles.SelectedIndexChanged
        Dim idx As Integer
        Dim ErrorStep As Boolean
        idx = Me.Select_Lib_file()

        ErrorStep = (idx < 0)
        If ErrorStep Then
        Else
            GlobalConsts.Lib_Calib_Form.btnDelete.Enabled = ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW
            GlobalConsts.Lib_Calib_Form.btnSaveToBoard.Enabled = ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW
        End If
        btnSaveToBoard.Enabled = (Not ErrorStep)
        If idx < -100 Then btnDelete.Enabled = False
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then maps the display entry back to its file name. It sets the
    ''' attributes to Normal so a read-only file can still be deleted, deletes the file, and checks
    ''' that it is gone before removing the entry from the list.
    ''' </summary>
    Private Sub btnDelete_Click _
                             ( ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                            Handles btnDelete.Click
        ParamLockPW.Update_PW_Timeout()
        Try
            Dim Selected_Lib_string As String
            Dim ShortLbr_FileName, ShortLbr_FilePath As String
            Selected_Lib_string = Lst_bx_LibraryFiles.SelectedItem
            Dim DLG_Rslt As DialogResult
            DLG_Rslt = MessageBox.Show(Messages.LibToDeleteSelectedFile + _
                                       Selected_Lib_string + "?", _
                                       CommonMessages.cAttention, _
                                       MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Question, _
                                       MessageBoxDefaultButton.Button2)
            If DLG_Rslt = DialogResult.Yes Then
                ' Example: the entry "Scale(0).Lbr" followed by dots and a date becomes
                ' "Scale(0).Lbr", which is combined with the library directory.
                ShortLbr_FileName = GetShortLibFileName(Selected_Lib_string)
                ShortLbr_FilePath = Path.Combine(GlobalConsts.Full_Library_Dir_name, ShortLbr_FileName)
                If System.IO.File.Exists(ShortLbr_FilePath) Then
                    Dim mybufFileAttributes As System.IO.FileAttributes = _
                        System.IO.File.GetAttributes(ShortLbr_FilePath)
                    System.IO.File.SetAttributes(ShortLbr_FilePath, System.IO.FileAttributes.Normal)
                    System.IO.File.Delete(ShortLbr_FilePath)
                    If Not System.IO.File.Exists(ShortLbr_FilePath) Then
                        Lst_bx_LibraryFiles.Items.Remove(Selected_Lib_string)
                        GrBoxLibraryParameters.Visible = False
                        Me.btnSaveToBoard.Enabled = False
                        Me.btnDelete.Enabled = False
                        ' When Library_File_Exists reports no library file, the window closes and
                        ' the main form's library button is disabled.
                        If Not GlobalConsts.Library_File_Exists Then
                            Me.Close()
                            GlobalConsts.Master_M_Form.btnLibrary.Enabled = False
                        End If
                    End If
                End If
            End If
            ParamLockPW.Update_PW_Timeout()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text)
        End Try
    End Sub
    Private Sub btnSaveToBoard_Click(sender As Object, e As System.EventArgs) _
                                                    Handles btnSaveToBoard.Click
        do_current_protocoll("Lib_Calib_Form.btnSaveToBoard_Click")
        ParamLockPW.Update_PW_Timeout()
        Dim DoSaveCalib_FromLib As Integer
        'this check is necessary because the library file can contain zero balance parameters when
        'the Master_M_Form.Flag_IMS_allows_FastDigCalib is FALSE
        If Me.txtZeroBalance_REAL.Visible Then
            'library has zero balance
            If Not GlobalConsts.Master_M_Form.Flag_IMS_allows_FastDigCalib Then
                'and IMS does not support the fast digital calibration
                Dim appended_to_message As String = ""
                appended_to_message = appended_to_message + Messages.LibNotSupportFastDCalib1 + vbCrLf
                appended_to_message = appended_to_message + Messages.LibNotSupportFastDCalib2 + vbCrLf
                appended_to_message = appended_to_message + Messages.LibNotSupportFastDCalib3 + vbCrLf
                appended_to_message = appended_to_message + Messages.LibNotSupportFastDCalib4
                MessageBox.Show(appended_to_message, CommonMessages.cAttention, MessageBoxButtons.OK)
                Return
            End If
        End If

        ' Stores the library zero A2D and the raw gain globally before the main form is updated.
        GlobalConsts.Library_Zero_A2D = Me.txtZeroA2D_LC.Text
        GlobalConsts.Library_Gain = Me.iLbr_Gain


        ' The snapshot must be taken before the update, so Restore_Parameters_Before_LibraryNew
        ' can undo the change if the board save returns zero or less or the window closes.
        Remember_Parameters_Before_LibraryNew()
        Update_Parameters_From_LibraryNew()
        ' A positive result from Is_new_calibration(1) starts the save: flags and a wait message
        ' are set on the main form and its buttons are disabled. Otherwise the user is told the
        ' parameters are the same, and nothing is sent from here.
        DoSaveCalib_FromLib = GlobalConsts.Master_M_Form.Is_new_calibration(1)
        If DoSaveCalib_FromLib > 0 Then
            GlobalConsts.Master_M_Form.Flag_Try_To_save_Calib_From_Library = True  '24-01-11
            GlobalConsts.Master_M_Form.lblErrMessage.Text = CommonMessages.WaitPlease_
            GlobalConsts.Master_M_Form.lblErrMessage.Visible = True
            GlobalConsts.Master_M_Form.lblErrMessage.Refresh()
            GlobalConsts.Master_M_Form.Flag_User_Clicked_save_Lib = True
            GlobalConsts.Master_M_Form.DisableButtonsAfterSaveLib(False)
        Else
            ParamLockPW.Update_PW_Timeout()
            Dim messageOnLibSave As String
            messageOnLibSave = Messages.sLibParamTheSame1
            messageOnLibSave = messageOnLibSave + vbCrLf + Messages.sLibParamTheSame2
            messageOnLibSave = messageOnLibSave + vbCrLf + Messages.sLibParamTheSame3
            MessageBox.Show(messageOnLibSave, CommonMessages.cAttention, _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            ParamLockPW.Update_PW_Timeout()
        End If
    End Sub
    Private Sub txtCalib_Name_GotFocus _
             (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCalib_Name.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub
    Private Sub txt_Unit_GotFocus _
            (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Unit.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub txtGain_LC_GotFocus _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGain_LC.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub
    Private Sub txtLibraryCheckSum_GotFocus _
           (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLibraryCheckSum.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub
    Private Sub txtLoadCellmV_V_GotFocus _
            (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoadCellmV_V.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub
    Private Sub txtResolution_GotFocus _
           (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtResolution.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub
    Private Sub txtZeroA2D_LC_GotFocus _
             (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZeroA2D_LC.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub
#End Region
#Region "---=== RE-CALIBRATION PROCEDURE ===-----------------------------"

    ''' <summary>
    ''' Writes the applied library calibration through the main form's Try_Save_To_Bord. On success,
    ''' it waits with a progress bar and then, on an LCIC port, reads all calibration parameters
    ''' back into the main form; on other ports it ends the application. A result of zero or less
    ''' restores the main form's previous values.
    ''' </summary>
    Public Sub Do_Calibration_From_library()
        Dim res_0102_save As Integer
        res_0102_save = GlobalConsts.Master_M_Form.Try_Save_To_Bord(2, Me.btnSaveToBoard, Me.ProgressBar1)
        If res_0102_save > 0 Then
            Me.ProgressBar1.Visible = True
            For i As Integer = 1 To 40
                Application.DoEvents()
                ' Example with Maximum 100: i = 1 gives 0, i = 2 gives 2.5, stored as 2 by
                ' banker's rounding, and i = 40 gives 97.5, stored as 98, so the bar stops just
                ' short of full. The 40 steps of 20 ms each give about 0.8 s of waiting while
                ' events keep being processed.
                Me.ProgressBar1.Value = (i - 1) / 40 * Me.ProgressBar1.Maximum
                GlobalConsts.Delay(20)
            Next
            Me.ProgressBar1.Visible = True
            ' The main form is disabled and its password timer stopped while all parameters are
            ' read back. After that, Next and Back are run with 100 ms delays between them, and
            ' the save flag and timeout message are cleared.
            If GlobalConsts.Master_M_Form.Is_LCIC_Port(GlobalConsts.Master_M_Form.m_LCICPort) Then
                GlobalConsts.Master_M_Form.Enabled = False
                GlobalConsts.Master_M_Form.TimerPasswordTimeout.Enabled = False
                GlobalConsts.Master_M_Form.LbLTimeoutMessage.Text = CommonMessages.WaitPlease_
                GlobalConsts.Master_M_Form.Flag_Vibration_for_TimeoutMessage = True
                GlobalConsts.Master_M_Form.Read_All_Calib_Parameters(1)
                GlobalConsts.Master_M_Form.Enabled = True
                GlobalConsts.Master_M_Form.TimerPasswordTimeout.Enabled = True
                GlobalConsts.Master_M_Form.Show_Step_Number(1)
                Delay(100)
                GlobalConsts.Master_M_Form.btnNext__Click()
                GlobalConsts.Master_M_Form.CurStep = GlobalConsts.Master_M_Form.CurStep
                Delay(100)
                GlobalConsts.Master_M_Form.btnBack__Click()
                GlobalConsts.Save_Calibration_Flag = False
                GlobalConsts.Master_M_Form.LbLTimeoutMessage.Text = ""
            Else
                Do_End_Application()
            End If
        Else
            Restore_Parameters_Before_LibraryNew()
        End If

    End Sub
#End Region
    Public Sub Do_txt_enabled(ByVal FT As Boolean)

    End Sub

    Private Sub Lib_CalibForm_Move(sender As Object, e As System.EventArgs) Handles MyBase.Move
        ParamLockPW.Update_PW_Timeout()
    End Sub
    ''' <summary>
    ''' Loads the selected list entry's file into the parameter boxes. Returns 0 on success. A
    ''' negative code from -1 to -11 names the field that failed, in file order Calib_Name,
    ''' Calib_LoadCellmV_V, Full Load Cell(s) Capacity, Maximum Applied Capacity, Resolution,
    ''' ZeroA2D, Gain, Unit, LibraryCheckSum, IMS (-10 is not used). Other results are -12 for a
    ''' checksum mismatch, -1000 for no selection, and -101, -102 or -103 for end-of-file, sharing
    ''' and other exceptions.
    ''' </summary>
    Public Function Select_Lib_file() As Integer
        Dim i_FL As Integer
        Dim lbr__PATH_string As String
        Dim sLib_File_Pb_Tooltip As String
        ParamLockPW.Update_PW_Timeout()
        Dim ErrorValue As Integer = 0
        Try
            ' FreeFile gives an unused file number. Each ReadLibraryString call advances the same
            ' open file.
            i_FL = FreeFile()
            btnDelete.Enabled = ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW
            btnSaveToBoard.Enabled = ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW
            PrevSelectedIndex = CurSelectedIndex
            CurSelectedIndex = Lst_bx_LibraryFiles.SelectedIndex
            If CurSelectedIndex < 0 Then
                ErrorValue = -1000
                Return ErrorValue
            End If
            Dim SortedLbr__FileName As String
            Dim p__start_point_of_bad_text As Integer
            SortedLbr__FileName = Lst_bx_LibraryFiles.SelectedItem.ToString
            lbr__PATH_string = Path.Combine(GlobalConsts.Full_Library_Dir_name, SortedLbr__FileName)
            do_current_protocoll("File selected from Library: " + vbNewLine + SortedLbr__FileName)
            ' Display entries carry dots and a date after the name, so cutting the combined path
            ' at the first "..." leaves the real file path. Example: Lib\Scale(0).Lbr followed by
            ' dots and a date becomes Lib\Scale(0).Lbr.
            p__start_point_of_bad_text = lbr__PATH_string.IndexOf("...")
            If p__start_point_of_bad_text > 0 Then lbr__PATH_string = lbr__PATH_string.Substring(0, p__start_point_of_bad_text)
            FileClose(i_FL)
            FileOpen(i_FL, lbr__PATH_string, OpenMode.Input, OpenAccess.Read, OpenShare.Default)
            Dim dateTime0 As DateTime
            Dim strDateTime0 As String
            dateTime0 = File.GetLastWriteTime(lbr__PATH_string)
            strDateTime0 = GlobalConsts.Get_DateTime(dateTime0)
            toolTip_Lib2.SetToolTip(Lst_bx_LibraryFiles, _
                                Tooltips.TipSelectedFileWasModified + strDateTime0)
            ' Prepared before reading so the end-of-file handler can show it. XXXXX is the
            ' placeholder replaced by the path.
            sLib_File_Pb_Tooltip = Tooltips.sSelectedFileHasBadStructure
            sLib_File_Pb_Tooltip = sLib_File_Pb_Tooltip.Replace("XXXXX", lbr__PATH_string)

            ' Hidden until every field and the checksum pass.
            GrBoxLibraryParameters.Visible = False
            If ReadLibraryString(i_FL, "Calib_Name", txtCalib_Name) Then
                If ReadLibraryString(i_FL, "Calib_LoadCellmV_V", txtLoadCellmV_V) Then
                    ' The file stores the mV/V as an index into the main form's mV/V list, and the
                    ' box is switched to that item's text. An index outside the list throws and
                    ' ends up in the handler below.
                    iLbr_LoadCellmV_V = Convert.ToInt32(txtLoadCellmV_V.Text)
                    txtLoadCellmV_V.Text = CStr(GlobalConsts.Master_M_Form.CbxLoadCellmV_V.Items(iLbr_LoadCellmV_V))
                    If ReadLibraryString(i_FL, "Full Load Cell(s) Capacity", txtLoadCellsCapacity) Then
                        If ReadLibraryString(i_FL, "Maximum Applied Capacity", txtMaximumLoad) Then
                            If ReadLibraryString(i_FL, "Resolution", txtResolution) Then
                                ' The resolution is also stored as an index, here into
                                ' ResolutionCalib. Its numeric value is kept for formatting the
                                ' capacities later.
                                iLbr_ResolutionIndex = CInt(txtResolution.Text)
                                txtResolution.Text = GlobalConsts.ResolutionCalib(iLbr_ResolutionIndex)
                                Dim fResolution As Single
                                fResolution = CSng(txtResolution.Text)
                                If ReadLibraryString(i_FL, "ZeroA2D", txtZeroA2D_LC) Then
                                    If ReadLibraryString(i_FL, "Gain", txtGain_LC) Then
                                        iLbr_Gain = txtGain_LC.Text
                                        ' The gain is shown as its reciprocal rounded to a whole
                                        ' number. Example: a stored gain of 0.0025 is shown as
                                        ' 400. The raw text stays in iLbr_Gain.
                                        txtGain_LC.Text = (1 / CDbl(iLbr_Gain)).ToString("0")
                                        If ReadLibraryString(i_FL, "Unit", txt_Unit) Then
                                            ' The unit index picks the text from the main form's
                                            ' unit list, and the three unit labels show it.
                                            iLbr_UnitIndex = CInt(txt_Unit.Text)
                                            txt_Unit.Text = CStr(GlobalConsts.Master_M_Form.Cbx_Unit.Items(iLbr_UnitIndex))
                                            LbLUnitFull.Text = txt_Unit.Text
                                            LbLUnitMax.Text = txt_Unit.Text
                                            LbLUnitResolution.Text = txt_Unit.Text
                                            ' Cleared before reading, so the box holds no value
                                            ' from a previously selected file.
                                            txtLibraryCheckSum.Text = ""
                                            If ReadLibraryString(i_FL, "LibraryCheckSum", txtLibraryCheckSum) Then
                                                ' The IMS tag closes the file. txtCalib_Name only
                                                ' fills the argument and is not written in that
                                                ' branch.
                                                If ReadLibraryString(i_FL, "IMS", txtCalib_Name) Then 'this dummy usage is for IMS verification
                                                    Dim CheckSum As String
                                                    ' The checksum is recomputed from the raw file
                                                    ' values before the capacities are reformatted, so
                                                    ' both sides see the same text. Any difference is
                                                    ' reported as a changed file and returns -12.
                                                    CheckSum = _
                                                       GlobalConsts.Master_M_Form.Get_Check_Sum_4_Library(Get_Check_Sum_L_ParamString)
                                                    If CheckSum <> txtLibraryCheckSum.Text Then
                                                        MessageBox.Show(Messages.LibFileChangedOut, _
                                                                        CommonMessages.cAttention, _
                                                                        MessageBoxButtons.OK)
                                                        ParamLockPW.Update_PW_Timeout()
                                                        GrBoxLibraryParameters.Visible = False
                                                        ErrorValue = -12
                                                        Return ErrorValue
                                                    End If
                                                    GrBoxLibraryParameters.Visible = True
                                                    LbL_Big_Lib_Message.Text = ""
                                                    LbL_Big_Lib_Message.Visible = Not GrBoxLibraryParameters.Visible
                                                    Dim l__numberFORMAT As String
                                                    ' Capacity and maximum load are reformatted with the
                                                    ' pattern Get_Resolution_Format returns for the
                                                    ' resolution value.
                                                    l__numberFORMAT = GlobalConsts.Master_M_Form.Get_Resolution_Format(fResolution)
                                                    Me.txtLoadCellsCapacity.Text = _
                                                         CSng(txtLoadCellsCapacity.Text).ToString(l__numberFORMAT)
                                                    Me.txtMaximumLoad.Text = _
                                                         CSng(txtMaximumLoad.Text).ToString(l__numberFORMAT)
                                                    ErrorValue = 0
                                                    Return ErrorValue '"Library file selected"
                                                Else
                                                    ErrorValue = -11
                                                    Return ErrorValue
                                                End If
                                            Else
                                                ErrorValue = -9
                                                Return ErrorValue
                                            End If
                                        Else
                                            ErrorValue = -8
                                            Return ErrorValue
                                        End If
                                    Else
                                        ErrorValue = -7
                                        Return ErrorValue
                                    End If
                                Else
                                    ErrorValue = -6
                                    Return ErrorValue
                                End If
                            Else
                                ErrorValue = -5
                                Return ErrorValue
                            End If
                        Else
                            ErrorValue = -4
                            Return ErrorValue
                        End If

                    Else
                        ErrorValue = -3
                        Return ErrorValue
                    End If
                Else
                    ErrorValue = -2
                    Return ErrorValue
                End If
            Else
                ErrorValue = -1
                Return ErrorValue
            End If
        Catch ex As Exception
            FileClose(i_FL)
            ' Only the first 23 characters are compared. That is enough to tell the runtime's
            ' end-of-file message from the sharing message that begins "The process cannot acce".
            Dim BufErrMessag As String = ex.Message.Substring(0, 23)
            Dim bufErrMessag2 As String = ""
            Select Case BufErrMessag
                Case "Input past end of file."
                    ErrorValue = -101
                    bufErrMessag2 = sLib_File_Pb_Tooltip
                Case "The process cannot acce"
                    bufErrMessag2 = _
                           Tooltips.TipsSelected_Lib_file_Problem3.Replace("XXXXX", lbr__PATH_string)
                    GrBoxLibraryParameters.Visible = False
                    LbL_Big_Lib_Message.Text = bufErrMessag2
                    LbL_Big_Lib_Message.Visible = Not GrBoxLibraryParameters.Visible
                    toolTip_Lib2.SetToolTip(Lst_bx_LibraryFiles, _
                                            bufErrMessag2)
                    ErrorValue = -102
                    FileClose(i_FL) 'mod at 04-40-11
                Case Else
                    ErrorValue = -103
                    Dim tooltipTemplate As String = _
                        "Error while accessing the file XXXXX."
                    bufErrMessag2 = tooltipTemplate.Replace("XXXXX", lbr__PATH_string)
            End Select

            ' Every error path ends with the message in the big label, which shows whenever the
            ' group is hidden, and in the list box tooltip.
            LbL_Big_Lib_Message.Text = bufErrMessag2
            LbL_Big_Lib_Message.Visible = Not GrBoxLibraryParameters.Visible
            toolTip_Lib2.SetToolTip(Lst_bx_LibraryFiles, bufErrMessag2)
            Return ErrorValue
        End Try
        Return ErrorValue
    End Function
    ''' <summary>
    ''' Pushes the displayed library values into the main form's controls and working fields. The
    ''' visibility of the zero balance box decides whether fast digital calibration is checked. When
    ''' it is, the real mV/V and zero balance are copied and Next is disabled; otherwise the mV/V
    ''' goes to the list box if it is numeric.
    ''' </summary>
    Public Sub Update_Parameters_From_LibraryNew()
        GlobalConsts.Master_M_Form.txtCalib_Name.Text = Me.txtCalib_Name.Text
        GlobalConsts.Master_M_Form.Cbx_Unit.Text = Me.txt_Unit.Text
        GlobalConsts.Master_M_Form.txtLoadCellsCapacity.Text = Me.txtLoadCellsCapacity.Text
        GlobalConsts.Master_M_Form.txtMaximumLoad.Text = Me.txtMaximumLoad.Text
        GlobalConsts.Master_M_Form.CbxResolution.Text = Me.txtResolution.Text
        GlobalConsts.Master_M_Form.ChkFast_digital_calibration.Checked = Me.txtZeroBalance_REAL.Visible
        If Me.txtZeroBalance_REAL.Visible Then
            GlobalConsts.Master_M_Form.txtZeroBalance_REAL.Text = Me.txtZeroBalance_REAL.Text
            GlobalConsts.Master_M_Form.txtLoadCellmV_V_REAL.Text = Me.txtLoadCellmV_V.Text
            GlobalConsts.Master_M_Form.btnNext.Enabled = False
            GlobalConsts.Master_M_Form.iZeroA2D_new = CInt(Me.txtZeroA2D_LC.Text)
            GlobalConsts.Master_M_Form.Zero_A2D_Final = CInt(Me.txtZeroA2D_LC.Text)
            GlobalConsts.Master_M_Form.Gain_Final = Me.txtGain_LC.Text
        Else
            GlobalConsts.Master_M_Form.Gain_Final = Me.txtGain_LC.Text
            GlobalConsts.Master_M_Form.iZeroA2D_new = CInt(Me.txtZeroA2D_LC.Text)
            GlobalConsts.Library_Zero_A2D = CInt(Me.txtZeroA2D_LC.Text)
            GlobalConsts.Master_M_Form.Zero_A2D_Final = CInt(Me.txtZeroA2D_LC.Text)
            If IsNumeric2(Me.txtLoadCellmV_V.Text) Then
                GlobalConsts.Master_M_Form.CbxLoadCellmV_V.Text = Me.txtLoadCellmV_V.Text
            Else
                GlobalConsts.Master_M_Form.fCurLoadCellmV_V_new = 0
            End If
        End If
        ' This last assignment replaces the values set in both branches, so Gain_Final ends as the
        ' raw file gain text rather than the displayed reciprocal.
        GlobalConsts.Master_M_Form.Gain_Final = Me.iLbr_Gain
    End Sub
    ''' <summary>
    ''' Converts the displayed values to numbers in the main form's *_new fields. CSng and CInt
    ''' throw on non-numeric text, so capacity, maximum, resolution, zero A2D, zero balance and the
    ''' second mV/V conversion all need numeric text. Only the first mV/V conversion is guarded by
    ''' IsNumeric2.
    ''' </summary>
    Public Sub Update_Parameters_From_Library()
        GlobalConsts.Master_M_Form.sCur_Calib_Name_New = Me.txtCalib_Name.Text

        If IsNumeric2(Me.txtLoadCellmV_V.Text) Then
            GlobalConsts.Master_M_Form.fCurLoadCellmV_V_new = CSng(Me.txtLoadCellmV_V.Text)
        Else
            GlobalConsts.Master_M_Form.fCurLoadCellmV_V_new = 0
        End If

        GlobalConsts.Master_M_Form.sCur_Unit_new = Me.txt_Unit.Text
        GlobalConsts.Master_M_Form.fCurLoadCellsCapacity_new = CSng(Me.txtLoadCellsCapacity.Text)
        GlobalConsts.Master_M_Form.fCurMaximumLoad_new = CSng(Me.txtMaximumLoad.Text)
        GlobalConsts.Master_M_Form.fCurResolution_new = CSng(Me.txtResolution.Text)
        GlobalConsts.Master_M_Form.dGain_new = CDbl(Me.iLbr_Gain)
        GlobalConsts.Master_M_Form.iZeroA2D_new = CInt(Me.txtZeroA2D_LC.Text)
        GlobalConsts.Library_Zero_A2D = CInt(Me.txtZeroA2D_LC.Text)
        'added at 03-13-11
        '============================================
        GlobalConsts.Master_M_Form.fZeroBalance_REAL_New = CSng(Me.txtZeroBalance_REAL.Text)
        '=================================================
        GlobalConsts.Master_M_Form.fLoadCellmV_V_REAL_New = CSng(Me.txtLoadCellmV_V.Text)
        GlobalConsts.Master_M_Form.ChkFast_digital_calibration.Checked = Me.txtZeroBalance_REAL.Visible
    End Sub
    ''' <summary>
    ''' Writes the snapshot back into the main form only while one is held, then clears Flag_BL so a
    ''' later Remember takes a fresh snapshot. The mV/V goes to the real-value box or to the list
    ''' box, depending on the saved fast calibration state.
    ''' </summary>
    Public Sub Restore_Parameters_Before_LibraryNew()
        If Flag_BL Then
            GlobalConsts.Master_M_Form.ChkFast_digital_calibration.Checked = bchkFastCalib_BL_old
            GlobalConsts.Master_M_Form.txtCalib_Name.Text = sCur_Calib_Name_BL_old
            If bchkFastCalib_BL_old Then
                GlobalConsts.Master_M_Form.txtLoadCellmV_V_REAL.Text = CStr(ftxtLoadCellmV_V_REAL_BL_old)
            Else
                GlobalConsts.Master_M_Form.CbxLoadCellmV_V.Text = CStr(fcbxLoadCellmV_V_BL_old)
            End If
            GlobalConsts.Master_M_Form.Cbx_Unit.Text = sCur_Unit_BL_old
            GlobalConsts.Master_M_Form.txtLoadCellsCapacity.Text = CStr(fCurLoadCellsCapacity_BL_old)
            GlobalConsts.Master_M_Form.txtMaximumLoad.Text = CStr(fCurMaximumLoad_BL_old)
            GlobalConsts.Master_M_Form.CbxResolution.Text = CStr(fCurResolution_BL_old)
            GlobalConsts.Master_M_Form.dGain_new = dGain_BL_old
            GlobalConsts.Master_M_Form.iZeroA2D_new = iZeroA2D_BL_Old
            GlobalConsts.Master_M_Form.Zero_A2D_Final = iZeroA2D_BL_Old
            'next lines added at 03-13-11
            '============================================
            GlobalConsts.Master_M_Form.txtZeroBalance_REAL.Text = CStr(fZeroBalance_REAL_Old)
            GlobalConsts.Master_M_Form.txtLoadCellmV_V_REAL.Text = CStr(fLoadCellmV_V_REAL_old)
            '============================================
            Flag_BL = False
        End If
    End Sub

    ''' <summary>
    ''' Takes the snapshot only once. Further calls before a restore return at once, so the first
    ''' saved state survives repeated library applies.
    ''' </summary>
    Public Sub Remember_Parameters_Before_LibraryNew()
        If Flag_BL Then Exit Sub
        Flag_BL = True
        Dim fcurLoadCellmV_V_BL_old As Single
        Dim fCurZeroA2DBL_Old As Single
        fcurLoadCellmV_V_BL_old = GlobalConsts.Master_M_Form.fcbxCurLoadCellmV_V_new
        fCurZeroA2DBL_Old = GlobalConsts.Master_M_Form.iZeroA2D_new
        bchkFastCalib_BL_old = GlobalConsts.Master_M_Form.ChkFast_digital_calibration.Checked
        sCur_Calib_Name_BL_old = GlobalConsts.Master_M_Form.txtCalib_Name.Text
        'load cell mV/V
        If Not bchkFastCalib_BL_old Then
            If IsNumeric2(GlobalConsts.Master_M_Form.CbxLoadCellmV_V.Text) Then
                fcbxLoadCellmV_V_BL_old = CSng(GlobalConsts.Master_M_Form.CbxLoadCellmV_V.Text)
            Else
                ' Non-numeric list text is saved as 1. With Option Strict Off, the string "1" is
                ' converted to Single.
                fcbxLoadCellmV_V_BL_old = "1"
            End If
        Else
            ftxtLoadCellmV_V_REAL_BL_old = CSng(GlobalConsts.Master_M_Form.txtLoadCellmV_V_REAL.Text)
        End If
        sCur_Unit_BL_old = GlobalConsts.Master_M_Form.Cbx_Unit.Text
        ' CSng throws on non-numeric text, so these main form boxes must hold numbers when a
        ' library file is applied.
        fCurLoadCellsCapacity_BL_old = CSng(GlobalConsts.Master_M_Form.txtLoadCellsCapacity.Text)
        fCurMaximumLoad_BL_old = CSng(GlobalConsts.Master_M_Form.txtMaximumLoad.Text)
        fCurResolution_BL_old = CSng(GlobalConsts.Master_M_Form.CbxResolution.Text)
        dGain_BL_old = GlobalConsts.Master_M_Form.dGain_new
        iZeroA2D_BL_Old = GlobalConsts.Master_M_Form.iZeroA2D_new
        fZeroBalance_REAL_Old = CSng(GlobalConsts.Master_M_Form.txtZeroBalance_REAL.Text)
        fLoadCellmV_V_REAL_old = CSng(GlobalConsts.Master_M_Form.txtLoadCellmV_V_REAL.Text)
    End Sub

    Private Sub RB_Date_Click(ByVal sender As System.Object,  _
                              ByVal e As System.EventArgs _
                              ) Handles RB_Date.Click
        ' The click re-sorts the list, and the checked radio button selects date or name ordering
        ' in Sort_Lib_File.
        do_current_protocoll("RB_Date_Click")
        Me.Sort_Lib_File()
    End Sub

    Private Sub RB_Name_Click(ByVal sender As System.Object,  _
                              ByVal e As System.EventArgs _
                              ) Handles RB_Name.Click
        do_current_protocoll("RB_Name_Click")
        Me.Sort_Lib_File()
    End Sub

    ''' <summary>
    ''' The clicked picture becomes the active direction: it gets a sunken border, a no-entry cursor
    ''' and its frame label shown, while the other picture gets a flat border, a hand cursor and a
    ''' hidden frame. Sort_Lib_File reads LbLBG_A_Z.Visible as the direction, so the frames also
    ''' hold the sort state. An object with any other name changes nothing here, but the list is
    ''' still re-sorted.
    ''' </summary>
    Public Sub Set_A_Z_Sort_Status(ByVal Obj As Object)
        If Obj.Name = "PicA_Z" Then
            PicA_Z.BorderStyle = BorderStyle.Fixed3D
            PicA_Z.Cursor = Cursors.No
            LbLBG_A_Z.Visible = True
            PicZ_A.BorderStyle = BorderStyle.FixedSingle
            PicZ_A.Cursor = Cursors.Hand
            LBLBG_Z_A.Visible = Not LbLBG_A_Z.Visible
        ElseIf Obj.Name = "PicZ_A" Then
            PicZ_A.BorderStyle = BorderStyle.Fixed3D
            PicZ_A.Cursor = Cursors.No
            PicA_Z.BorderStyle = BorderStyle.FixedSingle
            PicA_Z.Cursor = Cursors.Hand
            LBLBG_Z_A.Visible = True
            LbLBG_A_Z.Visible = Not LBLBG_Z_A.Visible
        End If
        Me.Sort_Lib_File()
    End Sub

    ''' <summary>
    ''' Sizes the frame label BorderWidth larger on every side and centers it on the picture.
    ''' Example: a 22x33 picture at (79,10) with width 3 gives a 28x39 frame at (76,7).
    ''' </summary>
    Public Sub Do_Fine_Border_For_PicA_Z(ByVal BorderWidth As Integer)
        LbLBG_A_Z.Width = PicA_Z.Width + 2 * BorderWidth
        LbLBG_A_Z.Height = PicA_Z.Height + 2 * BorderWidth
        LbLBG_A_Z.Top = PicA_Z.Top - BorderWidth
        LbLBG_A_Z.Left = PicA_Z.Left - BorderWidth
    End Sub

    Public Sub Do_Fine_Border_For_PicZ_A(ByVal BorderWidth As Integer)
        LBLBG_Z_A.Width = PicZ_A.Width + 2 * BorderWidth
        LBLBG_Z_A.Height = PicZ_A.Height + 2 * BorderWidth
        LBLBG_Z_A.Top = PicZ_A.Top - BorderWidth
        LBLBG_Z_A.Left = PicZ_A.Left - BorderWidth
    End Sub

    Private Sub PicA_Z_Click(sender As Object, e As EventArgs) Handles PicA_Z.Click
        Set_A_Z_Sort_Status(sender)
    End Sub
    Private Sub PicZ_A_Click(sender As Object, e As EventArgs) Handles PicZ_A.Click
        Set_A_Z_Sort_Status(sender)
    End Sub
    ''' <summary>
    ''' Rebuilds the list from the array that matches the direction and key, keeps the selected
    ''' entry selected, then saves the state and updates the tooltips. Any exception is only logged.
    ''' </summary>
    Public Sub Sort_Lib_File()
        Dim idx As Integer
        Dim idx2 As Integer
        Dim CurSelectedItem As String
        Try
            idx = Lst_bx_LibraryFiles.SelectedIndex
            If idx >= 0 Then CurSelectedItem = CStr(Lst_bx_LibraryFiles.Items(idx))
            Lst_bx_LibraryFiles.Items.Clear()
            Dim max_idx As Integer
            max_idx = sLib_FilesSortedByDateA_Z.Length - 1
            If LbLBG_A_Z.Visible Then
                If RB_Date.Checked Then
                    For idx2 = 0 To max_idx
                        Lst_bx_LibraryFiles.Items.Add(sLib_FilesSortedByDateA_Z(idx2))
                    Next
                Else
                    For idx2 = 0 To max_idx
                        Lst_bx_LibraryFiles.Items.Add(sLib_FilesSortedByNameA_Z(idx2))
                    Next
                End If
            Else
                If RB_Date.Checked Then
                    For idx2 = 0 To max_idx
                        Lst_bx_LibraryFiles.Items.Add(sLib_FilesSortedByDateZ_A(idx2))
                    Next
                Else
                    For idx2 = 0 To max_idx
                        Lst_bx_LibraryFiles.Items.Add(sLib_FilesSortedByNameZ_A(idx2))
                    Next
                End If
            End If
            If idx >= 0 Then
                ' FindString returns the first item that starts with the saved text. The entries
                ' are the same strings in another order, so the same file is selected again, which
                ' raises SelectedIndexChanged and reloads it. A result of -1 clears the selection.
                idx2 = Lst_bx_LibraryFiles.FindString(CurSelectedItem)
                Lst_bx_LibraryFiles.SelectedIndex = idx2
            End If
            SaveToFileLibSort()
            SetToolTipsSort_Lib()
        Catch ex As Exception
            GlobalConsts.Add_to_LogFile("Sort_Lib_File: ex=" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the sort state from a four-line file: a header line, "LbLBG_A_Z.Visible:" with True or
    ''' False, "RB_Date.Checked:" with True or False, and an end line. Unexpected lines are only
    ''' logged and leave the current state.
    ''' </summary>
    Public Sub ReadFileLibSort()
        Dim buf_string As String
        Dim i_FL As Integer
        Do
            Try
                If File.Exists(csCALIB_LIB_TXT) Then
                    i_FL = FreeFile()
                    FileOpen(i_FL, csCALIB_LIB_TXT, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
                    buf_string = LineInput(i_FL)
                    buf_string = LineInput(i_FL)
                    If buf_string.IndexOf("LbLBG_A_Z.Visible:") >= 0 Then
                        ' 18 is the length of "LbLBG_A_Z.Visible:". The marker is expected at the
                        ' start of the line.
                        buf_string = buf_string.Substring(18) 'LbLBG_A_Z.Visible
                        If buf_string = "True" Then
                            LbLBG_A_Z.Visible = True
                        Else
                            LbLBG_A_Z.Visible = False
                            ' Only this branch shows the Z-A frame. The True case leaves the Z-A
                            ' frame as Create_Lib_Files_List set it, hidden.
                            LBLBG_Z_A.Visible = True
                        End If
                    Else : GlobalConsts.Add_to_LogFile("ReadFileLibSort if1")
                    End If
                    buf_string = LineInput(i_FL)    'RB_Date.Checked:
                    If buf_string.IndexOf("RB_Date.Checked:") >= 0 Then
                        ' 16 is the length of "RB_Date.Checked:".
                        buf_string = buf_string.Substring(16) 'RB_Date.Checked
                        If buf_string = "True" Then RB_Date.Checked = True Else RB_Date.Checked = False
                    Else : GlobalConsts.Add_to_LogFile("ReadFileLibSort if2")
                    End If
                    buf_string = LineInput(i_FL)
                    FileClose(i_FL)
                Else
                    ' When the file is missing, the defaults are A-Z by name, and the file is
                    ' created with them.
                    LbLBG_A_Z.Visible = True
                    RB_Date.Checked = False
                    SaveToFileLibSort()
                End If
                Flag_No_Access_to_CALIB_LIB = False
            Catch ex As Exception
                FileClose(i_FL)
                Dim DlgResult As DialogResult
                DlgResult = NoAccess_MessageBox()
                If DlgResult = System.Windows.Forms.DialogResult.Yes Then Continue Do
                Flag_No_Access_to_CALIB_LIB = True
                LbLBG_A_Z.Visible = True
                RB_Date.Checked = False
            End Try
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Writes the sort state in the layout ReadFileLibSort reads: a first line, the A-Z marker,
    ''' the date choice and an end line. Nothing is written while the file was found unreachable.
    ''' </summary>
    Public Sub SaveToFileLibSort()
        If Flag_No_Access_to_CALIB_LIB Then Exit Sub
        Try
            ' The whole file is rewritten on every call, and Sort_Lib_File calls this after each
            ' re-sort.
            File.WriteAllLines(csCALIB_LIB_TXT, New String() {csCALIB_LIB_TXT & " Begin", _
                "LbLBG_A_Z.Visible:" & LbLBG_A_Z.Visible.ToString(), "RB_Date.Checked:" & RB_Date.Checked.ToString(), csCALIB_LIB_TXT & " End"})
        Catch ex As Exception
            GlobalConsts.Add_to_LogFile("SaveToFileLibSort: ex=" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Both radio buttons share one text picked by the current key and direction. The inactive
    ''' direction picture gets its own text, and the active picture's tooltip is cleared.
    ''' </summary>
    Public Sub SetToolTipsSort_Lib()
        If RB_Date.Checked Then
            If LbLBG_A_Z.Visible Then
                toolTip_Lib2.SetToolTip(RB_Date, Tooltips.ToolTipTextNameA_Z)
                toolTip_Lib2.SetToolTip(RB_Name, Tooltips.ToolTipTextNameA_Z)
                toolTip_Lib2.SetToolTip(PicZ_A, Tooltips.ToolTipTextZ_ADate)
                toolTip_Lib2.SetToolTip(PicA_Z, "")
            Else
                toolTip_Lib2.SetToolTip(RB_Date, Tooltips.ToolTipTextNameZ_A)
                toolTip_Lib2.SetToolTip(RB_Name, Tooltips.ToolTipTextNameZ_A)
                toolTip_Lib2.SetToolTip(PicA_Z, Tooltips.ToolTipTextA_ZDate)
                toolTip_Lib2.SetToolTip(PicZ_A, "")
            End If
        Else
            If LbLBG_A_Z.Visible Then
                toolTip_Lib2.SetToolTip(RB_Date, Tooltips.ToolTipTextDateA_Z)
                toolTip_Lib2.SetToolTip(RB_Name, Tooltips.ToolTipTextDateA_Z)
                toolTip_Lib2.SetToolTip(PicZ_A, Tooltips.ToolTipTextZ_AName)
                toolTip_Lib2.SetToolTip(PicA_Z, "")
            Else
                toolTip_Lib2.SetToolTip(RB_Date, Tooltips.ToolTipTextDateZ_A)
                toolTip_Lib2.SetToolTip(RB_Name, Tooltips.ToolTipTextDateZ_A)
                toolTip_Lib2.SetToolTip(PicA_Z, Tooltips.ToolTipTextA_ZName)
                toolTip_Lib2.SetToolTip(PicZ_A, "")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the sort-file problem message, with the file name put in place of XXXXX, and asks Yes
    ''' or No. ReadFileLibSort treats Yes as a retry.
    ''' </summary>
    Public Function NoAccess_MessageBox() As DialogResult
        Dim BigMessage As String = ""
        BigMessage = BigMessage + Messages.sSort_Lib_file_Problem1.Replace("XXXXX", csCALIB_LIB_TXT) + vbCrLf
        BigMessage = BigMessage + Messages.sSort_Lib_file_Problem2 + vbCrLf
        BigMessage = BigMessage + Messages.sSort_Lib_file_Problem3 + vbCrLf
        BigMessage = BigMessage + vbCrLf
        BigMessage = BigMessage + Messages.sSort_Lib_file_Problem5 + vbCrLf
        BigMessage = BigMessage + Messages.sSort_Lib_file_Problem6 + vbCrLf
        Return MessageBox.Show(BigMessage, CommonMessages.cAttention, _
                    MessageBoxButtons.YesNo)
    End Function

    Private Sub Lib_CalibForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Key presses on the form are passed to Control_KeyUp for the save shortcut.
        Control_KeyUp(e)
    End Sub

    Private Sub Control_KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        '   Define the Ctrl+Shift+A key combination to
        '   save new calibration or update the existing one.
        If e.Control And e.Shift And e.KeyCode = Keys.A Then
            Save_to_lib_Current_Calibration()
        End If
    End Sub
    ''' <summary>
    ''' Saves the main form's current calibration as a new library file. It exits without writing
    ''' when Is_new_calibration(1) is positive. Otherwise the form turns green while the main form's
    ''' Save_Calib_2_Library writes the file and the list is rebuilt, then returns to the normal
    ''' color after about 555 ms.
    ''' </summary>
    Public Sub Save_to_lib_Current_Calibration()
        Dim full_lib_file_nam, lib_fn As String
        Dim iter As Integer

        Remember_Parameters_Before_LibraryNew()
        If GlobalConsts.Master_M_Form.Is_new_calibration(1) > 0 Then
            Exit Sub
        End If
        Dim Added_in_part As String
        ' Picks the first free name of the form calibration name + (n).Lbr, with n counting from
        ' 0. Example: with "Scale(0).Lbr" already present, "Scale(1).Lbr" is used. The directory
        ' is created if it is missing.
        Do
            Added_in_part = "(" & CStr(iter) & ").Lbr"
            lib_fn = GlobalConsts.Master_M_Form.txtCalib_Name.Text + Added_in_part
            full_lib_file_nam = Path.Combine(GlobalConsts.Full_Library_Dir_name, lib_fn)
            If (Not Directory.Exists(GlobalConsts.Full_Library_Dir_name)) Then
                Directory.CreateDirectory(GlobalConsts.Full_Library_Dir_name)
            End If
            If Not File.Exists(full_lib_file_nam) Then
                Exit Do
            Else
                iter = iter + 1
                Application.DoEvents()
            End If
        Loop
        Me.BackColor = Color.Green
        Me.Refresh()
        GlobalConsts.Master_M_Form.Save_Calib_2_Library(full_lib_file_nam)
        ' Rebuilding also rereads the sort state, so the new file appears in the current ordering.
        Me.Create_Lib_Files_List()
        Delay(555)
        Me.BackColor = SystemColors.Control
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Applies the current language texts to labels, buttons, group boxes and the window title,
    ''' then formats the parameter labels.
    ''' </summary>
    Public Sub Read_Lib_Calib_form()
        Me.LbLCalibName.Text = LbLCalibName_Text
        Me.LbLResolution.Text = LbLResolution_Text
        Me.LbLMaximumLoad.Text = LbLMaximumLoad_Text
        Me.LbLLoadCellsCapacity.Text = LbLLoadCellsCapacity_Text
        Me.LbL_Unit.Text = LbL_Unit_Text
        Me.LbLLoadCellmV_V.Text = LbLLoadCellmV_V_Text
        Me.LbLZeroA2D_C_LC.Text = GlobalConsts.sLbLZeroA2D_C_LC
        Me.LbLGainC_LC.Text = Messages.LbLGainC_NC_Text
        Me.Text = Lib_Me_Text
        Me.LbLZeroBalance.Text = LbLZeroBalance_Text
        Me.RB_Name.Text = RB_Name_Text
        Me.RB_Date.Text = RB_Date_Text
        Me.GrLibraryFiles.Text = GrLibraryFiles_Text
        Me.GrBoxLibraryParameters.Text = GrBoxLibraryParameters_Text
        Me.GrSort.Text = GrSort_Text
        Me.btnDelete.Text = btnDelete_Text
        Me.btnSaveToBoard.Text = btnSaveToBoard_Text
        Do_Lib_Collection()
    End Sub
    ''' <summary>
    ''' Gives the nine parameter labels one look: dots appended by AddDots2end, text aligned
    ''' middle-left, a height of 18 pixels and a light background.
    ''' </summary>
    Public Sub Do_Lib_Collection()
        Dim LbX As Label
        Dim LibLabels2FormatCollection As New Collection()
        LibLabels2FormatCollection.Add(Item:=LbLCalibName)
        LibLabels2FormatCollection.Add(Item:=LbL_Unit)
        LibLabels2FormatCollection.Add(Item:=LbLGainC_LC)
        LibLabels2FormatCollection.Add(Item:=LbLLoadCellmV_V)
        LibLabels2FormatCollection.Add(Item:=LbLLoadCellsCapacity)
        LibLabels2FormatCollection.Add(Item:=LbLMaximumLoad)
        LibLabels2FormatCollection.Add(Item:=LbLResolution)
        LibLabels2FormatCollection.Add(Item:=LbLZeroA2D_C_LC)
        LibLabels2FormatCollection.Add(Item:=LbLZeroBalance)
        Try
            For Each LbX In LibLabels2FormatCollection
                AddDots2end(LbX)
                LbX.TextAlign = ContentAlignment.MiddleLeft
                LbX.Height = 18
                LbX.BackColor = SystemColors.ControlLight
            Next
        Catch ex As Exception
            Stop
        End Try
    End Sub
    ''' <summary>
    ''' Returns the text up to and including the first ".Lbr", or an empty string when ".Lbr" is
    ''' missing or at the very start. The result is typed Object but holds a String.
    ''' </summary>
    Public Function GetShortLibFileName(ByVal str As String) As Object
        Dim idx As Integer
        Dim sh__str As String
        sh__str = ""
        idx = str.IndexOf(".Lbr")
        If idx > 0 Then
            sh__str = str.Substring(0, idx + 4)
        End If
        Return sh__str
    End Function
End Class

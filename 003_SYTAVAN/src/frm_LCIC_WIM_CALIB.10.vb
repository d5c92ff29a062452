' Implements part of a load-cell calibration form. It handles keyboard hot keys whose effect
' depends on the current wizard step, and it runs a pre-save check that asks whether to overwrite
' an existing library file and logs changed parameters to the protocol. It writes the calibration
' values to a read-only library text file together with a checksum. The checksum input comes from
' Get_Check_Sum_C_ParamString, which joins the same values Save_Calib_2_Library writes, in the
' same order. It also tracks the A/D range for stability and packs a calibration name three
' characters per integer into the shared iCalib_Name array and back.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports SDMan
Imports System.ComponentModel
Imports System.IO
Imports System.IO.IsolatedStorage

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form





    ' ------------------------------------------------------------------------------------------
    '                     this Sub handles the hot keys
    ' ------------------------------------------------------------------------------------------
    Private Sub Control_KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Update_PW_Timeout runs for every key that reaches this method, before any branch is
        ' chosen.
        Update_PW_Timeout()
        If e.Alt Then
            Make_Hot_Keys(True)
        Else
            ' Ctrl+Shift+A is tested first, so it never reaches the Ctrl-only cases or the step
            ' guard below.
            If e.Control And e.Shift And e.KeyCode = Keys.A Then
                Flag_Allow_Find_Board_Using_AppL = Allow_Find_Board_Using_AppL()
                If Flag_Allow_Find_Board_Using_AppL Then
                    ' Versions 3116 to 3999 and 1220 to 1999 always qualify, and any other version
                    ' qualifies only when FLag_Version_Before_Param_Locked is False. For example,
                    ' 3200 qualifies, while 2500 depends on that flag.
                    If iCard_version_EX >= 3116 And iCard_version_EX < 4000 Then
                        Flag_Version_APPL = True
                    ElseIf iCard_version_EX >= 1220 And iCard_version_EX < 2000 Then
                        Flag_Version_APPL = True
                    Else
                        Flag_Version_APPL = Not FLag_Version_Before_Param_Locked
                    End If
                    If Flag_Version_APPL Then
                        lblErrMessage.Text = "APPL----"
                        lblErrMessage.Visible = True
                        ' This branch only sets the flag and shows the marker text; nothing else
                        ' is sent from this handler.
                        Flag_Apllication_Send_to_board_Hello = True
                    End If
                End If
            Else
                If e.Control Then
                    Select Case e.KeyCode
                        Case Keys.P
                            ' The password form opens only when the lock status is 3. If the form
                            ' leaves the status at 2, the text boxes are enabled and the handler
                            ' stops. Any other outcome falls through to the step guard and the
                            ' later Ctrl branches.
                            If iPARAM_LOCK_Status = 3 Then
                                Show__Password__Form()
                                If iPARAM_LOCK_Status = 2 Then
                                    Do_txt_enabled(True)
                                    Exit Sub
                                End If
                            End If
                        Case Keys.L
                            Do_CTRL_L(btnLang, lblErrMessage)
                        Case Keys.O
                    End Select
                End If

                ' During steps 2 to 4 nothing below runs, so Ctrl+I, Ctrl+S and Ctrl+M are ignored
                ' there, while Ctrl+P and Ctrl+L above still act.
                If CurStep > 1 And CurStep < 5 Then
                    Exit Sub
                End If

                If e.Control Then
                    If e.KeyCode = Keys.I Then
                        ' The switch routine receives the state before the toggle. Control_I2 then
                        ' holds the new state, which drives the step-5 panel and the
                        ' Suspend/Resume button.
                        Do_CTRL_I_switch_Step1(Control_I2)
                        Control_I2 = Not Control_I2
                        If CurStep = 5 Then GrNewCalibration.Visible = Control_I2
                        ' If the button is visible and shows the resume text, it stays visible and
                        ' the user is told the board's status. If it is visible with any other
                        ' text, it is hidden. If it is hidden, it follows Control_I2.
                        If btnSuspendResume.Visible Then
                            If btnSuspendResume.Text = csResume Then
                                Update_PW_Timeout()
                                MessageBox.Show(Messages.TheBoardIsInStatus _
                                                , cAttention _
                                                , MessageBoxButtons.OK _
                                                , MessageBoxIcon.Information)
                                Update_PW_Timeout()
                            Else
                                btnSuspendResume.Visible = False
                            End If
                        Else
                            btnSuspendResume.Visible = Control_I2
                        End If
                    Else
                        If CurStep = 5 Then
                            ' In step 5, Set_Serial_Number is called for every Ctrl key that gets
                            ' here, not only Ctrl+S. Ctrl+S acts only when that call returns True.
                            If Set_Serial_Number() Then
                                If e.KeyCode = Keys.S Then
                                    ' The inverse of Control_S is passed before Control_S is
                                    ' flipped, so successive Ctrl+S presses alternate. Each press
                                    ' also unchecks and hides the simulated load-cell calibration.
                                    Init_Board_For_Seral_number(Not Control_S)
                                    ChkSIM_CALIB.Checked = False
                                    txtLoadCellOutput_SIM.Visible = False
                                    LbLLoadCellOutput_SIM.Visible = False
                                    Control_S = Not Control_S
                                End If
                            End If
                            ' Ctrl+M does not depend on Set_Serial_Number's result. It makes the
                            ' next Save_Calib_2_Library also write the LO.txt file, and the window
                            ' title shows that mode.
                            If e.KeyCode = Keys.M Then
                                Flag_Do_LibCalib_Only = True
                                Me.Text = "Flag_Do_LibCalib_Only0"
                            End If
                        Else
                            ' Any step other than 2 to 5 hides the serial-number group for every
                            ' Ctrl key except Ctrl+I.
                            Gr_SerialNumber.Visible = False
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ' ------------------------------------------------------------------------------------------
    '              this Function gets Old and New TxtBox text values 
    '               and returns True If they both are non empty string
    '               and are different.
    ' ------------------------------------------------------------------------------------------
    Private Function Is_new_calibration_Param_S() As Boolean
        ' The result is True if overwriting an existing library file was declined or blocked, or
        ' if any of the four change flags is set. Each set flag also writes its new value to the
        ' protocol.
        Dim bReturn As Boolean = False
        Try

            ' The overwrite question is asked only after the correct parameter-lock password and
            ' only when saving to the library is checked.
            If Flag_PARAM_LOCK_CORRECT_PW Then

                If ChkSave2Library.CheckState = CheckState.Checked Then
                    Dim Param_File_name As String
                    ' first check about libraryfile existence
                    ' and ask user to replace existing libray file
                    Param_File_name = IO.Path.Combine(Full_Library_Dir_name, txtCalib_Name.Text & ".Lbr")
                    If File.Exists(Param_File_name) Then

                        Dim sLibFileNameToShow As String = ControlChars.Quote _
                                & txtCalib_Name.Text & ".Lbr" _
                                & ControlChars.Quote

                        Dim sMess As String = ""
                        sMess = Messages.LibFileExist1 + vbCrLf
                        sMess = sMess + Messages.LibFileExist2 + vbCrLf
                        sMess += vbCrLf
                        sMess = sMess + Messages.LibFileExist3 + vbCrLf
                        sMess = sMess + Messages.LibFileExist4 + vbCrLf
                        sMess = sMess + Messages.LibFileExist5 + vbCrLf
                        sMess = sMess + Messages.LibFileExist6 + vbCrLf
                        sMess += vbCrLf
                        sMess += Messages.LibFileExist7
                        Dim sMess2Use As String
                        ' The message texts carry the placeholder XXXXX, which is replaced by the
                        ' quoted file name.
                        sMess2Use = sMess.Replace("XXXXX", sLibFileNameToShow)

                        Dim MyRes As DialogResult
                        Dim Access_to_File_Free As Integer

                        Update_PW_Timeout()

Do_One_More_Question_1:

                        Update_PW_Timeout()

                        ' Cancel is the default button, so pressing Enter declines the overwrite.
                        MyRes = MessageBox.Show(sMess2Use _
                                                , cAttention _
                                                , MessageBoxButtons.OKCancel _
                                                , MessageBoxIcon.Warning _
                                                , MessageBoxDefaultButton.Button2)

                        Update_PW_Timeout()

Check_file_can_be_deleted:
                        ' This label is the retry point. Jumping back resets the result and
                        ' re-runs the access check, because MyRes is still OK.
                        Access_to_File_Free = 0
                        Select Case MyRes
                            Case Windows.Forms.DialogResult.OK
                                ' The outcomes of Is_Access_to_File_Free are handled as follows. A
                                ' value of 2 retries the check. Any other positive value accepts
                                ' the overwrite and leaves bReturn False. A value of -2 calls
                                ' Do_End_Application. A value of -1 is treated like Cancel. Zero
                                ' and other negatives leave the Select with no action.
                                Access_to_File_Free = Is_Access_to_File_Free(Param_File_name)

                                If Access_to_File_Free > 0 Then
                                    If Access_to_File_Free = 2 Then GoTo Check_file_can_be_deleted
                                    Exit Select
                                End If

                                If Access_to_File_Free = -2 Then
                                    Do_End_Application()
                                Else
                                    If Access_to_File_Free = -1 Then
                                        MyRes = DialogResult.No
                                        ' This jump enters the Cancel branch, so a blocked file
                                        ' takes the same path as a user who declined.
                                        GoTo Access2File
                                    End If
                                End If

                            Case Else
Access2File:
                                Flag_User_Clicked_Cancel_Lib = True
                                ' Declining sets the wizard back to step 2 and records the cancel
                                ' in Flag_User_Clicked_Cancel_Lib.
                                CurStep = 2
                                Dim i1 As Short

                                ' -------------------------
                                ' Blinking part
                                i1 = 1
                                ' The name box and checkbox flash yellow four times at about one
                                ' second per cycle. The sleeps block the UI thread, and DoEvents
                                ' only lets queued messages run between cycles.
                                Do
                                    txtCalib_Name.BackColor = Color.Yellow
                                    ChkSave2Library.BackColor = Color.Yellow
                                    Refresh()
                                    System.Threading.Thread.Sleep(500)
                                    txtCalib_Name.BackColor = Color.White
                                    ChkSave2Library.BackColor = Me.BackColor
                                    Refresh()
                                    System.Threading.Thread.Sleep(500)
                                    System.Windows.Forms.Application.DoEvents()
                                    i1 += 1
                                Loop While i1 <= 4

                                ' -------------------------

                                bReturn = True

                        End Select

                        Update_PW_Timeout()

                    End If
                End If

            End If


            ' These four checks run whether or not the library question was asked, so any set flag
            ' makes the result True even after an accepted overwrite.
            If b_LoadCell_mV_V_Flag Then
                ' write new LoadCell_mV_V to protocol faile
                Do_current_protocoll("LoadCell_mV_V = " + CbxLoadCellmV_V.Text)
                bReturn = True
            End If

            If b_TotalLoadCellCapacity_Flag Then
                ' write new LoadCellCapacity to protocol faile
                Do_current_protocoll("New LoadCellCapacity = " + txtLoadCellsCapacity.Text)
                bReturn = True
            End If

            If b_MaximumLoad_Flag Then
                ' write new MaximumLoad to protocol faile
                Do_current_protocoll("New Maximum Applied Capasity = " + txtMaximumLoad.Text)
                bReturn = True
            End If

            If b_Resolution_Flag Then
                ' write new Resolution to protocol faile
                Do_current_protocoll("New Resolution = " + CbxResolution.Text)
                bReturn = True
            End If

            ' The return value is assigned only here, so an exception anywhere above leaves the
            ' function returning False.
            Is_new_calibration_Param_S = bReturn

        Catch ex As Exception
        End Try
    End Function


    ' ------------------------------------------------------------------------------------------
    '                  this sub writes an exception to the protocoll
    ' ------------------------------------------------------------------------------------------
    Private Sub Print_Exceptions(ByVal Sub_name As String, ByVal Exception_string As String)
        Dim sTextLine As String
        ' The sub name and the exception text become two lines of a single protocol entry.
        sTextLine = " In Sub : " + Sub_name + vbCrLf + Exception_string
        Do_current_protocoll(sTextLine)
    End Sub


    ' ------------------------------------------------------------------------------------------
    '                     this Sub catches all keys
    ' ------------------------------------------------------------------------------------------
    Private Sub frm_LCIC_WIM_CALIB_KeyDown(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles Me.KeyDown
        ' Every form key-down is routed here, so the hot keys fire on key down despite the
        ' method's name.
        Control_KeyUp(e)
    End Sub


    ' ------------------------------------------------------------------------------------------
    '                          get stabilitu status
    ' ------------------------------------------------------------------------------------------

#Region " Get_StAbility in 2 steps"

    ''' <summary>
    ''' This tracks the lowest and highest A/D readings since Stability_Flag was last cleared. The
    ''' first reading after a clear sets both bounds. For example, readings 100, 105 and 98 give
    ''' Min_A2D 98 and Max_A2D 105. ElseIf is sufficient because, once the bounds are initialised,
    ''' one reading cannot both exceed the maximum and fall below the minimum.
    ''' </summary>
    Private Sub Get_StAbility(ByVal s_A2D As Integer)
        Try
            Cur_A2D = s_A2D
            If Not Stability_Flag Then
                Max_A2D = Cur_A2D : Min_A2D = Cur_A2D : Stability_Flag = True
            End If

            If Max_A2D < Cur_A2D Then
                Max_A2D = Cur_A2D
            ElseIf Min_A2D > Cur_A2D Then
                Min_A2D = Cur_A2D
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region


    ' ------------------------------------------------------------------------------------------
    '                          this procedure will open library form
    '                           if ChkSave2Library.Checked = True
    ' ------------------------------------------------------------------------------------------
    Private Sub btnLibrary_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
            Handles btnLibrary.Click
        Do_current_protocoll("btnLibrary_Click")

        Update_PW_Timeout()
        btnLibrary.Enabled = False
        ' The library form is created once and reused, and its content is re-read on every click.
        ' This handler disables the Library button and does not re-enable it.
        If Lib_Calib_Form Is Nothing Then Lib_Calib_Form = New Lib_CalibForm
        Lib_Calib_Form.Read_Lib_Calib_form()
        Lib_Calib_Form.Show()
        Lib_Calib_Form.WindowState = FormWindowState.Normal
        Lib_Calib_Form.BringToFront()
        Lib_Calib_Form.btnDelete.Enabled = False
        Lib_Calib_Form.btnSaveToBoard.Enabled = False
    End Sub

    ''' <summary>
    ''' This writes the calibration to the text file at PathFileName. When Flag_Do_LibCalib_Only is
    ''' set, PrintLineLibOnly also receives a second file number, so the same lines can reach a
    ''' second file.
    ''' </summary>
    Friend Sub Save_Calib_2_Library(PathFileName As String)
        Dim Library_Param_File_name As String
        Dim Lib_fNumber, Lib_fNumber_4_Only As Integer
        Dim Calib_LoadCell_mV_V_Index, Resolution_index As Integer

        ' The suffix is appended to the full name, so "Test.Lbr" gets the companion file
        ' "Test.LbrLO.txt".
        Library_Param_File_name = PathFileName & "LO.txt"

        Lib_fNumber = FreeFile()
        ' A successful save leaves the file read-only, so an existing file must be reset to Normal
        ' before it can be opened for output.
        If File.Exists(PathFileName) Then
            ' this attribve does not allow to create the file
            File.SetAttributes(PathFileName, FileAttributes.Normal)
        End If

        ' Both files are opened before the Try, so a failure to open propagates to the caller
        ' instead of reaching the message box below.
        FileOpen(Lib_fNumber, PathFileName, OpenMode.Output)
        If Flag_Do_LibCalib_Only Then
            Lib_fNumber_4_Only = FreeFile()
            FileOpen(Lib_fNumber_4_Only, Library_Param_File_name, OpenMode.Output)
        End If


        Try

            ' stuf needed for the header 
            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 0, "Calib_Name, ", txtCalib_Name.Text)

            ' write calibration Load Cell mV_V
            Calib_LoadCell_mV_V_Index = CbxLoadCellmV_V.FindString(CbxLoadCellmV_V.Text)
            ' A mV/V text that is not found in the list is stored as index 0 instead of -1.
            If Calib_LoadCell_mV_V_Index < 0 Then Calib_LoadCell_mV_V_Index = 0
            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 1, "Calib_LoadCellmV_V, ", Calib_LoadCell_mV_V_Index)


            ' write loadcell(s) capacity
            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 3, "Full Load Cell(s) Capacity, ", txtLoadCellsCapacity.Text)

            ' write MaximumLoad
            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 4, "Maximum Applied Capacity, ", txtMaximumLoad.Text)


            ' write resolution
            Resolution_index = Get_Resolution_Index(CSng(CbxResolution.Text))
            ' The resolution is stored as an index from Get_Resolution_Index. The CSng conversion
            ' throws on non-numeric text, and the Catch then closes the files and shows the error.
            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 5, "Resolution, ", Resolution_index)

            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 6, "ZeroA2D, ", Zero_A2D_Final.ToString)
            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 7, "Gain, ", Gain_Final)

            ' unit
            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 2, "Unit, ", Cbx_Unit.FindString(Cbx_Unit.Text))


            ' The unit index is written last and is not clamped, so an unmatched unit writes -1.
            ' The checksum is built from Get_Check_Sum_C_ParamString, which joins the same values
            ' in the same order. Both methods must list the values identically for the stored
            ' checksum to reflect the file's contents.
            sLibraryCheckSum = Get_Check_Sum_4_Library(Get_Check_Sum_C_ParamString)
            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 0, "LibraryCheckSum, ", sLibraryCheckSum)

            PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 0, "IMS", "")


            ' The measured mV/V and zero-balance texts are appended only for fast digital
            ' calibration.
            If ChkFast_digital_calibration.Checked Then
                PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 5, "Load CellmV_V: ", txtLoadCellmV_V_REAL.Text)
                PrintLineLibOnly(Lib_fNumber, Lib_fNumber_4_Only, 5, "Zero Balance: ", txtZeroBalance_REAL.Text)
            End If

            FileClose(Lib_fNumber)
            If Flag_Do_LibCalib_Only Then
                FileClose(Lib_fNumber_4_Only)
            End If

            ' Marking the file read-only here is why the next save resets its attributes before
            ' opening it.
            File.SetAttributes(PathFileName, FileAttributes.ReadOnly)

            ' The LO.txt mode lasts for one successful save. On the exception path the flag stays
            ' set.
            Flag_Do_LibCalib_Only = False
        Catch ex As Exception
            ' This path closes whatever was opened and reports the error, and it does not make the
            ' file read-only.
            FileClose(Lib_fNumber)
            If Flag_Do_LibCalib_Only Then
                FileClose(Lib_fNumber_4_Only)
            End If
            MessageBox.Show(ex.Message, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The handler replaces invalid file-name characters as the user types. Setting Text re-enters
    ''' this handler, which finds the name valid and restores the Next label. The outer call then
    ''' overwrites that label with the warning, so the warning is what stays visible.
    ''' </summary>
    Private Sub txtCalib_Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCalib_Name.TextChanged
        Dim tSomeChangeDone As Boolean = False
        ValidLibName = Is_FileName_Valid(txtCalib_Name.Text)
        If ValidLibName <> txtCalib_Name.Text Then tSomeChangeDone = True

        If tSomeChangeDone Then
            txtCalib_Name.Text = ValidLibName


            Dim Message As String = Messages.sInvalidFileNameMassage + csInvalidChars4FileName
            ' show it as tooltip
            toolTip1.SetToolTip(txtCalib_Name, Message)

            ' show it as label
            LbLNext.Text = Message
            ' The tick count records when the warning label was shown.
            LbLWork2_is_Visible_Start_time = GetTickCount()
            LbLNext.Visible = True
            tSomeChangeDone = False
        Else
            ' restoring "Next >>"
            LbLNext.Text = cNext2
        End If

        ' Do_BackColor compares the text against sCur_Calib_Name. Whichever value it returns,
        ' sCur_Calib_Name_New receives the box's current text.
        New_txtCalib_Name_text = sender.Text
        If Do_BackColor(sender, sCur_Calib_Name) Then
            sCur_Calib_Name_New = sender.Text
        Else
            sCur_Calib_Name_New = New_txtCalib_Name_text
        End If

    End Sub

#Region " working with Invalid Chars in file names "

    ' ------------------------------------------------------------------------------------------
    '          this Function converts up to 3 chars to 32 bit integer  
    ' ------------------------------------------------------------------------------------------
    Private Function Get_Int32_From_3_Chars(ByVal s3_Chars As String) As Integer
        Dim s1_Char As String
        Dim ib As Byte, iAsc As Byte
        Dim nChars As Short
        nChars = s3_Chars.Length
        ' Characters are packed big-endian, with the first character in the highest byte. "ABC"
        ' gives 65*65536 + 66*256 + 67 = 4276803, and "AB" gives 16706. An empty string or one
        ' longer than three characters returns 0, and an Asc code above 255 makes CByte throw.
        If (nChars > 3 OrElse nChars < 1) Then Return 0

        Get_Int32_From_3_Chars = 0
        For ib = 0 To nChars - 1
            s1_Char = s3_Chars.Substring(ib, 1)
            iAsc = CByte(Asc(s1_Char))
            Get_Int32_From_3_Chars += iAsc

            If ib < nChars - 1 Then ' need to shift left before adding another byte from s_Array
                Get_Int32_From_3_Chars <<= 8
            End If
        Next
    End Function

    ' ------------------------------------------------------------------------------------------
    '          this SUB that gets a String and puts that in the iCalib_Name[k] array of integers
    ' ------------------------------------------------------------------------------------------
    Private Sub Get_Int32_Array_From_Clib_Name(ByVal Calib_Name As String)

        Dim icur_3_chars As String
        Dim i As Integer
        Dim Calib_Name_Length = Calib_Name.Length

        ' Names are cut to 30 characters, so at most ten full groups plus the zero terminator fill
        ' slots 0 to 10.
        If Calib_Name_Length > 30 Then Calib_Name_Length = 30

        ' split to chars
        Dim i3_char = Calib_Name_Length Mod 3
        ' For example, a 7-character name gives full groups in slots 0 and 1, the last character
        ' in slot 2 and the terminator in slot 3.
        Dim i3_char_parts = Calib_Name_Length \ 3

        For i = 0 To i3_char_parts - 1
            icur_3_chars = Calib_Name.Substring(3 * i, 3)

            iCalib_Name(i) = Get_Int32_From_3_Chars(icur_3_chars)
        Next
        ' manage last part

        i = i3_char_parts

        ' Slots after the terminator keep whatever they held before.
        If i3_char > 0 Then ' have to get 1 or 2 char
            icur_3_chars = Calib_Name.Substring(Calib_Name_Length - i3_char)

            iCalib_Name(i) = Get_Int32_From_3_Chars(icur_3_chars)
            ' zero marks the End of string
            iCalib_Name(i3_char_parts + 1) = 0
        Else
            ' When the length is a multiple of 3, the terminator follows the full groups directly,
            ' and an empty name puts it in slot 0.
            iCalib_Name(i3_char_parts) = 0
        End If

    End Sub

    ' ------------------------------------------------------------------------------------------
    '     This Function is reverse to Function Get_Int32_From_3_Chars used to makeing protocoll file
    ' ------------------------------------------------------------------------------------------
    Private Function Get_Clib_Name_From_Int32_Array() As String

        Dim i As Integer

        Get_Clib_Name_From_Int32_Array = ""
        ' This reads at most 12 slots, stops at the first zero, and joins each slot's decoded
        ' characters, which reverses Get_Int32_Array_From_Clib_Name.
        For i = 0 To 11
            If iCalib_Name(i) = 0 Then Return Get_Clib_Name_From_Int32_Array
            Get_Clib_Name_From_Int32_Array &= Get_3_Chars_From_Int32(iCalib_Name(i))
        Next
    End Function

    ' ------------------------------------------------------------------------------------------
    '     This Function is reverse to Function Get_Int32_From_3_Chars used to makeing protocoll file
    ' ------------------------------------------------------------------------------------------
    Private Function Get_3_Chars_From_Int32(ByVal int_32 As Integer) As String
        Dim j As Integer
        Dim int32_Cons As Integer
        Dim int_32_4_pr As Integer
        Dim char_3_4_p As Int32

        int_32_4_pr = int_32

        int32_Cons = 255
        Get_3_Chars_From_Int32 = ""
        ' Bytes are peeled from the low end and prepended as characters. For 4276803, the passes
        ' yield C, then B, then A, giving "ABC". A zero low byte is not shifted out, so later
        ' passes see that same zero.
        For j = 0 To 2
            char_3_4_p = int_32_4_pr And int32_Cons
            If char_3_4_p Then
                Get_3_Chars_From_Int32 = Chr(char_3_4_p) & Get_3_Chars_From_Int32
                int_32_4_pr = int_32_4_pr >> 8
            End If
        Next

        ' Bits remain after three passes only for values wider than 24 bits or with a zero byte
        ' below a non-zero one. In that case one more character comes from the low byte.
        If int_32_4_pr > 0 Then
            ' only 2 chars left
            char_3_4_p = int_32_4_pr And int32_Cons
            Get_3_Chars_From_Int32 = Chr(char_3_4_p) & Get_3_Chars_From_Int32
        End If

    End Function
#End Region


#Region " working with Check Sum 4 Library_Old  "

    ' -------------------------------------------------------------------------------------------
    '              this Function converts Param_String to Check Sum string
    '               this procedure changed in Version_ : 3008 
    '               Reason : change in mltiplication by "C",  instead of "1"
    ' -------------------------------------------------------------------------------------------
    Public Function Get_Check_Sum_4_Library_Old(ByVal Param_String As String) As String
        Dim i, iLength As Integer
        Dim Source As String = Param_String
        Dim Intermed_String As String = ""
        Get_Check_Sum_4_Library_Old = ""
        iLength = Source.Length
        ' Each character becomes its decimal Asc code, so "AB" becomes "6566".
        For i = 0 To iLength - 1
            Intermed_String = Intermed_String & CStr(Microsoft.VisualBasic.Asc(Source.Substring(i, 1)))
        Next

        iLength = Intermed_String.Length
        ' An odd digit count is padded with "1" so the digits split evenly into pairs. For
        ' example, "d" gives "100", which becomes "1001".
        If iLength Mod 2 = 1 Then
            Intermed_String = Intermed_String & "1"
            iLength += 1
        End If

        Dim Last_string As String
        iLength = Intermed_String.Length
        Last_string = ""
        For i = 0 To iLength - 2 Step 2
            ' The pair at digit position i becomes Chr(i + 120 - pair), since Asc("x") is 120.
            ' "6566" gives "78", and "1001" gives "ny". Because a pair is at most 99, every
            ' resulting code is 21 or more.
            Last_string = Last_string & Chr(i + Asc("x") - CDbl(Intermed_String.Substring(i, 2)))
        Next
        Return Last_string
    End Function

#End Region

    Private Function Get_Check_Sum_C_ParamString() As String
        ' This joins, without separators, the values Save_Calib_2_Library writes between the name
        ' and the checksum, in the same order. They are the mV/V index clamped to 0, the capacity
        ' text, the maximum-load text, the resolution index, the final zero A/D, the final gain
        ' and the unclamped unit index.
        Dim Param_String As String = ""
        Dim Calib_LoadCell_mV_V_Index As Integer

        ' write calibration Load Cell mV_V
        Calib_LoadCell_mV_V_Index = CbxLoadCellmV_V.FindString(CbxLoadCellmV_V.Text)
        If Calib_LoadCell_mV_V_Index < 0 Then Calib_LoadCell_mV_V_Index = 0
        Param_String = Param_String & Calib_LoadCell_mV_V_Index.ToString


        ' write loadcell(s) capacity
        Param_String = Param_String & txtLoadCellsCapacity.Text

        ' write MaximumLoad
        Param_String = Param_String & txtMaximumLoad.Text


        ' write resolution
        Param_String = Param_String & Get_Resolution_Index(CSng(CbxResolution.Text))

        Param_String = Param_String & Zero_A2D_Final.ToString

        Param_String = Param_String & Gain_Final

        ' unit
        Param_String = Param_String & Cbx_Unit.FindString(Cbx_Unit.Text)

        Return Param_String
    End Function


End Class

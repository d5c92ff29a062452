' Drives a multi-step load-cell calibration wizard form that talks to a board over a serial port.
' It reads the stored fast-digital calibration values from the board with numbered register
' commands, fills the form and decides which controls show. Controls whose value differs from the
' board are marked with a "changed" back colour, and the change checks scan for that colour.
' Button enabling depends on the shared step number and the password flag. Form clicks, moves and
' larger mouse moves refresh the password timeout. A tick-count comparison between board and PC
' checks board timing and can raise an audible alarm.
Option Explicit On

Imports System.Threading.Thread
Imports Microsoft.win32
Imports SDMan


Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Same scan as Are_data_changed, plus a -2 result when the zero-balance field is empty. In
    ''' fast digital mode at step 2 it also relabels Next as the save-to-board button and sets the
    ''' step group caption to the second of two steps.
    ''' </summary>
    Private Function Are_data_changed_For_New_Calib() As Integer
        Dim Cntrl As Control
        Dim Cl As Color
        Dim res As Integer = 0

        If Me.Visible = False Then Return 0

        If Me.lblErrMessage.Text <> "" Then Return -1

        If txtZeroBalance_REAL.Text = "" Then Return -2

        res = 0
        Try
            ' Exit For caps res at 1, so the result only says whether any control in Coll is
            ' marked changed, not how many are.
            For Each Cntrl In Coll
                Cl = Cntrl.BackColor
                If Cl.Equals(Color_Data_Changed) = True Then
                    res = res + 1
                    Exit For
                End If
            Next

            If Me.ChkFast_digital_calibration.Checked = True Then
                If CurStep = 2 Then
                    Me.btnNext.Text = btnNextSave2Board_Text
                    Me.LbLNext.Text = cNext2_XXXXX.Replace("XXXXX", Me.btnNext.Text)
                    If Me.GrSteps.Text <> GrSteps_Text2_of_2 Then Me.GrSteps.Text = GrSteps_Text2_of_2
                End If
            End If
        Catch ex As Exception
            Print_Log_A2D_Wgt("Sub: Are_data_changed()// ex.Message" & ex.Message)
        End Try


        Return res
    End Function

    ''' <summary>
    ''' Returns 0 when the form is hidden, -1 while an error message is shown, 1 if any control in
    ''' Coll has the "changed" back colour, else 0. An exception during the scan is logged and the
    ''' count so far is returned.
    ''' </summary>
    Private Function Are_data_changed() As Integer
        Dim Cntrl As Control
        Dim Cl As Color
        Dim res As Integer = 0

        If Me.Visible = False Then Return 0

        If Me.lblErrMessage.Text <> "" Then Return -1
        res = 0
        Try
            For Each Cntrl In Coll
                Cl = Cntrl.BackColor
                If Cl.Equals(Color_Data_Changed) = True Then
                    res = res + 1
                    Exit For
                End If
            Next
        Catch ex As Exception
            Print_Log_A2D_Wgt("Sub: Are_data_changed()// ex.Message=" & ex.Message)
        End Try


        Return res
    End Function

    ''' <summary>
    ''' Enables or disables the navigation buttons that belong to the current wizard step. Step 1
    ''' has no Back button, step 6 has no Next button, and steps 3, 4 and 5 also toggle Library,
    ''' Zero and Skip. A step outside 1..6 calls DoStop instead.
    ''' </summary>
    Public Sub Do_Mmm_button_Enabled(ByVal FT As Boolean)

        Select Case CurStep
            Case 1
                Me.btnNext.Enabled = FT
                Me.btnCancel.Enabled = FT
            Case 2
                Me.btnBack.Enabled = FT
                Me.btnNext.Enabled = FT
                Me.btnCancel.Enabled = FT
            Case 3
                Me.btnBack.Enabled = FT
                Me.btnNext.Enabled = FT
                Me.btnCancel.Enabled = FT
                Me.btnLibrary.Enabled = FT
            Case 4
                Me.btnBack.Enabled = FT
                Me.btnNext.Enabled = FT
                Me.btnCancel.Enabled = FT
                Me.btnZero.Enabled = FT
            Case 5
                Me.btnBack.Enabled = FT
                Me.btnNext.Enabled = FT
                Me.btnCancel.Enabled = FT
                Me.btnSkip.Enabled = FT
            Case 6
                Me.btnBack.Enabled = FT
                Me.btnCancel.Enabled = FT
            Case Else
                DoStop()
        End Select
    End Sub

    ''' <summary>
    ''' Toggles the step-2 input fields together, for use when the password state changes.
    ''' </summary>
    Public Sub Do_Step2_with_PW(ByVal FT As Boolean)
        Me.txtCalib_Name.Enabled = FT
        Do_V_mV_disabled(FT)
        Me.txtLoadCellsCapacity.Enabled = FT
        Me.txtMaximumLoad.Enabled = FT
        Me.Cbx_Unit.Enabled = FT
        Me.CbxResolution.Enabled = FT
    End Sub

    ''' <summary>
    ''' The zero button follows FT, but the instruction label depends only on whether the password
    ''' was entered correctly.
    ''' </summary>
    Public Sub Do_Step3_with_PW(ByVal FT As Boolean)
        Me.btnZero.Enabled = FT
        If Flag_PARAM_LOCK_CORRECT_PW = True Then
            Me.LbLClickZero.Text = sClickZero
        Else
            Me.LbLClickZero.Text = csLbLClickZero_Text_NO_PW
        End If
    End Sub

    Public Sub Do_Step4_with_PW(ByVal FT As Boolean)
        Me.txtSpecifyWeight.Enabled = FT

    End Sub
    ''' <summary>
    ''' Only ever disables Next when the password is not correct. It never enables it, and FT is not
    ''' read.
    ''' </summary>
    Public Sub Do_Step5_with_PW(ByVal FT As Boolean)
        If Flag_PARAM_LOCK_CORRECT_PW = False Then
            Me.btnNext.Enabled = Flag_PARAM_LOCK_CORRECT_PW
        End If
    End Sub

    ''' <summary>
    ''' Moving the form counts as user activity and restarts the password timeout, as do clicks and
    ''' larger mouse moves.
    ''' </summary>
    Private Sub frm_LCIC_WIM_CALIB_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Returns True only when Serial_Number.txt in the parent directory exists and its first line
    ''' is exactly the expected phrase. A missing file, a different first line or a read error gives
    ''' False, and the file handle is closed on every path after opening.
    ''' </summary>
    Private Function Allow_Find_Board_Using_AppL() As Boolean
        Dim iFile_ID As Integer
        Dim sFileName As String = IO.Path.Combine("..", "Serial_Number.txt")
        Dim sLine As String
        iFile_ID = FreeFile()
        If System.IO.File.Exists(sFileName) Then
            Try
                FileOpen(iFile_ID, sFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                sLine = LineInput(iFile_ID)
                If sLine = "Technician from Vendor" Then
                    FileClose(iFile_ID)
                    Return True
                Else
                    FileClose(iFile_ID)
                    Return False
                End If
            Catch ex As Exception
                FileClose(iFile_ID)
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    Private Sub frm_LCIC_WIM_CALIB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Keeps the previous pointer position so each event can measure the step since the last one.
    ''' </summary>
    Private Sub frm_LCIC_WIM_CALIB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim DistMouse As Double
        MouseXprev = MouseX
        MouseYprev = MouseY
        MouseX = e.X
        MouseY = e.Y

        ' DistMouse is the squared distance, so the threshold of 100 means more than 10 units. For
        ' example, a move of 6 by 9 gives 36 + 81 = 117 and refreshes the timeout, while a move of
        ' 6 by 8 gives 100 and does not.
        DistMouse = (MouseXprev - MouseX) ^ 2 + (MouseYprev - MouseY) ^ 2
        If DistMouse > 100 Then Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Runs only while FLag_TMP_Save_Board2 is set. Boards flagged as older than parameter locking
    ''' just clear the flag. With lock status 2 it sends "{" until the reply holds "{" followed by
    ''' CR, which clears the flag.
    ''' </summary>
    Public Sub Get_Right_To_Save()
        If FLag_TMP_Save_Board2 = True Then
            If FLag_Version_Before_Param_Locked = True Then
                FLag_TMP_Save_Board2 = False
                Exit Sub
            End If
            If iPARAM_LOCK_Status = 2 Then
                Dim ret As Integer
                Dim Rez As String
                Do
                    Do_High_Speed_LCIC_WIM_Command("{", Rez)
                    Select Case Rez.IndexOf("{" & vbCr)
                        Case Is >= 0 ' OK
                            FLag_TMP_Save_Board2 = False
                            Exit Do
                        Case Else
                            ' ret counts failed attempts. On the tenth the user is told to restart
                            ' the board and the application ends.
                            ret += 1
                            If ret >= 10 Then
                                MessageBox.Show(PleaseRestartTheBoard, sCOMMproblem1, MessageBoxButtons.OK)
                                Do_End_Application()
                                Exit Do
                            End If
                    End Select
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the typed calibration counter to the board with command W9 followed by the value. It
    ''' skips the write when the text already matches the value shown for the board, or when it is
    ''' not numeric.
    ''' </summary>
    Public Sub Update_CalibrationNnumber()
        Dim val As Integer
        Dim Resp As String

        If Me.LbLCounterD.Text = Me.txtCalibCounter.Text Then Exit Sub
        If IsNumeric2(Me.txtCalibCounter.Text) = False Then Exit Sub

        val = CInt(Me.txtCalibCounter.Text)
        Write_LCIC_WIM_6("W9" & vbCr & CStr(val) & vbCr, "9", Me.LbLCounterD, "000000", Resp, ProgressBar1)

        ' Resetting the back colour removes the "changed" marker, so Are_data_changed no longer
        ' counts this field.
        Me.txtCalibCounter.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Ignored until the form is activated, so filling the field during load does not mark it as
    ''' changed.
    ''' </summary>
    Private Sub txtSerialNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNumber.TextChanged
        If Activated_form_Flag = False Then Exit Sub
        If Me.txtSerialNumber.Text <> Me.LbLSerialNumberD.Text Then
            Me.txtSerialNumber.BackColor = Color_Data_Changed
        Else
            Me.txtSerialNumber.BackColor = Color.White
        End If
        sCur_Board_Serial_Number_New = Me.txtSerialNumber.Text
        ' Any serial number edit reruns the new-calibration check, and its result becomes the
        ' progress bar maximum.
        MaxProgrBar = Is_new_calibration(1)

    End Sub

    ''' <summary>
    ''' Asks the board for its tick count by sending "x", waiting and reading the reply. The digits
    ''' between index 3 and the first CR are parsed. Negative results are error codes: -1 for no
    ''' digits, -2 for no data read, -3 for an exception.
    ''' </summary>
    Public Function GetTickCountBRD() As Long
        Dim iLen As Integer
        Dim val As Integer
        Dim sResp As String
        Dim Lngr As Long = 0
        Dim sTmp As String
        ' val records how far the exchange got: -10 before the write, -1 after it, then the byte
        ' count. A failure in the write or the read is passed to CommunicationTest, while a parse
        ' failure after a good read is not.
        val = -10
        Try

            m_CommPort.WriteCOM("x")
            val = -1
            Delay(100)
            val = m_CommPort.ReadCOM(20)
            If val > 0 Then
                sResp = m_CommPort.InputStreamString
                ' For example, a reply "abc12345" plus CR has CR at index 8, so iLen = 5 and
                ' Substring(3, 5) gives "12345". With no CR, iLen is -4 and the result is -1.
                iLen = sResp.IndexOf(vbCr) - 3
                If iLen > 0 Then
                    sTmp = sResp.Substring(3, iLen)
                    Lngr = Convert.ToInt64(sTmp)
                Else
                    Lngr = -1
                End If
            Else
                Lngr = -2
            End If
        Catch ex As Exception
            If val = -10 Or val = -1 Then
                CommunicationTest(ex)
            End If
            Lngr = -3
        End Try
        Return Lngr
    End Function
    ''' <summary>
    ''' Compares the elapsed board time with the elapsed PC time from the stored start and end
    ''' stamps. It returns 1 when they agree within 10%, 0 for a first or second deviation in a row,
    ''' and -1 from the third deviation in a row on. It returns -2 or -3 when the PC or board
    ''' interval is not positive.
    ''' </summary>
    Public Function Timing_Test() As Integer
        Dim Val As Integer
        Dim Dt As Long = (EndTimingBRD_ms - StartTimingBRD_ms)
        Dim Dp As Long = (EndTimingPC_ms - StartTimingPC_ms)
        Dim rate As Single
        Dim rate1 As Single
        If Dt > 0 Then

            If Dp > 0 Then
                ' For example, Dt = 1200 and Dp = 1000 give rate 1.2 and rate1 0.2, which counts
                ' as a deviation. Dt = 1050 gives 0.05, which resets the consecutive counter.
                rate = CSng(Dt) / CSng(Dp)
                rate1 = Math.Abs(1 - rate)
                If rate1 > 0.1 Then
                    Timing_Test_countr += 1
                    If Timing_Test_countr > 2 Then
                        Val = -1
                        ' The consecutive count is copied out only once the error is reported.
                        TimingCounter = Timing_Test_countr
                    Else
                        Val = 0
                    End If
                Else
                    Timing_Test_countr = 0
                    Val = 1
                End If
            Else
                Val = -2
            End If
        Else
            Val = -3
        End If
        Return Val
    End Function
    ''' <summary>
    ''' Turns the error label and parameter group red and shows the timing error text in both.
    ''' </summary>
    Public Sub Timing_Test_Sound()
        Me.lblErrMessage.BackColor = Color.Red
        Me.lblErrMessage.ForeColor = Color.White
        Me.GrBoxParameters.ForeColor = Color.Red

        For n As Integer = 1 To 10
            ' Passes 5000 / n for n = 1 to 10, giving 5000, 2500, ... down to 500, each with a
            ' length of 50, so the tones fall in a sequence.
            Beep(CInt(5000 / n), 50)
        Next n
        Me.lblErrMessage.Visible = True
        Me.lblErrMessage.Text = "   " & csBoard_Timing_Error & " "
        Me.GrBoxParameters.Text = "===>>>   " & csBoard_Timing_Error & " "
    End Sub

    ''' <summary>
    ''' Releasing a key with Alt up strips the "&amp;" prefixes, so access-key underlines only
    ''' appear while Alt is held.
    ''' </summary>
    Private Sub frm_LCIC_WIM_CALIB_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.Alt = False Then
            Make_Hot_Keys(False)
        End If
    End Sub

    ''' <summary>
    ''' A True FT puts "&amp;" before the button captions so Alt shortcuts become visible. The Next
    ''' caption never gets the prefix.
    ''' </summary>
    Private Sub Make_Hot_Keys(ByVal FT As Boolean)
        Dim Txt As String
        If FT = True Then Txt = "&" Else Txt = ""
        Me.btnCancel.Text = Txt & btnCancel_Text
        ' Next reads as "save to board" at step 5, and also in fast digital mode at any step after
        ' 1. Otherwise it is the plain Next caption.
        If CurStep = 5 Then
            Me.btnNext.Text = btnNextSave2Board_Text
        Else
            If ChkFast_digital_calibration.Checked = False Then
                Me.btnNext.Text = btnNext_Text
            Else
                If CurStep = 1 Then
                    Me.btnNext.Text = btnNext_Text
                Else
                    Me.btnNext.Text = btnNextSave2Board_Text
                End If
            End If

        End If
        Me.btnSkip.Text = Txt & btnSkip_Text
        Me.btnBack.Text = Txt & btnBack_Text
        Me.btnZero.Text = Txt & btnZero_Text
        Me.btnReady.Text = Txt & btnReady_Text
        Me.btnLibrary.Text = Txt & btnLibrary_Text
    End Sub

    ''' <summary>
    ''' Reads R31 first. A board default, a failed read or a value outside 0.5..3 hides the fast
    ''' digital controls and stops reading.
    ''' </summary>
    Public Sub Read_SIM_CALIBRATION()
        Dim Resp As String
        Dim Val As String
        Dim val_sng As Double

        Read_LCIC_WIM3("R31" & vbCr, "31", LBLWork, "0.000", Resp)
        ' A board default shows as "--" in the converted value, which hides the fast-digital
        ' controls.
        If Get_Float_Value_from_board(Resp).IndexOf("--") >= 0 Then
            Do_Interface_ForSIM_CALIBRATION(False)
            Exit Sub

        End If
        val_sng = CDbl(Resp)

        If val_sng < 0.5 Or val_sng > 3 Then
            Do_Interface_ForSIM_CALIBRATION(False)
            Exit Sub
        End If
        ' From here, each register read that returns "--" jumps to nxt0, so every later read is
        ' skipped. The fast-digital interface is still shown at the end.
        Val = Get_Float_Value_from_board(Resp)
        If Val.IndexOf("--") < 0 Then
            txtCL_mV_V_SIM_Text = Convert.ToDouble(Val)
            fLoadCellOutput_SIM = Convert.ToDouble(Val)
            ' The value read is also kept as the old mV/V baseline, so later edits can be compared
            ' against the board.
            ftxtCurLoadCellmV_V_old = Convert.ToDouble(Val)

            Me.txtLoadCellOutput_SIM.Text = ftxtCurLoadCellmV_V_old
        Else
            Me.txtLoadCellOutput_SIM.Text = 1.111
            fLoadCellOutput_SIM = 1.111
            GoTo Nxt0
        End If


        Read_LCIC_WIM3("R34" & vbCr, "34", LBLWork, sResolution_Format, Resp)
        Val = Get_Float_Value_from_board(Resp)
        If Val.IndexOf("--") < 0 Then
            txtMaximumLoad_SIM_Text = Convert.ToDouble(Val)
        Else
            GoTo Nxt0
        End If

        Read_LCIC_WIM3("R35" & vbCr, "35", LBLWork, "00", Resp)
        Val = Get_Float_Value_from_board(Resp)
        If Val.IndexOf("--") < 0 Then
            txtResolution_SIM_Text = ResolutionCalib(Convert.ToDouble(Val))
        Else
            GoTo Nxt0
        End If

        Read_LCIC_WIM3("R36" & vbCr, "36", LBLWork, "00", Resp)
        Val = Get_Float_Value_from_board(Resp)
        If Val.IndexOf("--") < 0 Then
            txtZIRO_A2D_SIM_Text = Convert.ToDouble(Val)
            ' The zero A/D value and the gain are kept as old values for the same comparison.
            iZERO_A2D_REAL_old = CInt(txtZIRO_A2D_SIM_Text)
        Else
            GoTo Nxt0
        End If

        Read_LCIC_WIM3("R37" & vbCr, "37", LBLWork, "00", Resp)
        Val = Get_Float_Value_from_board(Resp)
        If Val.IndexOf("--") < 0 Then
            txtGAIN_SIM_Text = Convert.ToDouble(Val)
            txtGAIN_Text_Old = CSng(txtGAIN_SIM_Text)
        Else
            GoTo Nxt0
        End If

        ' Register 22 holds the last calibration type. The value 22 is the one the code treats as
        ' a fast digital calibration and names in the group caption. A failed read is marked with
        ' "<=>".
        Read_LCIC_WIM3("R22" & vbCr, "22", LbLLastTypeCalib, "0.00", Resp)
        Val = Get_Float_Value_from_board(Resp)
        GrLastCalibration.Text = GrLastCalibration_Text
        If Val.IndexOf("--") < 0 Then
            Me.LbLLastTypeCalib.Text = Convert.ToDouble(Val).ToString("0")
            If CDbl(Me.LbLLastTypeCalib.Text) = 22 Then
                GrLastCalibration.Text = csLastFastDigitalCalibration
                Me.LbLLoadCellmV_V_S1_D.Text = txtCL_mV_V_Text & "  " & Me.LbLmV_V.Text
            Else
                If CDbl(Me.LbLLastTypeCalib.Text) = 22 Then
                    GrLastCalibration.Text = csLastFastDigitalCalibration
                Else
                End If
            End If
        Else
            Me.LbLLastTypeCalib.Text = "<=>"
        End If

        ' After a failed type read, or a type of 11, the real mV/V and zero-balance fields are
        ' cleared, so the fast-calibration entry starts empty.
        If Me.LbLLastTypeCalib.Text = "<=>" Then
            Me.txtLoadCellmV_V_REAL.Text = ""
            Me.txtZeroBalance_REAL.Text = ""
        Else
            If CDbl(Me.LbLLastTypeCalib.Text) = 11 Then
                Me.txtLoadCellmV_V_REAL.Text = ""
                Me.txtZeroBalance_REAL.Text = ""
            End If
        End If

        ' R21 gives the stored mV/V. A last type of 22 ticks the fast digital box and sets the
        ' current, new and old mV/V values equal, so nothing counts as changed yet.
        Read_LCIC_WIM3("R21" & vbCr, "21", LbLCounterD, "0.00", Resp)
        Val = Get_Float_Value_from_board(Resp)
        If Val.IndexOf("--") < 0 Then
            txtCL_mV_V_Text = Convert.ToDouble(Val)
            Me.txtLoadCellmV_V_REAL.Text = txtCL_mV_V_Text
            If IsNumeric2(Me.LbLLastTypeCalib.Text) Then
                If CDbl(Me.LbLLastTypeCalib.Text) = 22 Then
                    Me.ChkFast_digital_calibration.Checked = True
                    Me.LbLLoadCellmV_V_S1_D.Text = txtCL_mV_V_Text & "  " & Me.LbLmV_V.Text
                    fLoadCellmV_V_REAL = CSng(txtCL_mV_V_Text)
                    Me.txtLoadCellmV_V_REAL.BackColor = Color.White
                    ftxtCurLoadCellmV_V_old = fLoadCellmV_V_REAL
                    ftxtCurLoadCellmV_V_new = fLoadCellmV_V_REAL
                    fLoadCellmV_V_REAL_Old = fLoadCellmV_V_REAL
                Else
                    fLoadCellmV_V_REAL = CSng(txtCL_mV_V_Text)
                    Me.ChkFast_digital_calibration.Checked = False
                End If
            End If
        Else
            Me.txtLoadCellmV_V_REAL.Text = ""
        End If

        ' R26 gives the stored zero balance. It also becomes the old baseline, and the field's
        ' back colour is reset to unchanged.
        Read_LCIC_WIM3("R26" & vbCr, "26", LbLCounterD, "0.00", Resp)
        Val = Get_Float_Value_from_board(Resp)
        If Val.IndexOf("--") < 0 Then
            txtZeroBalance_Text = Convert.ToDouble(Val)
            txtZeroBalance_REAL.Text = txtZeroBalance_Text
            fZeroBalance_REAL = CSng(txtZeroBalance_Text)
            fZeroBalance_REAL_Old = fZeroBalance_REAL
            Me.txtZeroBalance_REAL.BackColor = Color.White
        Else
            Me.txtZeroBalance_REAL.Text = ""
        End If
nxt0:
        ' Every path that reaches this label allows fast digital calibration and leaves Next
        ' disabled until something changes.
        Flag_IMS_allows_FastDigCalib = True
        Do_Interface_ForSIM_CALIBRATION(True)
        Me.btnNext.Enabled = False
    End Sub


    ''' <summary>
    ''' FT controls only the check box. The real mV/V and zero-balance fields follow the box's
    ''' checked state, and the mV/V combo box is shown only when the box is not checked.
    ''' </summary>
    Public Sub Do_Interface_ForSIM_CALIBRATION(ByVal FT As Boolean)
        Dim FT_FAST_CALIBRATION As Boolean

        ChkFast_digital_calibration.Visible = FT

        FT_FAST_CALIBRATION = ChkFast_digital_calibration.Checked

        LbLZeroBalance.Visible = FT_FAST_CALIBRATION
        txtZeroBalance_REAL.Visible = FT_FAST_CALIBRATION
        txtLoadCellmV_V_REAL.Visible = FT_FAST_CALIBRATION


        CbxLoadCellmV_V.Visible = Not FT_FAST_CALIBRATION
    End Sub

    ''' <summary>
    ''' Applies a change of the fast digital check box. When Show_Msgbx is set it first asks for
    ''' confirmation, with No as the default. Answering No restores the previous check state and
    ''' leaves the rest unchanged.
    ''' </summary>
    Public Sub ChkFast_digital_calibration____Click(ByVal Show_Msgbx As Boolean)
        Dim btn As DialogResult
        Dim ShowMesage As String = "DlgTextCheck"
        Dim FDCunchekText As String = "DlgTextUnCheck"

        Try
            If ChkFast_digital_calibration.Checked = True Then
                If Show_Msgbx Then
                    ShowMesage = FDC_chekText1 & vbCrLf
                    ShowMesage &= FDC_chekText2 & vbCrLf
                    ShowMesage &= FDC_chekText3 & vbCrLf
                    ShowMesage &= FDC_chekText4 & vbCrLf
                    ShowMesage &= FDC_chekText5 & vbCrLf
                    ShowMesage &= FDC_chekText6 & vbCrLf
                    ShowMesage &= FDC_chekText7 & vbCrLf
                    ShowMesage &= FDC_chekText8 & vbCrLf & vbCrLf
                    ShowMesage &= FDC_chekText9 & vbCrLf
                    btn = MessageBox.Show(ShowMesage, _
                                                                                    cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                    If btn = DialogResult.No Then
                        Me.ChkFast_digital_calibration.Checked = False
                        Exit Sub

                    End If
                Else
                End If
                Me.CbxLoadCellmV_V.Visible = False
                ShowFastCalibParam(True)
                ' In fast mode the typed mV/V field takes the combo box's place on the form.
                Me.txtLoadCellmV_V_REAL.Top = Me.CbxLoadCellmV_V.Top
                Me.txtLoadCellmV_V_REAL.Left = Me.CbxLoadCellmV_V.Left

                Flag_Vibration_for_txt_OutputLoadcell = True

                ' When the last type equals the start status, both real fields are cleared and
                ' highlighted yellow and Next stays off. Otherwise Next is enabled only if the
                ' zero balance or the mV/V differs from the values read from the board.
                If Me.LbLLastTypeCalib.Text = CStr(ciFlag_StartZeroNLSAStatus) Then
                    Me.txtZeroBalance_REAL.Text = ""
                    Me.txtLoadCellmV_V_REAL.Text = ""

                    Me.txtZeroBalance_REAL.BackColor = Color.Yellow
                    Me.txtLoadCellmV_V_REAL.BackColor = Color.Yellow
                    Me.ChkFast_digital_calibration.Enabled = True
                    Me.btnNext.Enabled = False
                Else
                    If txtZeroBalance_Text = txtZeroBalance_REAL.Text And txtLoadCellmV_V_REAL.Text = txtCL_mV_V_Text Then
                        Me.btnNext.Enabled = False
                    Else
                        Me.btnNext.Enabled = True
                    End If
                End If

                Me.btnNext.Text = btnNextSave2Board_Text
                Me.LbLNext.Text = PlsSpecAllParam
                toolTip_Big.SetToolTip(Me.ChkFast_digital_calibration, TipUncheckTomakeManualcalibration)
                If Me.LbLLastTypeCalib.Text = CStr(ciFlag_StartZeroNLSAStatus) Then

                End If
            Else
                If Show_Msgbx Then
                    FDCunchekText = FDCunchekText1
                    FDCunchekText &= FDCunchekText2 & vbCrLf
                    FDCunchekText &= FDCunchekText3 & vbCrLf
                    FDCunchekText &= FDCunchekText4 & vbCrLf & vbCrLf
                    FDCunchekText &= FDCunchekText5 & vbCrLf
                    btn = MessageBox.Show(FDCunchekText, _
                                cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                    If btn = DialogResult.No Then
                        Me.ChkFast_digital_calibration.Checked = True
                        Exit Sub
                    End If
                Else
                End If


                ' Leaving fast mode always re-enables Next with its normal caption, and gives it
                ' the Cancel button's colour.
                ShowFastCalibParam(False)
                Me.CbxLoadCellmV_V.Visible = True
                Me.btnNext.Enabled = True
                Me.btnNext.Text = btnNext_Text
                Me.btnNext.BackColor = Me.btnCancel.BackColor
                Me.btnNext.Refresh()
                Me.LbLNext.Text = cNext1
                toolTip_Big.SetToolTip(Me.ChkFast_digital_calibration, TipCheckTomakeManualcalibration)
                Flag_Vibration_for_txt_OutputLoadcell = False
                ' In the start status, an empty mV/V field is given 1.
                If Me.LbLLastTypeCalib.Text = CStr(ciFlag_StartZeroNLSAStatus) Then
                    If Me.txtLoadCellmV_V_REAL.Text = "" Then Me.txtLoadCellmV_V_REAL.Text = 1
                End If
            End If
            ' Both branches that do not exit end by refreshing the step group display.
            Do_GrSteps2()

        Catch ex As Exception
            Stop
        End Try
    End Sub

End Class

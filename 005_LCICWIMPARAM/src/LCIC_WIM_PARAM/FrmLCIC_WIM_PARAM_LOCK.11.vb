Imports JalveVex.Win.Widgets
Imports System.IO
Imports SDMan

Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
    Inherits System.Windows.Forms.Form


#Region "Declarations"
#End Region
#Region "Methods"

#End Region


    'Save_PARAM_LOCK_PW reads the contents of txtNewPassWord.Text and sends the password to LCIC board.
    Private Sub Save_PARAM_LOCK_PW()
        ' Sends the password staged in ParamLockPW.txtNewPassWord_Text to the board as a series of
        ' numbered write commands. It then sets the lock controls from that same staged text and
        ' resets the board.
        Dim i As Integer
        Dim sResponse As String

        ' An empty staged password means nothing was chosen, so no command is sent and no control
        ' changes.
        If ParamLockPW.txtNewPassWord_Text = "" Then Return
        ParamLockPW.Init_PARAM_LOCK_PW_W_Command()
        ' The loop below treats a zero element of iPARAM_LOCK_PW as the end of the packed
        ' password, so the array filled here must end with a zero or use no more than indexes 0 to
        ' 3.
        ParamLockPW.Get_Int32_Array_From_PARAM_LOCK_PW(ParamLockPW.txtNewPassWord_Text)

        ' ProgressCounter starts again from zero so that Write_LCIC_WIM_6 steps ProgressBar1
        ' forward from the start for this batch.
        ProgressCounter = 0
        i = 0
        ' Each command is the prefix for index i, then the element formatted with no decimals,
        ' then a carriage return. The read-back number is 2006 plus the index, so index 0 pairs
        ' with "2006" and index 3 with "2009". The loop stops at the first zero element or once i
        ' passes 3.
        Do Until ParamLockPW.iPARAM_LOCK_PW(i) = 0 Or i > 3
            Write_LCIC_WIM_6(ParamLockPW.sPARAM_LOCK_PWW(i) & ParamLockPW.iPARAM_LOCK_PW(i).ToString("0") & ControlChars.Cr, CStr(2006 + i), LBLWork, "0", sResponse, ProgressBar1)
            ' OK turns green while a write is in progress.
            btnOK.BackColor = Color.Green
            i = i + 1
        Loop
        ' One more write follows the loop, for the element at the index where the loop stopped, so
        ' the zero that ended the sequence is sent as well.
        Write_LCIC_WIM_6(ParamLockPW.sPARAM_LOCK_PWW(i) & ParamLockPW.iPARAM_LOCK_PW(i).ToString("0") & ControlChars.Cr, CStr(2006 + i), LBLWork, "0", sResponse, ProgressBar1)
        ' The three buttons take back the group's background colour once the writes are done.
        btnOK.BackColor = GrParamLockOperations.BackColor
        btnNewPassword.BackColor = GrParamLockOperations.BackColor
        btnLock.BackColor = GrParamLockOperations.BackColor
        Delay(22)
        ' "PATUAH" is the text Do_OK stages for an unlock, so the form shows the board as
        ' unlocked. Any other text is a real password and is kept in sCurrentBoardPassWord, which
        ' Do_OK compares against later.
        If ParamLockPW.txtNewPassWord_Text = "PATUAH" Then
            LbLParamLockStatus.Text = "The board is unlocked"
            btnLock.Text = "Lock"
            btnNewPassword.Enabled = False
        Else
            LbLParamLockStatus.Text = "The board is locked"
            btnLock.Text = "Unlock"
            ParamLockPW.sCurrentBoardPassWord = ParamLockPW.txtNewPassWord_Text
            btnNewPassword.Enabled = True
        End If

        ' Show_Hide_X reads btnLock.Text, so it must run after the caption is set above.
        Show_Hide_X()

        ' Do_Board_Reset runs its own blocking progress loop; the password groups are hidden and
        ' Cancel is disabled only after it returns.
        Do_Board_Reset(iBaudRateCur)
        GrCurrentPassword.Visible = False
        GrNewPassword.Visible = False
        btnLock.Enabled = True
        btnCancel.Enabled = False
   End Sub 'Save_PARAM_LOCK_PW 
    'Write_LCIC_WIM_6() performs writes to the LCIC board.
    Private Sub Write_LCIC_WIM_6(ByVal W_command As String, ByVal R_command_number As String, _
                                    ByVal txtControl As Control, ByVal sResponseFormat As String, _
                               ByRef sResponse As String, ByVal Progress_Bar1 As System.Windows.Forms.ProgressBar)
        ' Splits W_command at its first carriage return: the text up to and including the CR goes
        ' first as R_command, and the rest goes second as W_command_H. For "A5" & Cr & "B", iEnd
        ' is 2, R_command_number becomes "5", R_command becomes "A5" & Cr, and W_command_H becomes
        ' "B". R_command_number is therefore replaced whenever the CR is at index 1 or later.
        Dim i As Integer
        Dim iOK As Integer
        Dim iBegin As Integer
        Dim iStart As Integer
        Dim R_command As String

        Dim AllowedNumberOfLoops As Integer = 0
        Dim W_command_H As String
        Dim temp As String
        Dim iEnd As Integer = 0

        ' Any exception ends the write without a message; sResponse, txtControl and the bar keep
        ' whatever they held at that point.
        Try
            iEnd = W_command.IndexOf(vbCr)

            If iEnd >= 1 Then
                R_command_number = W_command.Substring(1, iEnd - 1)
                R_command = W_command.Substring(0, iEnd + 1)
                W_command_H = W_command.Substring(iEnd + 1)
                ' The second part is always sent with "." as the decimal separator, whatever
                ' DecSym the PC uses.
                If DecSym <> "." Then
                    W_command_H = W_command_H.Replace(DecSym, ".")
                End If
            End If


            iStart = W_command.Length + 1

            ' The Do block runs once, unless a reply has no carriage return after index 0. In that
            ' case it reads again, for at most five reads, and then keeps the unterminated reply.
            ' A failed read leaves the block at once, with no retry.
            Do
                If Get_Response_From_LCIC(R_command, iStart, sResponse) Then ' Get Response from LCIC board
                    iEnd = sResponse.IndexOf(vbCr)
                    If iEnd >= 1 Then
                        ' Only the text before the carriage return is kept.
                        sResponse = sResponse.Substring(0, iEnd)
                    Else
                        AllowedNumberOfLoops = AllowedNumberOfLoops + 1
                        If AllowedNumberOfLoops < 5 Then Continue Do
                    End If

                    ' When the trimmed reply equals R_command_number, that reply replaces
                    ' R_command and becomes the prefix of the final response below.
                    If sResponse = R_command_number Then
                        R_command = sResponse
                    End If
                End If
                Exit Do
            Loop
            ' The second part is sent whether or not the first exchange succeeded. The call's
            ' return value is ignored; only sResponse is used.
            If Get_Response_From_LCIC(W_command_H, iStart, sResponse) Then
            End If
            sResponse = R_command & ControlChars.Cr & sResponse
            temp = sResponse
            ' The response is shown only when "OK" appears after index 2. iBegin is still 0 here,
            ' so temp takes the text from index 1 up to two characters before "OK". If "OK" starts
            ' at index 9, Substring(1, 7) keeps characters 1 to 7.
            iOK = temp.IndexOf("OK")
            If iOK > 2 Then
                temp = temp.Substring(iBegin + 1, iOK - iBegin - 2)
                ' Numeric text is reformatted with sResponseFormat. Save_PARAM_LOCK_PW passes "0",
                ' so "12.6" would be shown as "13".
                If IsNumeric2(temp) Then
                    txtControl.Text = System.Convert.ToSingle(temp).ToString(sResponseFormat)
                Else
                    txtControl.Text = temp
                End If
            End If

            ' Each call moves the bar on by N_Flag_No while that still fits under Maximum;
            ' otherwise the bar is pinned to Maximum. With Maximum 100, Value 95 and N_Flag_No 10,
            ' the bar becomes 100.
            If Progress_Bar1.Value + N_Flag_No <= Progress_Bar1.Maximum Then
                ProgressCounter = ProgressCounter + N_Flag_No
                Progress_Bar1.Value = ProgressCounter
            Else
                Progress_Bar1.Value = Progress_Bar1.Maximum
            End If
        Catch ex As Exception
        End Try
   End Sub 'Write_LCIC_WIM_6 
    ' Purpose: Handle button btnLock.
    '_______________________________________________________________
    Private Sub btnLock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLock.Click

        ' Cancel becomes the only way back: Lock and New Password stay disabled until
        ' Do_AutoCancel or a refreshed status enables them again.
        btnCancel.Enabled = True
        btnLock.Enabled = False
        btnNewPassword.Enabled = False
        btnLock.BackColor = Color.Yellow
        ' The status label's text, not a separate flag, chooses the path. An unlocked board opens
        ' the new-password group with both boxes cleared. The confirm box stays disabled until
        ' txtNewPassWord2_TextChanged accepts a length.
        If LbLParamLockStatus.Text = "The board is unlocked" Then
            txtNewPassWord.Text = ""
            txtConfirmPassword.Text = ""
            txtConfirmPassword.Enabled = False
            GrNewPassword.Visible = True
            LbLParamLockStatus.Text = "Enter New Password"
            btnLock.Text = "Lock"
            txtNewPassWord.Focus()
        ElseIf btnLock.Text = "Unlock" Then
            GrNewPassword.Visible = False
            GrCurrentPassword.Visible = True
            txtCurrentPassword.Text = ""
            txtCurrentPassword.Focus()
            iStartTimeCurrentPassword = GetTickCount()
        End If
        Show_Hide_X()

    End Sub 'btnLock_Click 
    ' Purpose: Check PARAM-LOCK status and displays LCIC-PARAM-LOCK current status.
    '______________________________________________________________________
    Public Sub Get_ParamLock_Status()
        ' The password read from the board becomes both the staged text and the current password
        ' that Do_OK compares against.
        ParamLockPW.txtNewPassWord_Text = ParamLockPW.Get_PARAM_LOCK_PW_From_board()
        ParamLockPW.sCurrentBoardPassWord = ParamLockPW.txtNewPassWord_Text

        ' An empty reading enables Lock but leaves the status label unchanged.
        If ParamLockPW.txtNewPassWord_Text = "" Then
            btnLock.Text = "Lock"
            btnLock.Enabled = True
        Else
            ' Select Case tests the cases in order and takes the first match. "_____" and "PATUAH"
            ' both count as unlocked, "InvalidPassword" stops through DoStop, and any other
            ' non-empty value counts as locked.
            Select Case ParamLockPW.txtNewPassWord_Text
                Case "_____", "PATUAH"
                    Show_PARAM_LOCK_Free()
                Case "RAKIMS"
                    Show_PARAM_LOCK_VELLENO_only()
                Case ParamLockPW.csPARAM_LOCK_from_Serial_Number
                    Show_PARAM_LOCK_from_Serial_Number()
                Case "InvalidPassword"
                    DoStop()
                Case Else
                    Show_PARAM_LOCK_Locked()
            End Select
        End If
        ' Cancel is disabled on every path, because the form now reflects the status just read.
        btnCancel.Enabled = False
        Show_Hide_X()
    End Sub 'Get_ParamLock_Status 
    ' Purpose: Fill controls part Param-Lock in panel panParametersOperations if Param-Lock is disabled.
    '_______________________________________________________________
    Public Sub Show_PARAM_LOCK_Free()
        ' Only Lock stays usable and both password groups are hidden. The label text set here is
        ' the value that btnLock_Click tests.
        GrNewPassword.Visible = False
        LbLParamLockStatus.Text = "The board is unlocked"
        LbLParamLockStatus.Visible = True
        btnLock.Text = "Lock"
        btnLock.Enabled = True
        btnOK.Enabled = False
        btnNewPassword.Enabled = False
        GrCurrentPassword.Visible = False

        Show_Hide_X()
    End Sub 'Show_PARAM_LOCK_Free 
    '_______________________________________________________________
    Public Sub Show_PARAM_LOCK_VELLENO_only()
    End Sub 'Show_PARAM_LOCK_VELLENO_only 
    '_______________________________________________________________
    Public Sub Show_PARAM_LOCK_from_Serial_Number()
    End Sub 'Show_PARAM_LOCK_from_Serial_Number 
    ' Purpose: Fill controls part Param-Lock in panel panParametersOperations if Param-Lock is enabled.
    '_______________________________________________________________
    Public Sub Show_PARAM_LOCK_Locked()

        ' The "Unlock" caption marks the locked state for Show_Hide_X and Do_AutoCancel. OK ends
        ' up disabled, because the later assignment below replaces the earlier one.
        LbLParamLockStatus.Text = "The board is locked"
        LbLParamLockStatus.Visible = True
        btnLock.Text = "Unlock"
        btnOK.Enabled = True
        btnNewPassword.Enabled = True
        GrNewPassword.Visible = False
        GrCurrentPassword.Visible = False
        btnOK.Enabled = False

        Show_Hide_X()
    End Sub 'Show_PARAM_LOCK_Locked 
    '_______________________________________________________________
    Public Sub Show_PARAM_LOCK_Invalid_Password2()
    End Sub 'Show_PARAM_LOCK_Invalid_Password2 
    '-------------------------------------------------------------
    ' Purpose: Handle button btnOK.
    '_______________________________________________________________
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Do_OK itself returns at once if OK is disabled.
        Do_OK()
    End Sub
    '_______________________________________________________________
    Private Sub txtConfirmPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConfirmPassword.TextChanged
        ' Each edit checks the two boxes again and restarts the timeout clock, so typing keeps the
        ' password box from expiring.
        Test_2_Passwords_if_they_the_same()
        iStartTimeCurrentPassword = GetTickCount()
    End Sub 'txtConfirmPassword_TextChanged 
    '_______________________________________________________________
    Private Sub txtCurrentPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurrentPassword.TextChanged
        Dim temp As String
        Dim Lenght As Integer

        ' A length from 3 to N_Flag_No stages the text and enables OK; any other non-zero length
        ' disables OK and shows the range message. Empty text leaves OK and the message as they
        ' were.
        temp = txtCurrentPassword.Text
        Lenght = temp.Length

        If Lenght > 0 Then
            If (Lenght >= 3 And Lenght <= N_Flag_No) Then
                ParamLockPW.txtNewPassWord_Text = temp
                lblErrMessage.Text = ""
                btnOK.Enabled = True
            Else
                btnOK.Enabled = False
                lblErrMessage.Text = "Length of the Password out of Range [3, 10]"
                lblErrMessage.Visible = True
            End If
        End If
        ' The clock restarts on every change, including one that empties the box.
        iStartTimeCurrentPassword = GetTickCount()
    End Sub 'txtCurrentPassword_TextChanged 
    ' Purpose: Handle button btnNewPassword.
    '_______________________________________________________________
    Private Sub btnNewPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewPassword.Click

        ' Changing the password first needs the current password. gFlag_User_want_New_PassWord
        ' makes Do_OK open the new-password group instead of staging an unlock.
        GrNewPassword.Visible = False
        GrCurrentPassword.Visible = True
        txtCurrentPassword.Text = ""
        ParamLockPW.gFlag_User_want_New_PassWord = True
        txtCurrentPassword.Focus()
        btnCancel.Enabled = True
        btnLock.Enabled = False
        btnNewPassword.Enabled = False
        btnNewPassword.BackColor = Color.Yellow
        iStartTimeCurrentPassword = GetTickCount()
    End Sub 'btnNewPassword_Click 
    Public Sub User_want_New_PassWord()
        ' Switches from the current-password group to an empty new-password entry. The flag is
        ' cleared so that a later current-password check in Do_OK goes back to staging an unlock.
        GrNewPassword.Visible = True
        GrCurrentPassword.Visible = False
        txtNewPassWord.Text = ""
        txtConfirmPassword.Text = ""
        txtNewPassWord.Focus()
        ParamLockPW.gFlag_User_want_New_PassWord = False
    End Sub 'User_want_New_PassWord 
    '_______________________________________________________________
    Private Sub txtNewPassWord2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewPassWord.KeyPress
    End Sub 'txtNewPassWord2_KeyPress 
    '_______________________________________________________________
    Private Sub txtNewPassWord2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewPassWord.TextChanged
        Dim temp As String
        Dim Lenght As Integer
        ' The confirm box is disabled first and enabled again only for a valid length. Calling
        ' Test_2_Passwords_if_they_the_same again means that editing the first box after the
        ' confirm box also checks the match again.
        txtConfirmPassword.Enabled = False

        temp = txtNewPassWord.Text
        Lenght = temp.Length

        If Lenght > 0 Then
            If (Lenght >= 3 And Lenght <= N_Flag_No) Then
                ParamLockPW.txtNewPassWord_Text = temp
                lblErrMessage.Text = ""
                txtConfirmPassword.Enabled = True
                Test_2_Passwords_if_they_the_same()
            Else
                lblErrMessage.Text = "Length of the Password out of Range [3, 10]"
                lblErrMessage.Visible = True
            End If
        End If

        iStartTimeCurrentPassword = GetTickCount()
    End Sub 'txtNewPassWord2_TextChanged 
    '_______________________________________________________________
    Private Sub Do_Board_Reset(ByVal NewBaudRate As Integer)
        Dim i As Integer
        Dim FlagFirstRS485AddressFound As Boolean = False
        Dim Response As String


        ' Sends "S" to the board, then runs a 110-step wait loop with a progress bar, calling
        ' Application.DoEvents so the window keeps repainting.
        System.Threading.Thread.Sleep(200)
        ProgressBar1.Value = 5
        ProgressBar1.Visible = True
        ProgressBar1.Maximum = 100
        Application.DoEvents()

        Do_High_Speed_LCIC_WIM_Command("S", Response)
        Application.DoEvents()

        lblErrMessage.Visible = True
        lblErrMessage.Text = "Please wait..."

        ' Maximum is 100, so from step 101 the Value assignment throws. The Catch swallows it, so
        ' those last ten steps only wait.
        For i = 1 To 110
            Try

                Delay(3)
                Application.DoEvents()
                ProgressBar1.Value = i

                ' After step 30 the port is probed until Is_LCIC_Port succeeds once; the flag then
                ' stops further probes. No probe runs when iFirstRS485Address is 0 or less, or
                ' when sShortPortName contains "USB port COM".
                If i > 30 Then
                    If iFirstRS485Address > 0 Then
                        If Not FlagFirstRS485AddressFound Then
                            iBaudRateCur = NewBaudRate
                            If sShortPortName.IndexOf("USB port COM") < 0 Then
                                If Is_LCIC_Port(m_CommPort.Port) Then
                                    FlagFirstRS485AddressFound = True
                                End If
                            End If
                        End If
                    End If
                End If

                ' At step 40 the port is closed and the new baud rate adopted. Then "x" is sent,
                ' with up to five attempts through the GoTo. What the reply contains does not
                ' change the flow.
                If i = 40 Then
                    Delay(1)
                    m_CommPort.Close()
                    iBaudRateCur = NewBaudRate
                    Dim j As Integer = 0
CheckResponse:
                    If Do_High_Speed_LCIC_WIM_Command("x", Response) Then
                        If (Response.IndexOf("ms")) >= 0 Then

                        End If
                    Else
                        j = j + 1
                        If j < 5 Then GoTo CheckResponse

                    End If
                End If

            Catch ex As Exception
            End Try
        Next

        ProgressBar1.Value = ProgressBar1.Maximum

        ' If the address changed, i_RS485_address is adopted and m_LCICPort is checked. Success
        ' flashes the message label yellow for a moment; failure calls DoStop.
        If iFirstRS485Address <> i_RS485_address Then
            iFirstRS485Address = i_RS485_address
            If Is_LCIC_Port(m_LCICPort) Then
                lblErrMessage.Visible = True
                lblErrMessage.BackColor = Color.Yellow
                lblErrMessage.Refresh()
                Application.DoEvents()
                Delay(100)
                lblErrMessage.BackColor = Color.White
            Else
                DoStop()

            End If


        End If

        ProgressBar1.Visible = False
        lblErrMessage.Text = ""
        lblErrMessage.Visible = False
        ' A2D_WGT_Flag is set after the address check, whichever branch ran.
        A2D_WGT_Flag = True
    End Sub 'Do_Board_Reset 
    ' Purpose: Handle button btnCancel.
    '_______________________________________________________________
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Do_AutoCancel()
    End Sub 'btnCancel_Click 
    '_______________________________________________________________
    Public Sub Show_Passwords_are_not_the_same()
        ' OK stays disabled for as long as the two boxes differ.
        btnOK.Enabled = False
        lblErrMessage.Text = csPasswords_are_not_the_same
        lblErrMessage.Visible = True
   End Sub 'Show_Passwords_are_not_the_same 
    '_______________________________________________________________
    Public Sub Test_2_Passwords_if_they_the_same()

        ' The lengths are compared first, then the text; either mismatch gives the same message.
        ' Two empty boxes count as the same and enable OK.
        If txtNewPassWord.Text.Length = txtConfirmPassword.Text.Length Then
            If txtNewPassWord.Text = txtConfirmPassword.Text Then
                btnOK.Enabled = True
                lblErrMessage.Text = ""
            Else
                Show_Passwords_are_not_the_same()
            End If
        Else
            Show_Passwords_are_not_the_same()
        End If
   End Sub 'Test_2_Passwords_if_they_the_same 
    ' Purpose: Show_Hide_X.
    '_______________________________________________________________
    Public Sub Show_Hide_X()
        Dim FlagCanUpdateRS485_ADDRESS As Boolean
        ' The "Lock" caption means the board is unlocked. Exactly one of the two pictures is
        ' visible: PicLeftToBoard when unlocked, PicLeftXToBoard otherwise.
        FlagCanUpdateRS485_ADDRESS = btnLock.Text = "Lock"
        PicLeftToBoard.Visible = FlagCanUpdateRS485_ADDRESS
        PicLeftXToBoard.Visible = Not FlagCanUpdateRS485_ADDRESS
    End Sub 'Show_Hide_X 
    ' Purpose: Cancel command
    '_______________________________________________________________
    Public Sub Do_AutoCancel()

        ' If a password group is open, the status is read from the board again to restore the
        ' form; otherwise DoStop runs.
        If lblErrMessage.Text <> "" Then lblErrMessage.Text = ""
        If GrCurrentPassword.Visible Then
            Get_ParamLock_Status()
        ElseIf GrNewPassword.Visible Then
            Get_ParamLock_Status()
        Else
            DoStop()
        End If

        btnLock.Enabled = True
        ' New Password is enabled only when the board shows as locked.
        If btnLock.Text = "Lock" Then
            btnNewPassword.Enabled = False
        Else
            btnNewPassword.Enabled = True
        End If
        btnLock.BackColor = GrNewPassword.BackColor
        btnNewPassword.BackColor = GrNewPassword.BackColor
        btnOK.Enabled = False
        btnCancel.Enabled = False
        TimerPasswordTimeout.Enabled = False
        ' A start tick of 0 makes TimerPasswordTimeout_Tick skip its update, as does disabling the
        ' timer.
        iStartTimeCurrentPassword = 0
        LbLTimeoutMessage.Text = ""
        LbLTimeoutMessage.Visible = False

    End Sub 'Do_AutoCancel 
    '_______________________________________________________________
    Private Sub TimerPasswordTimeout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPasswordTimeout.Tick
        Dim TimerTimeout As Integer

        ' A non-zero start tick means a countdown is running. The seconds left are the timeout
        ' minus the elapsed ticks, times 0.001: with a timeout of 60000 started 15000 ticks ago,
        ' the label shows 45.
        If iStartTimeCurrentPassword Then
            TimerTimeout = CInt(0.001 * (ParamLockPW.iCurrentPasswordTimeout - (GetTickCount() - iStartTimeCurrentPassword)))
            LbLTimeoutMessage.Text = "Password box is expiring in " & TimerTimeout & " seconds "
            ' The label's Left moves up by one when even and down by one when odd, so each tick
            ' makes it jump between two positions.
            If LbLTimeoutMessage.Left Mod 2 = 0 Then
                LbLTimeoutMessage.Left += 1 'Update the X position + 1
            Else
                LbLTimeoutMessage.Left -= 1 'Update the X position - 1
            End If
        End If

    End Sub 'TimerPasswordTimeout_Tick 
    Public Sub TheApplicationDoesNotSupport_ThisBoard()
        Dim CardVersionNumber As Integer
        Dim Flag_card_versionIsLockable As Boolean = True
        Dim Message As String
        Dim cCurrentCardVersionString As String = ""
        Dim LockableCardVersionString As String = ""
        Dim DIFormatNoSymbols As String = "0.00"

        ' Whether this board version can be locked comes only from ParamLockPW.Get_Lock_Flag.
        Flag_card_versionIsLockable = ParamLockPW.Get_Lock_Flag(iCard_version_EX)

        ' iCard_version_EX holds the version in thousandths. For 3120, 3.12 - 0.5 = 2.62 rounds to
        ' 3, so major versions 3 and 4 get three decimals ("3.120"); 2450 gives 2 and is shown as
        ' "2.45".
        CardVersionNumber = CInt(0.001 * iCard_version_EX - 0.5)
        If CardVersionNumber = 3 Or CardVersionNumber = 4 Then
            DIFormatNoSymbols = "0.000"
        End If
        cCurrentCardVersionString = (0.001 * iCard_version_EX).ToString(DIFormatNoSymbols)
        ' The major number also selects the first lockable version from iCardVersionsLocked. It is
        ' read even when the board can be locked.
        LockableCardVersionString = (0.001 * ParamLockPW.iCardVersionsLocked(CardVersionNumber)).ToString(DIFormatNoSymbols)

        ' An unsupported board gets an explanation and then Do_End_Application.
        If Not Flag_card_versionIsLockable Then
            Message = "This board version (" & cCurrentCardVersionString
            Message = Message & ") does not support the ‘board locking’ feature." & ControlChars.Lf & ControlChars.Cr
            Message = Message & "Board versions " & LockableCardVersionString & " and up support this feature." & ControlChars.Lf & ControlChars.Cr & ControlChars.Lf & ControlChars.Cr
            Message = Message & "Click ‘OK’ to close the application."
            MessageBox.Show(Message, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Do_End_Application()
        End If
    End Sub 'TheApplicationDoesNotSupport_ThisBoard 
    '-------------------------------------------------------------
    '                  Part OK
    '-------------------------------------------------------------
    ' Purpose: Handle button btnOK.
    '_______________________________________________________________
    Public Sub Do_OK()
        ' This guard stops repeated clicks or Enter presses while a request is already being
        ' handled; OK is disabled at once and the timeout clock restarts.
        If btnOK.Enabled = False Then Return
        btnOK.Enabled = False
        iStartTimeCurrentPassword = GetTickCount()

        ' With the new-password group open, the match was already enforced by
        ' Test_2_Passwords_if_they_the_same. The text is staged for Save_PARAM_LOCK_PW, and
        ' Flag_New_Param_lock_PW is raised.
        If GrNewPassword.Visible = True Then
            ParamLockPW.txtNewPassWord_Text = txtNewPassWord.Text
            Flag_New_Param_lock_PW = True

        Else
            ' The current password is accepted if it equals the board's stored password,
            ' ParamLockPW.csPARAM_LOCK_from_Serial_Number or "RAKIMS". Acceptance either opens the
            ' new-password entry or stages "PATUAH" as an unlock, and Cancel stays as it was.
            If ParamLockPW.sCurrentBoardPassWord = txtCurrentPassword.Text Or txtCurrentPassword.Text = ParamLockPW.csPARAM_LOCK_from_Serial_Number Or txtCurrentPassword.Text = "RAKIMS" Then
                If ParamLockPW.gFlag_User_want_New_PassWord = True Then
                    User_want_New_PassWord()
                Else
                    ParamLockPW.txtNewPassWord_Text = "PATUAH"
                    Flag_New_Param_lock_PW = True
                End If
                Exit Sub
            ElseIf txtCurrentPassword.Text = "RAKIMS" Or txtCurrentPassword.Text = ParamLockPW.csPARAM_LOCK_from_Serial_Number Then
                If ParamLockPW.gFlag_User_want_New_PassWord = True Then
                    User_want_New_PassWord()
                Else
                    User_want_New_PassWord()
                End If

            Else

                ' A rejected password keeps the group open, with Cancel enabled and focus back in
                ' the box.
                MessageBox.Show("Invalid Password", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                btnCancel.Enabled = True
                iStartTimeCurrentPassword = GetTickCount()
                txtCurrentPassword.Focus()
                Exit Sub
            End If
        End If

        ' This line is reached only from the new-password path.
        btnCancel.Enabled = False
    End Sub 'Do_OK 
    '-------------------------------------------------------------
    '_______________________________________________________________
    Private Sub txtNewPassWord2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNewPassWord.KeyDown
        Control_KeyUp(sender, e)
    End Sub 'txtNewPassWord2_KeyDown 
    '_______________________________________________________________
    Private Sub txtConfirmPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtConfirmPassword.KeyDown
        Control_KeyUp(sender, e)
    End Sub 'txtConfirmPassword_KeyDown 
    '_______________________________________________________________
    Private Sub txtCurrentPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCurrentPassword.KeyDown
        Control_KeyUp(sender, e)
    End Sub 'txtCurrentPassword_KeyDown 
#Region "Methods"


    Public Function Is_Setting2_And_Calibration1_New() As Integer
        ' Runs Is_Calibration_Installed for its side effects: a message and a possible end of the
        ' application. It returns 0 whatever the result.
        Dim iReturnCode As Integer = 1
        Dim SelectedoptionViaWARNING As String

        Is_Calibration_Installed()
        Return 0
    End Function

    Public Function Is_Calibration_Installed() As Boolean

        Dim asubstring As String
        Dim regKeys As Microsoft.Win32.RegistryKey
        Dim Flag_IsInstalledCalibration As Boolean = False
        Dim CurrentfileName As String
        Dim RegistryPath As String = ""

        Dim dd2 As Integer
        Dim ErrorStringCaLIB As String
        Dim ErrorStringSETTINGS As String
        Dim ErrorString As String

        ' Reads the subkey names under the current user's Installer\Assemblies key into
        ' Appl_Paths, and Is_EXE_File_InREGISTER_Installed searches those names.
        ' iSetting2_And_Calibration1_Status gains 1 for a calibration problem and 2 for a settings
        ' problem, so 3 means both.
        Try

            RegistryPath = "Software\Microsoft\Installer\Assemblies"
            regKeys = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegistryPath)

            ErrorStringCaLIB = ""
            ErrorStringSETTINGS = ""
            ErrorString = ""
            ' A missing key reports both applications as missing.
            If regKeys Is Nothing Then

                ErrorString = ErrorString & "8"
                ErrorStringSETTINGS = "LCIC-WIM-SETTINGS: Application is missing."
                ErrorStringCaLIB = "LCIC-WIM-CALIBRATION: Application is missing."

            Else
                Appl_Paths = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegistryPath).GetSubKeyNames()

                iSetting2_And_Calibration1_Status = 0

                ' Versions come back in thousandths. dtCurr is copied after each lookup; because
                ' it changes only when the file exists, a lookup for a missing file leaves the
                ' date from an earlier lookup.
                dd2 = Is_EXE_File_InREGISTER_Installed(csCALIBRATION_NAME)
                dtCaLIB = dtCurr
                If dd2 > 0 Then

                    ' From 2210, which is V2.21, the version is new enough, but the build is still
                    ' reported if the file's last-write time is before the fixed cutoff date.
                    ' Older versions are always reported.
                    If dd2 >= 2210.0F Then
                        If dtCaLIB < #4/30/2012# Then
                            ErrorString = ErrorString & "dtc"
                            iSetting2_And_Calibration1_Status = iSetting2_And_Calibration1_Status + 1
                            ErrorStringCaLIB = "LCIC-WIM-CALIBRATION: Out of date."

                        End If
                    Else
                        iSetting2_And_Calibration1_Status = iSetting2_And_Calibration1_Status + 1
                        ErrorStringCaLIB = "LCIC-WIM-CALIBRATION: Current version = V" & (0.001 * dd2).ToString("0.00")

                        ErrorString = ErrorString & "1"
                    End If
                Else
                    iSetting2_And_Calibration1_Status = iSetting2_And_Calibration1_Status + 1
                    ' Codes -1 and -2 mean the file exists but no version could be read, so only
                    ' its date is judged. Codes -3 and -5 report it missing. Status bit 1 is set
                    ' in both cases.
                    If dd2 > -3 Then

                        If dtCaLIB < #4/30/2012# Then
                            ErrorString = ErrorString & "dtcc"
                            ErrorStringCaLIB = "LCIC-WIM-CALIBRATION: Out of date."
                        End If

                    Else
                        ErrorString = ErrorString & "2"
                        ErrorStringCaLIB = "LCIC-WIM-CALIBRATION: Application is missing."
                    End If
                End If

                dd2 = Is_EXE_File_InREGISTER_Installed(csSETTINGS_NAME)
                dtSETTINGS = dtCurr

                If dd2 > 0 Then

                    ' Settings follow the same pattern with a threshold of 2250 (V2.25), using
                    ' status bit 2.
                    If dd2 >= 2250.0F Then

                        If dtSETTINGS < #4/30/2012# Then
                            ErrorString = ErrorString & "dtS"
                            iSetting2_And_Calibration1_Status = iSetting2_And_Calibration1_Status + 2
                            ErrorStringSETTINGS = "LCIC-WIM-SETTINGS: Out of date."
                        End If
                    Else
                        ErrorString = ErrorString & "4"
                        ErrorStringSETTINGS = "LCIC-WIM-SETTINGS: Current version = V" & (0.001 * dd2).ToString("0.00")
                        iSetting2_And_Calibration1_Status = iSetting2_And_Calibration1_Status + 2
                    End If
                Else
                    iSetting2_And_Calibration1_Status = iSetting2_And_Calibration1_Status + 2
                    If dd2 > -3 Then
                        If dtSETTINGS < #4/30/2012# Then
                            ErrorString = ErrorString & "dtss"
                            ErrorStringSETTINGS = "LCIC-WIM-SETTINGS: Out of date."
                        End If

                    Else
                        ErrorString = ErrorString & "8"
                        ErrorStringSETTINGS = "LCIC-WIM-SETTINGS: Application is missing."

                    End If


                End If
            End If

            ' ErrorString acts as a flag: any code appended above causes the full message to be
            ' built from scratch, listing both applications, and then Do_End_Application.
            If ErrorString <> "" Then

                ErrorString = "Please note:" & ControlChars.Lf & ControlChars.Cr & ControlChars.Lf & ControlChars.Cr
                ErrorString = ErrorString + "Using the 'board locking' option requires new versions of VELLENO applications:" & ControlChars.Lf & ControlChars.Cr
                ErrorString = ErrorString & "LCIC-WIM-CALIBRATION: V" & cf_1stCALIBRATION_VersWithLock & " and up." & ControlChars.Lf & ControlChars.Cr
                ErrorString = ErrorString & "LCIC-WIM-SETTINGS: V" & cf_1stSETTINGS_VersWithLock & " and up." & ControlChars.Lf & ControlChars.Cr & ControlChars.Lf & ControlChars.Cr

                ErrorString = ErrorString + "The current application(s) on your PC are obsolete or missing:" & ControlChars.Lf & ControlChars.Cr
                ErrorString = ErrorString + ErrorStringCaLIB & ControlChars.Lf & ControlChars.Cr
                ErrorString = ErrorString + ErrorStringSETTINGS & ControlChars.Lf & ControlChars.Cr
                ErrorString = ErrorString & ControlChars.Lf & ControlChars.Cr

                ErrorString = ErrorString + "Please install the new application(s), then rerun the LCIC-WIM-PARAM-LOCK application." & ControlChars.Lf & ControlChars.Cr
                ErrorString = ErrorString & ControlChars.Lf & ControlChars.Cr
                ErrorString = ErrorString + "Click 'OK' to close application." & ControlChars.Lf & ControlChars.Cr
                MessageBox.Show(ErrorString, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Do_End_Application()
            End If

            regKeys.Close()
        Catch ex As Exception
            ' Exceptions are swallowed. Flag_IsInstalledCalibration is never set to True, so False
            ' is returned on every path.
            Flag_IsInstalledCalibration = False
        End Try
        Return Flag_IsInstalledCalibration
    End Function 'Is_Calibration_Installed 

    '_______________________________________________________________
    Public Function Is_EXE_File_InREGISTER_Installed(ByVal EXE_Name As String) As Integer
        Dim indexFound As Integer
        Dim currentString As String
        Dim Appl_Path As String
        Dim strSymbols As String = EXE_Name & ".exe"
        currentString = ""
        Appl_Path = ""
        Dim temp As String = ""
        Dim i As Integer
        Dim intVersion As Integer = 0
        Dim IistringNumbersArrayLength As Integer
        Dim intEXE_File_Name As Integer
        Dim LengthAfterVversion As Integer
        Dim strVersion As String = CStr(0)

        ' Each subkey name is scanned until the first one containing EXE_Name & ".exe" at an index
        ' above 0; that entry alone decides the result. The result is -5 if no name matches, -3 if
        ' the file does not exist, -2 if "\Name-V" is absent, -1 if the version text is not
        ' numeric, and otherwise the version times 1000.
        IistringNumbersArrayLength = Appl_Paths.Length
        temp = "\" & EXE_Name & "-V"
        Is_EXE_File_InREGISTER_Installed = -5

        For i = 0 To IistringNumbersArrayLength - 1

            currentString = Appl_Paths(i)
            ' Key names are compared without case: the registry may keep them in lower case.
            indexFound = currentString.LastIndexOf(strSymbols, StringComparison.OrdinalIgnoreCase)
            If indexFound > 0 Then
                ' Key names store paths with '|' in place of '\', so the separators are swapped
                ' before the file is checked.
                Appl_Path = currentString.Replace("|", "\")
                If System.IO.File.Exists(Appl_Path) Then
                    intEXE_File_Name = Appl_Path.LastIndexOf(temp, StringComparison.OrdinalIgnoreCase)
                    LengthAfterVversion = temp.Length
                    If intEXE_File_Name > 0 Then

                        ' The version is the text between "\Name-V" and the character before
                        ' "Name.exe". For "C:|A|Name-V2.25|Name.exe", the prefix sits at 4 and has
                        ' length 7, and the file name is at 16, so Substring(11, 4) gives "2.25".
                        strVersion = Appl_Path.Substring(intEXE_File_Name + LengthAfterVversion, indexFound - intEXE_File_Name - LengthAfterVversion - 1)
                        If IsNumeric2(strVersion) Then
                            ' "2.25" becomes 2250, which is the scale Is_Calibration_Installed
                            ' compares against.
                            intVersion = CInt(1000.0F * CSng(strVersion))
                            Is_EXE_File_InREGISTER_Installed = intVersion
                        Else
                            Is_EXE_File_InREGISTER_Installed = -1
                        End If
                    Else
                        Is_EXE_File_InREGISTER_Installed = -2
                    End If
                    ' dtCurr is updated whenever the file exists, even if the version cannot be
                    ' read, and Is_Calibration_Installed reads it for its date checks.
                    dtCurr = System.IO.File.GetLastWriteTime(Appl_Path)

                Else
                    Is_EXE_File_InREGISTER_Installed = -3
                End If
                Return Is_EXE_File_InREGISTER_Installed
            End If
        Next
    End Function 'Is_EXE_File_InREGISTER_Installed 

    '-------------------------------------------------------------
    Private Sub LbLForgotPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLForgotPassword.Click
        Dim StrMessage As String
        Dim Temp As String

        StrMessage = ""
        ' CreateClipboardText runs both before the instructions are shown and again after the
        ' message box is closed.
        CreateClipboardText()
        Temp = ""

        Temp = Temp & "To get a temporary password, paste your clipboard to an email body," & ControlChars.Lf & ControlChars.Cr
        Temp = Temp & "fill your details in the specified fields " & ControlChars.Lf & ControlChars.Cr
        Temp = Temp & "and ask an authorized representative of your company" & ControlChars.Lf & ControlChars.Cr
        Temp = Temp & "to send it to the address specified there." & ControlChars.Lf & ControlChars.Cr

        MessageBox.Show(Temp, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        CreateClipboardText()

    End Sub 'LbLForgotPassword_Click 
#End Region


End Class

End Namespace

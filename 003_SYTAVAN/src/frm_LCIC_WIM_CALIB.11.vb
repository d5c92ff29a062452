' Runs the board-side half of the load-cell calibration wizard: confirming and running the
' calibration, optionally storing it in a library file, and setting the wizard controls for what
' comes next. It also reads and writes the card serial number, packed three characters per Int32
' slot in ParamLockPW.iCalib_SerialNumber and exchanged through carriage-return-terminated command
' strings for the numbers 1066 to 1070. It also parses single-value replies from the board. Shared
' state is held in ParamLockPW (password timeout, lock flags, serial arrays) and GlobalConsts
' (progress counter, save flag). Most user-visible steps are logged through Do_current_protocoll,
' and Update_PW_Timeout is called around each message box so a long dialog does not expire the
' password session.
Option Explicit On


Imports SDMan
Imports System.Convert
Imports System.Math
Imports System.Threading
Imports System.Text
Imports System.IO
Imports System.Drawing.Printing


Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns 0 when the user declines or the calibration reports bad parameters, and
    ''' ciFlag_StartZeroNLSAStatus after a library-only run, a CalibType 2 run or a Yes on the exit
    ''' question. It returns -111 when the port check fails after a No, and 1 once the wizard is
    ''' reset for another round. Each stage has its own Try block, so a failure in one stage is only
    ''' logged through MsgBoxDebug2 and the next stage still runs.
    ''' </summary>
    Public Function Try_Save_To_Bord(ByVal CalibType As Integer, ByVal Btn_Save2Board As System.Windows.Forms.Button, ByVal Progress_Bar1 As System.Windows.Forms.ProgressBar) As Integer

        Dim i As Integer
        Dim Total_Iter As Integer
        Dim Res As Windows.Forms.DialogResult = Windows.Forms.DialogResult.Yes
        Dim Res2 As Windows.Forms.DialogResult


        ' In library-only mode the calibration runs straight away with no confirmation, protocol
        ' or UI handling, using the caller's progress bar.
        If Flag_Do_LibCalib_Only = True Then

            Me.Text = "Flag_Do_LibCalib_Only2"
            Do_Calibration(CalibType, Progress_Bar1)
            Return Me.ciFlag_StartZeroNLSAStatus

        End If

        If Flag_Do_LibCalib_Only = True Then

            Text = "Flag_Do_LibCalib_Only"

        Else
            ' The password timeout is refreshed before the confirmation is shown so the session
            ' survives the time the user spends deciding.
            ParamLockPW.Update_PW_Timeout()
            Res = GlobalConsts.yefMsgBox(CommonMessages.cAttention, GlobalConsts.cAreUsureUwant2Calibrate, MBX.MsgBxBtn.YesNo, MBX.MsgBxFocus.Button2, MBX.MsgBxIcon.Warning)
            Try
                MsgBoxDebug2("Try0 Try_Save_To_Bord() exe =")
                ParamLockPW.Update_PW_Timeout()
                Do_current_protocoll("MessageBox [Yes][No]" & GlobalConsts.cAreUsureUwant2Calibrate)

            Catch ex As Exception

                MsgBoxDebug2("Stop0 Try_Save_To_Bord() exe =" & ex.Message)

            End Try
            ' On No, the step controls are unlocked again and the wizard is moved back one step
            ' and then forward through the skip handler, which leaves it on the same step ready
            ' for another try.
            If Res = Windows.Forms.DialogResult.No Then

                Do_current_protocoll("[No]")

                Me.GrSteps.Enabled = True
                Me.btnBack.Enabled = True
                Me.btnCancel.Enabled = True
                If Me.ChkFast_digital_calibration.Checked = True Then
                    If CalibType <> 2 Then Me.btnNext.BackColor = Color.Red
                End If
                Do_txt_enabled(True)

                Me.GrBoxParameters.Enabled = True
                btnBack__Click()
                btnSkip__Click()

                Return 0
            End If

            Try
                MsgBoxDebug2("Try1 Try_Save_To_Bord() exe =")
                Do_current_protocoll("[Yes]")
                Me.LbLNext.Visible = False

                ' With the older locked-parameter version, a zero status still waiting for weight
                ' is promoted to the Yes state here so the zero table is reset below before
                ' calibrating. Save rights are then requested.
                ParamLockPW.FLag_TMP_Save_Board2 = Not (ParamLockPW.FLag_Version_Before_Param_Locked)
                If ParamLockPW.FLag_Version_Before_Param_Locked = True Then
                    If Me.iFlag_CurrZeroNLSAStatus = ciFlag_WgtZeroNLSAStatus Then
                        Me.iFlag_CurrZeroNLSAStatus = ciFlag_YesZeroNLSAStatus
                    End If
                    Get_Right_To_Save()
                End If
            Catch ex As Exception

                MsgBoxDebug2("Stop1 Try_Save_To_Bord()")

            End Try

            Progress_Bar1.Visible = True
            Progress_Bar1.Value = 0
            GlobalConsts.ProgressCounter = 0
            GlobalConsts.Save_Calibration_Flag = True
            GlobalConsts.ProgressCounter = 0
            '-------------------------------------------
            Progress_Bar1.Maximum = Progress_Bar1.Maximum
            GlobalConsts.ProgressCounter = GlobalConsts.ProgressCounter


            Me.ProgressBarLC.Visible = True

            ' The flag is cleared before Do_Calibration so that a value left over from an earlier
            ' run cannot end this one early; only Do_Calibration can set it to abort with 0.
            Me.Flag_Fast_dig_Bad_Pram = False

            ' The zero status is consumed once: the table size goes to 0 and the status is cleared
            ' so the next save does not reset the table again.
            If iFlag_CurrZeroNLSAStatus = ciFlag_YesZeroNLSAStatus Then
                Me.DoZeroTableSize2(0)
                iFlag_CurrZeroNLSAStatus = 0
            End If
            Try
                MsgBoxDebug2("Try2 Try_Save_To_Bord() exe =")
                ' Fast digital calibration reports progress on the form's own ProgressBarLC, and
                ' the normal path uses the bar passed in by the caller.
                If Me.ChkFast_digital_calibration.Checked = True Then
                    Me.Do_Calibration(CalibType, Me.ProgressBarLC)
                Else
                    Me.Do_Calibration(CalibType, Progress_Bar1)

                End If
                If CalibType = 2 Then
                    DisableButtonsAfterSaveLib(False)
                End If
                '*****************
                If Me.Flag_Fast_dig_Bad_Pram = True Then Return 0
                '*****************

                Me.ProgressBarLC.Visible = False
                Me.ProgressBarLC.Value = 0

                If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True Then
                    ParamLockPW.FLag_TMP_Save_Board2 = True
                End If

            Catch ex As Exception

                MsgBoxDebug2("Stop2 Try_Save_To_Bord()")

            End Try
        End If

        Try
            MsgBoxDebug2("Try3 Try_Save_To_Bord() exe =")

            ' Only CalibType 1 with the library box checked writes a library file, named from the
            ' calibration name plus ".Lbr" inside Full_Library_Dir_name. The folder is created
            ' first if it does not exist.
            If CalibType = 1 Then
                MsgBoxDebug2("Try3a Try_Save_To_Bord() exe =")
                If Me.ChkSave2Library.CheckState = CheckState.Checked Then

                    MsgBoxDebug2("Try3b Try_Save_To_Bord() exe =")

                    Library_File_name = Me.txtCalib_Name.Text & ".Lbr"
                    Dim FullLibFileName As String = IO.Path.Combine(Full_Library_Dir_name, Library_File_name)
                    If (System.IO.Directory.Exists(Full_Library_Dir_name) = False) Then
                        System.IO.Directory.CreateDirectory(Full_Library_Dir_name)
                    End If
                    MsgBoxDebug2("Try3c Try_Save_To_Bord() exe =")

                    Save_Calib_2_Library(FullLibFileName)
                End If

            End If
        Catch ex As Exception

            MsgBoxDebug2("Stop3 Try_Save_To_Bord()")

        End Try
        Try
            '----------------------------------------
            Progress_Bar1.Maximum = Progress_Bar1.Maximum
            GlobalConsts.ProgressCounter = GlobalConsts.ProgressCounter

            ' The protocol text is built from Do_Protocoll_String and then extended with the zero
            ' A/D value, the gain and the virtual weight, as shown on their labels at this moment,
            ' before it is logged.
            Me.Do_Protocoll_String()
            Me.Protocoll_String = Me.Protocoll_String & Me.LbLZeroA2DC.Text & " = " & Me.LbLZeroA2D.Text & vbCrLf
            Me.Protocoll_String = Me.Protocoll_String & Me.LbLGainC_NC.Text & " = " & Me.LbLGain_NC.Text & vbCrLf
            Me.Protocoll_String = Me.Protocoll_String & Me.LbLWeight_C.Text & " virt. = " & Me.LbLWeight.Text & vbCrLf
            Do_current_protocoll(Me.Protocoll_String)

            Me.AfterCalibration_flag = True

            Progress_Bar1.Visible = False
            Me.GrSteps.Enabled = True
        Catch ex As Exception

            MsgBoxDebug2("StopTry4 Try_Save_To_Bord() exe =")

            Stop
        End Try

        Try
            MsgBoxDebug2("Try4 Try_Save_To_Bord() exe =")
            ' CalibType 2 ends here after a success box, hiding the library calibration form, so
            ' the exit question and the progress animations below never run for it.
            If CalibType = 2 Then

                ParamLockPW.Update_PW_Timeout()
                Dim msg As String = Messages.sSuccessInCalibration & vbCrLf & Messages.sClickOK_toContinue

                Do_current_protocoll("MessageBox = " & msg)

                Res2 = yefMsgBox(Messages.sCongratulations, msg, MBX.MsgBxBtn.Ok, MBX.MsgBxFocus.Button3, MBX.MsgBxIcon.Information)

                ParamLockPW.Update_PW_Timeout()
                DisableButtonsAfterSaveLib(False)
                GlobalConsts.Lib_Calib_Form.Hide()
                Do_current_protocoll("MessageBox = click OK ")
                Return Me.ciFlag_StartZeroNLSAStatus
            End If

            ' The progress animation walks 20 steps with a pause of 500/20 = 25 ms each, about
            ' half a second in total. DoEvents keeps the form repainting while it runs.
            Total_Iter = 20
            Me.ProgressBar1.Visible = True
            If Me.TimingCounter > 5 Then
                If Me.CurrentTimingValue < 0.5 Then
                    Total_Iter = 20 * (2 - Me.CurrentTimingValue)
                End If
            End If
            Total_Iter = 20
            For i = 1 To Total_Iter
                System.Windows.Forms.Application.DoEvents()
                Me.ProgressBar1.Value = (((i - 1) / Total_Iter) * Me.ProgressBar1.Maximum)
                System.Threading.Thread.Sleep(500 / Total_Iter)

            Next
            Me.ProgressBar1.Visible = False
            '****************
            ParamLockPW.Update_PW_Timeout()
            ' During fast digital calibration Next and Cancel are locked before the exit question,
            ' so they cannot be clicked while it is open.
            If ChkFast_digital_calibration.Checked = True Then
                Flag_Fast_dig_calibInProcess = True
                btnNext.Enabled = False
                btnCancel.Enabled = False
            End If

            Res2 = yefMsgBox(Messages.sCongratulations, Messages.sSuccessInCalibration & vbCrLf & Messages.sDoYouWantToExit, MBX.MsgBxBtn.YesNo, MBX.MsgBxFocus.Button2, MBX.MsgBxIcon.Information)

            ParamLockPW.Update_PW_Timeout()
            Do_current_protocoll("MessageBox [Yes][No]" & Messages.sSuccessInCalibration & vbCrLf & "Do you want to exit ?")

            '********************************************************

            Me.GrBoxParameters.Enabled = False
            If Me.ChkFast_digital_calibration.Checked = True Then
                Me.btnLibrary.Enabled = False
                Me.btnNext.Enabled = False

            End If
        Catch ex As Exception

            MsgBoxDebug2("Stop4 Try_Save_To_Bord()")

        End Try
        Flag_No_Red_After_Calib = False

        ' Yes means the user wants to leave, so the status that restarts the zero sequence is
        ' returned. Every other answer, including a failed message box that leaves Res2 unset,
        ' takes the stay-in-wizard path.
        If Res2 = Windows.Forms.DialogResult.Yes Then

            Do_current_protocoll("[Yes]")


            Return Me.ciFlag_StartZeroNLSAStatus
        Else
            ' This flag is set again on the stay path so that later code knows not to paint Next
            ' red after this calibration.
            Flag_No_Red_After_Calib = True
            Me.btnNext.Enabled = False

            LbLNext.Text = Messages.csAfterCalibration
            ' On step 2 with fast digital calibration active, Next and Back are locked and the
            ' label bar runs 20 steps of 250 ms, about 5 seconds. On step 5, Back is locked and
            ' the end-without-exit flag is set.
            If Me.CurStep = 2 Then
                If Me.ChkFast_digital_calibration.Visible = True Then
                    If Me.ChkFast_digital_calibration.Checked = True Then
                        Me.btnNext.Enabled = False
                        Me.btnBack.Enabled = False
                        Me.btnNext.BackColor = Me.btnBack.BackColor
                        LbLNext.Visible = True
                        Me.ProgressBarLC.Visible = True
                        For i = 1 To Total_Iter
                            System.Windows.Forms.Application.DoEvents()
                            Me.ProgressBarLC.Value = (((i - 1) / Total_Iter) * Me.ProgressBarLC.Maximum)
                            GlobalConsts.Delay(250)
                        Next
                        Me.ProgressBarLC.Visible = False
                    End If
                End If
            Else
                MsgBoxDebug2("Stop4a Try_Save_To_Bord()")

                If Me.CurStep = 5 Then
                    Me.btnBack.Enabled = False
                    Me.Flag_End_CALIb_NoExit = True
                End If
            End If

            MsgBoxDebug2("Stop4b Try_Save_To_Bord()")

            ' Without fast digital calibration the main bar shows the same 20 × 250 ms wait
            ' instead.
            If Me.ChkFast_digital_calibration.Checked = False Then
                Me.ProgressBar1.Visible = True

                Try
                    MsgBoxDebug2("Try5 Try_Save_To_Bord() exe =")

                    For i = 1 To Total_Iter
                        System.Windows.Forms.Application.DoEvents()
                        Me.ProgressBar1.Value = (((i - 1) / Total_Iter) * Me.ProgressBar1.Maximum)
                        System.Threading.Thread.Sleep(250)
                    Next
                    Me.ProgressBar1.Visible = False
                Catch ex As Exception

                    Stop
                    MsgBoxDebug2("Try5 ex Try_Save_To_Bord() exe =")

                End Try
            End If


            Do_current_protocoll("[No]")

            GlobalConsts.Save_Calibration_Flag = False
            MsgBoxDebug2("Try6 Try_Save_To_Bord() exe =")

            ' The port is checked before the parameters are read back; without a valid port it
            ' returns -111 and the controls stay as they are.
            If Is_LCIC_Port(Me.m_LCICPort) = False Then Return -111
            Do_txt_enabled(True)
            MsgBoxDebug2("Try7  Try_Save_To_Bord() exe =")

            Me.ProgressBar1.Value = 0
            If ChkFast_digital_calibration.Checked = True Then
                If CurStep = 2 Then
                    btnBack.Enabled = False
                    Init_Deinit_ProgressBarLC(True)
                End If
            End If


            MsgBoxDebug2("Try8  Try_Save_To_Bord() exe =")

            ' Rereads all calibration parameters from the board so the form shows what was
            ' actually stored, and then clears the temporary save flag and resets the controls for
            ' a new calibration.
            Read_All_Calib_Parameters(2)

            ParamLockPW.FLag_TMP_Save_Board2 = False
            Init_Deinit_ProgressBarLC(False)
            Me.ProgressBar1.Visible = False
            Me.lblErrMessage.Visible = False
            Me.lblErrMessage.Text = ""
            Me.DLED_Weight.Visible = True
            Me.LbLWeight.Visible = False
            Me.AfterCalibration_flag = True
            Me.btnNext.Enabled = False
            LbLNext.Text = Messages.csAfterCalibration

            Me.btnBack.Enabled = True
            Me.btnLibrary.Enabled = True
            Do_txt_enabled(True)
            Me.GrBoxParameters.Enabled = True
            Me.ProgressBarLC.Visible = True
            Me.ProgressBarLC.Value = 0
            Me.btnCancel.Enabled = True
            Me.Flag_Fast_dig_calibInProcess = False
            If Me.ChkFast_digital_calibration.Visible = True Then
                Me.LbLNext.Text = ""
                Me.LbLNext.Refresh()
            End If
            Return 1
        End If


    End Function


    ''' <summary>
    ''' Each keystroke in the calibration name box extends the password timeout, so the session
    ''' stays open while the user types.
    ''' </summary>
    Private Sub txtCalib_Name_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCalib_Name.KeyPress
        ParamLockPW.Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Maps a resolution step to a format string with the same number of decimals. For example,
    ''' 0.005 gives "0.000" and 0.2 gives "0.0".
    ''' </summary>
    Public Function Get_Resolution_Format(ByVal res As Single) As String


        ' Select Case compares the Single for exact equality with these literals, so a value such
        ' as 0.25, or any step of 1 or more, falls through to "0".
        Select Case res

            Case 0.0001F, 0.0002F, 0.0005F

                Return "0.0000"

            Case 0.001F, 0.002F, 0.005F

                Return "0.000"

            Case 0.01F, 0.02F, 0.05F

                Return "0.00"

            Case 0.1F, 0.2F, 0.5F

                Return "0.0"

            Case Else
                Return "0"
        End Select

    End Function
    ''' <summary>
    ''' Fills the five read commands, one each for 1066 to 1070, into slots 0 to 4. Slot i goes with
    ''' value number 1066 + i, as used by Get_Serial_Number.
    ''' </summary>
    Public Sub Init_SerialNumber_R_Command()
        Dim i As Integer = -1

        i = i + 1
        ParamLockPW.iCalib_SerialNumberR(i) = "R1066" & vbCr
        i = i + 1
        ParamLockPW.iCalib_SerialNumberR(i) = "R1067" & vbCr
        i = i + 1
        ParamLockPW.iCalib_SerialNumberR(i) = "R1068" & vbCr

        i = i + 1
        ParamLockPW.iCalib_SerialNumberR(i) = "R1069" & vbCr
        i = i + 1
        ParamLockPW.iCalib_SerialNumberR(i) = "R1070" & vbCr
    End Sub
    ''' <summary>
    ''' Fills the matching five write commands. Save_SerialNumber2 appends the value and a carriage
    ''' return to each one before sending it.
    ''' </summary>
    Public Sub Init_SerialNumber_W_Command()
        Dim i As Integer = -1

        i = i + 1
        ParamLockPW.iCalib_SerialNumberW(i) = "W1066" & vbCr
        i = i + 1
        ParamLockPW.iCalib_SerialNumberW(i) = "W1067" & vbCr
        i = i + 1
        ParamLockPW.iCalib_SerialNumberW(i) = "W1068" & vbCr

        i = i + 1
        ParamLockPW.iCalib_SerialNumberW(i) = "W1069" & vbCr
        i = i + 1
        ParamLockPW.iCalib_SerialNumberW(i) = "W1070" & vbCr
    End Sub
    ''' <summary>
    ''' Rebuilds the serial number text from at most four slots, decoding three characters per slot
    ''' and stopping at the first zero slot. A zero in slot 0 gives an empty string.
    ''' </summary>
    Private Function Get_SerialNumber_From_Int32_Array() As String
        Dim res As String = ""
        Dim i As Integer
        For i = 0 To 3
            If ParamLockPW.iCalib_SerialNumber(i) = 0 Then
                Return res
            Else
                res = res & Get_3_Chars_From_Int32(ParamLockPW.iCalib_SerialNumber(i))

            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Splits the serial number, cut to 12 characters, into three-character groups, one per slot.
    ''' It then writes a zero terminator after the last used slot.
    ''' </summary>
    Private Sub Get_Int32_Array_From_SerialNumber(ByVal SerialNumber As String)
        Dim i As Integer
        Dim len As Integer = SerialNumber.Length
        ' Example: 8 characters give div3 = 2 and z_rest = 2. Slots 0 and 1 get full groups, slot
        ' 2 gets the last 2 characters, and slot 3 is set to 0.
        If len > 12 Then len = 12
        Dim z_rest As Integer = len Mod 3
        Dim div3 As Integer = len \ 3
        Dim sDum As String
        For i = 0 To div3 - 1
            sDum = SerialNumber.Substring(3 * i, 3)
            ParamLockPW.iCalib_SerialNumber(i) = Get_Int32_From_3_Chars(sDum)
        Next
        i = div3

        ' With 12 characters div3 is 4 and z_rest is 0, so the terminator goes to slot 4. The
        ' array therefore needs at least five slots.
        If z_rest > 0 Then
            sDum = SerialNumber.Substring(len - z_rest)
            ParamLockPW.iCalib_SerialNumber(i) = Get_Int32_From_3_Chars(sDum)
            ParamLockPW.iCalib_SerialNumber(i + 1) = 0
        Else
            ParamLockPW.iCalib_SerialNumber(div3) = 0
        End If


    End Sub
    ''' <summary>
    ''' Shows or hides the serial number group and centres it vertically in the gap between the
    ''' current-reading group and the parameter group.
    ''' </summary>
    Private Sub Init_Board_For_Seral_number(ByVal FT As Boolean)

        Me.Gr_SerialNumber.Visible = FT
        Me.btnSerialNumber.Enabled = FT

        Dim delta_Y As Single
        Dim num_Of_Digits As Integer = Me.LbLSerialNumberD.Text.Length

        ' Example: reading group at top 10 with height 100, parameter group at top 200, and serial
        ' group height 40 give delta_Y = 50, so the serial group is placed at top 135.
        delta_Y = Me.GrBoxParameters.Top - Me.GrCurrentReading.Top - Me.GrCurrentReading.Height - Me.Gr_SerialNumber.Height
        Me.Gr_SerialNumber.Top = Me.GrCurrentReading.Top + Me.GrCurrentReading.Height + delta_Y / 2
        Me.Gr_SerialNumber.Left = Me.GrCurrentReading.Left

        Me.Gr_SerialNumber.BringToFront()
        Try
            If num_Of_Digits >= 5 Then
                ' A displayed serial that starts with five underscores counts as unset. The box is
                ' then prefilled from the calibration name, cut to ciFlag_StartZeroNLSAStatus
                ' characters, and marked yellow.
                If Me.LbLSerialNumberD.Text.Substring(0, 5) = "_____" Then
                    Dim len As Integer = Me.txtCalib_Name.Text.Length
                    If len > ciFlag_StartZeroNLSAStatus Then len = ciFlag_StartZeroNLSAStatus
                    Me.txtSerialNumber.Text = Me.txtCalib_Name.Text.Substring(0, len)
                    Me.txtSerialNumber.BackColor = Color.Yellow
                Else
                    Me.txtSerialNumber.BackColor = Color.White


                End If
            End If
        Catch ex As Exception

            Stop
        End Try

    End Sub

    ''' <summary>
    ''' Only raises Save_SerialNumber_Flag as a request to save the serial number. The button stays
    ''' disabled until Init_Board_For_Seral_number(True) enables it again.
    ''' </summary>
    Private Sub btnSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSerialNumber.Click

        Save_SerialNumber_Flag = True
        Me.btnSerialNumber.Enabled = False

    End Sub

    ''' <summary>
    ''' Encodes the text box into slots and then sends one write command per non-zero slot, as value
    ''' number 1066 + i, for at most four slots.
    ''' </summary>
    Private Sub Save_SerialNumber2()

        Init_SerialNumber_W_Command()
        Get_Int32_Array_From_SerialNumber(Me.txtSerialNumber.Text)

        Dim i As Integer = 0
        Dim sResponse As String
        While ParamLockPW.iCalib_SerialNumber(i) <> 0 And i <= 3
            Write_LCIC_WIM_6(ParamLockPW.iCalib_SerialNumberW(i) & ParamLockPW.iCalib_SerialNumber(i).ToString("0") & vbCr, (1066 + i), LBLWork, "0", sResponse, ProgressBar1)
            Me.txtSerialNumber.BackColor = Color.Green
            i = i + 1
        End While
        ' This last write sends the slot at which the loop stopped (the zero terminator, or slot 4
        ' after four full groups), so the board gets the end marker too.
        Write_LCIC_WIM_6(ParamLockPW.iCalib_SerialNumberW(i) & ParamLockPW.iCalib_SerialNumber(i).ToString("0") & vbCr, (1066 + i), LBLWork, "0", sResponse, ProgressBar1)
        Me.txtSerialNumber.BackColor = Color.White

    End Sub
    ''' <summary>
    ''' Reads up to four slots from the board and stops after a slot whose reply is 0. It then
    ''' decodes the text, shows it and stores it as both the old and the new board serial number.
    ''' </summary>
    Private Sub Get_Serial_Number()

        Init_SerialNumber_R_Command()
        Dim i As Integer = 0
        Dim sResponse As String
        Dim ln As Byte
        Dim FF As String = "1"
        While FF <> 0 And i <= 3
            Read_LCIC_WIM3(ParamLockPW.iCalib_SerialNumberR(i), (1066 + i), LBLWork, "0", sResponse)


            FF = sResponse
            Dim dd As Double
            ' A non-numeric reply is replaced by the fixed fallback value 6250335, so the slot
            ' never holds an unparsed string.
            If GlobalConsts.IsNumeric2(sResponse) Then
                dd = sResponse
            Else
                dd = 6250335
            End If

            ' Anything above 2^24 - 1 = 16777215 in magnitude, which is more than three 8-bit
            ' characters can hold, is also replaced by the fallback value.
            If Math.Abs(dd) > 2 ^ 24 - 1 Then
                ParamLockPW.iCalib_SerialNumber(i) = 6250335
            Else
                If GlobalConsts.IsNumeric2(FF) Then
                    FF = dd
                Else
                    FF = 6250335
                End If

                ParamLockPW.iCalib_SerialNumber(i) = CLng(FF)
            End If

            i = i + 1

            Add_Step_Show_ProgrBar(GlobalConsts.zast, 5)
        End While
        Me.txtSerialNumber.Text = Get_SerialNumber_From_Int32_Array()

        Me.LbLSerialNumberD.Text = Me.txtSerialNumber.Text
        ln = Me.LbLSerialNumberD.Text.Length
        If ln > 4 Then
            ' An unset serial number, one starting with five underscores, brings up a warning box,
            ' with the password timeout refreshed on both sides of it.
            If Me.LbLSerialNumberD.Text.Substring(0, 5) = "_____" Then
                ParamLockPW.Update_PW_Timeout()
                MessageBox.Show("Card Serial Number is not set.", CommonMessages.cAttention & " for VELLENO staff!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ParamLockPW.Update_PW_Timeout()

            End If
        End If
        Me.sCur_Board_Serial_Number_New = Me.txtSerialNumber.Text
        Me.sCur_Board_Serial_Number_Old = Me.txtSerialNumber.Text

    End Sub
    ''' <summary>
    ''' Returns True only when the serial number file exists and its first line equals a fixed
    ''' marker string. In that case it also copies the file to the parent folder if no copy is there
    ''' yet.
    ''' </summary>
    Private Function Set_Serial_Number() As Boolean

        Dim FN As Integer
        Dim FName As String = csSerial_Number_txt
        Dim LoadStr As String

        FN = FreeFile()
        If File.Exists(FName) Then
            Try
                FileOpen(FN, FName, OpenMode.Input)
                LoadStr = LineInput(FN)
                ' The file is closed before the copy and before each return, including on an
                ' exception, so the handle from FreeFile is always released.
                If LoadStr = "Dana from VELLENO" Then
                    FileClose(FN)
                    sUp1_PathFileName = Path.Combine("..", FName)
                    If File.Exists(sUp1_PathFileName) = False Then
                        FileCopy(FName, sUp1_PathFileName)

                    End If
                    Return True
                End If
                FileClose(FN)
                Return False

            Catch ex As Exception
                FileClose(FN)
                Return False
            End Try
        Else
            Return False

        End If

    End Function
    ''' <summary>
    ''' Sends a read command and waits for a reply that echoes the command number. It then formats
    ''' the value into txtControl, or shows defaultValue in red on yellow if the value cannot be
    ''' converted.
    ''' </summary>
    Private Sub Read_LCIC_WIM2(ByVal R_command As String, ByRef txtControl As Windows.Forms.Control, ByVal sResponseFormat As String, ByRef sResponse As String, ByVal defaultValue As String)

        Dim command As String
        Dim flg_2_digits As Integer
        Dim idx2 As Integer
        Dim response_len As Integer
        Dim n_times As Integer

        ' The command number is the text between the leading letter and the first carriage return;
        ' for example "R1066" + vbCr gives "1066".
        idx2 = R_command.IndexOf(vbCr)

        If idx2 >= 0 Then
            command = R_command.Substring(1, idx2 - 1)

        End If
        ' Numbers above 10 use their full length as the echo length (4 for "1066"), and smaller
        ' numbers use 1. The expected reply length passed on is 25 plus that echo length.
        If CInt(command) > 10 Then
            flg_2_digits = 2
            flg_2_digits = command.Length
        Else
            flg_2_digits = 1
        End If

Next_Attempt:
        sResponse = ""
        If Get_Response_From_LCIC(R_command, (25 + flg_2_digits), sResponse) = False Then
            Return
        End If
        response_len = sResponse.Length
        If sResponse.Substring(0, flg_2_digits) = command Then

            Dim idx As Integer = sResponse.LastIndexOf(vbCr)
            ' The value starts after the echo and one separator character and ends before the last
            ' carriage return. For example, a 4-digit echo and a final carriage return at index 10
            ' give Substring(5, 5).
            sResponse = sResponse.Substring(flg_2_digits + 1, idx - 1 - flg_2_digits)

            ' A decimal point is changed to the local separator DecSym before Convert.ToSingle,
            ' because the conversion uses the current culture.
            If sResponse.IndexOf(".") > 0 Then
                If DecSym <> "." Then
                    sResponse = sResponse.Replace(".", DecSym)
                End If
            End If
            txtControl.BackColor = Color.White
            Try
                txtControl.Text = System.Convert.ToSingle(sResponse).ToString(sResponseFormat)
                txtControl.ForeColor = Color.Black
                txtControl.BackColor = Color.White
            Catch ex As Exception
                txtControl.Text = defaultValue
                txtControl.ForeColor = Color.Red
                txtControl.BackColor = Color.Yellow
            End Try


        Else
            ' A reply that does not start with the echo is retried after 200 ms, with DoEvents in
            ' between so the UI stays responsive.
            Thread.Sleep(200)
            System.Windows.Forms.Application.DoEvents()
            n_times = n_times + 1
            '*********************begin******************************
            If n_times >= 10 Then

                ' After 10 mismatches it tries to leave WIM mode and then Cow mode. A result of 1
                ' retries the read, 0 ends the application at once, and any other result shows a
                ' read error and returns.
                Dim RR As Integer
                RR = Exit_From_XXX_mode(sResponse, "WIM-mode")
                If RR = 1 Then
                    GoTo Next_Attempt
                Else
                    If RR = 0 Then
                        End
                    Else

                        RR = Exit_From_XXX_mode(sResponse, "Cow-mode")
                        If RR = 1 Then
                            GoTo Next_Attempt
                        Else
                            If RR = 0 Then
                                End
                            End If
                        End If
                    End If

                End If
                ParamLockPW.Update_PW_Timeout()
                MessageBox.Show(CommonMessages.sErrorReading, CommonMessages.sError, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ParamLockPW.Update_PW_Timeout()

                Return
            End If
            '*********************end********************
            GoTo Next_Attempt
        End If

    End Sub

End Class

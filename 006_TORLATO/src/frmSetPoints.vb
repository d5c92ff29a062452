Partial Public Class frmSetPoints

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Declarations "

    Dim Coll As Collection
    Dim Flag_Load As Boolean = False
    Dim Timer_counter As Integer

    Friend toolTipSP As New ToolTip()

    Public Ctrl_InvalidParamControl_SP As Control 'Control that causes invalid parameter to show the red message
    Public Flag_Before_Read_Board_SP As Boolean = False

#End Region

#Region " Form events "

    Private Sub frmSetPoints_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        'Activate Menu Setpoints
        Master_M_Form.MenuSetpoints.Enabled = True
        SetPointForm_Flag = False
    End Sub
    Private Sub frmSetPoints_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim a As Integer
        Dim s As String

        Me.GrOutput.Visible = False 'CQ8093
        Flag_Load = False

        'Define the tool tip
        toolTipSP = New System.Windows.Forms.ToolTip()

        toolTipSP.AutoPopDelay = 5000
        toolTipSP.InitialDelay = 100
        toolTipSP.ReshowDelay = 50

        Init_Setpoints()

        'Initialize strings for messages 23-03-2004
        Do_Names_for_FrmSetPoints()


        ' Inside the loop, OUTSTR(1) is read for its left margin. For a = 1 this is the object
        ' just created, so it must exist before the width line runs.
        For a = 1 To 4
            OUTSTR(a) = New ClsSetPoint
            With OUTSTR(a)
                'Assign boards number 
                .Index = a
                SPCurrIndex = a 'used by ReadStatusFromBoard

                'Put unit per output
                .LbLUnit.Text = Unit_Text

                'changes
                .GrOutput.Width = 0.28 * (Master_M_Form.Height - 5 * OUTSTR(1).GrOutput.Left)

                Me.Controls.Add(.GrOutput)
                .GrOutput.ResumeLayout(False)

                'changes: find algorithm
                .GrOutput.Left = a * OUTSTR(1).GrOutput.Left + (a - 1) * .GrOutput.Width

                '19.10.2006 rename groupbox headers "Output"
                s = GrOutput_Txt

                s = s.Replace("XXXXX", CStr(a))
                .GrOutput.Text = s
                .ImsSwitchOutput.Text = CStr(a)
                .ImsSwitchOutput.Text_Off = CStr(a)

                .LbLOutputMode.Left = Me.LbLOutputMode.Left
                .LbLOutputMode.Width = Me.LbLOutputMode.Width
                .CbxOutputMode.Left = Me.CbxOutputMode.Left
                .CbxOutputMode.Width = .GrOutput.Width - 2 * .LbLOutputMode.Left - .CbxOutputMode.Left

                .CbxOutputMode.Text = cSetpoint
                .CbxOutputMode.Items.Clear()
                .CbxOutputMode.Items.Add(cManual)
                .CbxOutputMode.Items.Add(cSetpoint)
                ' The allowed range is symmetric: ±fMaximumLoad.
                .fSetpointMin = -Master_M_Form.fMaximumLoad
                .fSetpointMax = Master_M_Form.fMaximumLoad

                'Write labels
                .LbLOutputMode.Text = LbLOutputMode_Txt
                .LbLSetpoint.Text = LbLSetpoint_Txt

            End With
        Next

        ' Must run after the loop, because it stores the controls of all four OUTSTR entries.
        Create_Coll()

        'changes
        Me.Width = 2 * OUTSTR(1).GrOutput.Left + OUTSTR(4).GrOutput.Left + OUTSTR(4).GrOutput.Width 'CQ8093
        Me.btnSaveToBord.Left = OUTSTR(1).GrOutput.Left
        Me.btnSaveToBord.Width = OUTSTR(1).GrOutput.Width
        Me.lblErrMessage.Left = OUTSTR(2).GrOutput.Left
        Me.btnSaveToBord.Text = btnSaveToBoard_Txt

        Me.ProgressBar1.Left = Me.lblErrMessage.Left
        Me.lblErrMessage.Width = 3 * OUTSTR(3).GrOutput.Width
        Me.ProgressBar1.Left = Me.lblErrMessage.Left
        Me.ProgressBar1.Width = Me.lblErrMessage.Width

        'NOTE: This is the main initialize flag which is used to see if communication is OK for 
        '       reading status for both Page1 and Page3.
        SPActive_Flag = True
        SetPointForm_Flag = True

        'Added 27-08-2008 with CQ8.109 for optimizing read from board send/receive (automatically)
        ReadFromBoard_SetPoints_Flag = True
        ReadFromBoard_SetPoints_Counter = 0

        ' This is set last so that Are_data_changed returns False while setup is still running.
        Flag_Load = True

        Me.Text = csGeneral_Setpoints
    End Sub
#End Region

#Region " Check txb "

    ''' <summary>
    ''' Colour rules: LightGray when the value differs from OldValue, White when it equals it.
    ''' txt_Test sets Yellow on invalid input. Are_data_changed reads these colours to decide
    ''' whether saving is allowed.
    ''' </summary>
    Public Sub Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single)
        Dim wk As String
        Dim Value As Single
        Dim Val_num As Single

TestOutput:
        Update_PW_Timeout()

        If txt_Test(CType(sender, Control), Min, max) Then
            'Detect note 7028004
            wk = CType(sender.text, String)
            If wk = "" Then
                GoTo TestOutput
            End If
            Val_num = Convert.ToSingle(sender.text)
            Value = Val_num
            'Detect note 9243506 B
            If Value <> OldValue Then
                sender.backcolor = Color.LightGray
            Else
                sender.backcolor = Color.White
            End If

            Are_data_changed()
            ErrorLoControl.ForeColor = System.Drawing.Color.Black
            ErrorHiControl.ForeColor = System.Drawing.Color.Black

        Else

            'CR8562 IF ValidData = False, then don't enable the button in any case!
            Do_mm_button_Enabled(btnSaveToBord, False)

        End If

        ' txt_Test calls Do_txt_enabled(False) on a bad value, which disables every setpoint box,
        ' this one included. Re-enabling only the sender leaves the user able to correct the box
        ' that holds the error.
        sender.Enabled = True
        sender.Focus()

    End Sub

    Private Function txt_Test(ByVal txtBox As Control, _
                              ByVal min As Single, _
                              ByVal max As Single) As Boolean

        Dim StringValue As String

        Dim Value As Single
        Dim Val_num As Single

        StringValue = txtBox.Text


        'Start test

        If IsNumeric2(StringValue) Then
            'Initially all entries are OK !
            Val_num = Convert.ToSingle(StringValue)

            'CQ00006545 + CQ00019220
            Value = Convert.ToSingle(Val_num)

            ' Both bounds are inclusive.
            If (min <= Value And Value <= max) Then

                '29.06.05 CQ8076
                txtBox.ForeColor = Color.Black
                txtBox.BackColor = Color.White
                lblErrMessage.Text = ""
                lblErrMessage.Visible = False
                ' Inputs come back only when the password flag is set. Otherwise they stay locked
                ' even after a valid entry.
                Do_txt_enabled(Flag_PARAM_LOCK_CORRECT_PW)

                'Save last validated control with invalid param
                Ctrl_InvalidParamControl_SP = Nothing
                Return True
            Else
                'Modify Numeric_Check_SPN
                lblErrMessage.Visible = True
                txtBox.ForeColor = Color.Red
                txtBox.BackColor = Color.Yellow
                lblErrMessage.Text = csValue_out_of_range & " [" & min & ", " & max & " ]"

                Timer_counter = 0

                ' This locks all other inputs, and FrmA_O and the master form when FrmA_O is
                ' visible, until the value is fixed.
                Do_txt_enabled(False)

                'Save last validated control with invalid param
                Ctrl_InvalidParamControl_SP = txtBox
                'The error occurs due to too large value for the outpust in Master Box or Setpoints Form giving no number at all ""

                If Value > 1000000 Then
                    ' Above 1000000 the last digit is dropped. For example, 12345678 becomes
                    ' 1234567. CLng rounds any fraction first.
                    StringValue = CStr(CLng(Value) \ 10)
                    txtBox.Text = StringValue
                End If


                Return False
            End If

        Else

            'Showing red errormessage
            txtBox.ForeColor = Color.Red
            lblErrMessage.Visible = True

            lblErrMessage.Text = csInvalid_Data
            txtBox.BackColor = Color.Yellow

            Do_txt_enabled(False)

            Timer_counter = 0

            'Save last validated control with invalid param
            Ctrl_InvalidParamControl_SP = txtBox

            Return False

        End If

    End Function

    ''' <summary>
    ''' A setpoint box can be enabled only when its output is in Setpoint mode. In Manual mode it is
    ''' always disabled.
    ''' </summary>
    Public Sub Do_txt_enabled(ByVal FT As Boolean)

        Dim i As Integer

        For i = 1 To 4
            If OUTSTR(i).CbxOutputMode.Text = cSetpoint Then
                OUTSTR(i).txtSetpoint.Enabled = FT
            Else
                OUTSTR(i).txtSetpoint.Enabled = False
            End If
            OUTSTR(i).CbxOutputMode.Enabled = FT
        Next

        If FrmA_O Is Nothing Then Exit Sub
        If FrmA_O.Visible = False Then Exit Sub
        FrmA_O.Enabled = FT
        Master_M_Form.Enabled = FT

    End Sub

    'Checks if data have been changed
    Public Function Are_data_changed() As Boolean
        Dim Flag_Txt_box_changed As Boolean = False

        '13-03-2003 (CR 7028004)
        If Flag_SP_form_ready = False Then
            'Enter this code, when Form is EXITed and CTRL_Q is pressed,
            'to avoid that the Form.Are_data_changed() become activated

            Are_data_changed = False
            Exit Function

        End If

        'CR8562 + CQ8083
        If Me.Visible = False Then
            ' Returns the default False while the form is hidden.
            Exit Function
        End If

        ' Any message other than cData_not_changed or "Communication Error" counts as pending
        ' changes. This includes a range error or the manual-mode reminder.
        If lblErrMessage.Text <> "" Then
            If lblErrMessage.Text = cData_not_changed Or _
               lblErrMessage.Text = "Communication Error" Then
                'Checks if there BUG error in read_to_write_base function 
                'or cData_not_changed

                Are_data_changed = False
            Else
                Are_data_changed = True
            End If

        Else

            'Added Flag_form_initialize to avoid null reference until form is loaded
            If Flag_Load = False Then
                Are_data_changed = False
                Exit Function

            End If

            Flag_Txt_box_changed = False

            'Check if any data since last save or br 
            Do_mm_button_Enabled(btnSaveToBord, False)

            ' Only BackColor is checked. LightGray means edited, Yellow means invalid, and either
            ' one counts as changed; a Yellow one keeps saving disabled. This holds for combos,
            ' switches and the checkbox as well as text boxes.
            For Each ctl As Control In Coll

                If ctl.BackColor.Equals(Color.Yellow) Then

                    Flag_Txt_box_changed = True
                    Do_mm_button_Enabled(btnSaveToBord, False)
                    Exit For

                End If
                If ctl.BackColor.Equals(Color.LightGray) Then

                    Flag_Txt_box_changed = True
                    Do_mm_button_Enabled(btnSaveToBord, True)

                End If
                '07-10-05 (CQ8083)
                Application.DoEvents()
            Next

            Are_data_changed = Flag_Txt_box_changed
        End If

    End Function

#End Region

#Region " Timer "

    ''' <summary>
    ''' Items have no key and are read only in insertion order.
    ''' </summary>
    Private Sub Create_Coll()

        Coll = New Collection

        Dim a As Integer

        For a = 1 To 4
            Coll.Add(Key:=Nothing, _
                        Item:=OUTSTR(a).txtSetpoint)

            Coll.Add(Key:=Nothing, _
                        Item:=OUTSTR(a).CbxOutputMode)
            Coll.Add(Key:=Nothing, _
                        Item:=OUTSTR(a).ImsSwitchOutput)
        Next
        Coll.Add(Key:=Nothing, _
                    Item:=Me.txtWiM_modeIndication)

        Coll.Add(Key:=Nothing, _
                   Item:=Me.ChkEnableGenSPinMode)

    End Sub

    ''' <summary>
    ''' No Interval is set, so the Windows Forms default of 100 ms applies. At that rate, 50 ticks
    ''' is about 5 s and a colour change comes about every 1 s.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer_counter = Timer_counter + 1

        ' The counter is wrapped back only while no message is shown, so a pending message keeps
        ' its timing.
        If Timer_counter > 30000 Then
            If lblErrMessage.Text = "" Then
                '22-10-04 Reset Timer_counter
                Timer_counter = 0
            End If
        End If

        If UserClickedOutputButManualNotSaved_Flag Then 'CQ 8268 If user clicks in the output button but mode is manual and he pressed save, ask him again to click the output button or change mode
            lblErrMessage.Text = "First click 'Save to Board' to validate your 'Manual' selection"
            lblErrMessage.Visible = True
            Timer_counter = 0
            UserClickedOutputButManualNotSaved_Flag = False
        Else

            ' This hides every message 50 ticks after Timer_counter was last reset. Error paths
            ' therefore reset Timer_counter to restart the display time.
            If Timer_counter > 50 Then
                lblErrMessage.Text = ""
                lblErrMessage.Visible = False
            End If
        End If

        If lblErrMessage.Visible Then
            If lblErrMessage.Text = cData_not_changed Then
                If Timer_counter > 50 Then
                    lblErrMessage.Text = ""
                    lblErrMessage.Visible = False
                End If
            End If

            ' The colour alternates every 10 ticks: red italic at multiples of 20, green regular
            ' at the other multiples of 10.
            If Timer_counter Mod 20 = 0 Then
                lblErrMessage.ForeColor = Color.Red
                Change_FontStyle(lblErrMessage, System.Drawing.FontStyle.Italic)


            ElseIf Timer_counter Mod 10 = 0 Then
                '29.06.05
                '21-11-06 REQ3064M
                lblErrMessage.ForeColor = Color.Green
                Change_FontStyle(lblErrMessage, System.Drawing.FontStyle.Regular)
            End If
        Else
        End If

        Me.Refresh()

    End Sub

    Private Sub frmSetPoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        Update_PW_Timeout()

        If Are_data_changed() = False Then
            lblErrMessage.Text = cData_not_changed
            lblErrMessage.Visible = True
            Timer_counter = 0
        End If

    End Sub
    ''' <summary>
    ''' Size and charset match lblErrMessage in the designer, so only the style changes.
    ''' </summary>
    Public Sub Change_FontStyle(ByVal Cntrl As Control, ByVal FntStyle As System.Drawing.FontStyle)
        Cntrl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, FntStyle, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
    End Sub
#End Region

#Region " Verify data sent to Board "

    ''' <summary>
    ''' Nothing happens unless Are_data_changed is True.
    ''' </summary>
    Private Sub btnSaveToBord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveToBord.Click


        Update_PW_Timeout()


        'Test if the txt box are ok and if the data have been changed

        '26-04-2010 CR 8.129
        If Are_data_changed() Then

            '10-04-2010 CR 8.129
            Dim InvalidSP As Integer

            InvalidSP = IsValidSPAndModeIndication()
            ' A positive result stops the save and shows the message. That happens when the
            ' indication is 1 to 4, general setpoints are enabled, and that output is in Setpoint
            ' mode. Any negative result lets the save continue.
            If InvalidSP > 0 Then

                Dim ss As String

                ss = sInvalidSP_0.Replace("XXXXX", CStr(InvalidSP)) & vbCrLf
                ss = ss & vbCrLf
                ss = ss & sInvalidSP_PC & vbCrLf

                ss = ss & sInvalidSP_1.Replace("XXXXX", CStr(InvalidSP)) & vbCrLf
                ss = ss & sInvalidSP_OR & vbCrLf
                ss = ss & sInvalidSP_2 & vbCrLf

                ss = ss & sInvalidSP_OR & vbCrLf
                ss = ss & sInvalidSP_3 & vbCrLf

                ' Fills in any placeholder still left in the assembled message.
                ss = ss.Replace("XXXXX", CStr(InvalidSP)) & vbCrLf

                MessageBox.Show(ss, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Exit Sub

            End If

            ' This handler writes nothing itself. It only raises the flag.
            SaveToBoard_SetPoints_Flag = True

            'If we modify values in non-selected Outputs, we must send the values!
            If Flag_PARAM_LOCK_CORRECT_PW Then
                ' 20006543 in dialogue "Message to user", when parameters are changed
                ' it is NOT neccesary to save a second time
                'NOTE: This is the main initialize flag which is used to see if communication is OK for 
                '       reading status for both Page1 and Page3.
                FLag_TMP_Save_Board2 = True
            End If
        End If

    End Sub

    Private Sub txtSetpoint_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetpoint.GotFocus

        Update_PW_Timeout()

    End Sub
    Private Sub frmSetPoints_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Update_PW_Timeout()

    End Sub
    Private Sub lblErrMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblErrMessage.Click
        Update_PW_Timeout()
    End Sub

#End Region

#Region "Form Exit"
    ''' <summary>
    ''' Closing is refused while a save or a board read is pending. When data changed, the prompt
    ''' gets the changed-data lines.
    ''' </summary>
    Private Sub FrmSetPoints_Closing(ByVal e As System.ComponentModel.CancelEventArgs)

        Dim st As String
        Dim s As String


        '22-02-2005 disable to Save While waiting for reading/writing data

        If SaveToBoard_SetPoints_Flag = True Then
            e.Cancel = True
            Exit Sub
        End If

        If Flag_Before_Read_Board_SP Then
            e.Cancel = True
            Exit Sub
        End If

        st = PleaseNote & vbCrLf

        s = csAreUsureUwant2Exit_XXX.Replace("XXXXX", csGeneral_Setpoints)
        st = st & sAreUsure2ExitXXchangedData1 & vbCrLf
        st = st & sAreUsure2ExitXXchangedData2 & vbCrLf
        st = st & vbCrLf
        st = st & s

        If Are_data_changed() = True Then
            gsAreUsureUwant2Exit = st
        Else
            gsAreUsureUwant2Exit = s
        End If

        ' A False answer cancels the close.
        If gWarningBeforeExit(Me, "") = False Then
            e.Cancel = True
            Exit Sub

        End If


        'Added 13-03-2003
        e.Cancel = False 'Do not cancel: close form
        Master_M_Form.Enabled = True
        Exit Sub

    End Sub

    Private Sub FrmSetPoints_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        FrmSetPoints_Closing(e)

    End Sub
#End Region

#Region "KeyUp"
    ''' <summary>
    ''' KeyPreview is set in the designer, so keys reach this handler before the focused control.
    ''' </summary>
    Private Sub frmSetPoints_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Control_KeyUp(e)
    End Sub
    Private Sub Control_KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Enabled = True
            ' Escape goes through the Closing handler, so the exit prompt still applies.
            Me.Close()
        End If

        If e.Control = True Then
            If e.KeyCode = System.Windows.Forms.Keys.P Then
                Master_M_Form.Flag_Show_Password_window_by_CtrL_P = True

            ElseIf e.KeyCode = System.Windows.Forms.Keys.Q Then
                Controls_Text_Define_Var_forForm(Me)

            End If
        End If

    End Sub

#End Region

#Region "Setpoints WIM-mode Indication"
    ''' <summary>
    ''' Text changes are ignored until the setpoint parameters have been read. This stops loading
    ''' from marking the box as edited.
    ''' </summary>
    Private Sub txtWiM_modeIndication_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWiM_modeIndication.TextChanged

        If SPActive_Flag = False Then Exit Sub

        If Flag_Read_Setpoint_parameters = False Then Exit Sub
        SetpointForm.Txt_box_Changed(sender, iWiMmodeIndication_Min, iWiMmodeIndication_Max, iWiMmodeIndication)

    End Sub
#End Region

    Private Sub ChkEnableGenSPinMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkEnableGenSPinMode.Click


    End Sub

    Public Function IsValidSPAndModeIndication() As Integer

        Dim idxIndication As Integer

        ' Text that is not numeric is treated as outside 1 to 4.
        If Not IsNumeric(txtWiM_modeIndication.Text) Then Return -2
        idxIndication = CInt(txtWiM_modeIndication.Text)

        ' Returns -2 when the value is outside 1 to 4, -3 when general setpoints are disabled, and
        ' -1 when that output is not in Setpoint mode.
        If idxIndication >= 1 And idxIndication <= 4 Then
            If ChkEnableGenSPinMode.Checked Then
                If OUTSTR(idxIndication).CbxOutputMode.Text = cSetpoint Then
                    Return idxIndication
                Else
                    'Configurationerror
                    Return -1
                End If
            Else
                Return -3
            End If
        Else
            Return -2
        End If

    End Function

    Private Sub ChkEnableGenSPinMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkEnableGenSPinMode.CheckedChanged
        CheckBox__Click2(Me, ChkEnableGenSPinMode, iNewEnabledSPinWiMmode, iOldEnabledSPinWiMmode)
        ' Re-evaluates the save button after the checkbox state is recorded.
        Are_data_changed()
    End Sub
End Class

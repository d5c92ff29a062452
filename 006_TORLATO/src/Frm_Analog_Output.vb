' Edits the analog-output settings of a board that Master_M_Form talks to, using R-prefixed read
' and W-prefixed write commands on numbered registers. On the first activation,
' Read_Analog_Output_Parameters fills the text boxes and copies their values into shared cached
' variables. Each edit is then range-checked by Txt_box_Changed and txt_Test, and marked grey when
' it differs from the cached value. Are_data_changed scans Coll_A_O for grey or yellow boxes to
' decide whether Save is enabled, so Create_Coll_A_O must run first. The Save click only validates
' and sets Save_Board_A_O_Flag; SaveToBord_A_O_parameters then writes the changed registers and
' re-reads them all. A manual box turns a voltage into a 16-bit count string, and Timer1 flashes
' the error label.
Option Strict Off
Option Explicit On
Imports JalveVex.Win.Widgets
Imports System.ComponentModel 'for CancelEventArgs 
Public Class Frm_Analog_Output

    ''' <summary>
    ''' Set True only at the very end of a read that did not throw. Do_txt_enabled does nothing
    ''' while it is False, so the edit boxes keep their designer state until the first complete
    ''' read.
    ''' </summary>
    Private Flag_Read_Analog_Output_Parameters As Boolean = False
    ''' <summary>
    ''' Holds the box that txt_Test last rejected, and is reset to Nothing when a box passes.
    ''' </summary>
    Public Ctrl_InvalidParamControl_AO As Control
    Private Flag_Before_Read_Board_A_O As Boolean = False
    ''' <summary>
    ''' Form-relative mouse position stored on MouseDown, and hit-tested by Get_Activate_Send_Text
    ''' on the Click that follows.
    ''' </summary>
    Public AO_Cursor_X As Integer
    Public AO_Cursor_Y As Integer
    ''' <summary>
    ''' Help text built when a click lands on the send button or on the analog output box, and
    ''' cleared when it lands anywhere else.
    ''' </summary>
    Private sActivate_Send_Text2 As String
    Private Counter As Int32
    ''' <summary>
    ''' Default full-scale voltage used to convert a manual voltage into a count. Max_voltage starts
    ''' from it and nothing in this class assigns it again.
    ''' </summary>
    Private Const cMaxVoltage As Single = 2.5
    Public toolTip1 As New ToolTip()
    ''' <summary>
    ''' Count string built by Send_Voltage: the rounded count followed by a carriage return.
    ''' </summary>
    Public SentString As String
    ''' <summary>
    ''' The five editable controls that Are_data_changed scans. It is built on the first activation,
    ''' so calling Are_data_changed before that finds it unset.
    ''' </summary>
    Friend Coll_A_O As Collection
    Public AnalogOutput_Flag As Boolean
    ''' <summary>
    ''' Stays False until the first Activated pass ends. While it is False, the TextChanged handlers
    ''' exit, so text loaded by the first read is not treated as a user edit.
    ''' </summary>
    Private Activated_form_Flag As Boolean = False
    ''' <summary>
    ''' Tick counter that drives the label flashing. It goes back to 0 after passing 10000, so it
    ''' never grows without bound.
    ''' </summary>
    Private Timer_counter As Integer
    ''' <summary>
    ''' This flag and the next three hold the return value of Txt_box_Changed for their box. True
    ''' means the last entry was invalid, and Timer1 flashes the error label for it.
    ''' </summary>
    Private Max_Voltage_Flag As Boolean = False
    Private Max_Weight_Flag As Boolean = False
    Private Min_Weight_Flag As Boolean = False
    Private UpdateFreq_Flag As Boolean = False
    ''' <summary>
    ''' Moved up by 10 for each edit that differs from the cached value, and down by 10 for each
    ''' edit that matches it again.
    ''' </summary>
    Private ProgressBar_max As Integer
    ''' <summary>
    ''' Set by a mouse-down on the auto group and passed to Show_data_not_changed on the click.
    ''' Nothing in this class resets it.
    ''' </summary>
    Private User_Clicked_on_GR_AO_Flag As Boolean
    Private User_Clicked_on_GR_ManMode_Flag As Boolean = False
    ''' <summary>
    ''' Recomputed on each click of the auto group; True means at least one control still shows a
    ''' pending edit.
    ''' </summary>
    Private Data_was_changed_Flag As Boolean
    Private MaxVlt_was_changed_Flag As Boolean
    Private MaxWgt_was_changed_Flag As Boolean
    Private MinWgt_was_changed_Flag As Boolean
    Private UDFreq_was_changed_Flag As Boolean
    Private AutoMode_was_changed_Flag As Boolean
    Private Max_voltage As Single = cMaxVoltage
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

#Region " New code "

    Private Sub txtMaxVoltage_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxVoltage.TextChanged
        If Activated_form_Flag = False Then Exit Sub
        Max_Voltage_Flag = Txt_box_Changed(txtMaxVoltage, f_MaxVoltage_minUser, f_MaxVoltage_maxUser, f_MaxVoltageUser)
    End Sub
    ''' <summary>
    ''' Returns True when the entry is invalid, which is the opposite of txt_Test. Example: cached
    ''' max weight 10000 and the user types 12000 inside the range: the box turns grey, Save is
    ''' enabled, and the result is False, so Timer1 stops. An out-of-range entry instead disables
    ''' Save and returns True, so the timer starts.
    ''' </summary>
    Public Function Txt_box_Changed(ByVal sender As System.Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single) As Boolean
        If Activated_form_Flag = False Then
            Return True
        End If
        Dim s As String
        Dim Ret_Val As Boolean
        Dim TxtBox_Value As Single
        Dim TxtBox_ValueInt As Single

        ' The loop body runs once and leaves at Exit Do.
        Do
            Update_PW_Timeout()
            If txt_Test(sender, Min, max) Then
                s = sender.text
                If s = "" Then Continue Do
                Ret_Val = False
                TxtBox_Value = Convert.ToSingle(sender.text)
                TxtBox_ValueInt = TxtBox_Value
                ' A valid value equal to the cached board value clears the grey marking and
                ' leaves Save enabled only while another field still differs. Any difference
                ' greys the box and enables Save.
                If TxtBox_Value <> OldValue Then
                    sender.backcolor = Color.LightGray
                    Do_mm_button_Enabled(btnSaveToBoard_AO, True)
                    ProgressBar_max = ProgressBar_max + 10
                Else
                    sender.backcolor = Color.White
                    Are_data_changed()
                    ProgressBar_max = ProgressBar_max - 10
                End If
            Else
                Do_mm_button_Enabled(btnSaveToBoard_AO, False)
                Ret_Val = True
            End If
            Exit Do
        Loop
        ' On invalid input, txt_Test has disabled every parameter box through
        ' Do_txt_enabled(False). Re-enabling and focusing the sender keeps just this box editable,
        ' so the user can correct it.
        sender.Enabled = True
        sender.Focus()
        ' The timer runs only while an error is present, so the error label flashes only then.
        Timer1.Enabled = Ret_Val
        Return Ret_Val
    End Function


    Private Sub Frm_Analog_Output_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires each time the window regains focus, so the read is skipped once the
        ' first activation has done it (the window may be activated only after Show returns and
        ' bo_Analog_Output_Frm_is_Open is set).
        If Activated_form_Flag Then Exit Sub
        ' Lets the window paint before the read blocks the UI thread with its sleeps.
        Application.DoEvents()
        Create_Coll_A_O()
        ' On the first activation this call does nothing, because no read has completed yet. The
        ' call after the read is the one that applies the password lock to the boxes.
        Do_txt_enabled(Flag_PARAM_LOCK_CORRECT_PW)
        Read_Analog_Output_Parameters()
        Do_txt_enabled(Flag_PARAM_LOCK_CORRECT_PW)

        ' Freshly loaded values match the cache, so there is nothing to save yet.
        Do_mm_button_Enabled(btnSaveToBoard_AO, False)
        Activated_form_Flag = True
        lblErrMessage.Text = ""
        lblErrMessage.Visible = False
    End Sub


    Private Sub txtMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxWgt.TextChanged
        If Activated_form_Flag = False Then Exit Sub
        Max_Weight_Flag = Txt_box_Changed(txtMaxWgt, f_MaxWeight_min, f_MaxWeight_max, f_MaxWeight)
    End Sub

    Private Sub txtMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinWgt.TextChanged
        If Activated_form_Flag = False Then Exit Sub
        Min_Weight_Flag = Txt_box_Changed(txtMinWgt, f_MinWeight_min, f_MinWeight_max, f_MinWeight)
    End Sub


    ''' <summary>
    ''' Clears the open marker, re-enables the menu entry that opens this form, and hands focus back
    ''' to the main form.
    ''' </summary>
    Private Sub Frm_Analog_Output_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        bo_Analog_Output_Frm_is_Open = False
        Master_M_Form.MenuShowAnalogOutput.Enabled = True
        Show_LED_Data_Flag = False
        Update_PW_Timeout()
        Master_M_Form.txtDecimator.Focus()
    End Sub

    ''' <summary>
    ''' Reads the unit index (R2) and then registers 1053 to 1059 into their display controls, with
    ''' short pauses between commands. It then copies the displayed values into the cached f_ and i_
    ''' variables that the edit handlers and the save compare against. When Virtual_LCIC_Flag is
    ''' set, no board commands are sent and the cache is taken from whatever the boxes already show.
    ''' </summary>
    Public Sub Read_Analog_Output_Parameters()
        Dim Weight As String, Res As String, sResponse As String
        Dim ftemp As Single
        ' Closing is cancelled while this flag is True. It is cleared when the read ends,
        ' whether or not it throws.
        Flag_Before_Read_Board_A_O = True
        Flag_Read_Analog_Output_Parameters = False
        If Flag_PARAM_LOCK_CORRECT_PW Then
            FLag_TMP_Save_Board2 = True
            Master_M_Form.Get_Right_To_Save()
        End If
        If Not Virtual_LCIC_Flag Then
            Try
                System.Threading.Thread.Sleep(100)
                LBLWork.BackColor = Color.White
                Master_M_Form.Read_LCIC_WIM("R2" & vbCr, LBLWork, "0", Weight, "1")
                If IsNumeric2(Weight) Then
                    Try
                        ftemp = Convert.ToSingle(Weight)
                        ' A unit index is accepted only when 0 <= value < number of items in
                        ' Cbx_Unit; anything else falls back to the first unit. Example: with 3
                        ' units, a reply of 5 selects index 0.
                        If ftemp >= 0 And ftemp < Cbx_Unit.Items.Count Then
                        Else
                            Weight = 0
                        End If
                    Catch ex As Exception
                        Weight = 0
                        End
                    End Try
                    ' The chosen unit name is shown next to the current, maximum and minimum
                    ' weight values.
                    Cbx_Unit.Text = Cbx_Unit.Items(CInt(Weight))
                    LbL_Unit_CurWgt.Text = Cbx_Unit.Text
                    LbL_Unit_Wgt_max.Text = Cbx_Unit.Text
                    LbL_Unit_Wgt_min.Text = Cbx_Unit.Text
                Else
                    ' A non-numeric unit reply ends the whole application, not just this form.
                    MessageBox.Show("Unknown unit :( ", "Error ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Master_M_Form.End_Application()
                End If
                System.Threading.Thread.Sleep(100)
                Master_M_Form.Read_LCIC_WIM("R1053" & vbCr, FrmA_O.txtMaxVoltage, "0.000", Weight, "2.5")
                System.Threading.Thread.Sleep(100)
                Master_M_Form.Read_LCIC_WIM("R1054" & vbCr, FrmA_O.txtMinWgt, sCurResolutionFormat, Weight, "-1000")
                System.Threading.Thread.Sleep(100)
                Master_M_Form.Read_LCIC_WIM("R1055" & vbCr, FrmA_O.txtMaxWgt, sCurResolutionFormat, Weight, "10000")
                System.Threading.Thread.Sleep(100)
                Master_M_Form.Read_LCIC_WIM("R1056" & vbCr, FrmA_O.txtVoltage_Limit_Type, "0", Weight, "1")
                System.Threading.Thread.Sleep(100)
                ' Register 1056 is forced to 1 whenever it reads back as anything else. The box is
                ' not read again, so it keeps showing the old value.
                If FrmA_O.txtVoltage_Limit_Type.Text <> "1" Then
                    Master_M_Form.Write_LCIC_WIM("W1056" & vbCr & "1" & vbCr, LBLWork, "0", Res)
                    System.Threading.Thread.Sleep(100)
                End If
                Master_M_Form.Read_LCIC_WIM("R1057" & vbCr, FrmA_O.txtUpdateFreq, "0.000", Weight, "1")
                System.Threading.Thread.Sleep(100)
                Master_M_Form.Read_LCIC_WIM("R1058" & vbCr, FrmA_O.txtMaxVoltageAbs, "0.000", Weight, "2.5")
                ' The auto-mode value goes into the LBLWork label rather than into the check box.
                ' It is converted and applied to the check box further down.
                Master_M_Form.Read_LCIC_WIM("R1059" & vbCr, FrmA_O.LBLWork, "0", Weight, "1")
                chkActivateAutoMode.BackColor = Gr_Analog_Out_Auto.BackColor
                System.Threading.Thread.Sleep(100)
            Catch ex As Exception
                Flag_Before_Read_Board_A_O = False
                Exit Sub
            End Try
        End If
        ' These assignments rely on Option Strict Off to convert the box text. They become the
        ' baselines that later edits are greyed against and that the save compares with.
        f_MaxVoltage_maxAbs = txtMaxVoltageAbs.Text
        f_MaxVoltageUser = txtMaxVoltage.Text
        f_MaxWeight = txtMaxWgt.Text
        f_MinWeight = txtMinWgt.Text
        f_UpdFreq = txtUpdateFreq.Text
        i_ActivateAutoMode_A_O = LBLWork.Text

        ' A value of 1 turns auto mode on and disables manual output. The send button follows the
        ' enabled state of the manual group.
        If i_ActivateAutoMode_A_O = 1 Then
            chkActivateAutoMode.CheckState = CheckState.Checked
            GrManualMode.Enabled = False
        Else
            chkActivateAutoMode.CheckState = CheckState.Unchecked
            GrManualMode.Enabled = True
        End If
        Do_Button9rays_Enabled(btnGetAnalogOutput, GrManualMode.Enabled)

        Master_M_Form.Get_Response_From_LCIC("@", 15, sResponse)
        If Not IsNumeric2(sResponse) Then sResponse = 0
        Flag_Read_Analog_Output_Parameters = True 'Indicate: all parameter were READ from LCIC_WIM
        Update_PW_Timeout()
        Flag_Before_Read_Board_A_O = False
    End Sub

    ''' <summary>
    ''' Timer_counter advances once per tick. GetTickCount and Data_not_changed_Start are compared
    ''' in milliseconds, so the data-not-changed message is cleared once more than 5000 ms have
    ''' passed since that mark.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer_counter = Timer_counter + 1
        If Timer_counter > 10000 Then
            Timer_counter = 0
        End If
        If lblErrMessage.Text = cData_not_changed Then
            If GetTickCount() - Data_not_changed_Start > 5000 Then
                lblErrMessage.Text = ""
            End If
            Do_Flash_Text(False, Timer_counter, lblErrMessage, "err1", 5)
        End If
        ' Colour alternates every 5 ticks: red when the count is a multiple of 10, green on the
        ' other multiples of 5. For example, tick 5 is green, 10 is red, and 15 is green.
        If Timer_counter Mod 10 = 0 Then
            lblErrMessage.ForeColor = Color.Red
        ElseIf Timer_counter Mod 5 = 0 Then
            lblErrMessage.ForeColor = Color.Green
        End If

        ' Each flag that is True makes the shared error label flash. LbLOk.Visible is included so
        ' that a manual-voltage error also flashes.
        Do_Flash_Text(Max_Voltage_Flag, Timer_counter, lblErrMessage, "err1", 5)
        Do_Flash_Text(Max_Weight_Flag, Timer_counter, lblErrMessage, "err1", 5)
        Do_Flash_Text(Min_Weight_Flag, Timer_counter, lblErrMessage, "err1", 5)
        Do_Flash_Text(UpdateFreq_Flag, Timer_counter, lblErrMessage, "err1", 5)
        Do_Flash_Text(LbLOk.Visible, Timer_counter, lblErrMessage, "err1", 5)
    End Sub

    ''' <summary>
    ''' Runs only while Save_Board_A_O_Flag is set. Each field that is numeric and differs from its
    ''' cached value is written, in register order 1053, 1055, 1054, 1057, 1059. Each write passes a
    ''' step of 20, so five writes account for the full 0 to 100 bar. Example: if only the maximum
    ''' weight changed, a single W1055 command is sent.
    ''' </summary>
    Public Sub SaveToBord_A_O_parameters()
        Dim s As String
        Dim Res As String
        Dim DladoProgress2 As Int32 = 20
        If Save_Board_A_O_Flag = False Then Exit Sub
        Do_mm_button_Enabled(btnSaveToBoard_AO, False)
        ProgressBar2.Minimum = 0
        ProgressBar2.Maximum = 100
        ProgressBar2.Visible = True
        ProgressBar2.Value = 0

        If IsNumeric2(txtMaxVoltage.Text) Then
            If f_MaxVoltageUser <> Convert.ToSingle(txtMaxVoltage.Text) Then
                Master_M_Form.Write_LCIC_WIM("W1053" & vbCr & txtMaxVoltage.Text & vbCr, LBLWork, "0.000", Res)
                Increase_ProgressBar_Value(ProgressBar2, DladoProgress2)
                System.Threading.Thread.Sleep(200)
            End If
        Else
        End If

        If IsNumeric2(txtMaxWgt.Text) Then
            If f_MaxWeight <> Convert.ToSingle(txtMaxWgt.Text) Then
                Master_M_Form.Write_LCIC_WIM("W1055" & vbCr & txtMaxWgt.Text & vbCr, LBLWork, "0.000", Res)
                Increase_ProgressBar_Value(ProgressBar2, DladoProgress2)
                System.Threading.Thread.Sleep(200)
            End If
        Else
        End If

        If IsNumeric2(txtMinWgt.Text) Then
            If f_MinWeight <> Convert.ToSingle(txtMinWgt.Text) Then
                Master_M_Form.Write_LCIC_WIM("W1054" & vbCr & txtMinWgt.Text & vbCr, LBLWork, "0.000", Res)
                Increase_ProgressBar_Value(ProgressBar2, DladoProgress2)
                System.Threading.Thread.Sleep(200)
            End If
        Else
        End If

        If IsNumeric2(txtUpdateFreq.Text) Then
            If f_UpdFreq <> Convert.ToSingle(txtUpdateFreq.Text) Then
                Master_M_Form.Write_LCIC_WIM("W1057" & vbCr & txtUpdateFreq.Text & vbCr, LBLWork, "0.000", Res)
                Increase_ProgressBar_Value(ProgressBar2, DladoProgress2)
                System.Threading.Thread.Sleep(200)
            End If
        Else
        End If
        If chkActivateAutoMode.CheckState = CheckState.Checked Then
            s = "1"
        Else
            s = "0"
        End If
        If i_ActivateAutoMode_A_O <> s Then
            Master_M_Form.Write_LCIC_WIM("W1059" & vbCr & s & vbCr, LBLWork, "0", Res)
            Increase_ProgressBar_Value(ProgressBar2, DladoProgress2)
            System.Threading.Thread.Sleep(200)
        End If

        ' A bar still at 0 means no register was written.
        If ProgressBar2.Value = 0 Then
            lblErrMessage.Text = "???????"
            lblErrMessage.Visible = True
        Else
            ProgressBar2.Value = ProgressBar2.Maximum 'boos the progress bar
        End If
        ProgressBar2.Visible = False
        btnSaveToBoard_AO.Enabled = False
        System.Threading.Thread.Sleep(200)
        ' Re-reading after the writes refreshes both the boxes and the cached baselines. The flag
        ' is cleared only after that, so closing stays cancelled until the re-read ends.
        Read_Analog_Output_Parameters()
        Save_Board_A_O_Flag = False
    End Sub


    ''' <summary>
    ''' Only validates; the writing itself happens in SaveToBord_A_O_parameters once
    ''' Save_Board_A_O_Flag is set. Both weights must be numeric, and the maximum must be strictly
    ''' greater than the minimum. Example: min 100 and max 50 gives the message "...50 &lt;=
    ''' ...100", and nothing is saved.
    ''' </summary>
    Private Sub btnSaveToBord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveToBoard_AO.Click
        Dim MinWeight As Single
        Dim MaxWeight As Single

        Update_PW_Timeout()
        ' The check works by looking at the caption of the main form's suspend button.
        If Master_M_Form.btnSuspendResume.Text = csResume Then
            Dim msg As String
            msg = "The board is in status '" & csSuspend & "'" & vbCrLf
            msg &= "First click '" & csResume & "'" & vbCrLf
            msg &= "and then click '" & btnSaveToBoard_AO.Text & "' again." & vbCrLf
            MessageBox.Show(msg, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        lblErrMessage.Text = ""
        If IsNumeric2(txtMinWgt.Text) Then
            MinWeight = CSng(txtMinWgt.Text)
            If IsNumeric2(txtMaxWgt.Text) Then
                MaxWeight = CSng(txtMaxWgt.Text)
                If MaxWeight <= MinWeight Then
                    lblErrMessage.Text = LbLMax.Text & txtMaxWgt.Text & " <= " & LbLMin.Text & txtMinWgt.Text
                End If
            Else
                lblErrMessage.Text = csInvalid_Data
            End If
        Else
            lblErrMessage.Text = csInvalid_Data
        End If

        If lblErrMessage.Text <> "" Then
            lblErrMessage.Visible = True
            lblErrMessage.ForeColor = Color.Red
            lblErrMessage.BackColor = Color.Yellow
            ' Every parameter box is locked except the two weight boxes, so only the conflicting
            ' pair can be edited.
            Do_txt_enabled(False)
            txtMinWgt.Enabled = True
            txtMaxWgt.Enabled = True
            txtMaxWgt.Focus()
            Exit Sub
        End If
        lblErrMessage.Visible = False
        Save_Board_A_O_Flag = True
        btnSaveToBoard_AO.Enabled = False 'the Back-up is full. So, disable this button
        If Flag_PARAM_LOCK_CORRECT_PW Then
            FLag_TMP_Save_Board2 = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True only for numeric text within [min, max], inclusive of both ends. Any exception,
    ''' such as CInt overflowing on a very large number, is swallowed, and the function then returns
    ''' its default of False.
    ''' </summary>
    Private Function txt_Test(ByVal txtBox As TextBox, ByVal min As Single, ByVal max As Single) As Boolean
        Dim ChangeVar As Int32
        Dim TxtBox_Value As Single
        Try
            If IsNumeric2(txtBox.Text) Then
                TxtBox_Value = Convert.ToSingle(txtBox.Text)
                ChangeVar = CInt(TxtBox_Value)
                If TxtBox_Value >= min And TxtBox_Value <= max Then
                    txtBox.ForeColor = Color.Black
                    txtBox.BackColor = Color.White
                    lblErrMessage.Text = ""
                    lblErrMessage.Visible = False
                    Do_txt_enabled(Flag_PARAM_LOCK_CORRECT_PW)
                    Ctrl_InvalidParamControl_AO = Nothing
                    txt_Test = True
                Else
                    lblErrMessage.Visible = True
                    txtBox.ForeColor = Color.Red
                    txtBox.BackColor = Color.Yellow
                    lblErrMessage.Text = csValue_out_of_range & " [" & min & ", " & max & " ]"
                    Do_txt_enabled(False)
                    ' Oversized entries are trimmed by one digit, for example 12345678 becomes
                    ' 1234567. Setting Text raises TextChanged again, so the shortened value is
                    ' validated again.
                    If ChangeVar > 1000000 Then
                        txtBox.Text = CStr(ChangeVar \ 10)
                    End If
                    Ctrl_InvalidParamControl_AO = txtBox
                    txt_Test = False
                End If
            Else
                txtBox.ForeColor = Color.Red
                lblErrMessage.Visible = True
                lblErrMessage.Text = csInvalid_Data
                txtBox.BackColor = Color.Yellow
                Do_txt_enabled(False)
                Ctrl_InvalidParamControl_AO = txtBox
                txt_Test = False
            End If
        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' Does nothing until a read has completed. When SetpointForm exists, it and the main form are
    ''' disabled along with the boxes, so an invalid entry here blocks those windows until it is
    ''' corrected.
    ''' </summary>
    Public Sub Do_txt_enabled(ByVal FT As Boolean)
        If Flag_Read_Analog_Output_Parameters = False Then Exit Sub
        txtMaxWgt.Enabled = FT
        txtMaxVoltage.Enabled = FT
        txtMinWgt.Enabled = FT
        txtUpdateFreq.Enabled = FT
        chkActivateAutoMode.Enabled = FT
        If SetpointForm Is Nothing = False Then
            SetpointForm.Enabled = FT
            Master_M_Form.Enabled = FT
        End If
    End Sub

    ''' <summary>
    ''' The main form's interval is 1000 / frequency in milliseconds, and 1000 by default. Example:
    ''' 4 gives 250 ms. An invalid entry, or one of 0.04 or less, leaves 1000, which keeps the
    ''' result at 25000 ms or below.
    ''' </summary>
    Private Sub txtUpdateFreq_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUpdateFreq.TextChanged
        If Activated_form_Flag = False Then Exit Sub
        UpdateFreq_Flag = Txt_box_Changed(txtUpdateFreq, f_UpdFreq_min, f_UpdFreq_max, f_UpdFreq)

        With Master_M_Form
            .Frequency_A_O_ms = 1000
            If UpdateFreq_Flag = False Then
                Dim fUpdFreq As Single
                fUpdFreq = Convert.ToSingle(txtUpdateFreq.Text)
                If fUpdFreq > 0.04 Then
                    .Frequency_A_O_ms = CInt(1000 / fUpdFreq)
                Else
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Stores the mouse position into Cursor_X and Cursor_Y, not into the AO_ fields used by the
    ''' hit-tests.
    ''' </summary>
    Private Sub Gr_Analog_Out_Auto_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Gr_Analog_Out_Auto.MouseDown
        User_Clicked_on_GR_AO_Flag = True
        Cursor_X = e.X
        Cursor_Y = e.Y
    End Sub
    Private Sub Gr_Analog_Out_Auto_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Gr_Analog_Out_Auto.MouseUp
    End Sub
    Private Sub Gr_Analog_Out_Auto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gr_Analog_Out_Auto.Click
        Data_was_changed_Flag = _
            MaxVlt_was_changed_Flag And _
            MaxWgt_was_changed_Flag And _
            MinWgt_was_changed_Flag And _
            AutoMode_was_changed_Flag And _
            UDFreq_was_changed_Flag
        ' Only a control's background colour matters here: white for the text boxes, and the group
        ' colour for the check box. A grey or yellow box counts as pending data.
        Data_was_changed_Flag = txtMaxVoltage.BackColor.Equals(Color.White) _
                                    And _
                                txtMaxWgt.BackColor.Equals(Color.White) _
                                    And _
                                txtMinWgt.BackColor.Equals(Color.White) _
                                    And _
                                txtUpdateFreq.BackColor.Equals(Color.White) _
                                    And _
                                chkActivateAutoMode.BackColor.Equals(Gr_Analog_Out_Auto.BackColor)
        Data_was_changed_Flag = Not Data_was_changed_Flag
        Timer1.Enabled = lblErrMessage.Visible
        Show_data_not_changed(User_Clicked_on_GR_AO_Flag, btnSaveToBoard_AO, Data_was_changed_Flag, lblErrMessage)
    End Sub

    ''' <summary>
    ''' Accepts numeric text from 0 to Max_voltage inclusive. Empty text returns False without
    ''' showing any message. An error starts Timer1, and the flashing of LbLOk.Visible keeps the
    ''' message noticeable.
    ''' </summary>
    Private Function Voltage_Test() As Boolean
        Dim Invalid_Data_Text, Value_out_of_range_text As String
        Dim fTmp_Data As Single
        Dim fDACValue As Single = (2 ^ 16) - 1
        Invalid_Data_Text = csInvalid_Data
        Value_out_of_range_text = csValue_out_of_range & " [0, " & Max_voltage.ToString("0.000") & "]"
        If IsNumeric2(txtAnalog_Output.Text) Then
            fTmp_Data = CSng(txtAnalog_Output.Text)
            If Max_voltage > 0 Then
                If fTmp_Data >= 0 And fTmp_Data <= Max_voltage Then
                    LbLOk.Visible = False
                    toolTip1.SetToolTip(txtAnalog_Output, "")
                    toolTip1.SetToolTip(LbLOk, "")
                    lblErrMessage.Text = ""
                    LbLOk.Text = "Sent"
                    LbLOk.ForeColor = Color.Black
                    Timer1.Enabled = False
                    Return True
                Else
                    toolTip1.SetToolTip(txtAnalog_Output, Value_out_of_range_text)
                    toolTip1.SetToolTip(LbLOk, Value_out_of_range_text)
                    toolTip1.ReshowDelay = 50
                    LbLOk.Text = "Error"
                    LbLOk.ForeColor = Color.Red
                    lblErrMessage.Text = Value_out_of_range_text
                    lblErrMessage.Visible = True
                    LbLOk.Visible = True
                    Timer1.Enabled = True
                    Return False
                End If
            Else
                toolTip1.SetToolTip(txtAnalog_Output, csValue_out_of_range & " [0, " & Max_voltage.ToString("0.000") & "]")
                LbLOk.Text = "Error"
                Return False
            End If
        Else
            If txtAnalog_Output.Text = "" Then Return False
            toolTip1.SetToolTip(txtAnalog_Output, Invalid_Data_Text)
            toolTip1.SetToolTip(LbLOk, Invalid_Data_Text)
            LbLOk.Visible = True
            LbLOk.ForeColor = Color.Red
            LbLOk.Text = "Error"
            Timer1.Enabled = True
            lblErrMessage.Text = Invalid_Data_Text
            lblErrMessage.Visible = True
            Return False
        End If
    End Function

    ''' <summary>
    ''' The count is 65535 * volts / Max_voltage, rounded by the "0" format. Example: with a full
    ''' scale of 2.5, 1 V gives 26214 and 2.5 V gives 65535. AnalogOutput_Flag is set to True on
    ''' both the valid and the invalid path.
    ''' </summary>
    Private Sub Send_Voltage()
        Dim tmp_Data As Single
        Dim fTmp_Data As Single
        Dim fDACValue As Single = (2 ^ 16) - 1
        If Voltage_Test() Then
            fTmp_Data = CSng(txtAnalog_Output.Text)
            Do_Button9rays_Enabled(btnGetAnalogOutput, True)
            tmp_Data = fDACValue * fTmp_Data / Max_voltage
            SentString = tmp_Data.ToString("0") & vbCr
            AnalogOutput_Flag = True
        Else
            AnalogOutput_Flag = True
            Do_Button9rays_Enabled(btnGetAnalogOutput, False)
        End If
    End Sub

    ''' <summary>
    ''' Delays are in milliseconds: a tip stays up for 5 s, and appears 100 ms after hovering.
    ''' </summary>
    Private Sub Init_ToolTip()
        lblErrMessage.Text = ""
        toolTip1.AutoPopDelay = 5000
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = 50
        toolTip1.ShowAlways = True

        ' Set up the ToolTip text for the Object.
        toolTip1.SetToolTip(Me.txtUpdateFreq, "kuku")
    End Sub

    Private Sub btnGetAnalogOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetAnalogOutput.Click
        Send_Voltage()
    End Sub

    ''' <summary>
    ''' The send button is enabled only for a valid voltage. While it is disabled, Blok_AllTxtBoxes
    ''' locks the other boxes until the voltage is corrected.
    ''' </summary>
    Private Sub txtAnalog_Output_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnalog_Output.TextChanged
        Try
            Do_Button9rays_Enabled(btnGetAnalogOutput, Voltage_Test())
            Update_PW_Timeout()
            Blok_AllTxtBoxes(sender, Not btnGetAnalogOutput.Enabled)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' FT True means the manual voltage is invalid. Without the password, the parameter boxes stay
    ''' disabled either way. The sender is re-enabled and focused after txtAnalog_Output is
    ''' disabled, so that box alone remains editable.
    ''' </summary>
    Private Sub Blok_AllTxtBoxes(ByVal sender As System.Object, ByVal FT As Boolean)
        If Activated_form_Flag = False Then Exit Sub
        If Flag_PARAM_LOCK_CORRECT_PW Then
            txtMaxVoltage.Enabled = Not FT
            txtMinWgt.Enabled = Not FT
            txtMaxWgt.Enabled = Not FT
            txtUpdateFreq.Enabled = Not FT
        Else
            txtMaxVoltage.Enabled = False
            txtMinWgt.Enabled = False
            txtMaxWgt.Enabled = False
            txtUpdateFreq.Enabled = False
        End If
        txtAnalog_Output.Enabled = Not FT
        If FT Then
            sender.Enabled = FT
            sender.focus()
        Else
            sender.Enabled = Not FT
            lblErrMessage.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Shows or hides the live weight and voltage displays together.
    ''' </summary>
    Public Sub Do_Show_Hide(ByVal FT As Boolean)
        DLED_WGT_A_O.Visible = FT
        LbL_Unit_CurWgt.Visible = FT
        LbL_Unit_curV.Visible = FT
        LED_A_O.Visible = FT
    End Sub
    Private Sub chkActivateAutoMode_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActivateAutoMode.CheckStateChanged
        Chk_Box_Changed(sender, i_MinActivateAutoMode_A_O, i_MaxActivateAutoMode_A_O, i_ActivateAutoMode_A_O)
    End Sub
    ''' <summary>
    ''' Only the check box named chkActivateAutoMode gets past the name test. Its CheckState is
    ''' compared as a number (Unchecked 0, Checked 1) with the cached auto-mode value. A difference
    ''' turns the box grey; a match restores the group colour. Are_data_changed then sets the Save
    ''' button.
    ''' </summary>
    Public Function Chk_Box_Changed(ByVal sender As System.Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single) As Boolean
        If Activated_form_Flag = False Then
            Return True
        End If
        Update_PW_Timeout()

        Dim Ret_Val As Boolean = False
        If lblErrMessage.Text = cData_not_changed Then
            lblErrMessage.Text = ""
        End If

        Dim TxtBox_Value As Single
        Dim TxtBox_ValueInt As Single
        Try
            If sender.name = "chkActivateAutoMode" Then
            Else
                Exit Function
            End If
        Catch ex As Exception
        End Try
        TxtBox_ValueInt = CInt(chkActivateAutoMode.CheckState)
        TxtBox_Value = TxtBox_ValueInt
        If TxtBox_Value <> OldValue Then
            sender.backcolor = Color.LightGray
            ProgressBar_max = ProgressBar_max + 10
        Else
            sender.backcolor = Gr_Analog_Out_Auto.BackColor
            ProgressBar_max = ProgressBar_max - 10
        End If
        If Are_data_changed() Then
        Else
        End If
        sender.Enabled = True
        sender.Focus()
        Return Ret_Val
    End Function

    ''' <summary>
    ''' Any control added here is included in the changed-data scan and in the close warning.
    ''' </summary>
    Public Sub Create_Coll_A_O()
        Coll_A_O = New Collection()
        Coll_A_O.Add(txtMaxVoltage)
        Coll_A_O.Add(txtMaxWgt)
        Coll_A_O.Add(txtMinWgt)
        Coll_A_O.Add(txtUpdateFreq)
        Coll_A_O.Add(chkActivateAutoMode)
    End Sub

    ''' <summary>
    ''' Applies the same rule as the read: in auto mode, manual output is disabled.
    ''' </summary>
    Public Sub Do_Enabled_Disabled_GrManualMode2()
        If chkActivateAutoMode.CheckState = CheckState.Checked Then
            GrManualMode.Enabled = False
        Else
            GrManualMode.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Every focus change on an input calls Update_PW_Timeout, like most of the other user actions
    ''' on this form.
    ''' </summary>
    Private Sub txtAnalog_Output_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnalog_Output.GotFocus
        Update_PW_Timeout()
    End Sub
    Private Sub txtMaxVoltage_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxVoltage.GotFocus
        Update_PW_Timeout()
    End Sub

    Private Sub txtMaxVoltageAbs_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxVoltageAbs.GotFocus
        Update_PW_Timeout()
    End Sub
    Private Sub txtMaxWgt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxWgt.GotFocus
        Update_PW_Timeout()
    End Sub

    Private Sub txtMinWgt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinWgt.GotFocus
        Update_PW_Timeout()
    End Sub

    Private Sub txtUpdateFreq_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUpdateFreq.GotFocus
        Update_PW_Timeout()
    End Sub

    Private Sub txtVoltage_Limit_Type_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVoltage_Limit_Type.GotFocus
        Update_PW_Timeout()
    End Sub

    Private Sub chkActivateAutoMode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActivateAutoMode.GotFocus
        Update_PW_Timeout()
    End Sub
    ''' <summary>
    ''' Closing is refused while a save is pending or a read is running. Otherwise the exit prompt
    ''' uses the longer changed-data wording when Are_data_changed reports pending edits. Declining
    ''' the prompt cancels the close; accepting it re-enables the main form.
    ''' </summary>
    Private Sub FrmAnalog_Output_Closing(ByVal e As CancelEventArgs)
        Dim s As String
        Dim DenELateste As String
        If Save_Board_A_O_Flag Then
            e.Cancel = True
            Exit Sub
        End If
        If Flag_Before_Read_Board_A_O Then
            e.Cancel = True
            Exit Sub
        End If

        s = PleaseNote & vbCrLf
        ' The placeholder XXXXX in the shared template is replaced by this form's name.
        DenELateste = csAreUsureUwant2Exit_XXX.Replace("XXXXX", csAnalog_Output)
        s &= sAreUsure2ExitXXchangedData1 & vbCrLf
        s &= sAreUsure2ExitXXchangedData2 & vbCrLf & vbCrLf
        s &= DenELateste
        If Are_data_changed() Then
            gsAreUsureUwant2Exit = s
        Else
            gsAreUsureUwant2Exit = DenELateste
        End If
        If gWarningBeforeExit(Me, "") = False Then
            e.Cancel = True
        Else
            Master_M_Form.Enabled = True
            e.Cancel = False
        End If
    End Sub


    Private Sub Frm_Analog_Output_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        FrmAnalog_Output_Closing(e)
    End Sub
    ''' <summary>
    ''' Also sets the Save button as a side effect: it is disabled first, then enabled on the first
    ''' grey or yellow control. A hidden form reports False. A visible error text other than the two
    ''' neutral messages counts as changed data.
    ''' </summary>
    Public Function Are_data_changed() As Boolean
        If Me.Visible = False Then
            Are_data_changed = False
            Exit Function
        End If
        If lblErrMessage.Text <> "" Then
            If (lblErrMessage.Text = cData_not_changed) Or (lblErrMessage.Text = "Communication Error") Then
                Are_data_changed = False
            Else
                Are_data_changed = True
            End If
            Exit Function
        End If
        Dim Result As Boolean = False
        Dim TxtBox As Control
        Do_mm_button_Enabled(btnSaveToBoard_AO, False)
        For Each TxtBox In Coll_A_O
            If TxtBox.BackColor.Equals(Color.LightGray) Or TxtBox.BackColor.Equals(Color.Yellow) Then
                Result = True
                Do_mm_button_Enabled(btnSaveToBoard_AO, True)
                Exit For
            End If
            Application.DoEvents()
        Next
        Are_data_changed = Result
    End Function

    ''' <summary>
    ''' Form-level keys: Ctrl+P sets the main form's password-window flag, Ctrl+Q runs
    ''' Controls_Text_Define_Var_forForm on this form, and Escape closes it.
    ''' </summary>
    Private Sub Frm_Analog_Output_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Control_KeyUp(e)
    End Sub

    Private Sub Control_KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
        End If
        If e.Control Then
            If e.KeyCode = Keys.P Then
                Master_M_Form.Flag_Show_Password_window_by_CtrL_P = True
            End If
            If e.KeyCode = Keys.Q Then
                Controls_Text_Define_Var_forForm(Me)
            End If
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Enter in a box whose name contains "txt" moves focus to Save when Save is enabled.
    ''' Otherwise, Enter in the manual voltage box sends the voltage.
    ''' </summary>
    Private Sub Control_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If sender.Name.IndexOf("txt") >= 0 Then
                If btnSaveToBoard_AO.Enabled Then
                    btnSaveToBoard_AO.Focus()
                    Exit Sub
                End If
                If sender.name = "txtAnalog_Output" Then
                    Send_Voltage()
                End If
            End If
        End If
        If e.Control Then
            If e.KeyCode = Keys.P Then
                Master_M_Form.Flag_Show_Password_window_by_CtrL_P = True
            End If
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub


    Private Sub GrManualMode_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrManualMode.MouseDown
    End Sub

    Private Sub GrManualMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrManualMode.Click
    End Sub

    ''' <summary>
    ''' The click is hit-tested against the position recorded by the preceding MouseDown.
    ''' </summary>
    Private Sub Frm_Analog_Output_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Get_Activate_Send_Text()
    End Sub

    Private Sub Frm_Analog_Output_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        AO_Cursor_X = e.X
        AO_Cursor_Y = e.Y
        Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Converts the send button's position into form coordinates by adding the group's offset, and
    ''' includes the edges. Example: group left 10 and button left 20 with width 75 gives x from 30
    ''' to 105. A miss falls through to the text-box test, and the message appears only when either
    ''' test sets the flag.
    ''' </summary>
    Public Sub Get_Activate_Send_Text()
        Dim Left As Integer
        Dim Right As Integer
        Dim Top As Integer
        Dim bottom As Integer

        Left = GrManualMode.Left + btnGetAnalogOutput.Left
        Right = Left + btnGetAnalogOutput.Width
        Top = GrManualMode.Top + btnGetAnalogOutput.Top
        bottom = Top + btnGetAnalogOutput.Height
        If (AO_Cursor_X >= Left And AO_Cursor_X <= Right) Then
            If (AO_Cursor_Y >= Top And AO_Cursor_Y <= bottom) Then
                sActivate_Send_Text2 = sActivateThisOp1
                sActivate_Send_Text2 = sActivate_Send_Text2 & vbCrLf & sActivateThisOp2.Replace("XXXXX", chkActivateAutoMode.Text)
                sActivate_Send_Text2 = sActivate_Send_Text2 & vbCrLf & sActivateThisOp3.Replace("YYYYY", btnSaveToBoard_AO.Text.Trim)
                User_Clicked_on_GR_ManMode_Flag = True
            Else
                Get_Activate_TextBox()
            End If
        Else
            Get_Activate_TextBox()
        End If

        If User_Clicked_on_GR_ManMode_Flag Then
            User_Clicked_on_GR_ManMode_Flag = False
            If sActivate_Send_Text2 <> "" Then
                MessageBox.Show(sActivate_Send_Text2, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Update_PW_Timeout()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same offset hit-test for the manual voltage box. A hit also starts Timer1; a miss
    ''' clears both the text and the flag, so no message is shown.
    ''' </summary>
    Public Sub Get_Activate_TextBox()
        Dim Left As Integer
        Dim Right As Integer
        Dim Top As Integer
        Dim bottom As Integer

        Left = GrManualMode.Left + txtAnalog_Output.Left
        Right = Left + txtAnalog_Output.Width
        Top = GrManualMode.Top + txtAnalog_Output.Top
        bottom = Top + txtAnalog_Output.Height
        If (AO_Cursor_X >= Left And AO_Cursor_X <= Right) Then
            If (AO_Cursor_Y >= Top And AO_Cursor_Y <= bottom) Then
                sActivate_Send_Text2 = sActivateThisOp1
                sActivate_Send_Text2 = sActivate_Send_Text2 & vbCrLf & sActivateThisOp2.Replace("XXXXX", chkActivateAutoMode.Text)
                sActivate_Send_Text2 = sActivate_Send_Text2 & vbCrLf & sActivateThisOp3.Replace("YYYYY", btnSaveToBoard_AO.Text.Trim)
                User_Clicked_on_GR_ManMode_Flag = True
                Timer1.Enabled = True
                Exit Sub
            End If
        End If
        sActivate_Send_Text2 = ""
        User_Clicked_on_GR_ManMode_Flag = False
    End Sub

    ''' <summary>
    ''' The parameter and manual boxes all route their keys to the two-argument Control_KeyUp.
    ''' </summary>
    Private Sub txtMaxWgt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMaxWgt.KeyDown
        Control_KeyUp(sender, e)
    End Sub

    Private Sub txtMinWgt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMinWgt.KeyDown
        Control_KeyUp(sender, e)
    End Sub

    Private Sub txtUpdateFreq_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUpdateFreq.KeyDown
        Control_KeyUp(sender, e)
    End Sub

    Private Sub txtMaxVoltage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMaxVoltage.KeyDown
        Control_KeyUp(sender, e)
    End Sub

    Private Sub txtAnalog_Output_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAnalog_Output.KeyDown
        Control_KeyUp(sender, e)
    End Sub

    Private Sub lblErrMessage_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblErrMessage.VisibleChanged
    End Sub
#End Region
End Class

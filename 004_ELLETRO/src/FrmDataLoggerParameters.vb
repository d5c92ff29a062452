' Edits the data logger settings that Master_M_Form holds as text: graph weight limits, weight
' sampling rate, temperature sampling factor, log marking limits, marking mode and the
' log-temperature option. Load copies those values into the controls. Each TextChanged handler
' runs Valid_Test for a numeric range check; the weight boxes also run TxtMax_Less_txtMin to keep
' graph min <= log min < log max <= graph max and graph min < graph max, and write their value
' back only when both checks pass. A non-empty LbLErr_Msg is the shared error state: it locks the
' other inputs, blinks through Timer1 and blocks Save_Data_Logger_Parameters, which LostFocus, the
' radio buttons and Show_Hide_Log_Wgt_limits call to copy every field back and persist it. Closing
' persists again and, while an error shows, offers to leave with the last saved values or stay and
' fix the field held in mSender.
Option Strict Off
Option Explicit On

Public Class FrmDataLoggerParameters
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
	End Sub

    Dim iFocus_Tab_index As Integer
    ''' <summary>
    ''' False until Load has set up the tooltip, so Do_Update_TempSampRate and
    ''' Do_Update_TempSampRate1 return at once before then; it turns True before the text boxes are
    ''' filled, so the TextChanged events raised by that filling already update the temperature rate
    ''' display.
    ''' </summary>
    Dim Flag_Raedy As Boolean
    ''' <summary>
    ''' Last control that tried to save while an error was shown; Closing focuses it again when the
    ''' user chooses to stay and correct.
    ''' </summary>
    Dim mSender As Object
    Public toolTip1 As System.Windows.Forms.ToolTip = New System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Turns the master form's menu entry back on once this form has closed.
    ''' </summary>
    Private Sub FrmDataLoggerParameters_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Master_M_Form.MenuDataLoggerParam.Enabled = True
    End Sub

    Private Sub FrmDataLoggerParameters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Flag_Raedy = False
        ' iUnit briefly holds the error label text and is overwritten with the weight unit name
        ' before it is used.
        Dim iUnit As String = LbLErr_Msg.Text
        If Not Master_M_Form.Read_Data_Logger_Parameters_From_file() Then
    
        End If

        toolTip1 = New System.Windows.Forms.ToolTip
        toolTip1.AutoPopDelay = 5000
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = 50
        toolTip1.ShowAlways = True
        ' Every assignment below raises the matching TextChanged handler, so each loaded value is
        ' range-checked, and the limits are cross-checked, as it arrives.
        Flag_Raedy = True
        TxtGraphMaxWgt.Text = Master_M_Form.TxtGraphMaxWgt_Text
        TxtGraphMinWgt.Text = Master_M_Form.TxtGraphMinWgt_Text
        TxtWgtSamplingRate_sec.Text = Master_M_Form.TxtSamplingRate_sec_Text
        txtLogMax.Text = Master_M_Form.TxtLog_MaxWgt_Text
        txtLogMin.Text = Master_M_Form.TxtLog_MinWgt_Text
        txtTemperatureSumpFactor.Text = Master_M_Form.sTemperatureSumpFactor2
        iUnit = Master_M_Form.lblUnitNameWGT.Text
        GrWeight_Limits.Text = "Graph Weight Limits (" & iUnit & ")"
        RB_Log_ALL.Text = "No"
        RB_Log_IN.Text = "When Weight Inside Range"
        RB_Log_OUT.Text = "When Weight Outside Range"

        Me.GrLoggingWeightLimits.Text = "Mark data in log file by '<<<'"
        ' Mode 1 marks samples inside the log range, 2 marks samples outside it, 3 never marks;
        ' any other value leaves every button unchecked. Mode 3 also hides the log limits, and
        ' Show_Hide_Log_Wgt_limits saves all fields at that point.
        Select Case Master_M_Form.iSelectedRange
            Case 1
                RB_Log_IN.Checked = True
            Case 2
                RB_Log_OUT.Checked = True
            Case 3
                RB_Log_ALL.Checked = True
                Call Show_Hide_Log_Wgt_limits(False)
        End Select

        ' The stored flag is text; only a value of 1 turns the checkbox on.
        If CDbl(Master_M_Form.sLog_Also_Temperature) = 1 Then
            chkLog_AlsoTemperature.Checked = True
        Else
            chkLog_AlsoTemperature.Checked = False

        End If
        ' Applies the checkbox state to the temperature controls, since setting Checked in code
        ' does not raise the Click handler that normally does this.
        Call SetLog_AlsoTemperature(chkLog_AlsoTemperature.Checked)
        toolTip1.SetToolTip(RB_Log_ALL, "Never mark lines in the log file.")
        ' vbLf followed by Chr(13) splits the tooltip over two lines.
        Dim Txt As String = "When a sample is WITHIN the range on the right," _
        & vbLf & Chr(13) _
        & " add ‘<<<’ in line’s end in the log file."
        toolTip1.SetToolTip(RB_Log_IN, Txt)
        Txt = "When a sample is BEYOND the range on the right," _
       & vbLf & Chr(13) _
       & " add ‘<<<’ in line’s end in the log file."
        toolTip1.SetToolTip(RB_Log_OUT, Txt)
    End Sub
    ''' <summary>
    ''' Copies every field and the marking mode back to Master_M_Form and has it persist them, but
    ''' only while no error is shown. With an error showing, nothing is written; the sender is
    ''' stored instead, and it must be a control because its TabIndex is read late-bound.
    ''' </summary>
    Public Sub Save_Data_Logger_Parameters(ByVal Sender As Object)
        If LbLErr_Msg.Text = "" Then
            Master_M_Form.TxtGraphMaxWgt_Text = TxtGraphMaxWgt.Text
            Master_M_Form.TxtGraphMinWgt_Text = TxtGraphMinWgt.Text
            Master_M_Form.TxtSamplingRate_sec_Text = TxtWgtSamplingRate_sec.Text
            Master_M_Form.sTemperatureSumpFactor2 = txtTemperatureSumpFactor.Text
            Master_M_Form.TxtLog_MaxWgt_Text = txtLogMax.Text
            Master_M_Form.TxtLog_MinWgt_Text = txtLogMin.Text
            If RB_Log_IN.Checked Then
                Master_M_Form.iSelectedRange = 1
            ElseIf RB_Log_OUT.Checked Then
                Master_M_Form.iSelectedRange = 2
            ElseIf RB_Log_ALL.Checked Then
                Master_M_Form.iSelectedRange = 3
            Else
                DoStop()
            End If
            Master_M_Form.Save_Data_Logger_Parameters()
        Else
            iFocus_Tab_index = Sender.TabIndex
            mSender = Sender
        End If
    End Sub
    ''' <summary>
    ''' The graph maximum must pass its range check, then be greater than the graph minimum. Unless
    ''' marking is off (RB_Log_ALL), it must also be at least the log maximum. Example: with graph
    ''' min 0, graph max 10 and log max 12, the second check fails and shows "&lt;log max
    ''' label&gt;(12) &gt; &lt;max label&gt; (10)".
    ''' </summary>
    Private Sub TxtGraphMaxWgt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtGraphMaxWgt.TextChanged
        Call Valid_Test(TxtGraphMaxWgt, CSng(Master_M_Form.TxtGraphMaxWgt_Text_Min), CSng(Master_M_Form.TxtGraphMaxWgt_Text_Max), "0.000")
        If (TxtMax_Less_txtMin(LbLMinWgt.Text, TxtGraphMinWgt, "<=", Me.LbLMaxWgt.Text, TxtGraphMaxWgt)) Then
            If RB_Log_ALL.Checked OrElse (TxtMax_Less_txtMin(LbLLogMax.Text, txtLogMax, "<", Me.LbLMaxWgt.Text, TxtGraphMaxWgt)) Then
                Master_M_Form.TxtGraphMaxWgt_Text = TxtGraphMaxWgt.Text
            Else
                ' TxtMax_Less_txtMin has already locked every input and re-enabled only the two
                ' conflicting boxes; the graph minimum stays locked so the user fixes that pair
                ' first.
                TxtGraphMinWgt.Enabled = False
            End If
        End If
        ' Focus returns to the edited box after the Enabled changes made above.
        sender.Focus()

    End Sub
    ''' <summary>
    ''' Blinks the error label while it has text: an even Left moves it one pixel right in red, an
    ''' odd Left moves it back in black. Example: Left 20 becomes 21 in red, and the next tick makes
    ''' it 20 in black. Only Valid_Test starts or stops the timer, so an ordering error alone does
    ''' not start it.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Me.LbLErr_Msg.Text <> "" Then
            If (Me.LbLErr_Msg.Left Mod 2) = 0 Then
                LbLErr_Msg.ForeColor = Color.Red
                LbLErr_Msg.Left = LbLErr_Msg.Left + 1
            Else
                LbLErr_Msg.Left = LbLErr_Msg.Left - 1
                LbLErr_Msg.ForeColor = Color.Black
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks that sender's text is a number within [fMin, fMax], with both ends included, and
    ''' reports any failure in LbLErr_Msg. Example: fMin 0.1, fMax 60, format "0.00" and text "75"
    ''' give "Value out of range: [0.10, 60.00].". On success the label is cleared, which
    ''' TxtMax_Less_txtMin needs before it will run its ordering check.
    ''' </summary>
    Sub Valid_Test(ByVal sender As Object, ByVal fMin As Single, ByVal fMax As Single, ByVal Limits_Format As String)
        Dim Value As Single = 0
        Dim Txt As String = sender.Text
        Dim MxL As String = fMax.ToString(Limits_Format)
        Dim MnL As String = fMin.ToString(Limits_Format)
        If Not IsNumeric2(Txt) Then
            LbLErr_Msg.Text = "Invalid Data"

        Else
            Value = System.Convert.ToSingle(Txt)
            If (Value <= fMax) And (Value >= fMin) Then
                LbLErr_Msg.Text = ""

            Else
                LbLErr_Msg.Text = "Value out of range: [" & MnL & ", " & MxL & "]."

            End If
        End If
        ' The blink timer runs only while this check has left an error.
        Timer1.Enabled = Not (LbLErr_Msg.Text = "")
        If Me.LbLErr_Msg.Text <> "" Then
            Call Do_Disable_txt_btn(False)
            sender.Forecolor = Color.Red
        Else
            Call Do_Disable_txt_btn(True)
            sender.Forecolor = Color.Black
        End If
        ' Do_Disable_txt_btn(False) also disabled sender; it is re-enabled so the user can correct
        ' the bad value.
        sender.Enabled = True
        sender.Focus()

    End Sub
    ''' <summary>
    ''' Switches every editable control on or off together; used to lock the form while one field
    ''' holds an error.
    ''' </summary>
    Sub Do_Disable_txt_btn(ByVal FT As Boolean)
        TxtGraphMaxWgt.Enabled = FT
        TxtGraphMinWgt.Enabled = FT
        TxtWgtSamplingRate_sec.Enabled = FT
        txtTemperatureSumpFactor.Enabled = FT
        txtLogMax.Enabled = FT
        txtLogMin.Enabled = FT
        RB_Log_ALL.Enabled = FT
        RB_Log_IN.Enabled = FT
        RB_Log_OUT.Enabled = FT
        chkLog_AlsoTemperature.Enabled = FT


    End Sub
	
    ''' <summary>
    ''' The graph minimum must pass its range check, then be below the graph maximum. Unless marking
    ''' is off, it must also be no greater than the log minimum. Example: graph min 5 with log min 3
    ''' shows "&lt;min label&gt;(5) &gt; &lt;log min label&gt; (3)", and the graph maximum is then
    ''' kept locked.
    ''' </summary>
    Private Sub TxtGraphMinWgt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtGraphMinWgt.TextChanged
        Call Valid_Test(sender, CSng(Master_M_Form.TxtGraphMinWgt_Text_Min), CSng(Master_M_Form.TxtGraphMinWgt_Text_Max), "0.000")
        If (TxtMax_Less_txtMin(LbLMinWgt.Text, TxtGraphMinWgt, "<=", Me.LbLMaxWgt.Text, TxtGraphMaxWgt)) Then
            If RB_Log_ALL.Checked OrElse (TxtMax_Less_txtMin(LbLMinWgt.Text, TxtGraphMinWgt, "<", Me.LbLLogMin.Text, txtLogMin)) Then
                Master_M_Form.TxtGraphMinWgt_Text = TxtGraphMinWgt.Text
            Else
                TxtGraphMaxWgt.Enabled = False
            End If
        End If
        sender.Focus()
    End Sub
    ''' <summary>
    ''' The temperature rate display is updated before validation, so any nonzero numeric rate
    ''' updates it, even one out of range. Unlike the limit boxes, the rate reaches Master_M_Form
    ''' only through Save_Data_Logger_Parameters.
    ''' </summary>
    Private Sub TxtSamplingRate_sec_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtWgtSamplingRate_sec.TextChanged
        Do_Update_TempSampRate()
        Valid_Test(sender, CSng(Master_M_Form.TxtSamplingRate_sec_Text_Min), CSng(Master_M_Form.TxtSamplingRate_sec_Text_Max), "0.00")
        ' Resets the group to the width of the logging group, undoing the widening done in
        ' Do_Update_TempSampRate; any growth of the form itself remains.
        GrSamplingRate.Width = GrLoggingWeightLimits.Width

    End Sub
    ''' <summary>
    ''' The log maximum must be greater than the log minimum and no greater than the graph maximum.
    ''' When the second check fails, the log minimum is kept locked.
    ''' </summary>
    Private Sub txtLogMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogMax.TextChanged
        Call Valid_Test(txtLogMax, CSng(Master_M_Form.TxtLog_MaxWgt_Min), CSng(Master_M_Form.TxtLog_MaxWgt_Max), "0.000")
        If (TxtMax_Less_txtMin(LbLLogMin.Text, txtLogMin, "<=", Me.LbLLogMax.Text, txtLogMax)) Then
            If (TxtMax_Less_txtMin(LbLLogMax.Text, txtLogMax, "<", Me.LbLMaxWgt.Text, TxtGraphMaxWgt)) Then
                Master_M_Form.TxtLog_MaxWgt_Text = txtLogMax.Text
            Else
                txtLogMin.Enabled = False
            End If
        End If
        sender.Focus()

    End Sub

    ''' <summary>
    ''' The log minimum must be below the log maximum and at least the graph minimum. When the
    ''' second check fails, the log maximum is kept locked.
    ''' </summary>
    Private Sub txtLogMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogMin.TextChanged
        Call Valid_Test(txtLogMin, CSng(Master_M_Form.TxtLog_MinWgt_Min), CSng(Master_M_Form.TxtLog_MinWgt_Max), "0.000")
        If (TxtMax_Less_txtMin(LbLLogMin.Text, txtLogMin, "<=", Me.LbLLogMax.Text, txtLogMax)) Then
            If (TxtMax_Less_txtMin(LbLMinWgt.Text, TxtGraphMinWgt, "<", Me.LbLLogMin.Text, txtLogMin)) Then
                Master_M_Form.TxtLog_MinWgt_Text = txtLogMin.Text
            Else
                txtLogMax.Enabled = False
            End If
        End If
        sender.Focus()
    End Sub

    ''' <summary>
    ''' Each radio click stores its mode (1, 2 or 3) and shows or hides the log limits; that call
    ''' also saves every field.
    ''' </summary>
    Private Sub RB_Log_ALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Log_ALL.Click
        Master_M_Form.iSelectedRange = 3
        Call Show_Hide_Log_Wgt_limits(False)
    End Sub

    Private Sub RB_Log_IN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Log_IN.Click
        Master_M_Form.iSelectedRange = 1
        Call Show_Hide_Log_Wgt_limits(True)
    End Sub
	
    Private Sub RB_Log_OUT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Log_OUT.Click
        Master_M_Form.iSelectedRange = 2
        Call Show_Hide_Log_Wgt_limits(True)
    End Sub
    ''' <summary>
    ''' Shows or hides the log limit boxes and then saves, passing the graph minimum box as the
    ''' sender.
    ''' </summary>
    Sub Show_Hide_Log_Wgt_limits(ByVal FT As Boolean)
        GrLogRange.Visible = FT
        LbLLogMax.Enabled = FT
        LbLLogMin.Enabled = FT
        txtLogMax.Enabled = FT
        txtLogMin.Enabled = FT
        If FT Then
            ' Changes the log maximum text so that its TextChanged handler runs again and
            ' re-checks the newly visible log limits against the graph limits.
            txtLogMax.Text = txtLogMax.Text & " "
        End If
        Call Save_Data_Logger_Parameters(TxtGraphMinWgt)

    End Sub
    ''' <summary>
    ''' Shows how often temperature is logged: the sampling rate in seconds times the temperature
    ''' factor. Example: rate 0.5 and factor 4 show "2.0 " followed by the unit label. The method
    ''' returns without change if the form is not ready, either text is not numeric, the rate is
    ''' zero, or the factor is below 1.
    ''' </summary>
    Sub Do_Update_TempSampRate()
        Dim Temperature_Sump_Factor As Single
        '-- exit if not ready--------------------
        If Not Flag_Raedy Then Exit Sub

        '-- skip if invalid data--------------------
        If IsNumeric2(TxtWgtSamplingRate_sec.Text) Then

            If CSng(TxtWgtSamplingRate_sec.Text) = 0 Then
                Exit Sub
            End If

            '-- skip if invalid data--------------------
            If IsNumeric2(txtTemperatureSumpFactor.Text) Then
                Temperature_Sump_Factor = CSng(txtTemperatureSumpFactor.Text)
                '--------------------------------
                If (Temperature_Sump_Factor >= 1) Then
                    Me.LbLWeightSamples.AutoSize = False
                    Temperature_Sump_Factor = CSng(TxtWgtSamplingRate_sec.Text) * CSng(txtTemperatureSumpFactor.Text)
                    ' Recomputes the minimum factor on Master_M_Form; the comparison below uses
                    ' it.
                    Call Do_TemperatureSumpFactor_Min()
                    ' Example: rate 0.25 gives a minimum of 4, so a factor of 2 sets the master
                    ' form's correction flag. Nothing in this form clears it.
                    If CSng(txtTemperatureSumpFactor.Text) < CDbl(Master_M_Form.sTemperatureSumpFactor_Min) Then
                        Master_M_Form.Flag_Correct_TemperaratureFactor = True
                    End If
                    ' A product below 1 second hides the rate labels. Example: rate 0.25 times
                    ' factor 2 is 0.5.
                    If Temperature_Sump_Factor >= 1 Then
                        If chkLog_AlsoTemperature.CheckState = System.Windows.Forms.CheckState.Checked Then
                            Me.LbLTemperatureSumpRate.Visible = True
                            Me.LbLUnitSec.Visible = True
                            LbLWeightSamples.Text = "weight samples = "
                            Call Do_TemperatureSumpFactor_Min()
                            LbLTemperatureSumpRate.Text = Format(Temperature_Sump_Factor, "0.0") & " "
                            ' Both refreshes let the auto-sized rate label reach its final width
                            ' before the unit label is placed right after it; the group and, if
                            ' needed, the form then widen to keep a 15 pixel margin.
                            LbLTemperatureSumpRate.Refresh()
                            Me.Refresh()
                            LbLUnitSec.Left = LbLTemperatureSumpRate.Left + LbLTemperatureSumpRate.Width
                            GrSamplingRate.Width = LbLUnitSec.Left + LbLUnitSec.Width + 15
                            If Me.Width < (GrSamplingRate.Width + GrSamplingRate.Left + 15) Then
                                Me.Width = GrSamplingRate.Width + GrSamplingRate.Left + 15
                            End If
                        End If

                    Else
                        LbLWeightSamples.Text = "weight samples "
                        Me.LbLTemperatureSumpRate.Visible = False
                        Me.LbLUnitSec.Visible = False
                    End If

                End If
            End If
        End If

        ' Processes pending window messages so the moved and resized labels repaint now.
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Same calculation as Do_Update_TempSampRate, but it does not set the master correction flag
    ''' and shows the rate labels whether or not the log-temperature checkbox is ticked. The
    ''' factor's TextChanged handler calls it.
    ''' </summary>
    Sub Do_Update_TempSampRate1()
        Dim Temperature_Sump_Factor As Single
        '-- exit if not ready--------------------
        If Not Flag_Raedy Then Exit Sub

        '-- skip if invalid data--------------------
        If IsNumeric2(TxtWgtSamplingRate_sec.Text) Then

            If CSng(TxtWgtSamplingRate_sec.Text) = 0 Then
                Exit Sub
            End If

            '-- skip if invalid data--------------------
            If IsNumeric2(txtTemperatureSumpFactor.Text) Then
                Temperature_Sump_Factor = CSng(txtTemperatureSumpFactor.Text)
                '--------------------------------
                If (Temperature_Sump_Factor >= 1) Then
                    Me.LbLWeightSamples.AutoSize = False
                    Temperature_Sump_Factor = CSng(TxtWgtSamplingRate_sec.Text) * CSng(txtTemperatureSumpFactor.Text)
                    Call Do_TemperatureSumpFactor_Min()
                    If Temperature_Sump_Factor >= 1 Then
                        Me.LbLTemperatureSumpRate.Visible = True
                        Me.LbLUnitSec.Visible = True
                        LbLWeightSamples.Text = "weight samples = "
                        Call Do_TemperatureSumpFactor_Min()
                        LbLTemperatureSumpRate.Text = Format(Temperature_Sump_Factor, "0.0") & " "
                        LbLTemperatureSumpRate.Refresh()
                        Me.Refresh()
                        LbLUnitSec.Left = LbLTemperatureSumpRate.Left + LbLTemperatureSumpRate.Width
                        GrSamplingRate.Width = LbLUnitSec.Left + LbLUnitSec.Width + 15
                        If Me.Width < (GrSamplingRate.Width + GrSamplingRate.Left + 15) Then
                            Me.Width = GrSamplingRate.Width + GrSamplingRate.Left + 15
                        End If

                    Else
                        LbLWeightSamples.Text = "weight samples "
                        Me.LbLTemperatureSumpRate.Visible = False
                        Me.LbLUnitSec.Visible = False
                    End If

                End If
            End If
        End If

        System.Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub txtTemperatureSumpFactor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTemperatureSumpFactor.TextChanged
        ' Runs first because its call to Do_TemperatureSumpFactor_Min refreshes the minimum that
        ' Valid_Test checks against right after. If the update returns early, the previous minimum
        ' is used.
        Call Do_Update_TempSampRate1()
        Call Valid_Test(sender, CSng(Master_M_Form.sTemperatureSumpFactor_Min), CSng(Master_M_Form.sTemperatureSumpFactor_Max), "0")
        GrSamplingRate.Width = GrLoggingWeightLimits.Width
    End Sub
    ''' <summary>
    ''' Returns True only when both boxes are visible and numeric, no error is showing, and the
    ''' order holds. For "&lt;=", txtMax must be greater than txtMin; for "&lt;", it may also equal
    ''' it. Any early exit returns False and changes nothing on screen. A violation locks the form,
    ''' colours both boxes and shows the reverse relation. Example: "&lt;=" with 10 in both boxes
    ''' shows "min(10) &gt;= max (10)". Success clears the message and unlocks every input.
    ''' </summary>
    Friend Function TxtMax_Less_txtMin(ByVal LbLMin_Text As String, ByVal txtMin As TextBox, ByVal Less_OR_EQ As String, ByVal LbLMax_Text As String, ByVal txtMax As TextBox) As Boolean
        TxtMax_Less_txtMin = False
        If txtMax.Visible = False Then Exit Function
        If txtMin.Visible = False Then Exit Function
        Dim Flag As Boolean
        Dim Txt As String = txtMax.Text
        Dim FLessEq As String
        If Not GlobalConsts.IsNumeric2(Txt) Then
            Exit Function
        Else
            Txt = txtMin.Text
            If Not GlobalConsts.IsNumeric2(Txt) Then
                Exit Function
            Else
                If LbLErr_Msg.Text <> "" Then
                    Exit Function
                Else
                    If Less_OR_EQ.Trim = "<=" Then
                        Flag = CSng(txtMax.Text) <= CSng(txtMin.Text)
                        FLessEq = ">="
                    Else
                        Flag = CSng(txtMax.Text) < CSng(txtMin.Text)
                        FLessEq = ">"
                    End If

                    If Flag Then
                        Call Do_Disable_txt_btn(False)
                        txtMax.BackColor = Color.Yellow
                        txtMin.BackColor = Color.Yellow
                        txtMax.ForeColor = Color.Red
                        txtMin.ForeColor = Color.Red
                        LbLErr_Msg.ForeColor = Color.Red
                        LbLErr_Msg.Text = LbLMin_Text & "(" & txtMin.Text & ") " & FLessEq & " " & LbLMax_Text & " (" & txtMax.Text & ")"
                        LbLErr_Msg.Visible = True
                        TxtMax_Less_txtMin = False
                    Else
                        Call Do_Disable_txt_btn(True)
                        txtMax.BackColor = Color.White
                        txtMin.BackColor = Color.White
                        txtMax.ForeColor = Color.Black
                        txtMin.ForeColor = Color.Black
                        LbLErr_Msg.Text = ""
                        TxtMax_Less_txtMin = True
                    End If

                    ' Whatever the outcome, the two compared boxes remain editable so the conflict
                    ' can be fixed.
                    txtMax.Enabled = True
                    txtMin.Enabled = True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Set by Closing: True when the user chose to stay and correct an error, False otherwise.
    ''' </summary>
    Friend SomeDataLoggerParam_incorrect As Boolean
    Private Sub FrmDataLoggerParameters_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Btn As DialogResult
        ' Persists the values the master form already holds; text still in the boxes that failed
        ' validation was never copied there.
        Call Master_M_Form.Save_Data_Logger_Parameters()
        If LbLErr_Msg.Text <> "" Then
            e.Cancel = True
            Master_M_Form.FlagDataLoggerParameters_Closing = True
        End If
        SomeDataLoggerParam_incorrect = False
        ' Cancelling depends on the master flag, so a flag that is already set also keeps the form
        ' open, even when no error is showing.
        e.Cancel = Master_M_Form.FlagDataLoggerParameters_Closing
        If Master_M_Form.FlagDataLoggerParameters_Closing Then
            ' The default button is No, so pressing Enter keeps the form open for correction.
            Btn = MessageBox.Show("Some Data Logger parameters are incorrect." & ControlChars.Lf & Chr(13) & _
                                  "Click 'No' to correct or 'Yes' to exit (leaving last saved parameters).", "Error", MessageBoxButtons.YesNo, _
                                  MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
            If Btn = DialogResult.Yes Then
                Master_M_Form.FlagDataLoggerParameters_Closing = False
                e.Cancel = Master_M_Form.FlagDataLoggerParameters_Closing
            Else
                ' With no recorded sender, or one that can take focus, the form stays open and is
                ' marked as holding incorrect parameters.
                If mSender Is Nothing Then
                    SomeDataLoggerParam_incorrect = True
                ElseIf mSender.Enabled Then
                    mSender.Focus()
                    SomeDataLoggerParam_incorrect = True
                Else
                    DoStop()
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving any of the six input boxes tries a full save, which does nothing while an error is
    ''' shown.
    ''' </summary>
    Private Sub TxtGraphMaxWgt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtGraphMaxWgt.LostFocus
        Call Save_Data_Logger_Parameters(sender)
    End Sub
    Private Sub TxtGraphMinWgt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtGraphMinWgt.LostFocus
        Call Save_Data_Logger_Parameters(sender)
    End Sub
    Private Sub txtLogMax_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogMax.LostFocus
        Call Save_Data_Logger_Parameters(sender)
    End Sub
    Private Sub txtLogMin_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogMin.LostFocus
        Call Save_Data_Logger_Parameters(sender)
    End Sub
    Private Sub TxtSamplingRate_sec_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtWgtSamplingRate_sec.LostFocus
        Call Save_Data_Logger_Parameters(sender)
    End Sub
    Private Sub txtTemperatureSumpFactor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTemperatureSumpFactor.LostFocus
        Call Save_Data_Logger_Parameters(sender)
    End Sub

    ''' <summary>
    ''' Stores 1 or 0 as the log-temperature setting that Load later reads with CDbl, then shows or
    ''' hides the temperature controls; only ticking it recalculates the rate display.
    ''' </summary>
    Private Sub chkLog_AlsoTemperature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLog_AlsoTemperature.Click
        If chkLog_AlsoTemperature.Checked Then
            Master_M_Form.sLog_Also_Temperature = 1
            Call SetLog_AlsoTemperature(True)
            Call Do_Update_TempSampRate()
        Else
            Master_M_Form.sLog_Also_Temperature = 0
            Call SetLog_AlsoTemperature(False)
        End If
    End Sub
    ''' <summary>
    ''' Shows or hides every temperature-related control, then realigns the sampling group with the
    ''' logging limits group.
    ''' </summary>
    Public Sub SetLog_AlsoTemperature(ByVal FT As Boolean)
        LbLTemperatureSumpRate.Visible = FT
        LbLUnitSec.Visible = FT
        txtTemperatureSumpFactor.Visible = FT
        LbLWeightSamples.Visible = FT
        LbLTemperatureEach.Visible = FT
        GrSamplingRate.Left = GrLoggingWeightLimits.Left
        GrSamplingRate.Width = GrLoggingWeightLimits.Width

    End Sub
    ''' <summary>
    ''' Stores the smallest whole factor that makes rate times factor at least one second. Example:
    ''' rate 0.3 gives 1/0.3 = 3.333; CInt gives 3, and because 0.333 exceeds the 0.0001 tolerance
    ''' the result is 4. Callers have already made sure the rate is numeric and not zero.
    ''' </summary>
    Public Sub Do_TemperatureSumpFactor_Min()
        Dim Temperature_Sump_Factor As Single
        Dim SamplingRate As Single
        SamplingRate = CSng(Me.TxtWgtSamplingRate_sec.Text)
        If (SamplingRate < 1.0) Then
            Temperature_Sump_Factor = 1 / SamplingRate
            Dim A As Integer
            A = CInt(1 / SamplingRate)
            ' The tolerance treats exact reciprocals as whole numbers: rate 0.25 gives 4.0 and
            ' keeps 4. When CInt rounds up, the difference is negative: rate 0.35 gives 2.857,
            ' CInt gives 3, and 3 is kept.
            If (Temperature_Sump_Factor - A) < 0.0001 Then
                Temperature_Sump_Factor = A
            Else
                Temperature_Sump_Factor = A + 1
            End If

        Else
            ' For rates of one second or more, the value is at most 1. Example: rate 1.5 gives
            ' 0.667, which formats as "0.7" and becomes 1 at the CInt below.
            Temperature_Sump_Factor = 1 / SamplingRate
        End If

        Master_M_Form.sTemperatureSumpFactor_Min = CInt(Temperature_Sump_Factor.ToString("0.0"))
    End Sub
End Class

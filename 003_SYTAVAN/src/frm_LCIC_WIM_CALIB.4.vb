' Handles the calibration form's combo boxes and drives a timer that either blinks prompts while
' the form waits for input or emulates one device reply. Each GotFocus handler saves the combo's
' text, and each TextChanged handler passes the combo to ComboBox_Test, which either completes the
' typed text to a list item or restores that saved text. Each TextChanged handler then stores the
' new value and sets a change flag when Do_BackColor returns True. In ContinueMode the timer tick
' counts ticks and flashes whichever label the current step (CurStep) calls for. Otherwise the
' tick answers LCIC_WIM_CurrentRequest through Data_Arraval and turns itself off.
Imports System.String
Imports System.Windows.Forms.Application

Imports SYTAVAN.GlobalConsts


Partial Public Class frm_LCIC_WIM_CALIB

#Region "New Declarations, 07.09.04"
#Region "Handlers"
#Region "Specific Handlers"
    ''' <summary>
    ''' Text is completed or restored before it is read, so the stored value reflects the final
    ''' combo text; when it is not numeric the new value falls back to 0.0 but the flag still stays
    ''' True.
    ''' </summary>
    Private Sub CbxLoadCellmV_V_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxLoadCellmV_V.TextChanged
        ComboBox_Test(sender)
        Try
            If Do_BackColor(sender, fCurLoadCellmV_V) Then
                If IsNumeric2(sender.Text) Then
                    fcbxCurLoadCellmV_V_new = sender.Text
                    b_LoadCell_mV_V_Flag = True
                Else
                    fcbxCurLoadCellmV_V_new = 0.0
                End If
            Else
                b_LoadCell_mV_V_Flag = False
                fcbxCurLoadCellmV_V_new = sender.Text
            End If

        Catch ex As Exception
            ' Errors are reported with the control's name rather than rethrown, so a bad entry
            ' does not end the event.
            Print_Exceptions(sender.name & " TextChanged", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing until both activation flags are set, so loading the items at start-up is not
    ''' checked.
    ''' </summary>
    Private Sub ComboBox_Test(ByVal Combo_Box As ComboBox)
        If Not Activated_form_Flag Then
            Exit Sub
        End If
        If Not Activated_form_End_Flag Then
            Exit Sub
        End If
        Dim items As Integer = Combo_Box.Items.Count
        Dim List(items) As String
        Dim Element As String
        Dim i As Integer
        Dim Str As String
        Dim flag_ok As Boolean = False
        Dim j As Integer
        ' j is the typed length; an item matches when its first j characters equal the text, so
        ' "0." in a list holding "0.5" becomes "0.5", and empty text matches the first item.
        Str = Combo_Box.Text
        j = Str.Length
        For i = 0 To items - 1
            Element = CStr(Combo_Box.Items(i))
            If j <= Element.Length Then
                If Str = Element.Substring(0, j) Then
                    ' Assigning Text here raises TextChanged again; on that pass the full item
                    ' text matches itself.
                    Combo_Box.Text = Element
                    flag_ok = True
                    Exit For
                Else
                    flag_ok = False
                End If
            Else
                flag_ok = False
            End If
        Next
        ' When a match was found, the loop left early with i below items, so only the no-match
        ' case goes on.
        If i <> items Then
            Exit Sub
        End If
        If flag_ok Then
            Exit Sub
        End If
        ' On no match, the text saved by the matching GotFocus handler is put back; combos with
        ' other names keep the typed text.
        If Combo_Box.Name = "Cbx_Unit" Then
            Combo_Box.Text = OldCBX_Text_Unit
            Exit Sub
        End If
        If Combo_Box.Name = "CbxLoadCellmV_V" Then
            Combo_Box.Text = OldCBX_Text_mV_V
            Exit Sub
        End If
        If Combo_Box.Name = "CbxResolution" Then
            Combo_Box.Text = OldCBX_Text_Resol_ind
            Exit Sub
        End If
    End Sub

    Private Sub CbxResolution_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxResolution.TextChanged
        If Not Activated_form_Flag Then
            Exit Sub
        End If
        ComboBox_Test(sender)

        If Do_BackColor(sender, fCurResolution) Then
            fCurResolution_new = sender.Text
            b_Resolution_Flag = True
            ' The new gain scales the unchanged old gain by old/new resolution, e.g. dGain_old 2,
            ' old resolution 10, new 20 gives 1.
            Gain_Final = CDbl(Gain_Final) * fCurResolution_old / fCurResolution_new
            Gain_Final = dGain_old * fCurResolution_old / fCurResolution_new
            ' Gain_Old(not changing) * CurResolution(changing) / NewResolution(changing) before new condition and old condition

            Do_current_protocoll("Old Resolution = " & fCurResolution_old)
            Do_current_protocoll("New Resolution = " & CbxResolution.Text)
        Else
            ' Without a change, gain and resolution fall back to the old values and the flag is
            ' cleared.
            Gain_Final = dGain_old
            fCurResolution_new = fCurResolution_old
            b_Resolution_Flag = False
        End If

        If CDbl(Gain_Final) <> 0.0 Then
            Do_current_protocoll("Gain = " & Gain_Final)
        End If
    End Sub


    Private Sub Cbx_Unit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbx_Unit.TextChanged
        ' Every unit label on the form copies the combo text, even when the text is then restored
        ' by ComboBox_Test.
        Update_PW_Timeout()
        ComboBox_Test(sender)
        LbLFullUnit.Text = Cbx_Unit.Text
        LbLMaxUnit.Text = Cbx_Unit.Text
        LbLResolutionUnit.Text = Cbx_Unit.Text
        LbLUnitWgt.Text = Cbx_Unit.Text
        LbLUnitZero.Text = Cbx_Unit.Text

        If Do_BackColor(sender, sCur_Unit) Then
            sCur_Unit_new = sender.Text
        Else
            sCur_Unit_new = sender.Text
        End If
    End Sub

    Private Sub Cbx_Unit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbx_Unit.GotFocus
        ' Saved here so that ComboBox_Test can put this text back if the user types something that
        ' matches no item.
        OldCBX_Text_Unit = Convert.ToString(sender.text)
        Update_PW_Timeout()
    End Sub

    Private Sub CbxResolution_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxResolution.GotFocus
        OldCBX_Text_Resol_ind = sender.Text
        Update_PW_Timeout()
    End Sub

    Private Sub CbxLoadCellmV_V_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxLoadCellmV_V.GotFocus
        OldCBX_Text_mV_V = sender.Text
        Update_PW_Timeout()
    End Sub
#End Region

#End Region
#Region "Communication Emulator"
    Private Sub TmrLCIC_ResponceSimulator_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrLCIC_ResponceSimulator.Tick
        If ContinueMode Then
            ' The counter wraps to 0 past 10000 so the Mod tests below keep working.
            Timer_counter = Timer_counter + 1
            If Timer_counter > 10000 Then Timer_counter = 0

            If FLag_TMP_Save_Board2 Then
                lblErrMessage.Text = WaitPlease_
            End If

            If Board_isBuzy_by_another_Application Then
                ' Black on multiples of 10 and red on other multiples of 5, so the colour flips
                ' every 5 ticks, e.g. black at 10, red at 15, black at 20.
                If Timer_counter Mod 10 = 0 Then
                    LbLNext.ForeColor = Color.Black
                Else
                    If Timer_counter Mod 5 = 0 Then
                        LbLNext.ForeColor = Color.Red
                    End If
                End If
            End If
            If CurStep = 2 Then
                ' Once the Next label reads cNext2 followed by a period, step 2 stops blinking and
                ' shows black.
                If LbLNext.Text = cNext2 & "." Then
                    LbLNext.ForeColor = Color.Black
                    Exit Sub
                End If
                If Timer_counter Mod 10 = 0 Then
                    LbLNext.ForeColor = Color.Black
                Else
                    If Timer_counter Mod 5 = 0 Then
                        LbLNext.ForeColor = Color.Red
                    End If
                End If
                ' Shaking of the mV/V box stops once the zero-balance box is enabled.
                If Flag_Vibration_for_txt_OutputLoadcell Then
                    Do_Vibration(txtLoadCellmV_V_REAL)
                    If txtZeroBalance_REAL.Enabled Then
                        Flag_Vibration_for_txt_OutputLoadcell = False
                    End If
                End If

                If Flag_Vibration_for_TimeoutMessage Then
                    Do_Vibration(LbLTimeoutMessage)
                    ' The form is enabled again only when the timeout message has been cleared.
                    If LbLTimeoutMessage.Text = "" Then
                        Flag_Vibration_for_TimeoutMessage = False
                        Me.Enabled = True
                    End If
                End If
                ' Step 2 ends the tick here, so the overflow and weight code below never runs in
                ' that step.
                Exit Sub
            End If

            If Overflow_Flag Then
                If Timer_counter Mod 10 = 0 Then
                    LbLWeight.ForeColor = Color.Black
                Else
                    If Timer_counter Mod 5 = 0 Then
                        LbLWeight.ForeColor = Color.Red
                    End If

                End If
            End If

            ' Step 5 only blinks the Next label and also returns before the weight handling.
            If CurStep = 5 Then
                LbLNext.Visible = LbLNext.Visible
                If Timer_counter Mod 10 = 0 Then
                    LbLNext.ForeColor = Color.Black
                Else
                    If Timer_counter Mod 5 = 0 Then
                        LbLNext.ForeColor = Color.Red
                    End If
                End If
                Exit Sub
            End If

            SpecifyWeight_counter = SpecifyWeight_counter + 1
            If SpecifyWeight_counter > 10000 Then
                SpecifyWeight_counter = 1
            End If
            Dim dWeight As Double
            ' Random offset in [0, 0.01); with 5 entered the value lands between 5 and 5.01.
            dWeight = 0.01 * Rnd()


            If CurStep = 3 Then
                If SpecifyWeight_counter Mod 10 = 0 Then
                    LbLClickZero.ForeColor = Color.Black
                Else
                    If SpecifyWeight_counter Mod 5 = 0 Then
                        LbLClickZero.ForeColor = Color.Red
                    End If
                End If
            End If

            ' In step 4 the prompt blinks only while it is visible.
            If CurStep = 4 And LbLClickWeight.Visible Then
                If SpecifyWeight_counter Mod 10 = 0 Then
                    LbLClickWeight.ForeColor = Color.Black
                Else
                    If SpecifyWeight_counter Mod 5 = 0 Then
                        LbLClickWeight.ForeColor = Color.Red
                    End If
                End If

            End If

            If txtSpecifyWeight.Text <> "" Then
                If IsNumeric2(txtSpecifyWeight.Text) Then

                    dWeight = Convert.ToDouble(txtSpecifyWeight.Text) + dWeight
                    txtSpecifyWeight.BackColor = Color.White
                    LbLSpecifyWeight.ForeColor = Color.Black
                Else
                    ' Non-numeric text is flagged by blinking the box yellow and its label red,
                    ' but only in step 4.
                    If CurStep = 4 Then
                        If SpecifyWeight_counter Mod 10 = 0 Then
                            txtSpecifyWeight.BackColor = Color.Yellow
                            LbLSpecifyWeight.ForeColor = Color.Black
                        Else
                            If SpecifyWeight_counter Mod 5 = 0 Then
                                txtSpecifyWeight.BackColor = Color.White
                                LbLSpecifyWeight.ForeColor = Color.Red
                            End If
                        End If
                    End If
                End If
            Else
                ' Empty text becomes two spaces, so later ticks take the non-empty branch.
                txtSpecifyWeight.Text = "  "
            End If
        Else
            ' Only R001 and R002 get an emulated reply; the timer is disabled either way, so each
            ' request is answered at most once.
            Select Case LCIC_WIM_CurrentRequest
                Case "R001" & vbCr
                    Data_Arraval("R001" & vbCr)
                Case "R002" & vbCr
                    Data_Arraval("R002" & vbCr)
                Case Else

            End Select
            TmrLCIC_ResponceSimulator.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Maps a request to its reply: R001 gives OK1, R002 gives OK2, and any other string gives ERR,
    ''' each ending in vbCr.
    ''' </summary>
    Private Sub Data_Arraval(ByVal Arraval_String As String)
        Select Case Arraval_String
            Case "R001" & vbCr
                LCIC_WIM_CurrentResponse = "OK1" & vbCr
            Case "R002" & vbCr
                LCIC_WIM_CurrentResponse = "OK2" & vbCr
            Case Else
                LCIC_WIM_CurrentResponse = "ERR" & vbCr
        End Select
    End Sub

#End Region

#End Region

End Class

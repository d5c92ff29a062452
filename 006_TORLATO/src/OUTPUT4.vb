''' <summary>
''' A settings window for three millisecond timing values tied to output 4, each limited to 0 to
''' 10000. Each value has a command string ending in a carriage return, a default text and an
''' integer field holding the committed value. Edits run through the TextChanged handlers into
''' Txt_box_Changed and txt_Test, which colour the box, show errors and lock the input controls on
''' this and the other open forms while a value is invalid. Closing is always cancelled: the window
''' is hidden and UnDo puts the text boxes back to the integer fields, keeping their text for ReDo.
''' </summary>
Public Class OUTPUT4
    ''' <summary>
    ''' Holds the text box that last failed validation; txt_Test clears it once a box validates.
    ''' </summary>
    Public Ctrl_InvalidParamControl_OUT4 As Control
    '-----------------------------
    Private UnReDelay_before_picking_up_the_Result As String

    ''' <summary>
    ''' The three UnRe strings hold each box's text as it was at the last UnDo, so ReDo can restore
    ''' it.
    ''' </summary>
    Private UnReOutp4FlashesIfScaleIsEmpty_X_ms As String

    Private UnReOutput4onAfterEndFiLL As String

    '---------------------------
    Private Coll_OUT4 As Collection
    ''' <summary>
    ''' Set in Load so that a changed box's tooltip shows the old value, not the plain not-changed
    ''' text.
    ''' </summary>
    Private sOld_Value_flag As Boolean = False
    ''' <summary>
    ''' While set, closing the window is refused.
    ''' </summary>
    Public Flag_Before_Read_Board_OUT4 As Boolean = False


    ''' <summary>
    ''' The three settings each follow the same pattern: an R command string, a D default text, an i
    ''' field with the committed value, and Max and Min bounds.
    ''' </summary>
    Public Const cR_Output4onAfterEndFiLL As String = "R1080" & vbCr
    Public Const cD_Output4onAfterEndFiLL As String = "3000"
    Public iOutput4onAfterEndFiLL As Integer
    Private Const iOutput4onAfterEndFiLL_Max As Integer = 10000
    Private Const iOutput4onAfterEndFiLL_Min As Integer = 0

    Public Const cR_Delay_before_picking_up_the_Result As String = "R309" & vbCr
    Public Const cD_Delay_before_picking_up_the_Result As String = "500"
    Public iDelay_before_picking_up_the_Result As Integer
    Private Const iDelay_before_picking_up_the_Result_Max As Integer = 10000
    Private Const iDelay_before_picking_up_the_Result_Min As Integer = 0

    Public Const cR_Outp4FlashesIfScaleIsEmpty_X_ms As String = "R1116" & vbCr
    Public Const cD_Outp4FlashesIfScaleIsEmpty_X_ms As String = "3000"
    Public iOutp4FlashesIfScaleIsEmpty_X_ms As Integer
    Private Const iOutp4FlashesIfScaleIsEmpty_X_ms_Max As Integer = 10000
    Private Const iOutp4FlashesIfScaleIsEmpty_X_ms_Min As Integer = 0

    ''' <summary>
    ''' Skipped until the master form flag is set, so filling the boxes at startup is not checked.
    ''' OldValue is the committed field, so the box turns grey only when it differs from it.
    ''' </summary>
    Private Sub txtOutput4onAfterEndFiLL_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutput4onAfterEndFiLL.TextChanged
        If NOT Master_M_Form.Flag_Before_OUTPUT4_Formload Then Exit Sub
        Txt_box_Changed(sender, 0, iOutput4onAfterEndFiLL_Max, iOutput4onAfterEndFiLL)
    End Sub

    Private Sub OUTPUT4_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Update_PW_Timeout()
    End Sub


    Private Sub txtDelay_before_picking_up_the_Result_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelay_before_picking_up_the_Result.TextChanged
        If NOT Master_M_Form.Flag_Before_OUTPUT4_Formload Then Exit Sub
        Txt_box_Changed(sender, 0, iDelay_before_picking_up_the_Result_Max, iDelay_before_picking_up_the_Result)
    End Sub


    Private Sub txtOutp4FlashesIfScaleIsEmpty_X_ms_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutp4FlashesIfScaleIsEmpty_X_ms.TextChanged
        If NOT Master_M_Form.Flag_Before_OUTPUT4_Formload Then Exit Sub
        Txt_box_Changed(sender, 0, iOutp4FlashesIfScaleIsEmpty_X_ms_Max, iOutp4FlashesIfScaleIsEmpty_X_ms)
    End Sub


    ''' <summary>
    ''' The flag is raised before the shared closing logic, and every path in that logic lowers it
    ''' again.
    ''' </summary>
    Private Sub OUTPUT4_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles MyBase.Closing
        Master_M_Form.Flag_User_is_Closing_Output4Form = True
        FrmOUTPUTS_Closing(e)
    End Sub

    Private Sub txtOutput4onAfterEndFiLL_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutput4onAfterEndFiLL.GotFocus
        Update_PW_Timeout()
    End Sub

    Private Sub txtOutp4FlashesIfScaleIsEmpty_X_ms_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutp4FlashesIfScaleIsEmpty_X_ms.GotFocus
        Update_PW_Timeout()
    End Sub

    Private Sub txtDelay_before_picking_up_the_Result_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelay_before_picking_up_the_Result.GotFocus
        Update_PW_Timeout()
    End Sub


    ''' <summary>
    ''' Passing False disables the three boxes and the undo button, and also disables the master
    ''' form's save button. The same state goes to the master form and to the setpoint and A_O forms
    ''' if they exist.
    ''' </summary>
    Public Sub Do_txt_enabled(ByVal FT As Boolean)
        Me.txtDelay_before_picking_up_the_Result.Enabled = FT
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Enabled = FT
        Me.txtOutput4onAfterEndFiLL.Enabled = FT
        btnUnReDo.Enabled = FT

        If Not FT Then Do_Button9rays_Enabled(Master_M_Form.btnSaveToBoard, FT)

        Master_M_Form.Do_txt_enabled(FT)
        If Not SetpointForm Is Nothing Then SetpointForm.Do_txt_enabled(FT)
        If Not FrmA_O Is Nothing Then FrmA_O.Do_txt_enabled(FT)

    End Sub
    ''' <summary>
    ''' Every path sets e.Cancel to True, so the form object stays alive and is only hidden or left
    ''' open.
    ''' </summary>
    Private Sub FrmOUTPUTS_Closing(ByVal e As System.ComponentModel.CancelEventArgs)

        Dim sMsgUndo As String
        Dim smessage As String

        ' A save to the board or a read from it in progress blocks closing, so the boxes are not
        ' changed under it.
        If SaveToBoard_OUTPUT4_Flag Then
            e.Cancel = True
            Master_M_Form.Flag_User_is_Closing_Output4Form = False
            Exit Sub
        End If

        If Flag_Before_Read_Board_OUT4 Then
            e.Cancel = True
            Master_M_Form.Flag_User_is_Closing_Output4Form = False
            Exit Sub
        End If

        ' The test matches the label texts that txt_Test writes for a bad number or an
        ' out-of-range value, so an invalid entry must be fixed before the window can be left.
        If Me.lblErrMessage.Text = CommonMessages.csInvalid_Data _
       Or Me.lblErrMessage.Text.IndexOf(CommonMessages.csValue_out_of_range & " [") >= 0 Then
            e.Cancel = False
            Master_M_Form.BtnOutput4.Enabled = True
            Master_M_Form.Enabled = True
            e.Cancel = True
            Master_M_Form.Flag_User_is_Closing_Output4Form = False

            MessageBox.Show("First correct the invalid parameter please.", CommonMessages.cAttention, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        sMsgUndo = Messages.csAreUsureUwant2Exit_XXX.Replace("XXXXX", Messages.sAdvanced)

        smessage = CommonMessages.PleaseNote & Chr(13) & Messages.sAreUsure2ExitXXchangedData1 _
              & Chr(13) & Messages.sAreUsure2ExitXXchangedData2

        smessage = smessage & Chr(13) & Chr(13) & sMsgUndo
        ' The longer warning about unsaved changes appears only when Are_data_changed reports
        ' changes; otherwise only the plain exit question is shown.
        If Are_data_changed() Then Messages.gsAreUsureUwant2Exit = smessage Else Messages.gsAreUsureUwant2Exit = sMsgUndo
        Master_M_Form.toolTip_Big.SetToolTip(Master_M_Form.BtnOutput4, TooltipsSettings.gsClickToShowAdvanceParameters)
        ' A refusal in the warning dialog leaves the window open with its edits intact.
        If Not gWarningBeforeExit(Me, "") Then
            e.Cancel = True
            Master_M_Form.Flag_User_is_Closing_Output4Form = False
            Exit Sub
        End If
        ' On confirmation the window is hidden, not closed, and the main form is enabled again.
        e.Cancel = True
        Master_M_Form.BtnOutput4.Enabled = True
        Master_M_Form.Enabled = True
        Me.Visible = False
        Master_M_Form.Flag_User_is_Closing_Output4Form = False
        ' UnDo runs last, putting every box back to its committed integer value, so the pending
        ' edits are thrown away.
        UnDo()
    End Sub
    ''' <summary>
    ''' Returns True when the text is a number within Min to max. It compares that number with
    ''' OldValue to set the grey changed look and the tooltip. Example: the committed value is 3000
    ''' and the user types 2500; the box turns light grey and its tooltip shows the old-value text
    ''' followed by 3000. Typing 3000 again puts back the start colours from the Tag.
    ''' </summary>
    Public Function Txt_box_Changed(ByVal sender As System.Object, ByVal Min As Single, _
    ByVal max As Single, ByVal OldValue As Single) As Boolean
        Dim fOldValue As Single
        Dim fNewValue As Single
        Dim ssender As String 'contains the text of sender
        Dim sData_Changed_flag As String
        Dim Data_Changed_Flag2 As Boolean
        ' Does nothing while the address-change flag is set.
        If AddressChanged_Flag Then Exit Function
        Update_PW_Timeout()
        ' The Tag picks the colours that mean "unchanged": yellow on red with the default-value
        ' message, or black on white.
        If sender.Tag Is "Yellow" Then
            StartSender_BackColor = Color.Yellow
            StartSender_ForeColor = Color.Red
            lblErrMessage.Text = sDefaultValueMessage
            lblErrMessage.Visible = True
        ElseIf sender.Tag Is "White" Then
            StartSender_BackColor = Color.White
            StartSender_ForeColor = Color.Black
        End If
Loop_1:
        If txt_Test(sender, Min, max) Then
            ssender = sender.text
            If ssender = "" Then GoTo Loop_1
            ' Process the number
            fNewValue = Convert.ToSingle(ssender)
            fOldValue = fNewValue
            ' A differing value turns the box light grey. Are_data_changed looks for that colour
            ' to enable saving.
            If fOldValue <> OldValue Then
                sender.backcolor = Color.LightGray
                sender.Forecolor = Color.Black
                Data_Changed_Flag2 = True
                If sOld_Value_flag Then
                    sData_Changed_flag = gsOld_Value & OldValue
                Else
                    sData_Changed_flag = cData_not_changed

                End If

            Else

                sData_Changed_flag = cData_not_changed
                Data_Changed_Flag2 = False
                sender.backcolor = StartSender_BackColor
                sender.Forecolor = StartSender_ForeColor
            End If

            Me.ToolTip1.SetToolTip(sender, sData_Changed_flag)
            ' The result is not used here; the call is made so that the save button is enabled as
            ' soon as any box is grey or yellow.
            Are_data_changed()
            ErrorLoControl.ForeColor = Color.Black
            ErrorHiControl.ForeColor = Color.Black
            Txt_box_Changed = True
        Else
            Txt_box_Changed = False
        End If
        ' In read-with-disabled mode the box is enabled again and given focus so that editing can
        ' go on.
        If Flag_Read_Board_With_Disabled Then
            sender.Enabled = True
            sender.Focus()
        End If

    End Function


    ''' <summary>
    ''' Builds the control collection before any validation scans it. The form opens at x = -777, so
    ''' it is off screen until moved.
    ''' </summary>
    Private Sub OUTPUT4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sOld_Value_flag = True
        Create_Coll_OUT4()
        Me.Left = -777 'not visible
        Me.btnUnReDo.Enabled = False
    End Sub

    ''' <summary>
    ''' Checks one box against min to max and returns True only when it holds a number in that
    ''' range. Any failure marks the box red on yellow, records it and locks input through
    ''' Do_txt_enabled(False); a later valid value unlocks it.
    ''' </summary>
    Private Function txt_Test(ByVal txtBox As TextBox, ByVal min As Single, _
           ByVal max As Single) As Boolean

        ' Each check counts as an undo step, so the button is enabled and reset to UnDo.
        UnReDoCounter += 1
        If UnReDoCounter > 0 Then
            Me.btnUnReDo.Enabled = True
            Me.btnUnReDo.Text = "UnDo"
        End If

        Dim sMin As String
        Dim sMax As String
        ' Whole-number limits are printed without decimals, so the message reads "[0, 10000 ]".
        If min = Int(min) Then sMin = min.ToString("0") _
              Else sMin = min
        If max = Int(max) Then sMax = max.ToString("0") _
             Else sMax = max


        Dim stxt_Text As String
        Dim iNewValue As Single
        Dim NewValue As Single
        stxt_Text = txtBox.Text
        Try


            If IsNumeric2(stxt_Text) Then


                Try
                    NewValue = Convert.ToSingle(stxt_Text)

                Catch ex As Exception

                    txtBox.ForeColor = Color.Red
                    Me.lblErrMessage.Visible = True
                    Me.lblErrMessage.Text = CommonMessages.csInvalid_Data
                    Me.ToolTip1.SetToolTip(txtBox, lblErrMessage.Text)
                    txtBox.BackColor = Color.Yellow
                    Ctrl_InvalidParamControl_OUT4 = txtBox
                    ' A number that IsNumeric2 accepts but Convert.ToSingle rejects is treated the
                    ' same as non-numeric text.
                    Do_txt_enabled(False)
                    Return False

                End Try

                iNewValue = Convert.ToSingle(NewValue)

                If (min <= iNewValue) And (iNewValue <= max) Then
                    ' Red text means the box was invalid before. Only then are its colours and the
                    ' error label reset and input unlocked.
                    If txtBox.ForeColor.Equals(Color.Red) Then
                        txtBox.BackColor = StartSender_BackColor
                        txtBox.ForeColor = StartSender_ForeColor
                        Me.lblErrMessage.Text = ""
                        Me.lblErrMessage.Visible = False

                        Do_txt_enabled(True)
                    End If
                    Ctrl_InvalidParamControl_OUT4 = Nothing
                    Return True
                Else
                    Me.lblErrMessage.Visible = True
                    txtBox.ForeColor = Color.Red
                    txtBox.BackColor = Color.Yellow
                    ' The label text starts with the out-of-range message and a bracket; the
                    ' closing logic looks for that prefix to block closing.
                    Me.lblErrMessage.Text = CommonMessages.csValue_out_of_range & " [" _
                    & sMin & ", " & sMax & " ]"

                    Me.ToolTip1.SetToolTip(txtBox, lblErrMessage.Text)
                    Ctrl_InvalidParamControl_OUT4 = txtBox

                    Do_txt_enabled(False)
                    ' Very large entries lose their last digit. Setting Text fires TextChanged
                    ' again, so 12345678 becomes 1234567, then 123456, which is still out of range
                    ' but no longer trimmed.
                    If iNewValue > 1000000.0! Then
                        txtBox.Text = CStr(CLng(iNewValue) \ 10) 'remove the least significant digit
                    End If
                    Return False
                End If
            Else
                txtBox.ForeColor = Color.Red
                Me.lblErrMessage.Visible = True
                Me.lblErrMessage.Text = CommonMessages.csInvalid_Data
                Me.ToolTip1.SetToolTip(txtBox, lblErrMessage.Text)
                txtBox.BackColor = Color.Yellow
                Do_txt_enabled(False)
                Ctrl_InvalidParamControl_OUT4 = txtBox
                Return False
            End If

        Catch ex1 As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Returns False while the window is hidden or after an exception. A non-empty error label
    ''' decides on its own: True unless it equals the not-changed text. Otherwise the result is True
    ''' if any collected box is grey (edited) or yellow; the first one found enables the save
    ''' button.
    ''' </summary>
    Public Function Are_data_changed() As Boolean
        Dim btn_enabled As Boolean
        Dim ctr As Control
        Try
            btn_enabled = False
            If Not Me.Visible Then Exit Try
            If Me.lblErrMessage.Text <> "" Then
                If Me.lblErrMessage.Text = cData_not_changed Then
                    Are_data_changed = False
                    Exit Try
                Else
                    Are_data_changed = True
                    Exit Try
                End If
            Else
                btn_enabled = False
                ' DoEvents lets the UI process pending messages during the scan, so events can run
                ' before the loop ends.
                For Each ctr In Coll_OUT4

                    If ctr.BackColor.Equals(Color.LightGray) _
                            Or ctr.BackColor.Equals(Color.Yellow) Then

                        btn_enabled = True
                        Do_mm_button_Enabled(Master_M_Form.btnSaveToBoard, True)
                        Exit For

                    End If
                    Application.DoEvents()
                Next ctr
                ' This flag is set on every scan that gets here, whether or not a changed box was
                ' found.
                Master_M_Form.Flag_Are_Data_Changed = True
                Return btn_enabled
            End If
        Catch ex As Exception
            Exit Function
        End Try

    End Function


    ''' <summary>
    ''' Only these three boxes are scanned for changed colours, so a new setting box must be added
    ''' here too.
    ''' </summary>
    Sub Create_Coll_OUT4()

        Coll_OUT4 = New Collection

        Coll_OUT4.Add(txtOutput4onAfterEndFiLL)

        Coll_OUT4.Add(txtDelay_before_picking_up_the_Result)

        Coll_OUT4.Add(txtOutp4FlashesIfScaleIsEmpty_X_ms)

    End Sub


    ''' <summary>
    ''' Resets each box to its committed integer value and keeps its current text for ReDo. One Try
    ''' covers all three, so an exception in one skips the boxes after it.
    ''' </summary>
    Private Sub UnDo()

        Try

            UnDoComp(UnReDelay_before_picking_up_the_Result, _
           txtDelay_before_picking_up_the_Result.Text, _
           iDelay_before_picking_up_the_Result)

            UnDoComp(UnReOutp4FlashesIfScaleIsEmpty_X_ms, _
           txtOutp4FlashesIfScaleIsEmpty_X_ms.Text, _
           iOutp4FlashesIfScaleIsEmpty_X_ms)
            UnDoComp(UnReOutput4onAfterEndFiLL, _
           txtOutput4onAfterEndFiLL.Text, _
           iOutput4onAfterEndFiLL)

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' txt_Text is a control's Text property passed ByRef, which Visual Basic copies back after the
    ''' call. A changed value therefore sets the box and fires its TextChanged validation.
    ''' </summary>
    Private Sub UnDoComp(ByRef Undo_Text As String, ByRef txt_Text As String, _
                        ByVal fUnDo_Number As Single)

        ' The snapshot is taken before the conversion, so it is kept even when the text is not
        ' numeric and Convert throws.
        Undo_Text = txt_Text

        ' The box is rewritten only when it differs from the committed number by more than
        ' 0.00001. For example, text 2500 against field 3000 is set to "3000"; text 3000 is left
        ' alone.
        If Math.Abs(Convert.ToSingle(txt_Text) - fUnDo_Number) > 0.00001 Then
            txt_Text = fUnDo_Number.ToString
        End If

    End Sub

    ''' <summary>
    ''' Brings back the text saved by the last UnDo into each of the three boxes.
    ''' </summary>
    Private Sub ReDo()
        Dim i As Integer = 0

        Try

            ReDoComp(txtDelay_before_picking_up_the_Result.Text, _
                      UnReDelay_before_picking_up_the_Result)

            ReDoComp(txtOutp4FlashesIfScaleIsEmpty_X_ms.Text, _
                     UnReOutp4FlashesIfScaleIsEmpty_X_ms)
            ReDoComp(txtOutput4onAfterEndFiLL.Text, _
                     UnReOutput4onAfterEndFiLL)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes ReDo_Text into the box when it differs. Two numbers count as equal when they are
    ''' within 0.00001; otherwise the strings are compared. Non-numeric current text is always
    ''' replaced.
    ''' </summary>
    Private Sub ReDoComp(ByRef txt_Text As String, ByVal ReDo_Text As String)

        ' Nothing to restore until UnDo has stored a snapshot.
        If ReDo_Text = vbNullString Then Exit Sub

        Try
            If IsNumeric2(txt_Text) Then
                If IsNumeric2(ReDo_Text) Then
                    If Math.Abs(Convert.ToSingle(txt_Text) - _
                          Convert.ToSingle(ReDo_Text)) > 0.00001 Then
                        txt_Text = ReDo_Text
                    End If
                Else
                    If txt_Text <> ReDo_Text Then
                        txt_Text = ReDo_Text
                    End If
                End If
            Else
                txt_Text = ReDo_Text
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' One button toggles between UnDo and ReDo. Its caption records which action the next click
    ''' performs.
    ''' </summary>
    Private Sub btnUnReDo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnReDo.Click
        Update_PW_Timeout()
        If Me.btnUnReDo.Text = "UnDo" Then
            UnDo()
            btnUnReDo.Text = "ReDo"
        Else
            ReDo()
            btnUnReDo.Text = "UnDo"
        End If

        If UnReDoCounter > 0 Then
            Me.btnUnReDo.Enabled = True
        End If
        ' The counter only grows here and in txt_Test, so once it is positive the button stays
        ' enabled.
        UnReDoCounter += 1
    End Sub
End Class

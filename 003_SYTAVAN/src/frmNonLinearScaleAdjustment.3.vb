' Holds the validation, recalculation and layout logic of a form for non-linear scale adjustment,
' where each table row pairs a card weight with a real weight. Text-change handlers call txt_Test
' (through Txt_box_Changed) to range-check input and AllowNewNonLinearCalib to confirm edits.
' ShowWgtReal_WgtCard derives card and real weights from A2D counts and segment gains, and
' Show_A2D_Gains works back from the weights to A2D counts and gains. Validation failures are
' signalled through LbLErrMessage text, which other handlers test before going on. Do_txt_enabled
' switches every control in NLC_Coll at once, so one bad box locks the whole table until it is
' corrected.
Partial Public Class frmNonLinearScaleAdjustment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the text is numeric and inside the inclusive range [min, max]. Every
    ''' failure path paints the box red on yellow, shows a message and disables the table. An
    ''' exception returns False and leaves the colours as they were.
    ''' </summary>
    Private Function txt_Test(ByVal txtBox As TextBox, ByVal min As Single, ByVal max As Single) As Boolean
        Dim eh As Int16
        Dim ED As Int16
        Dim Com_pos, Pt_pos As Int32
        Com_pos = -1 : Pt_pos = -1
        Try
            Dim max_str, min_str As String
            Dim ActualNumber As Single
            ' Whole-number limits are printed without decimals for the range message, so 8.0 shows
            ' as "8" while 0.5 shows as "0.5".
            If min = Int(min) Then
                min_str = min.ToString("0")
            Else
                min_str = min
            End If
            If max = Int(max) Then
                max_str = max.ToString("0")
            Else
                max_str = max
            End If

            eh = txtBox.Text.IndexOf("e")
            ED = txtBox.Text.IndexOf("E")
            ' Exponent notation is rejected before any numeric parse, so text such as "1e3" never
            ' reaches the range check.
            If eh >= 0 Or ED >= 0 Then
                txtBox.ForeColor = Color.Red
                LbLErrMessage.Visible = True
                LbLErrMessage.Text = csInvalid_Data
                txtBox.BackColor = Color.Yellow
                Me.Do_txt_enabled(False)
                Return False
            Else
                ' Boxes whose names contain txtRangeNumber or txtTableSize take integers only, so
                ' any decimal point or comma fails even when the value is in range.
                If txtBox.Name.IndexOf("txtRangeNumber") >= 0 Or txtBox.Name.IndexOf("txtTableSize") >= 0 Then
                    Com_pos = txtBox.Text.IndexOf(",") : Pt_pos = txtBox.Text.IndexOf(".")
                    If Pt_pos >= 0 Or Com_pos >= 0 Then
                        txtBox.ForeColor = Color.Red : LbLErrMessage.Visible = True : LbLErrMessage.Text = csValue_should_be_an_integer
                        txtBox.BackColor = Color.Yellow
                        Me.Do_txt_enabled(False)
                        Return False
                    End If
                End If
            End If
            Dim S As String
            S = txtBox.Text
            If IsNumeric2(S) Then
                ActualNumber = Convert.ToSingle(S)
                If min <= ActualNumber And ActualNumber <= max Then
                    txtBox.ForeColor = Color.Black
                    txtBox.BackColor = Color.White
                    LbLErrMessage.Text = ""
                    LbLErrMessage.Visible = False
                    Do_txt_enabled(True)
                    Return True
                Else        'Not in range
                    LbLErrMessage.Visible = True
                    txtBox.ForeColor = Color.Red
                    txtBox.BackColor = Color.Yellow
                    LbLErrMessage.Text = csValue_out_of_range & " [" & min_str & ", " & max_str & " ]"
                    Me.Do_txt_enabled(False)
                    ' Very large input is cut back with integer division, so 12345678 becomes
                    ' 1234567. That change raises TextChanged again and validates the new value.
                    If ActualNumber > 1000000.0F Then txtBox.Text = ActualNumber \ 10
                    Return False
                End If
            Else           'Not a number
                txtBox.ForeColor = Color.Red
                LbLErrMessage.Visible = True
                LbLErrMessage.Text = csInvalid_Data
                txtBox.BackColor = Color.Yellow
                Me.Do_txt_enabled(False)
                Return False
            End If
        Catch error_ As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Enables or disables every control in NLC_Coll together, so they all lock or unlock as one.
    ''' </summary>
    Sub Do_txt_enabled(ByVal FT As Boolean)
        For Each itemptr As Control In NLC_Coll
            itemptr.Enabled = FT
        Next
    End Sub
    ''' <summary>
    ''' Reports whether any control in NLC_Coll carries the LightGray back colour used to mark an
    ''' edit, and enables the save button only in that case. A hidden form falls out with the
    ''' default False, and a pending error message returns True when iType is 0.
    ''' </summary>
    Private Function Are_data_changed(ByVal iType As Int32) As Boolean
        If Me.Visible = False Then Exit Function
        If LbLErrMessage.Text <> "" Then If iType = 0 Then Return True
        Dim NLC_data_changed As Boolean = False
        Dim Con_obj_Name As String
        Dim Con_obj_Bcolor As Color
        btnSavetoBoard.Enabled = False
        For Each itemptr As Control In NLC_Coll
            Con_obj_Name = itemptr.Name
            Con_obj_Bcolor = itemptr.BackColor
            If Con_obj_Bcolor.Equals(Color.LightGray) Then
                NLC_data_changed = True
                btnSavetoBoard.Enabled = True
                Exit For
            End If
        Next
        Return NLC_data_changed
    End Function
    ''' <summary>
    ''' The sender's Tag is the row index into fWGT_SPcard. The stored value goes in as the old
    ''' value, so AllowNewNonLinearCalib runs only after range validation has left no error text.
    ''' </summary>
    Private Sub txtWGTcardbase_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWGTcardbase.TextChanged
        Dim tag_value As Int32
        Call ParamLockPW.Update_PW_Timeout()
        tag_value = CInt(sender.tag)
        If sender.Visible = False Then Exit Sub
        'TextChanged
        If tag_value >= 0 Then
            Dim temp As Single = Master_M_Form.fWGT_SPcard(tag_value)
            Call Txt_box_Changed(sender, CSng(Master_M_Form.fWGT_SPcard_Min), CSng(Master_M_Form.fWGT_SPcard_Max), temp)
            If LbLErrMessage.Text = "" Then Call AllowNewNonLinearCalib(sender, temp)
        End If
    End Sub
    ''' <summary>
    ''' Pressing Enter in a card-weight box shows that box's row index in the form caption.
    ''' </summary>
    Private Sub txtWGTcardbase_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtWGTcardbase.KeyDown
        Dim Tag_index As Int32 = CInt(sender.Tag)
        If e.KeyCode = Keys.Return Then
            Me.Text = Tag_index
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds rows 1 to 8 from the A2D counts, whatever the table size, and writes the results
    ''' back into Master_M_Form's fWGT_SPcard and fWGT_SPreal arrays.
    ''' </summary>
    Sub ShowWgtReal_WgtCard()
        Dim i As Int32 = 1  'Start at 1 because the first one allways = 0 and this function is enabled only if index <> -1
        Dim PointByResolution As Single
        Dim RealWgtByTable As Single
        Dim RealWgtByTable2 As Single
        Dim tmpA2D_DoubleA, tmpA2D_DoubleB As Single
        Dim Card_Weight As Single
        PointByResolution = Master_M_Form.fCurResolution_old
        Dim Format As String
        Format = Master_M_Form.sResolution_Format
        Dim i_Table_size As Int32
        i_Table_size = CInt(txtTableSize.Text) - 1    'Defined by user
        Dim GainStep As Single
        Dim A2D_Zero As Single
        GainStep = Master_M_Form.LbLGainStep1Val_Text
        A2D_Zero = Master_M_Form.LbLZeroA2D_LC.Text
        For i = 1 To 8
            ' Card weight is the A2D offset from zero times resolution and gain step. For example,
            ' A2D 12000, zero 10000, resolution 0.5 and gain step 1 give 1000.
            tmpA2D_DoubleA = (CDbl(LbLA2Dpoints(i).Text) - A2D_Zero) * PointByResolution * GainStep 'Corrected 1202
            txtWGTcard(i).Text = tmpA2D_DoubleA.ToString(Format)
            Card_Weight = CSng(txtWGTcard(i).Text)
            RealWgtByTable = CSng(Get_Wgt_with_Resolution(Card_Weight, PointByResolution))
            txtWGTcard(i).Text = RealWgtByTable.ToString(Format)
            Master_M_Form.fWGT_SPcard(i) = CSng(txtWGTcard(i).Text)         '05-02-16
            txtWGTcard(i).BackColor = Color.White
            ' Real weight builds up from the previous row: previous real plus the A2D step times
            ' resolution times that segment's gain. For example, 100 + (5200 - 5000) × 0.5 × 1.0 =
            ' 200.
            tmpA2D_DoubleB = CDbl(txtWGTreal(i - 1).Text) + ((CDbl(LbLA2Dpoints(i).Text) - CDbl(LbLA2Dpoints(i - 1).Text)) * PointByResolution * CDbl(LbLGainPoints(i - 1).Text))
            txtWGTreal(i).Text = tmpA2D_DoubleB.ToString(Format)
            Master_M_Form.fWGT_SPreal(i) = CSng(txtWGTreal(i).Text)         '05-02-16
            txtWGTreal(i).BackColor = Color.White
        Next
        ' Rounding to the resolution is done in a separate pass after the accumulation loop, so
        ' rounding in one row does not feed into the next row's sum.
        For i = 1 To 8
            RealWgtByTable = CSng(txtWGTreal(i).Text)
            RealWgtByTable2 = CSng(Get_Wgt_with_Resolution(RealWgtByTable, PointByResolution))
            txtWGTreal(i).Text = RealWgtByTable2.ToString(Format)
            Master_M_Form.fWGT_SPreal(i) = CSng(txtWGTreal(i).Text)         '05-02-16
            txtWGTreal(i).BackColor = Color.White
            Do_CardWeightTip(txtWGTcard(i))
        Next
        ' A table size of 0 means the user table is off, so any leftover error text is cleared.
        If i_Table_size = -1 Then
            If LbLErrMessage.Text <> "" Then LbLErrMessage.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Works in the opposite direction from ShowWgtReal_WgtCard: it derives A2D counts from card
    ''' weights, then each segment gain from the real-weight and A2D differences. Rows 1 to
    ''' i_Table_size are processed, and their colours are reset to normal.
    ''' </summary>
    Sub Show_A2D_Gains()
        Dim tmpG_Points_A As Single
        Dim GainA, GainB As String
        Dim ZeroA2D As String
        Dim temp_A2D1, temp_A2D2 As Int32
        Dim temp_A2D3, temp_A2D4 As Int32
        temp_A2D1 = 0 : temp_A2D2 = 0
        temp_A2D3 = 0 : temp_A2D4 = 0
        tmpG_Points_A = 0.0F
        Dim i_Table_size As Int32
        i_Table_size = CInt(txtTableSize.Text) - 1    'Defined by user
        Dim GainStep As Single
        Dim A2D_Zero As Single
        GainStep = Master_M_Form.LbLGainStep1Val_Text
        A2D_Zero = Master_M_Form.LbLZeroA2D_LC.Text
        Dim PointByResolution As Single
        PointByResolution = Master_M_Form.fCurResolution_old
        Dim a2dPoint As Int32
        Dim WgtSP1, WgtSP2, WgtSP3 As Int32
        WgtSP1 = A2D_Zero + CDbl(txtWGTcard(1).Text / (PointByResolution * GainStep))
        WgtSP2 = A2D_Zero + CDbl(txtWGTcard(2).Text / (PointByResolution * GainStep))
        WgtSP3 = A2D_Zero + CDbl(txtWGTcard(3).Text / (PointByResolution * GainStep))
        Dim i As Int32 = 0
        For i = 1 To i_Table_size
            ' This reverses the card-weight formula. 1000 / (0.5 × 1) + 10000 = 12000, and
            ' assigning to Int32 rounds the result to a whole count.
            a2dPoint = A2D_Zero + CDbl(txtWGTcard(i).Text / (PointByResolution * GainStep))
            LbLA2Dpoints(i).Text = a2dPoint
        Next
        GainA = 0
        GainB = 0
        GainA = (CDbl(txtWGTreal(2).Text) - CDbl(txtWGTreal(1).Text)) / (PointByResolution * (CDbl(LbLA2Dpoints(2).Text) - CDbl(LbLA2Dpoints(1).Text))).ToString("0.0000000000")
        LbLGainPoints(1).Text = GainA
        GainB = (CDbl(txtWGTreal(3).Text) - CDbl(txtWGTreal(2).Text)) / (PointByResolution * (CDbl(LbLA2Dpoints(3).Text) - CDbl(LbLA2Dpoints(2).Text))).ToString("0.0000000000")
        LbLGainPoints(2).Text = GainB
        ' Row 3 takes row 2's gain for now; the loop below replaces all gains from row 0 up to
        ' i_Table_size - 1.
        LbLGainPoints(3).Text = LbLGainPoints(2).Text
        ' Row 0 holds the zero A2D count, so the first segment's difference is measured from it.
        LbLA2Dpoints(0).Text = A2D_Zero
        For i = 1 To i_Table_size
            ' The gain of segment i-1 is the real-weight rise over resolution times the A2D rise.
            ' For example, 100 / (0.5 × 200) = 1.0.
            tmpG_Points_A = (CDbl(txtWGTreal(i).Text) - CDbl(txtWGTreal(i - 1).Text)) / (PointByResolution * (CDbl(LbLA2Dpoints(i).Text) - CDbl(LbLA2Dpoints(i - 1).Text)))
            LbLGainPoints(i - 1).Text = (tmpG_Points_A.ToString("0.0000000000"))
            txtWGTcard(i).BackColor = Color.White
            txtWGTcard(i).ForeColor = Color.Black           '01-09-15
            txtWGTreal(i).BackColor = Color.White
            txtWGTreal(i).ForeColor = Color.Black           '01-09-15
            'line gain
        Next
        ' After the loop, i equals i_Table_size + 1, so the last row repeats the gain of the
        ' segment before it.
        LbLGainPoints(i - 1).Text = LbLGainPoints(i - 2).Text
    End Sub
    ''' <summary>
    ''' Validates the user point count between NLC_TableSizeUser_min and 8. txtTableSize then gets
    ''' that count plus one, for the zero row. A positive count shows the resolution column and the
    ''' graph and resets the graph timer counter, while 0 hides them. Exceptions are written to the
    ''' error log instead of being raised.
    ''' </summary>
    Private Sub txtTableSizeUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTableSizeUser.TextChanged
        Try
            Call ParamLockPW.Update_PW_Timeout()
            Txt_box_Changed(sender, Master_M_Form.NLC_TableSizeUser_min, 8.0F, Master_M_Form.NLC_TableSizeUser)
            If LbLErrMessage.Text <> "" Then Exit Sub
            If IsNumeric2(txtTableSizeUser.Text) Then
                Dim fTableSizeUser As Single
                Dim fTable_size As Single = 0.0F
                fTable_size = CSng(txtTableSizeUser.Text)
                If fTable_size > 0.0F Then
                    txtTableSize.Text = fTable_size + 1
                    Call Show_Resolution(True)
                    GrGraph.Visible = True
                    Flag_XXXX = True
                    TimerPicCounter = 0
                Else
                    txtTableSize.Text = fTable_size
                    Call Show_Resolution(False)
                    GrGraph.Visible = False
                End If
                fTableSizeUser = Master_M_Form.NLC_TableSizeUser
                If fTable_size > 0.0F Then
                    If LbLErrMessage.Text = "" Then
                    End If
                End If
            Else
                ' Non-numeric text is copied unchanged so that txtTableSize shows the same invalid
                ' entry.
                txtTableSize.Text = txtTableSizeUser.Text
            End If
        Catch ex As Exception
            App_To_ErrorLogFile("Sub:txtTableSizeUser_TextChanged() ex=" & ex.Message, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the error highlight set on txtTableSize onto the user-visible box.
    ''' </summary>
    Private Sub txtTableSize_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTableSize.BackColorChanged
        txtTableSizeUser.BackColor = txtTableSize.BackColor
    End Sub
    ''' <summary>
    ''' Lays out the setpoint rows for either the user layout or the full layout, then sizes the
    ''' form and the graph to fit. It does nothing while an error message is pending or when the
    ''' count is 0.
    ''' </summary>
    Sub Do_tableForUser(ByVal UserForm As Boolean)
        Const DELTA_HEIGHT As Int32 = -5
        Dim i_Table_size As Int32
        If LbLErrMessage.Text <> "" Then Exit Sub
        Dim i As Int32
        Dim HeightGB, TopGB As Int32
        Dim TableSize, TableSizeR As Int32
        TopGB = GrScaleSetpoints(0).Top
        HeightGB = GrScaleSetpoints(0).Height + DELTA_HEIGHT + 0
        If CInt(txtTableSizeUser.Text) = 0 Then Exit Sub
        TableSize = txtTableSizeUser.Text
        If UserForm Then
            GrScaleSetpoints(0).Visible = UserForm
            For i = 1 To TableSize
                ' In user layout, rows stack from the header's top position and take a width that
                ' fits their point label and card-weight box. In full layout, row 0 stays visible
                ' and the rows begin one row height below it.
                GrScaleSetpoints(i).Top = TopGB + HeightGB * (i - 1)
                GrScaleSetpoints(i).Width = txtWGTcard(i).Width + txtWGTcard(i).Left + LblPointNumbers(i).Left
            Next
            LbLErrMessage.Top = TopGB + HeightGB * TableSize
        Else
            For i = 1 To TableSize
                GrScaleSetpoints(i).Top = HeightGB + TopGB + HeightGB * (i - 1)
                GrScaleSetpoints(i).Width = GrScaleSetpoints(0).Width
            Next
            GrScaleSetpoints(0).Top = TopGB
            LbLErrMessage.Top = HeightGB + TopGB + HeightGB * TableSize
        End If
        GrScaleSetpoints(0).Visible = Not UserForm
        GrGraph.Visible = UserForm
        ' The form height leaves room for three message-label heights below the message label.
        Me.Height = LbLErrMessage.Top + (3 * LbLErrMessage.Height)
        GrScaleSetpoint.Width = GrScaleSetpoints(1).Width
        GrGraph.Left = GrScaleSetpoint.Left + GrScaleSetpoint.Width
        i_Table_size = TableSize
        GrGraph.Height = GrScaleSetpoints(i_Table_size).Top + GrScaleSetpoints(i_Table_size).Height - GrGraph.Top
        Init_Graph_Interface(GrGraph.Height)
        ' The form is widened and the graph redrawn only when there are at least two points.
        If i_Table_size > 1 Then
            Me.Width = GrGraph.Left + GrGraph.Width + GrScaleSetpoint.Left
            UpDateGraph()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the edit is accepted without a prompt and False otherwise. Checking is
    ''' skipped entirely while Activate_msg_Flag is False, and an unchanged value is accepted
    ''' straight away.
    ''' </summary>
    Function AllowNewNonLinearCalib(ByVal sender As Object, ByVal oldValue As String) As Boolean
        If Activate_msg_Flag = False Then Return True
        Dim nValue As String = sender.Text
        Dim fOldValue As Single = CSng(oldValue)
        Dim Format As String
        Format = Master_M_Form.sResolution_Format
        Dim tag_value As Int32
        If CSng(nValue) = fOldValue Then
            Flag_XXXX = True : Return True
        End If
        ' While NLC_CardTableSize is 0, the value only has to match the resolution. On failure,
        ' everything is disabled except the sender, which keeps focus so the user can correct it.
        If Master_M_Form.NLC_CardTableSize = 0 Then
            If IsWgtWithValidResolution(CSng(nValue)) = False Then
                LbLErrMessage.Text = sBad_Resolution.Replace("XXXXX", sResolution_Unit)
                sender.BackColor = Color.Yellow
                Me.Do_txt_enabled(False)
                btnSavetoBoard.Enabled = False
                btnOKbase.Enabled = False
                sender.Enabled = True
                sender.focus()
                Return False
            Else
                If sender.Text = oldValue Then
                    sender.ForeColor = Color.Black
                    sender.BackColor = Color.White
                End If
                LbLErrMessage.Text = ""
                LbLErrMessage.Visible = False
                Call Do_txt_enabled(True)
                Call Do_CardWeightTip(sender)
                ' A positive Tag selects the row whose point label gets a tooltip built from its
                ' real and card weights and the weight unit.
                tag_value = sender.Tag
                If tag_value > 0 Then
                    Dim tmpTip As String
                    tmpTip = Tooltips.TipReal_Card.Replace("XXXXX", txtWGTreal(tag_value).Text)
                    tmpTip = tmpTip.Replace("YYYYY", txtWGTcard(tag_value).Text)
                    tmpTip = tmpTip.Replace("KG", sWgtUnit)
                    ToolTipNLSA.SetToolTip(LbLWgtPoints(tag_value), tmpTip)
                End If
                Flag_XXXX = True
                Return True
            End If
        End If
        'Table size <> 0
        If Flag_No_MsgBoxDuringSave2Board Then Return True
        Dim strMessage As String = Messages.UpdateNonLinAdjust1
        strMessage &= vbCrLf & Messages.UpdateNonLinAdjust2
        strMessage &= vbCrLf & Messages.UpdateNonLinAdjust3
        strMessage &= vbCrLf & Messages.UpdateNonLinAdjust4
        Dim Res As DialogResult
        ' If the text differs, the user confirms. Yes sets the user table size to 0, which
        ' switches the table off through its TextChanged handler, and flags the NLC parameters for
        ' saving. No restores the formatted old value. Both paths return False.
        If nValue <> oldValue Then
            Res = MessageBox.Show(strMessage, cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, _
            MessageBoxDefaultButton.Button2)
            ' Moves the form one pixel and back, which raises its move events twice without
            ' shifting it.
            Left = Left + 1
            Left = Left - 1
            If Res = DialogResult.Yes Then
                'Do save
                txtTableSizeUser.Text = 0
                LbLErrMessage.Text = WaitPlease_
                Master_M_Form.Flag_SaveToBoard_NLCParameters = True
            Else    'Return to previous value
                sender.Text = fOldValue.ToString(Format)
            End If
        Else
            sender.Text = fOldValue.ToString(Format)
        End If
        Return False


    End Function
    ''' <summary>
    ''' Ctrl+U switches between the user layout and the full layout, and Ctrl+D calls Do_Table_1234.
    ''' The form only sees these keys while a child has focus if KeyPreview is set.
    ''' </summary>
    Private Sub frmNonLinearScaleAdjustment_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.U
                    Flag_CTRL_U = Not (Flag_CTRL_U)
                    Call Do_tableForUser(Flag_CTRL_U)
                Case Keys.D
                    Call Do_Table_1234()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Joins the six help texts, with a blank line after the first, into a single information box.
    ''' </summary>
    Sub Show_Help()
        Dim WNR1 As String = ""
        WNR1 = Messages.Help_text1 & vbCrLf
        WNR1 &= vbCrLf & Messages.Help_text2
        WNR1 &= vbCrLf & Messages.Help_text3
        WNR1 &= vbCrLf & Messages.Help_text4
        WNR1 &= vbCrLf & Messages.Help_text5
        WNR1 &= vbCrLf & Messages.Help_text6
        MessageBox.Show(WNR1, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Call Show_Help()
    End Sub
End Class

' Lets the user edit a table of up to ten speed and correction-factor pairs stored in the global
' arrays CFT_fSpeed_CorFacTab and CFT_fCorrFact_CorFacTab. On load, Init_ArrCorrFactorTable builds
' two runtime arrays of text boxes below the designer boxes txtSpeed and txtCorrectionFactor,
' fills them from the globals and shows the first iCFT_SIZE rows. Each edit goes through
' Do_ChageData, which compares the text with the stored value, colors the box light blue when
' changed or yellow when invalid, and locks the other boxes until the bad one is fixed. Flag_Ready
' must be False while code writes into the boxes, so those writes are not treated as edits. Saving
' checks the speeds and raises a flag on Master_M_Form, and Do_CorrFactorTable_File copies the
' boxes into the globals and writes CorrectionFactorTable.txt.
Option Strict Off
Option Explicit On
Imports SDMan.Constants.GlobalConsts
Public Class frmCorrFactorTable

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Number of table rows built; the loops below run 1 To ciMax, so rows are 1-based.
    ''' </summary>
    Dim ciMax As Integer = 10
    Dim iTableSize2 As Integer
    ''' <summary>
    ''' Runtime text-box rows; each box's Tag holds its row index, which the shared handlers use to
    ''' find the matching stored value.
    ''' </summary>
    Friend txt_ArrSpeed() As System.Windows.Forms.TextBox
    Friend txt_ArrCorrFactor() As System.Windows.Forms.TextBox

    ''' <summary>
    ''' While False, Do_ChageData and txtCorrectionFactor_TextChanged ignore TextChanged events, so
    ''' text set by code is not marked as a user change.
    ''' </summary>
    Dim Flag_Ready As Boolean
    ''' <summary>
    ''' Background that marks an edited cell; Are_data_changed looks for exactly this color to
    ''' decide whether Save is enabled.
    ''' </summary>
    Dim ChangeDataColor As Color = Color.LightBlue
    ''' <summary>
    ''' Holds txtTableSize and every row box so Are_data_changed can scan them all in one loop.
    ''' </summary>
    Dim coll As Collection

    ''' <summary>
    ''' Builds the rows, positions Save and the error label under them, loads the stored values with
    ''' Flag_Ready off, and places the form beside Master_M_Form.
    ''' </summary>
    Sub Init_ArrCorrFactorTable()
        Dim FT As Boolean
        Dim fNewValue As Single
        Dim i As Integer
        Dim cice As Integer
        Dim visible As Boolean

        Dim tw As Integer
        Dim th As Integer
        Dim tx As Integer
        Dim ty As Integer
        Dim bvgap As Integer
        Dim bh As Integer

        Dim bx As Integer

        ' Keeps the TextChanged events raised by creating and filling the boxes from counting as
        ' edits.
        Flag_Ready = False
        tw = txtSpeed.Width
        th = txtSpeed.Height
        tx = txtSpeed.Left
        ty = txtSpeed.Top

        bx = txtCorrectionFactor.Left
        ' The sizes read from txtSpeed are replaced by fixed values; only its Left and Top are
        ' still used for placement.
        tw = 104
        th = 26
        bvgap = 6
        cice = 135
        bh = 26
        coll = New Collection
        coll.Add(txtTableSize)

        ' Create a control array 
        ReDim Preserve txt_ArrSpeed(ciMax)
        ' ReDim(ciMax) gives indexes 0 to ciMax; slot 0 stays empty because rows start at 1.
        ReDim Preserve txt_ArrCorrFactor(ciMax)

        For i = 1 To ciMax
            txt_ArrSpeed(i) = New System.Windows.Forms.TextBox
            txt_ArrSpeed(i).Font = txtSpeed.Font()
            ' Each row sits one pitch of th + bvgap = 32 below the previous; row 1 lands at ty +
            ' 32, just under the designer box.
            txt_ArrSpeed(i).Location = New System.Drawing.Point(tx, ty + i * (th + bvgap))
            txt_ArrSpeed(i).Size = New System.Drawing.Size(tw, th)
            txt_ArrSpeed(i).TabIndex = 2 + i
            ' Placeholder values (speeds 0, 5, ..., 45 and factors 1 to 10);
            ' Fill_CorrFactorTable_File overwrites them further down.
            txt_ArrSpeed(i).Text = (i - 1) * 5
            ' The row index in Tag tells the shared handlers which stored value to compare
            ' against.
            txt_ArrSpeed(i).Tag = i
            Me.Controls.Add(txt_ArrSpeed(i))

            AddHandler txt_ArrSpeed(i).TextChanged, AddressOf txtSpeed_TextChanged
            AddHandler txt_ArrSpeed(i).Click, AddressOf txtSpeed_Click
            AddHandler txt_ArrSpeed(i).KeyDown, AddressOf txtSpeed_KeyDown

            coll.Add(txt_ArrSpeed(i))

            txt_ArrCorrFactor(i) = New System.Windows.Forms.TextBox
            txt_ArrCorrFactor(i).Font = txtSpeed.Font()
            txt_ArrCorrFactor(i).Location = New System.Drawing.Point(bx, ty + i * (bh + bvgap))
            txt_ArrCorrFactor(i).Size = New System.Drawing.Size(cice, bh)
            txt_ArrCorrFactor(i).TabIndex = 2 + i
            txt_ArrCorrFactor(i).Text = i
            txt_ArrCorrFactor(i).Tag = i
            Me.Controls.Add(txt_ArrCorrFactor(i))
            AddHandler txt_ArrCorrFactor(i).TextChanged, AddressOf txtCorrectionFactor_TextChanged
            AddHandler txt_ArrCorrFactor(i).Click, AddressOf txtCorrectionFactor_Click

            AddHandler txt_ArrCorrFactor(i).KeyDown, AddressOf txtCorrectionFactor_KeyDown
            coll.Add(txt_ArrCorrFactor(i))

            ' All ten rows exist; only the first iCFT_SIZE are shown, e.g. size 4 shows rows 1 to
            ' 4.
            visible = (i <= iCFT_SIZE)
            txt_ArrCorrFactor(i).Visible = visible
            txt_ArrSpeed(i).Visible = visible


        Next i

        ' Save is placed under row ciMax, not under the last visible row, so the layout does not
        ' change with the table size.
        btnSave.Top = txt_ArrCorrFactor(ciMax).Top + txt_ArrCorrFactor(ciMax).Height
        LbLErrMessage.Top = btnSave.Top + 2 * btnSave.Height
        LbLErrMessage.Text = ""

        Me.Height = LbLErrMessage.Top + 3 * LbLErrMessage.Height

        ' Flag_Ready is still False here, so the size box's TextChanged handler returns at once.
        txtTableSize.Text = iCFT_SIZE
        txtDEVIA.Text = gf_CFT_DEVIA

        ' A size of 0 means no table: the header boxes are hidden and the message explains it.
        If iCFT_SIZE = 0 Then
            LbLErrMessage.Text = WCFT_ErrMsgCFnotActive
            txtCorrectionFactor.Visible = False
            txtSpeed.Visible = False

        End If

        ' txtDEVIA stays visible only when its value is below 0 or above 0.101.
        fNewValue = CSng(txtDEVIA.Text)
        FT = 0 <= fNewValue And fNewValue <= 0.101
        txtDEVIA.Visible = Not FT

        ' Enables every input before the fill so loaded values are shown in editable boxes.
        Flag_Ready = True
        Do_Table_Enabled(True)

        ' Turned off around the fill so the loaded values are not compared and colored as changes.
        Flag_Ready = False
        Fill_CorrFactorTable_File()
        Flag_Ready = True

        ' Nothing has been edited yet; Are_data_changed enables Save after the first real change.
        btnSave.Enabled = False
        LbLPleaseWait.Location() = LbLErrMessage.Location()
        LbLPleaseWait.Visible = False

        Init_ToolTips()

        ' If the main form's left edge lies further right than 0.7 of this form's width, the main
        ' form moves right of this one; e.g. width 400 and main Left 300: main goes to 400, this
        ' form to 0. Otherwise this form opens just right of the main form.
        If (Master_M_Form.Left > 0.7 * Me.Width) Then
            Master_M_Form.Left = Me.Width
            Me.Left = 0
        Else
            Me.Left = Master_M_Form.Left + Master_M_Form.Width
        End If

    End Sub

    Private Sub frmCorrFactorTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ciMax = 10
        Init_ArrCorrFactorTable()
    End Sub

    ''' <summary>
    ''' Does not write the file; after the minimum-gap check it sets
    ''' Flag_Save_Correction_Factor_table on Master_M_Form and disables the main form's table button
    ''' until this form closes.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Save the new (max 10) correction factor values to calibration file.
        ParamLockPW.Update_PW_Timeout()
        If Validation_Test_CFT() Then
            Master_M_Form.Flag_Save_Correction_Factor_table = True
            Master_M_Form.btnWeightCorrFactor.Enabled = False
            btnSave.Enabled = False
            ' The board-2 save flag is raised only when the parameter-lock password flag is set.
            If Flag_PARAM_LOCK_CORRECT_PW Then
                FLag_TMP_Save_Board2 = True
            End If

        End If


    End Sub
    ''' <summary>
    ''' Copies every row's text into the global arrays and writes them to CorrectionFactorTable.txt
    ''' as header lines, one "speed  factor" line per row, "End", then iT.
    ''' </summary>
    Public Sub Do_CorrFactorTable_File()
        ' Save the new (max 10) correction factor values to the clibration file.


        Dim csFileName As String
        Dim i As Integer
        Dim iT As Integer
        Dim iCheckFile As Integer
        Dim iTableFile As Integer
        ' Stops when any speed is smaller than the one in the row before it.
        If Do_Validation_test() > 0 Then Exit Sub

        btnSave.Enabled = False
        btnSave.BackColor = Color.Red
        csFileName = "SaveCheckSum.txt"

        iCheckFile = FreeFile()
        ' Opening in Output mode and closing at once leaves SaveCheckSum.txt empty.
        FileOpen(iCheckFile, csFileName, OpenMode.Output)

        FileClose(iCheckFile)

        iT = 0

        sTotalCheckSum = 0

        iTableFile = FreeFile()
        FileOpen(iTableFile, "CorrectionFactorTable.txt", OpenMode.Output)

        PrintLine(iTableFile, "csCorrFactorTable_FileName()")
        PrintLine(iTableFile, "Speed CorrFactor")
        ' All ciMax rows are copied and written, hidden rows included, so a later size increase
        ' still has values.
        For i = 1 To ciMax
            CFT_fSpeed_CorFacTab(i) = txt_ArrSpeed(i).Text
            CFT_fCorrFact_CorFacTab(i) = txt_ArrCorrFactor(i).Text
        Next i
        For i = 1 To ciMax

            PrintLine(iTableFile, txt_ArrSpeed(i).Text & "  " & txt_ArrCorrFactor(i).Text)

        Next i
        PrintLine(iTableFile, "End")

        PrintLine(iTableFile, iT)

        FileClose(iTableFile)
        LbLErrMessage.Refresh()


        For i = 1 To ciMax
            txt_ArrSpeed(i).BackColor = Color.White
            txt_ArrSpeed(i).ForeColor = Color.Black
            txt_ArrCorrFactor(i).BackColor = Color.White
            txt_ArrCorrFactor(i).ForeColor = Color.Black
        Next i
        Delay(1111)

        LbLErrMessage.Text = ""

        ' Restores Save's color from the red it was given while writing.
        btnSave.BackColor = BackColor

    End Sub
    ''' <summary>
    ''' Loads the global arrays into the boxes, speeds as whole numbers and factors with four
    ''' decimals, e.g. 1.23456 becomes "1.2346".
    ''' </summary>
    Public Sub Fill_CorrFactorTable_File()

        Dim i As Integer

        For i = 1 To ciMax

            txt_ArrSpeed(i).Text = CFT_fSpeed_CorFacTab(i).ToString("0")
            txt_ArrCorrFactor(i).Text = CFT_fCorrFact_CorFacTab(i).ToString("0.0000")
        Next i
    End Sub

    ''' <summary>
    ''' Re-enables the main form's table button that btnSave_Click disabled.
    ''' </summary>
    Private Sub frmCorrFactorTable_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Master_M_Form.btnWeightCorrFactor.Enabled = True
        ParamLockPW.Update_PW_Timeout()
    End Sub
    ''' <summary>
    ''' Enables or disables the size box and every row without touching colors.
    ''' </summary>
    Public Sub Do_Table_Enabled(ByVal FT As Boolean)
        Dim i As Integer

        txtTableSize.Enabled = FT
        For i = 1 To ciMax
            txt_ArrSpeed(i).Enabled = FT
            txt_ArrCorrFactor(i).Enabled = FT
        Next i

    End Sub
    ''' <summary>
    ''' Like Do_Table_Enabled but skips the size box and sets the background too: form color when
    ''' disabled, window color when enabled.
    ''' </summary>
    Public Sub Do_Table_Enabled_with(ByVal FT As Boolean)
        ' The user can not change anything when FT is false.
        Dim i As Integer
        For i = 1 To ciMax
            txt_ArrSpeed(i).Enabled = FT
            txt_ArrCorrFactor(i).Enabled = FT
            If Not FT Then
                txt_ArrSpeed(i).BackColor = Me.BackColor
                txt_ArrCorrFactor(i).BackColor = Me.BackColor
            Else
                txt_ArrSpeed(i).BackColor = SystemColors.Window
                txt_ArrCorrFactor(i).BackColor = SystemColors.Window
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Speeds must lie between 0 and fSpeed_CorFacTab_Max and contain no '.' or ','.
    ''' </summary>
    Private Sub txtSpeed_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpeed.TextChanged
        Dim i As Integer
        ' Tag is unset on the designer box, and CInt of Nothing is 0, so only runtime rows are
        ' checked.
        i = CInt(sender.tag)
        ParamLockPW.Update_PW_Timeout()
        If i > 0 Then
            Do_ChageData(sender, CFT_fSpeed_CorFacTab(i), 0, fSpeed_CorFacTab_Max)
            If Not Integer_format_test(sender) Then
                Exit Sub
            End If
        End If


    End Sub

    ''' <summary>
    ''' Factors are checked against fCorrFact_CorFacTab_Min and fCorrFact_CorFacTab_Max; there is no
    ''' whole-number test.
    ''' </summary>
    Private Sub txtCorrectionFactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCorrectionFactor.TextChanged
        Dim i As Integer

        If Not Flag_Ready Then Exit Sub
        ParamLockPW.Update_PW_Timeout()
        i = CInt(sender.tag)

        If i > 0 Then
            Do_ChageData(sender, CFT_fCorrFact_CorFacTab(i), fCorrFact_CorFacTab_Min, fCorrFact_CorFacTab_Max)
        End If
    End Sub

    ''' <summary>
    ''' Enables Save if any box in coll still has the change color; reverting every edit disables it
    ''' again.
    ''' </summary>
    Private Function Are_data_changed() As Integer
        Dim ctrl As Control
        Dim bColor As Color

        btnSave.Enabled = False
        For Each ctrl In coll
            bColor = ctrl.BackColor
            If bColor.Equals(ChangeDataColor) Then
                btnSave.Enabled = True
                Exit For
            End If
        Next
        Return 0
    End Function


    ''' <summary>
    ''' fOldValue is the stored value for this row, so a cell edited back to its stored value loses
    ''' its highlight.
    ''' </summary>
    Sub Do_ChageData(ByVal sender As Object, ByVal fOldValue As Single, ByVal fMinValue As Single, ByVal fMaxValue As Single)

        Dim fNewValue As Single
        Dim i As Integer
        Dim cs As String

        If Not Flag_Ready Then Exit Sub

        i = CInt(sender.tag)

        cs = CStr(sender.Text)
        Try
            LbLErrMessage.Text = ""

            If IsNumeric2(cs) Then
                fNewValue = CSng(cs)

                ' Both limits are inclusive, e.g. 0 and 10 are accepted for the table size.
                If (fNewValue <= fMaxValue) And (fMinValue <= fNewValue) Then
                    ' Changed cells turn light blue; unchanged ones return to the normal color for
                    ' their enabled state.
                    If fNewValue <> fOldValue Then
                        sender.BackColor = ChangeDataColor
                    Else
                        If sender.Enabled Then
                            sender.BackColor = SystemColors.Window
                        Else
                            sender.BackColor = Me.BackColor
                        End If
                    End If

                    Are_data_changed()
                    Do_Table_Enabled(True)

                Else
                    btnSave.Enabled = False

                    LbLErrMessage.Text = csValue_out_of_range & ": [" & fMinValue & ", " & fMaxValue & "]"
                    ' Every input is disabled and then only the offending box is re-enabled and
                    ' focused, so the user must correct it first; the message shows the range,
                    ' e.g. "[0, 10]".
                    Do_Table_Enabled(False)
                    sender.BackColor = Color.Yellow
                    sender.Enabled = True
                    sender.Focus()
                End If
            Else
                btnSave.Enabled = False

                LbLErrMessage.Text = csInvalid_Data

                Do_Table_Enabled(False)
                sender.BackColor = Color.Yellow
                sender.Enabled = True
                sender.Focus()
            End If

            ' The error label keeps shaking while any error text is shown.
            Timer1.Enabled = LbLErrMessage.Text <> ""
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Alternates the label between two positions: an even Left gains 3 and becomes odd, an odd
    ''' Left loses 3 and becomes even, e.g. 100, 103, 100.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If LbLErrMessage.Left Mod 2 = 0 Then
            LbLErrMessage.Left = LbLErrMessage.Left + 3
        Else
            LbLErrMessage.Left = LbLErrMessage.Left - 3
        End If


    End Sub
    ''' <summary>
    ''' Returns 1 when speeds are not in non-decreasing order, marking the first offending pair,
    ''' e.g. "20 &gt; 15"; returns 0 otherwise.
    ''' </summary>
    Public Function Do_Validation_test() As Integer
        Dim Flag_Err As Integer

        Dim i As Integer
        Dim f0, f1 As Single
        Flag_Err = 0
        LbLErrMessage.Text = ""
        For i = 1 To ciMax
            txt_ArrSpeed(i).BackColor = Color.White
            txt_ArrSpeed(i).ForeColor = Color.Black
        Next i

        ' Compares neighbours across all ciMax rows, hidden ones included.
        For i = 1 To ciMax - 1
            f0 = CSng(txt_ArrSpeed(i).Text)
            f1 = CSng(txt_ArrSpeed(i + 1).Text)
            If f0 > f1 Then
                btnSave.Enabled = False
                LbLErrMessage.Text = txt_ArrSpeed(i).Text & " > " & txt_ArrSpeed(i + 1).Text

                txt_ArrSpeed(i).BackColor = Color.Yellow
                txt_ArrSpeed(i + 1).BackColor = Color.Yellow

                txt_ArrSpeed(i).ForeColor = Color.Red
                txt_ArrSpeed(i + 1).ForeColor = Color.Red
                Flag_Err = 1

                Exit For
            End If
        Next i

        Timer1.Enabled = LbLErrMessage.Text <> ""

        Return Flag_Err

    End Function
    ''' <summary>
    ''' Flag_Ready is set True first so the refill's TextChanged events run Do_ChageData, which
    ''' finds each value equal to the stored one and clears its highlight.
    ''' </summary>
    Sub UnDo_CorrFactorTable_File()
        ' Set flagged data back to table
        Flag_Ready = True
        Fill_CorrFactorTable_File()
    End Sub

    ''' <summary>
    ''' Shows or hides rows to match the new size; a size above iCFT_SIZE asks Master_M_Form to read
    ''' rows iCFT_SIZE + 1 through 10.
    ''' </summary>
    Private Sub txtTableSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTableSize.TextChanged
        Dim cs As String
        Dim index As Integer
        Dim i As Integer

        ParamLockPW.Update_PW_Timeout()


        If Not Flag_Ready Then Exit Sub

        ' Colors the size box and handles range errors; the visibility changes below run only for
        ' sizes 0 to 10.
        Do_ChageData(sender, iCFT_SIZE, 0, 10)

        cs = txtTableSize.Text
        If IsNumeric2(cs) Then

            index = CInt(cs)
            If (0 < index) And (index <= 10) Then
                txtCorrectionFactor.Visible = True
                txtSpeed.Visible = True
                For i = 1 To 10
                    txt_ArrSpeed(i).Visible = (i <= index)
                    txt_ArrCorrFactor(i).Visible = (i <= index)
                Next
                ' E.g. stored size 3 and new size 5: rows 1 to 5 are shown and rows 4 to 10 are
                ' read.
                If index > iCFT_SIZE Then Master_M_Form.Read_CorrectionFactorTable(iCFT_SIZE + 1, 10)
            Else
                ' Size 0 hides every row and both header boxes; values outside 0 to 10 leave
                ' visibility unchanged.
                If index = 0 Then
                    LbLErrMessage.Text = WCFT_ErrMsgCFnotActive
                    For i = 1 To 10
                        txt_ArrSpeed(i).Visible = False
                        txt_ArrCorrFactor(i).Visible = False
                        txtCorrectionFactor.Visible = False
                        txtSpeed.Visible = False
                    Next
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fails when any two visible speeds are less than 1 apart, e.g. 10 and 10.5; a size of 0 runs
    ''' no comparisons and passes.
    ''' </summary>
    Function Validation_Test_CFT() As Boolean
        LbLErrMessage.Text = ""
        Dim Pass_Test As Boolean = True
        Dim i As Integer
        Dim dDiff As Single
        Dim j As Integer

        InitForeBackColor()
        ' Every ordered pair is compared, so each pair is checked twice; Exit For leaves only the
        ' inner loop, and the outer check stops after the first failure.
        For i = 1 To CInt(txtTableSize.Text)
            For j = 1 To CInt(txtTableSize.Text)
                If i <> j Then
                    dDiff = Math.Abs(CDbl(txt_ArrSpeed(i).Text) - CDbl(txt_ArrSpeed(j).Text))
                    If dDiff < 1 Then
                        LbLErrMessage.Text = WCFT_ErrMsgSpeedCloser
                        txt_ArrSpeed(i).ForeColor = Color.Red
                        txt_ArrSpeed(j).ForeColor = Color.Red
                        txt_ArrSpeed(i).BackColor = Color.Yellow
                        txt_ArrSpeed(j).BackColor = Color.Yellow
                        Pass_Test = False
                        Exit For
                    End If
                End If
            Next
            If Not Pass_Test Then Timer1.Enabled = LbLErrMessage.Text <> ""

            If Not Pass_Test Then Exit For
        Next
        Return Pass_Test
    End Function

    ''' <summary>
    ''' Resets speed colors of the visible rows before Validation_Test_CFT marks new failures.
    ''' </summary>
    Sub InitForeBackColor()
        Dim i As Integer
        For i = 1 To CInt(txtTableSize.Text)

            txt_ArrSpeed(i).ForeColor = Color.Black
            txt_ArrSpeed(i).BackColor = Color.White
        Next i
    End Sub
    ''' <summary>
    ''' Rejects any text containing '.' or ',', e.g. "12.5", and locks the other inputs the same way
    ''' as a range error.
    ''' </summary>
    Function Integer_format_test(ByVal sender As Object) As Boolean
        Dim cs As String
        Dim Pass_Test As Boolean = True

        cs = sender.Text
        If cs.IndexOf(".") >= 0 Then
            Pass_Test = False
        ElseIf cs.IndexOf(",") >= 0 Then
            Pass_Test = False
        End If

        If Not Pass_Test Then

            LbLErrMessage.Text = WCFT_ErrMsgValue_Int
            Do_Table_Enabled(False)
            sender.BackColor = Color.Yellow
            sender.Enabled = True
            sender.Focus()
            Timer1.Enabled = LbLErrMessage.Text <> ""

        End If
        Return Pass_Test
    End Function


    ''' <summary>
    ''' Delays are in milliseconds: a tip shows after 100, stays 5000, and switching between boxes
    ''' takes 50.
    ''' </summary>
    Sub Init_ToolTips()

        CFT_ToolTip.AutoPopDelay = 5000
        CFT_ToolTip.InitialDelay = 100
        CFT_ToolTip.ReshowDelay = 50

        CFT_ToolTip.SetToolTip(txtTableSize, "How many lines in the table (0-10)")
        CFT_ToolTip.SetToolTip(txtSpeed, "Average speed of all axles, rounded to closest integer")
        CFT_ToolTip.SetToolTip(txtCorrectionFactor, "(Static Weight) / (Raw Dynamic Weight)")
        Dim i As Integer
        For i = 1 To 10
            CFT_ToolTip.SetToolTip(txt_ArrSpeed(i), "Average speed of all axles, rounded to closest integer")
            CFT_ToolTip.SetToolTip(txt_ArrCorrFactor(i), "(Static Weight) / (Raw Dynamic Weight)")

        Next

    End Sub

    ''' <summary>
    ''' Clicks and key presses on the boxes and on the form each call ParamLockPW.Update_PW_Timeout.
    ''' </summary>
    Private Sub txtSpeed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpeed.Click
        ParamLockPW.Update_PW_Timeout()

    End Sub

    Private Sub txtTableSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTableSize.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub txtCorrectionFactor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCorrectionFactor.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub frmCorrFactorTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub txtCorrectionFactor_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCorrectionFactor.KeyUp
        ParamLockPW.Update_PW_Timeout()

    End Sub

    Private Sub txtCorrectionFactor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCorrectionFactor.KeyDown
        ParamLockPW.Update_PW_Timeout()

    End Sub

    Private Sub txtTableSize_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTableSize.KeyDown
        ParamLockPW.Update_PW_Timeout()

    End Sub

    Private Sub txtSpeed_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSpeed.KeyDown
        ParamLockPW.Update_PW_Timeout()

    End Sub

End Class

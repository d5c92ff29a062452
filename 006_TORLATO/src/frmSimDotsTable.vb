' Edits a simulator table in which each row pairs a time in milliseconds with a weight; up to
' ciMax rows of text boxes are built at run time below the designer's header boxes. On load,
' Init_ArrSimDotsTable builds the rows, fills them from SDT_fTimeMS2 and SDT_fWgt2, and shows
' GlobalConsts.iSDT_SIZE of them. Every edit goes through a TextChanged handler into Do_ChageData.
' That method marks changed cells light blue and bad input yellow, and Are_data_changed then
' decides whether the save button is enabled. Flag_Ready must be False while code writes values,
' or those writes count as edits. Rows can be saved to text files, loaded back by OpenSimFile, or
' expanded into an interpolated per-millisecond curve that an external graph program displays.
Imports System.Math
Imports System.IO
Imports System.IO.Path
Imports SDMan

Public Class frmSimDotsTable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Message shown in LbLErrMessage when the table size is 0, both at start-up and when the size
    ''' box is set to 0.
    ''' </summary>
    Public SDT_ErrMsgCFnotActive As String = "Internal Simulator not active"
    ''' <summary>
    ''' Fixed file name in the sim data folder. SaveSimDots_table_to_File writes it when its flag
    ''' contains "R", and btnUndo_Click reads it back.
    ''' </summary>
    Private Const BRD_SimDotsFileName As String = "BRD_SimDotsFileName.txt"
    ''' <summary>
    ''' Prefix for the timestamped file names made by SaveSimDots_table_to_File and offered as the
    ''' default name in the open dialog.
    ''' </summary>
    Private Const csPrefixSimData As String = "TableSimData_"

    ''' <summary>
    ''' Number of rows allocated and looped over. The Load handler sets it to 20 before
    ''' Init_ArrSimDotsTable runs, so the arrays span 0 to 20 and index 0 stays unused. Several
    ''' loops below are written as 1 To 20, so they depend on ciMax being 20.
    ''' </summary>
    Private ciMax As Integer = 10   'SDT max value during development
    Private iTableSize2 As Integer

    ''' <summary>
    ''' The three column arrays are indexed 1 to ciMax. The Tag of each box holds its row index, so
    ''' one shared handler can find the matching SDT_fTimeMS2 or SDT_fWgt2 entry.
    ''' </summary>
    Friend txt_ArrSD_DotNumber() As TextBox
    Friend txt_ArrSD_TimeMS() As TextBox
    Friend txt_ArrSD_Wgt() As TextBox

    ''' <summary>
    ''' While False, Do_ChageData and the weight and table-size handlers return early. Code that
    ''' writes values into the boxes clears it first so those writes are not marked as user changes.
    ''' </summary>
    Dim Flag_Ready As Boolean
    ''' <summary>
    ''' Back colour that marks a cell whose value differs from the stored one. Are_data_changed
    ''' looks for this exact colour to decide whether saving is allowed.
    ''' </summary>
    Dim ChangeDataColor As Color = Color.LightBlue
    Dim coll2 As Collection

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Builds the three columns of text boxes, wires them to the same handlers as the designer
    ''' boxes, loads the stored values and places the form next to the master form. It must run
    ''' after ciMax is set, because every array and loop here is sized by it.
    ''' </summary>
    Public Sub Init_ArrSimDotsTable()
        Dim i, iVertStep, iVertDisplacement, iDotNumHeight, iDotNumLeft, iDotNumTop, iDotNumWidth As Integer
        Dim iD01, iD02, iD03, iD04, iD05, iD06, iD07, iD08, iD09, iD10 As Integer
        Dim iD11, iD12, iD13, iD14, iD15, iD16 As Integer
        Dim bVisible As Boolean
        Try
            ' Keeps the TextChanged handlers quiet while the default texts below are assigned.
            Flag_Ready = False

            'Setup Parameters
            iDotNumWidth = txtDotNumber.Width   'Width of Dot Number column
            iDotNumHeight = txtDotNumber.Height   'Space in Y address between lines
            iDotNumLeft = txtDotNumber.Left       'Start position  (X) of first Dot Number box
            iDotNumTop = txtDotNumber.Top      'Start position  (Y) of first Dot Number box

            iD01 = txtTimeMS.Width   'Width of TextBox with Time (ms) column
            iD02 = txtTimeMS.Height   'Space in Y address between lines
            iD03 = txtTimeMS.Left       'Start position  (X) of first TimeMS box
            iD04 = txtTimeMS.Top      'Start position  (Y) of first TimeMS box
            iD07 = txtWgt.Left        'Start position (X) of first Weight Box
            txtWgt.Height = txtTimeMS.Height     'Weight box height must be the same as Time box height
            txtWgt.Font = txtTimeMS.Font   'Weight font must be the same as Time font
            iDotNumWidth = txtDotNumber.Width

            iD05 = iD01           'Width of TextBox with Time (ms) column
            ' Row pitch is iVertStep + iVertDisplacement = 25 pixels, so row i sits at iD04 +
            ' 25*i. For example, with txtTimeMS.Top at 40, row 1 is at 65 and row 2 at 90,
            ' directly below the header box.
            iVertStep = 11 + 15  'Space in Y address between lines
            iVertDisplacement = -1   'Vertical shift downs for next line
            iD06 = txtWgt.Width     'Width of TextBox with Weitht column
            iD08 = 11 + 15     'Weight box height

            Me.coll2 = New Collection
            Me.coll2.Add(txtTableSize)

            ' ReDim to ciMax gives indices 0 to ciMax. The loop fills only 1 to ciMax, so element
            ' 0 stays Nothing.
            ReDim Preserve txt_ArrSD_DotNumber(ciMax)  ' (1 to iTableSize)
            ReDim Preserve txt_ArrSD_TimeMS(ciMax)  ' (1 to iTableSize)
            ReDim Preserve txt_ArrSD_Wgt(ciMax)  ' (1 to iTableSize)

            For i = 1 To ciMax
                Me.coll2.Add(txt_ArrSD_TimeMS(i))

                'Dot Numbers text boxes
                txt_ArrSD_DotNumber(i) = New TextBox()
                With txt_ArrSD_DotNumber(i)
                    .Font = txtTimeMS.Font
                    ' Each column uses the Top of the time header box, so the three columns line
                    ' up row by row even if the header boxes differ in Top.
                    .Location = New System.Drawing.Point(iDotNumLeft, iD04 + i * (iVertStep + iVertDisplacement))
                    .Size = New System.Drawing.Size(iDotNumWidth, iVertStep)
                    .TabIndex = 2 + i
                    ' The dot label is zero-based (row 1 shows "0"). The box is disabled so the
                    ' user cannot edit it.
                    .Text = CStr(i - 1)
                    .Tag = i   'index of registers
                    .Enabled = False
                End With
                Me.Controls.Add(txt_ArrSD_DotNumber(i))

                'Time text boxes
                txt_ArrSD_TimeMS(i) = New TextBox()
                With txt_ArrSD_TimeMS(i)
                    .Font = txtTimeMS.Font
                    .Location = New System.Drawing.Point(iD03, iD04 + i * (iVertStep + iVertDisplacement))
                    .Size = New System.Drawing.Size(iD05, iVertStep)
                    .TabIndex = 2 + i
                    ' These placeholder times (0, 5, 10, ...) are replaced by
                    ' Fill_SimDotsTable_File later in this method.
                    .Text = CStr((i - 1) * 5)
                    .Tag = i   'index of registers
                End With
                Me.Controls.Add(txt_ArrSD_TimeMS(i))
                ' Row boxes share the handlers of the designer time box. The Tag set above tells
                ' the handler which row raised the event.
                AddHandler txt_ArrSD_TimeMS(i).TextChanged, AddressOf Me.txtTimeMS_TextChanged
                AddHandler txt_ArrSD_TimeMS(i).Click, AddressOf Me.txtTimeMS_Click
                AddHandler txt_ArrSD_TimeMS(i).KeyDown, AddressOf Me.txtTimeMS_KeyDown

                'Weight box
                txt_ArrSD_Wgt(i) = New TextBox()
                txt_ArrSD_Wgt(i).Font = txtTimeMS.Font
                With txt_ArrSD_Wgt(i)
                    ' Uses iD08 in place of iVertStep. Both are 26, so the weight column keeps the
                    ' same pitch as the other two.
                    .Location = New System.Drawing.Point(iD07, iD04 + i * (iD08 + iVertDisplacement))
                    .Size = New System.Drawing.Size(iD06, iD08)
                    .TabIndex = 2 + i
                    .Text = CStr(i)
                    .Tag = i   'index of registers
                End With
                Me.Controls.Add(txt_ArrSD_Wgt(i))
                AddHandler txt_ArrSD_Wgt(i).TextChanged, AddressOf Me.txtWgt_TextChanged
                AddHandler txt_ArrSD_Wgt(i).Click, AddressOf Me.txtWgt_Click
                AddHandler txt_ArrSD_Wgt(i).KeyDown, AddressOf Me.txtWgt_KeyDown

                Me.coll2.Add(txt_ArrSD_Wgt(i))

                ' Rows past the active size are created but hidden, so the size box can later show
                ' up to 20 rows without rebuilding anything.
                bVisible = CBool(i <= GlobalConsts.iSDT_SIZE)
                Me.txt_ArrSD_DotNumber(i).Visible = bVisible
                Me.txt_ArrSD_Wgt(i).Visible = bVisible
                Me.txt_ArrSD_TimeMS(i).Visible = bVisible

            Next i
            ' Do_MeHeight ignores a size of 0, so an inactive table keeps its designed height.
            Do_MeHeight(GlobalConsts.iSDT_SIZE)
            Me.txtTableSize.Text = CStr(GlobalConsts.iSDT_SIZE)

            ' With size 0 the header boxes are hidden but the size box stays usable, so the user
            ' can activate the table by typing a size.
            If GlobalConsts.iSDT_SIZE = 0 Then   'Not active
                Me.LbLErrMessage.Text = Me.SDT_ErrMsgCFnotActive
                Me.txtDotNumber.Visible = False
                Me.txtTimeMS.Visible = False
                Me.txtWgt.Visible = False
                Me.txtTableSize.Visible = True
                Me.txtTableSize.Enabled = True

            End If
            ' Flag_Ready is cleared while Fill writes the stored values, so Do_ChageData does not
            ' colour them as changes. It is then set again so later user edits are tracked. The
            ' save button starts disabled because nothing differs yet.
            Flag_Ready = True
            Do_Table_Enabled(True)
            Flag_Ready = False
            Fill_SimDotsTable_File()
            Flag_Ready = True
            btnSaveToBoard.Enabled = False

            ' The please-wait label shares the error label's position and starts hidden.
            LbLPleaseWait.Location = LbLErrMessage.Location
            LbLPleaseWait.Visible = False
            Init_ToolTips()
            ' Example: with this form 400 wide and the master's Left at 300, 300 > 280, so the
            ' master moves to x = 400 and this form to x = 0. With the master's Left at 200, this
            ' form goes just right of the master.
            If Master_M_Form.Left > 0.7 * Me.Width Then   'If there is no space at left in the form, put SDT to left side on the screen
                Master_M_Form.Left = Me.Width
                Me.Left = 0
            Else
                Me.Left = Master_M_Form.Left + Master_M_Form.Width
            End If
            Me.Text = "Internal Simulator "
            '---------------------------------------------------------------------------------------
        Catch ex As Exception
            ' Any exception here stops the rest of the set-up (handlers, fill, tooltips,
            ' placement) at the failing step.
            Debugger.Break()
        End Try
    End Sub

    Private Sub frmSimDotsTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must come before Init_ArrSimDotsTable, because the arrays and every loop are sized from
        ' ciMax.
        ciMax = 20 'SDT max value during development
        Init_ArrSimDotsTable()
    End Sub

    ''' <summary>
    ''' Saves only when the visible rows have strictly ascending times. It then tells the master
    ''' form to write the table, disables both save buttons until the next change, and writes a
    ''' timestamped copy plus the fixed-name copy.
    ''' </summary>
    Private Sub btnSaveToBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveToBoard.Click
        ParamLockPW.Update_PW_Timeout()
        If Validation_Test_SDT(True) Then
            Master_M_Form.Flag_Save_SimDots_table = True
            Master_M_Form.btnSimDots.Enabled = False
            btnSaveToBoard.Enabled = False
            SaveSimDots_table_to_File("S")
            ' The temporary board-save flag is raised only when the correct parameter-lock
            ' password is active.
            If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW Then ParamLockPW.FLag_TMP_Save_Board2 = True

        End If
    End Sub

    ''' <summary>
    ''' Checks all ciMax rows, visible or not, for non-decreasing times and exits on the first
    ''' violation. It then empties SaveCheckSum.txt, copies every row into the stored arrays, and
    ''' writes SimDotsTable.txt: two header lines, one "time  weight" line per row, "End", and iLen.
    ''' </summary>
    Sub Do_SimDotsTable_File()
        Dim i As Integer

        If Do_Validation_test() > 0 Then Exit Sub
        btnSaveToBoard.Enabled = False
        btnSaveToBoard.BackColor = Color.Red

        Dim sFile As String
        sFile = "SaveCheckSum.txt"
        Dim iLen As Integer, iXOR1 As Integer
        Dim i_f As Integer

        ' Opening in Output mode and closing at once leaves the checksum file present and empty.
        i_f = FreeFile()
        FileOpen(i_f, sFile, OpenMode.Output)
        FileClose(i_f)

        iLen = 0
        sTotalCheckSum = 0  'global
        i_f = FreeFile()
        FileOpen(i_f, "SimDotsTable.txt", OpenMode.Output)
        PrintLine(i_f, "csSimDots_FileName()")
        PrintLine(i_f, "SimDots")
        For i = 1 To ciMax
            ' The stored arrays are updated here, so afterwards Do_ChageData treats these values
            ' as unchanged. CSng throws on non-numeric text, and this method has no handler for
            ' that.
            SDT_fTimeMS2(i) = CSng(Me.txt_ArrSD_TimeMS(i).Text)
            SDT_fWgt2(i) = CSng(Me.txt_ArrSD_Wgt(i).Text)
        Next i

        For i = 1 To ciMax
            PrintLine(i_f, Me.txt_ArrSD_TimeMS(i).Text & "  " & Me.txt_ArrSD_Wgt(i).Text)
        Next i
        PrintLine(i_f, "End")
        PrintLine(i_f, iLen)

        FileClose(i_f)

        LbLErrMessage.Refresh()
        ' Clears any highlight left by Do_Validation_test or by earlier edits.
        For i = 1 To ciMax   'Restore back color
            Me.txt_ArrSD_TimeMS(i).BackColor = Color.White
            Me.txt_ArrSD_TimeMS(i).ForeColor = Color.Black
            Me.txt_ArrSD_Wgt(i).BackColor = Color.White
            Me.txt_ArrSD_Wgt(i).ForeColor = Color.Black
        Next i
        Delay(1111)
        LbLErrMessage.Text = ""
        btnSaveToBoard.BackColor = Me.BackColor
    End Sub


    ''' <summary>
    ''' Writes the stored arrays into all ciMax rows. Times use format "0", so they contain no
    ''' decimal point and pass Integer_format_test. If Flag_Ready is True, each write goes through
    ''' Do_ChageData and, because the value matches the stored one, resets the cell colour.
    ''' UnDo_SimDotsTable_File relies on this.
    ''' </summary>
    Public Sub Fill_SimDotsTable_File()
        Dim i As Integer
        For i = 1 To ciMax
            txt_ArrSD_TimeMS(i).Text = SDT_fTimeMS2(i).ToString("0")
            txt_ArrSD_Wgt(i).Text = SDT_fWgt2(i).ToString(sWeight_SDT_Format)

        Next i
    End Sub

    ''' <summary>
    ''' Re-enables the master's button, which btnSaveToBoard_Click disables.
    ''' </summary>
    Private Sub frmSimDotsTable_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Master_M_Form.btnSimDots.Enabled = True
        ParamLockPW.Update_PW_Timeout()

    End Sub

    ''' <summary>
    ''' Locks or unlocks every row, the graph button and the size box together. Do_ChageData uses it
    ''' to freeze the table while one cell holds invalid input.
    ''' </summary>
    Sub Do_Table_Enabled(ByVal FT As Boolean)
        Dim i As Integer

        Me.btnShowGraph.Enabled = FT
        Me.txtTableSize.Enabled = FT
        For i = 1 To ciMax
            Me.txt_ArrSD_TimeMS(i).Enabled = FT
            Me.txt_ArrSD_Wgt(i).Enabled = FT
        Next

    End Sub

    ''' <summary>
    ''' Same as Do_Table_Enabled for the rows only, and it also sets the colour: the form's colour
    ''' when disabled, the window colour when enabled. Do_ChageData uses the same colour pair for an
    ''' unchanged cell.
    ''' </summary>
    Sub Do_Table_Enabled_with(ByVal FT As Boolean)
        Dim i As Integer

        For i = 1 To ciMax
            Me.txt_ArrSD_TimeMS(i).Enabled = FT
            Me.txt_ArrSD_Wgt(i).Enabled = FT
            If Not FT Then
                Me.txt_ArrSD_TimeMS(i).BackColor = Me.BackColor
                Me.txt_ArrSD_Wgt(i).BackColor = Me.BackColor
            Else
                Me.txt_ArrSD_TimeMS(i).BackColor = SystemColors.Window
                Me.txt_ArrSD_Wgt(i).BackColor = SystemColors.Window
            End If
        Next

    End Sub

    ''' <summary>
    ''' Handles the designer time box and every row time box. A Tag that converts to 0, as an empty
    ''' Tag does, skips all checks.
    ''' </summary>
    Private Sub txtTimeMS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeMS.TextChanged
        Dim iTmp As Integer

        iTmp = CInt(sender.tag)
        ParamLockPW.Update_PW_Timeout()
        If iTmp > 0 Then

            ' The old value passed in is the stored SDT value, not the previous text, so a cell
            ' loses its highlight when retyped back to the stored number.
            Do_ChageData(sender, SDT_fTimeMS2(iTmp), fSDT_TimeMS_SimDotsTab_Min, fSDT_TimeMS_SimDotsTab_Max)
            ' Times must be whole numbers. This check runs even when Flag_Ready is False, because
            ' only Do_ChageData tests the flag.
            If Not Integer_format_test(sender) Then

            End If
        End If
    End Sub

    Private Sub txtWgt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWgt.TextChanged
        Dim iTmp As Integer
        ' Unlike the time handler, this one tests Flag_Ready before refreshing the password
        ' timeout.
        If Flag_Ready = False Then Exit Sub

        ParamLockPW.Update_PW_Timeout()
        iTmp = CInt(sender.tag)
        If iTmp > 0 Then
            Do_ChageData(sender, SDT_fWgt2(iTmp), fSDT_Wgt_SimDotsTab_Min, fSDT_Wgt_SimDotsTab_Max)
        End If
    End Sub

    'Set Saving Changed Data if one or more data changed
    Private Function Are_data_changed() As Integer
        ' Enables the save button if any control directly on the form has ChangeDataColor, and
        ' stops at the first match. The row boxes are added to Me.Controls, so they are included.
        ' The return value is 0 in every case.
        Dim ctrlX As Windows.Forms.Control
        Dim name As String
        Dim BackC As Color

        ' Disabling first means that reverting the last changed cell also disables saving again.
        btnSaveToBoard.Enabled = False
        For Each ctrlX In Me.Controls
            name = ctrlX.Name
            BackC = ctrlX.BackColor
            If BackC.Equals(Me.ChangeDataColor) Then
                btnSaveToBoard.Enabled = True
                Exit For
            End If
        Next

        Return 0
    End Function


    ''' <summary>
    ''' Checks one edited box against an inclusive range and colours it. Light blue means changed
    ''' and valid, normal means equal to the stored value, and yellow means bad input. For bad input
    ''' the whole table is locked except the offending box, which gets focus. Example: the size box
    ''' with range [0, 20] and "25" typed shows the out-of-range message with "[0, 20]". Typing
    ''' "abc" shows the invalid-data message instead.
    ''' </summary>
    Sub Do_ChageData(ByVal sender As Object, ByVal fOldValue As Single, _
    ByVal fMinValue As Single, ByVal fMaxValue As Single)
        Dim fNewValue As Single
        Dim iTag As Integer
        Dim sTmp As String

        If Me.Flag_Ready = False Then Exit Sub
        iTag = CInt(sender.tag)
        sTmp = sender.Text

        Try
            Me.LbLErrMessage.Text = ""
            If IsNumeric2(sTmp) Then

                fNewValue = CSng(sTmp)
                ' Both ends are included: with range [0, 20], both 0 and 20 are accepted.
                If (fNewValue <= fMaxValue) And (fMinValue <= fNewValue) Then   'Data in the range
                    ' Example: stored 5 and typed "5.0" compare equal as Single, so the cell is
                    ' not marked as changed.
                    If fNewValue <> fOldValue Then
                        sender.BackColor = Me.ChangeDataColor
                    Else
                        ' The colour follows the Enabled state, matching what
                        ' Do_Table_Enabled_with uses for locked and unlocked cells.
                        If sender.Enabled Then
                            sender.BackColor = SystemColors.Window
                        Else
                            sender.BackColor = Me.BackColor
                        End If
                    End If
                    Are_data_changed()  'Check other changed variables
                    ' A corrected value unlocks the table that an earlier bad entry had locked.
                    Do_Table_Enabled(True)

                Else   'out of range text
                    Me.btnSaveToBoard.Enabled = False
                    Me.LbLErrMessage.Text = CommonMessages.csValue_out_of_range & ": [" & CStr(fMinValue) & ", " & CStr(fMaxValue) & "]"
                    ' The table is disabled first and the sender is re-enabled afterwards, so only
                    ' the bad box can be edited until it is fixed.
                    Me.Do_Table_Enabled(False)
                    sender.BackColor = Color.Yellow
                    sender.Enabled = True
                    sender.Focus() 'Cursor in wrong Text Box
                End If

            Else   'Data is not numeric
                Me.btnSaveToBoard.Enabled = False
                Me.LbLErrMessage.Text = CommonMessages.csInvalid_Data
                Me.Do_Table_Enabled(False)
                sender.BackColor = Color.Yellow
                sender.Enabled = True
                sender.Focus() 'Cursor in wrong Text Box
            End If

            ' Any non-empty error message starts Timer1, which shakes the label. An empty message
            ' stops it.
            Timer1.Enabled = Not LbLErrMessage.Text = ""
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Moves the error label 3 pixels right when its Left is even and 3 left when it is odd, so it
    ''' alternates between two positions (for example 100, 103, 100, ...) while Timer1 runs.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If LbLErrMessage.Left Mod 2 = 0 Then
            LbLErrMessage.Left += 3
        Else
            LbLErrMessage.Left -= 3
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 at the first pair where a time is greater than the next one, and 0 otherwise.
    ''' Equal neighbours pass here, whereas Validation_Test_SDT rejects them. Example: row 3 = 20
    ''' and row 4 = 15 gives the message "20 &gt; 15", and both cells turn yellow with red text.
    ''' </summary>
    Function Do_Validation_test() As Integer
        Dim Err_TimeData As Integer = 0
        Dim First, Second As Single
        Dim i As Integer

        LbLErrMessage.Text = ""
        For i = 1 To Me.ciMax
            Me.txt_ArrSD_TimeMS(i).BackColor = Color.White
            Me.txt_ArrSD_TimeMS(i).ForeColor = Color.Black
        Next
        ' Runs over all ciMax rows, hidden ones included. CSng throws on non-numeric text.
        For i = 1 To Me.ciMax - 1
            First = CSng(Me.txt_ArrSD_TimeMS(i).Text)
            Second = CSng(Me.txt_ArrSD_TimeMS(i + 1).Text)
            If First > Second Then
                Me.btnSaveToBoard.Enabled = False
                Me.LbLErrMessage.Text = Me.txt_ArrSD_TimeMS(i).Text & " > " & Me.txt_ArrSD_TimeMS(i + 1).Text
                Me.txt_ArrSD_TimeMS(i).BackColor = Color.Yellow
                Me.txt_ArrSD_TimeMS(i + 1).BackColor = Color.Yellow

                Me.txt_ArrSD_TimeMS(i).ForeColor = Color.Red
                Me.txt_ArrSD_TimeMS(i + 1).ForeColor = Color.Red

                Err_TimeData = 1
                Exit For
            End If
        Next i

        Timer1.Enabled = Not LbLErrMessage.Text = ""

        Return Err_TimeData


    End Function

    ''' <summary>
    ''' With Flag_Ready True, refilling the stored values makes each cell equal its stored value, so
    ''' Do_ChageData clears every change highlight and Are_data_changed disables save.
    ''' </summary>
    Sub UnDo_SimDotsTable_File()
        Flag_Ready = True
        Fill_SimDotsTable_File()
    End Sub

    ''' <summary>
    ''' Checks the new size against 0 to 20, shows that many rows and reports the count to the
    ''' master form. Example: "7" shows rows 1 to 7 and hides rows 8 to 20. "0" hides every row and
    ''' the header boxes and shows the not-active message.
    ''' </summary>
    Private Sub txtTableSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTableSize.TextChanged
        Dim bFT As Boolean
        Dim i, iTmp As Integer
        Dim sTmp As String

        ParamLockPW.Update_PW_Timeout()
        If Flag_Ready = False Then Exit Sub

        ' The stored size is passed as the old value, so the size box turns light blue whenever it
        ' differs from GlobalConsts.iSDT_SIZE.
        Do_ChageData(sender, CSng(GlobalConsts.iSDT_SIZE), 0, 20)
        sTmp = Me.txtTableSize.Text
        If IsNumeric2(sTmp) Then  'it should be
            iTmp = CInt(sTmp)
            If iTmp > 0 And iTmp <= 20 Then
                Me.txtWgt.Visible = True
                Me.txtTimeMS.Visible = True
                Me.txtDotNumber.Visible = True
                bFT = False
                ' Fixed at 20, so this relies on the arrays being sized with ciMax = 20.
                For i = 1 To 20
                    bFT = i <= iTmp
                    Me.txt_ArrSD_DotNumber(i).Visible = bFT
                    Me.txt_ArrSD_TimeMS(i).Visible = bFT
                    Me.txt_ArrSD_Wgt(i).Visible = bFT
                Next

                If iTmp > GlobalConsts.iSDT_SIZE Then
                End If
            Else 'Deactivate table of SD
                If iTmp = 0 Then
                    Me.LbLErrMessage.Text = SDT_ErrMsgCFnotActive
                    For i = 1 To 20
                        Me.txt_ArrSD_TimeMS(i).Visible = False
                        Me.txt_ArrSD_Wgt(i).Visible = False
                        Me.txt_ArrSD_DotNumber(i).Visible = False
                        Me.txtTimeMS.Visible = False
                        Me.txtWgt.Visible = False
                        Me.txtDotNumber.Visible = False
                    Next
                End If
            End If

        Else
        End If

        ' The master form is told the new point count for every valid size, 0 to 20.
        If iTmp <= 20 Then
            If IsNumeric2(sTmp) And iTmp >= 0 Then
                Master_M_Form.FlagUpdate_simData = True
                Master_M_Form.NumberOfpoints_simData = iTmp
            End If
        Else
            ' Sizes above 20 are not passed to the master. Do_ChageData has already shown the
            ' out-of-range message.
            Debugger.Break()
        End If

    End Sub

    'SDT data should be in ascending order (time)!
    Public Function Validation_Test_SDT(ByVal Flag_InitForeBackColor As Boolean) As Boolean
        Dim FT As Boolean = False
        Dim First, Second As Single
        Dim i As Integer
        If CInt(Me.txtTableSize.Text) = 0 Then Return True

        LbLErrMessage.Text = ""
        FT = True
        If Flag_InitForeBackColor Then InitForeBackColor()
        ' Both values are overwritten on the first pass. A size of 1 runs no iterations and
        ' returns True.
        First = 0 : Second = 0
        For i = 1 To CInt(Me.txtTableSize.Text) - 1
            First = CSng(Me.txt_ArrSD_TimeMS(i).Text)
            Second = CSng(Me.txt_ArrSD_TimeMS(i + 1).Text)
            If (Second <= First) Then
                FT = False
                Me.LbLErrMessage.Text = "Time should be in ascending order!"
                Me.txt_ArrSD_TimeMS(i).ForeColor = Color.Red
                Me.txt_ArrSD_TimeMS(i + 1).ForeColor = Color.Red
            End If

            If FT = False Then
                Me.Timer1.Enabled = Not (Me.LbLErrMessage.Text = "")
                Exit For
            End If
        Next i

        Return FT
    End Function

    ''' <summary>
    ''' Resets colours only for the visible rows, 1 to the current size.
    ''' </summary>
    Public Sub InitForeBackColor()
        Dim i As Integer
        For i = 1 To CInt(Me.txtTableSize.Text)
            Me.txt_ArrSD_TimeMS(i).ForeColor = Color.Black
            Me.txt_ArrSD_TimeMS(i).BackColor = Color.White
        Next i
    End Sub

    ''' <summary>
    ''' Rejects text containing "." or ",". Other characters are left for Do_ChageData. Example:
    ''' "12.5" or "12,5" fails, "12" passes. On failure it locks the table around the offending box
    ''' in the same way as Do_ChageData.
    ''' </summary>
    Public Function Integer_format_test(ByVal sender As Object) As Boolean
        Dim bFT As Boolean = True
        Dim sTmp As String

        sTmp = sender.Text
        If sTmp.IndexOf(".") >= 0 Then
            bFT = False
        Else
            If sTmp.IndexOf(",") >= 0 Then
                bFT = False
            End If
        End If

        If bFT = False Then 'Text Box with error
            Me.LbLErrMessage.Text = Messages.WCFT_ErrMsgValue_Int
            Do_Table_Enabled(False)
            sender.BackColor = Color.Yellow
            sender.Enabled = True
            sender.Focus() 'Cursor in wrong Text Box
            Me.Timer1.Enabled = Not Me.LbLErrMessage.Text = "" 'Enable blinking Error message
        End If

        Return bFT

    End Function


    '========================================================================================
    Public Sub Init_ToolTips()
        ' ToolTip delays are in milliseconds: a tip shows after 100, hides after 5000, and takes
        ' 50 to move between controls.
        SDT_ToolTip.AutoPopDelay = 5000
        SDT_ToolTip.InitialDelay = 100
        SDT_ToolTip.ReshowDelay = 50
        SDT_ToolTip.SetToolTip(txtTableSize, "How many lines in the table (0-20)")


        SDT_ToolTip.SetToolTip(txtTimeMS, "Time (ms)")
        SDT_ToolTip.SetToolTip(txtWgt, "(Static Weight) ")

        SDT_ToolTip.SetToolTip(Me, "")

        'Init ToolTips for each text box in table 
        Dim i As Integer
        ' Fixed at 20, so this needs arrays of at least 21 elements.
        For i = 1 To 20
            SDT_ToolTip.SetToolTip(txt_ArrSD_TimeMS(i), "Time (ms)")
            SDT_ToolTip.SetToolTip(txt_ArrSD_Wgt(i), "(Static Weight) ")

        Next

    End Sub

    '========================================================================================
    Private Sub txtTableSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTableSize.Click
        ' This and the other one-line click and key handlers refresh the parameter-lock password
        ' timeout, so any user activity on the form keeps the unlock alive.
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub frmSimDotsTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub
    Private Sub txtWgt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtWgt.KeyUp
        ParamLockPW.Update_PW_Timeout()
    End Sub
    Private Sub txtWgt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtWgt.KeyDown
        ParamLockPW.Update_PW_Timeout()
    End Sub
    Private Sub txtTableSize_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTableSize.KeyDown
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub txtTimeMS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTimeMS.KeyDown
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub txtTimeMS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeMS.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub

    '========================================================================================
    Public Sub Do_MeHeight(ByVal size As Integer)
        Try
            If size > 0 Then
                Dim h As Integer = 2 + Me.txt_ArrSD_Wgt(size).Top + Me.txt_ArrSD_Wgt(size).Height
                Me.LbLErrMessage.Top = h + 5
                Me.LbLErrMessage.Text = ""
                Me.Height = Me.LbLErrMessage.Top + 3 * Me.LbLErrMessage.Height
            Else
                'Programming error: Size <=0
            End If

        Catch ex As Exception
            Debugger.Break()
        End Try

    End Sub

    Private Sub txtWgt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWgt.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub

    '==================================================================================
    Private Sub Show_SimGraph(ByVal SimGraphFile As String)

        ' The command line is the executable path (ending in a space) followed by "$" and the file
        ' name. The file name is relative, so it resolves against the current directory, which
        ' other methods here move into the sim data folder.
        HistoryGraphEXE_path = ApplicationFolder & "\Hisgraph.exe "
        If System.IO.File.Exists(HistoryGraphEXE_path) Then
            HistoryGraphEXE_path_file = HistoryGraphEXE_path & "$" & SimGraphFile
            ' Shell starts the program without waiting for it, so this form carries on at once.
            Shell(HistoryGraphEXE_path_file, AppWinStyle.NormalFocus)

        Else
            MessageBox.Show("File: " & HistoryGraphEXE_path & " not found", CommonMessages.cAttention)
        End If
        Me.Focus()

    End Sub


    '==================================================================================
    Public Sub InitSimDotsParam()
        Dim SimDotsFileName As String = "SimDotsData.txt"   'File for internal simulator graph

        Dim Tg1_ms2 As Integer
        Dim Wg1_wg2 As Single
        Dim tg_out As Integer
        Dim iLastTimeMS As Integer
        Dim iDelta_Time As Single
        Dim iCnt1 As Integer
        Dim Wgt_shift As Single
        Dim iPoints As Integer
        Dim timer3Interval As Single
        Dim Unit As Integer = 0

        iDelta_Time = 0
        Wgt_shift = 0
        iLastTimeMS = 0
        Wg1_wg2 = 0
        Try

            'Validate Simulator Table  
            If Not Validation_Test_SDT(False) Then Exit Sub
            Me.btnShowGraph.Enabled = False
            ' The red button shows that a file is being generated. Both settings are restored
            ' after the graph is launched.
            Me.btnShowGraph.BackColor = Color.Red

            iPoints = CInt(txtTableSize.Text)
            iLastTimeMS = CInt(Me.txt_ArrSD_TimeMS(iPoints).Text)   'iPoints]

            'For internal genetator make a texting file like an output of the PC monitor
            Dim sTxtHeader, sAllData As String
            sTxtHeader = ""
            sAllData = ""

            sTxtHeader &= "Timer2Interval, Start Date Time: 24/08/2016 16:58:10" & vbCrLf
            sTxtHeader &= "Actual Weight parameters: End Date Time: 24/08/2016 17:13:10" & vbCrLf
            sTxtHeader &= "m_strMinWgtIN:, 0" & vbCrLf
            sTxtHeader &= "m_strMinWgtOUT:, 100" & vbCrLf
            sTxtHeader &= "Reserve:, 1900" & vbCrLf
            sTxtHeader &= "User’s MONITOR notes: No notes" & vbCrLf
            sTxtHeader &= "Filter1:, 256" & vbCrLf
            sTxtHeader &= "Decimator:, N/A" & vbCrLf
            sTxtHeader &= "Filter2:,  N/A " & vbCrLf
            sTxtHeader &= "Resolution_factor: 0.1" & vbCrLf       'sWeight_Internal_Format
            sTxtHeader &= "Unit: kg" & vbCrLf
            sTxtHeader &= "-999999  0  0  0  0   10000000 " 'header2


            sAllData &= "-1, -1" & vbCrLf  'Means start data
            sAllData &= "StartDateTime:24/08/2016 16:58:10" & vbCrLf
            sAllData &= " No notes" & vbCrLf   'Notes: in no notes
            sAllData &= "Effective Rate: 1.0 (ms)" & vbCrLf

            sAllData &= "Scanned: " & vbCrLf
            sAllData &= "Versions: Monitor-V2.26/Card: ELRELIO-WIM/V3.12" & vbCrLf
            sAllData &= "Port: SCI port COM3" & vbCrLf
            sAllData &= "  36   49 0.0002  kg     0.234   4.321" & vbCrLf  'fline4
            sAllData &= "Average Minimum Maximum Delta1 Delta2 Cnt1 Cnt2" & vbCrLf
            sAllData &= " 1107  801  1398 -306  291  1  1" & vbCrLf 'fline5

            ' The last time in milliseconds is written as both the sample count and the total
            ' time.
            sAllData &= "Samples: " & iLastTimeMS & vbCrLf
            sAllData &= "Time, ms :, " & iLastTimeMS & vbCrLf
            sAllData &= "Reading1_ms2:,2" & vbCrLf   'Write a string

            sAllData &= "IMS" & vbCrLf

            'Write data to a disk file
            Dim iTmp As Integer
            Unit = FreeFile()
            FileOpen(Unit, SimDotsFileName, OpenMode.Output)   'Open a disk file
            PrintLine(Unit, sTxtHeader)

            Tg1_ms2 = 1 'First Line of Table
            Wgt_shift = 0
            ' Starts on the segment from row 1 to row 2. If row 1's time is above 0, the early
            ' milliseconds extrapolate backwards along this first slope.
            timer3Interval = CSng(txt_ArrSD_TimeMS(Tg1_ms2 + 1).Text)  ' _time2

            iDelta_Time = timer3Interval - CSng(txt_ArrSD_TimeMS(Tg1_ms2).Text)
            Wgt_shift = CSng(txt_ArrSD_Wgt(Tg1_ms2 + 1).Text) - CSng(txt_ArrSD_Wgt(Tg1_ms2).Text)
            Wgt_shift = Wgt_shift / iDelta_Time


            ' Upper bound inclusive: a last time of 20 writes 21 lines, 0 to 20.
            For iCnt1 = 0 To iLastTimeMS
                tg_out = iCnt1
                If tg_out < timer3Interval Then  'begin Strait line between Pt1 and Pt2
                    Wg1_wg2 = CSng(txt_ArrSD_Wgt(Tg1_ms2).Text) + Wgt_shift * (tg_out - CSng(txt_ArrSD_TimeMS(Tg1_ms2).Text))
                Else
                    ' The segment advances on the millisecond that reaches the next point's time,
                    ' and that line gets the point's exact weight. Since times are whole numbers
                    ' at least 1 apart, one advance per millisecond is enough.
                    Tg1_ms2 += 1   'move to next time shift
                    Wg1_wg2 = CSng(txt_ArrSD_Wgt(Tg1_ms2).Text)
                    ' At the last point no new slope is computed. Since the loop stops at the last
                    ' time, no further lines are written.
                    If Tg1_ms2 < iPoints Then
                        timer3Interval = CSng(txt_ArrSD_TimeMS(Tg1_ms2 + 1).Text)  ' _time2
                        iDelta_Time = timer3Interval - CSng(txt_ArrSD_TimeMS(Tg1_ms2).Text)
                        Wgt_shift = CSng(txt_ArrSD_Wgt(Tg1_ms2 + 1).Text) - CSng(txt_ArrSD_Wgt(Tg1_ms2).Text)
                        Wgt_shift = Wgt_shift / iDelta_Time
                    End If
                End If
                PrintLine(Unit, CStr(iCnt1) & " " & CStr(Wg1_wg2))
                ' Keeps the window responsive while a long table is written line by line.
                Application.DoEvents()

            Next iCnt1
            PrintLine(Unit, sAllData)

            FileClose(Unit)   'Close a disk file
            Unit = 0

            Show_SimGraph(SimDotsFileName)
            Me.btnShowGraph.Enabled = True
            Me.btnShowGraph.BackColor = SystemColors.Control
        Catch ex As Exception
            ' Unit stays 0 until the file is opened and is reset after closing, so only a file
            ' still open is closed here.
            If Unit > 0 Then FileClose(Unit)
            Debugger.Break()
        End Try

    End Sub

    Private Sub btnShowGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGraph.Click
        InitSimDotsParam()
    End Sub

    '=========================================================================================
    Public Sub SaveSimDots_table_to_File(ByVal Flag_ReadOrSave As String)
        Dim NewFileName, FullFileName As String
        Dim i, iNumber As Integer
        Dim DataTimeNow As DateTime
        FullFileName = ""

        DataTimeNow = System.DateTime.Now
        NewFileName = csPrefixSimData & GetAutoDateTimeName(DataTimeNow) 'new Elrelio file for data without number of points

        ' The current directory is left in the sim data folder, so later relative paths (this
        ' copy, the graph data file, LastPath.txt) land there.
        Directory.SetCurrentDirectory(ApplicationFolder)
        FullFileName = ApplicationFolder & "\" & DefaultFolderSimDotsData

        'If It Does Not Exist Exist, It Will Be Created
        If Not (System.IO.Directory.Exists(FullFileName)) Then
            System.IO.Directory.CreateDirectory(FullFileName)
        End If
        ' Relative to ApplicationFolder, which was made current just above and has just had this
        ' folder created in it.
        Directory.SetCurrentDirectory(DefaultFolderSimDotsData)

        If Flag_ReadOrSave.IndexOf("R") >= 0 Then
            FullFileName &= "\" & BRD_SimDotsFileName
        Else
            FullFileName &= "\" & NewFileName & ".txt"

        End If
        iNumber = FreeFile()
        i = 0
        FileOpen(iNumber, FullFileName, OpenMode.Output)
        PrintLine(iNumber, FullFileName)

        PrintLine(iNumber, "TableSize: " & Me.txtTableSize.Text)   '0

        For i = 1 To CInt(Me.txtTableSize.Text)
            PrintLine(iNumber, "#" & CStr(i) & ",T:" & txt_ArrSD_TimeMS(i).Text & ",W:" & txt_ArrSD_Wgt(i).Text)
        Next i
        FileClose(iNumber)

        If Flag_ReadOrSave.IndexOf("S") >= 0 Then
            ' The copy goes to a fixed name in the current directory and overwrites any earlier
            ' copy.
            System.IO.File.Copy(FullFileName, "Vanto.txt", True)
        End If

    End Sub

    '=============================================================================================
    Private Sub btnSelectSimDotsFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectSimDotsFile.Click
        SelectSimDotsFile()
    End Sub
    Public Sub SelectSimDotsFile()
        SelectFileName()
    End Sub

    ''' <summary>
    ''' Shows an open dialog in the sim data folder with a timestamped default name. On OK it adds
    ''' ".txt" when the name has no dot, loads the file if it exists, and writes the chosen folder
    ''' to LastPath.txt in the current directory. Returns True only on that path.
    ''' </summary>
    Private Function SelectFileName() As Boolean
        Dim Embededfileneme As String = "AutoFileName.txt"
        Dim OpenFileDialog1 As New OpenFileDialog()
        Dim OpenFileName As String, SaveCurrentDirectory As String
        OpenFileName = Embededfileneme
        SaveCurrentDirectory = Directory.GetCurrentDirectory()
        Try
            Dim sCharacters As String
            'Set Current Path to ElrelioSettings

            sCharacters = ""
            Dim tmp1, tmp2, tmp3 As String
            tmp1 = SaveCurrentDirectory & sCharacters
            tmp2 = tmp1
            Directory.SetCurrentDirectory(ApplicationFolder)

            tmp3 = ApplicationFolder & "\" & DefaultFolderSimDotsData
            'If It Does Not Exist Exist, It Will Be Created
            If Not (System.IO.Directory.Exists(tmp3)) Then
                System.IO.Directory.CreateDirectory(tmp3)
            End If
            Directory.SetCurrentDirectory(DefaultFolderSimDotsData)

            OpenFileDialog1.InitialDirectory = tmp3
            Application.DoEvents()
            OpenFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"

            OpenFileDialog1.FilterIndex = 1
            Embededfileneme = "ElrelioData_25Cct2005_222324"
            Dim DataTimeNow As DateTime

            DataTimeNow = System.DateTime.Now
            Embededfileneme = csPrefixSimData & GetAutoDateTimeName(DataTimeNow)
            Dim L1 As Integer = Embededfileneme.Length
            OpenFileDialog1.FileName = Embededfileneme
            OpenFileDialog1.Title = "Select File Name with new simulator's data"

            If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
                Dim point1, iLenTmp As Integer
                tmp1 = OpenFileDialog1.FileName
                point1 = tmp1.LastIndexOf(".")
                If point1 < 0 Then tmp1 &= ".txt"

                If System.IO.File.Exists(tmp1) Then
                    OpenSimFile(tmp1)
                Else
                    Debugger.Break()
                End If

                ' Splits at the last backslash. Example: "C:\a\b.txt" gives the name "b.txt" and
                ' the folder "C:\a\".
                iLenTmp = tmp1.LastIndexOf("\")
                Try
                    Embededfileneme = tmp1.Substring(iLenTmp + 1)
                    tmp1 = tmp1.Substring(0, iLenTmp + 1)
                Catch ex As Exception
                    Me.Text = "Error in SelectFileName"
                    Return False
                End Try

                'write Last Path to a disk file
                Dim sFileNameForLastPath As String = Directory.GetCurrentDirectory & "\LastPath.txt"
                Dim iTmp As Integer
                iTmp = FreeFile()
                FileOpen(iTmp, sFileNameForLastPath, OpenMode.Output)
                ' WriteLine stores the folder as a quoted string.
                WriteLine(iTmp, tmp1)
                FileClose(iTmp)

                Return True

            Else
                tmp1 = tmp2.Replace(",", "")
                Embededfileneme = OpenFileName

                Return False
            End If

        Catch ex As System.Exception
            Debugger.Break()

        End Try

    End Function

    '--------------------------------------------------
    Public Sub OpenSimFile(ByVal PathSimDotsFile As String)
        Dim AR_s() As String
        Dim i, iFreeFile As Integer
        iFreeFile = FreeFile()

        Dim itmp As Integer
        Dim s As String = ""
        Try

            FileOpen(iFreeFile, PathSimDotsFile, OpenMode.Input)    ' Open file

            ' The first line (the path written at save time) is skipped.
            s = LineInput(iFreeFile)   'skeep file name
            s = LineInput(iFreeFile)   'read TableSize
            If s.IndexOf("TableSize:") >= 0 Then
                ' "TableSize:" is 10 characters long, so Substring(10) keeps the number. CInt
                ' accepts the leading space, so "TableSize: 7" gives 7.
                itmp = CInt(s.Substring(10))
                Me.txtTableSize.Text = CStr(itmp)

            Else   'error
                ' The file is closed before exiting, because this path skips the close at the end
                ' of the method.
                FileClose(iFreeFile) ' Close file.
                MessageBox.Show("Sorry, this file has improper structure.", CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            For i = 1 To CInt(Me.txtTableSize.Text)
                s = LineInput(iFreeFile)
                ' Example: "#2,T:10,W:1.5" splits into "#2", "T:10" and "W:1.5". Substring(2)
                ' strips the "T:" and "W:" prefixes, and the dot label box receives "#2" as
                ' written.
                AR_s = s.Split(",")
                Me.txt_ArrSD_DotNumber(i).Text = AR_s(0)
                Me.txt_ArrSD_TimeMS(i).Text = AR_s(1).Substring(2)
                Me.txt_ArrSD_Wgt(i).Text = AR_s(2).Substring(2)
            Next

        Catch ex As Exception
            Debugger.Break()
            MessageBox.Show("Sorry, this file has improper structure.", CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        FileClose(iFreeFile) ' Close file.
    End Sub


    ''' <summary>
    ''' Closing is cancelled and the form is only hidden, so the same instance and its values remain
    ''' for the next time it is shown.
    ''' </summary>
    Private Sub frmSimDotsTable_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Reloads the table from the fixed-name file that SaveSimDots_table_to_File writes when its
    ''' flag contains "R". The folder is created first if missing.
    ''' </summary>
    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        Dim sTmp As String = ""

        Directory.SetCurrentDirectory(ApplicationFolder)

        sTmp = ApplicationFolder & "\" & DefaultFolderSimDotsData

        'If It Does Not Exist Exist, It Will Be Created
        If Not (System.IO.Directory.Exists(sTmp)) Then
            System.IO.Directory.CreateDirectory(sTmp)
        End If
        Directory.SetCurrentDirectory(DefaultFolderSimDotsData)
        sTmp &= "\" & BRD_SimDotsFileName

        Me.OpenSimFile(sTmp)
    End Sub

    ''' <summary>
    ''' Resizes the form for iTmp rows. When the table grows past the stored size, only the new rows
    ''' are requested from the master. Example: stored size 5 and iTmp 8 call Read_SimDotsTable(6,
    ''' 8).
    ''' </summary>
    Public Sub Update_simData(ByVal iTmp As Integer)
        Me.Do_MeHeight(iTmp)
        If iTmp > GlobalConsts.iSDT_SIZE Then
            Master_M_Form.Read_SimDotsTable(GlobalConsts.iSDT_SIZE + 1, iTmp)
        End If

    End Sub

End Class

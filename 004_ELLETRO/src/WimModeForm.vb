' Keeps the container timing values (up and down seconds) and communication values (block size and
' read delay) in text boxes, and stores them in two text files as "Name: value" lines. On load the
' communication file is read first, then the timing file. A missing or unreadable file is
' overwritten with defaults. Every edit is range-checked, and while one box is invalid the other
' three boxes are locked. Weight recalculation and the graph are handed to
' GlobalConsts.Master_M_Form, and closing the window only minimises it.
Option Strict Off
Option Explicit On 

Imports System.IO

Public Class WimModeForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both flags are set together, only from the Read Buffer button and only when a numeric
    ''' last-wheel value is shown. Nothing in this form clears them.
    ''' </summary>
    Friend Flag_ReadBufferByAuto As Boolean = False
    Friend Flag_ReadBufferClicked As Boolean = False
    ''' <summary>
    ''' Timing values that the current weight was computed with. btnRecalculate_Click reads them and
    ''' compares them within 0.0001, but this form never assigns them.
    ''' </summary>
    Friend fTimeUpSecPrev As Single = 0
    Friend fTimeDownSecPrev As Single = 0

    'Timing
    Private ContainerTimeParamFile As String = "ContainerTimeParam.txt"
#Region "Timing"
    ''' <summary>
    ''' The prefix includes the colon and space. GetValueAfter_ compares a line's text up to and
    ''' including ": " with this exact string, so the writer and the reader must use identical
    ''' spacing.
    ''' </summary>
    Private Const csUpTime As String = "UpTime: "
    Private Const csDownTime As String = "DownTime: "
#End Region

    Private ContainerCommParamFile As String = "ContainerCommParam.txt"
#Region "CommParam"
    Private Const csBlockSize As String = "BlockSize: "
    Private Const csDelay As String = "Delay: "
#End Region

    'MAX values for Time and Read Buffer
    Private fMaxTimeUp_sec As Single = 180
    Private fMaxTimeDown_sec As Single = 180
    Private fMaxSizeRead As Single = 3000
    Private fMaxDelay_ms As Single = 1000
    'MIN values for Time and Read Buffer
    Private fMinTimeUp_sec As Single = 0
    Private fMinTimeDown_sec As Single = 0
    Private fMinSizeRead As Single = 1
    Private fMinDelay_ms As Single = 1

#Region "Upon Click button 'Read Buffer from Board'"
    Private Sub btnReadBuffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadBuffer.Click
        If GlobalConsts.IsNumeric2(LbLLastWheel.Text) Then
            Flag_ReadBufferClicked = True
            Flag_ReadBufferByAuto = True
            ' Clearing the weight makes it non-numeric, which forces the next Recalculate to run
            ' even if the timing values are unchanged.
            LbLWgt.Text = ""
            btnReadBuffer.BackColor = Color.White
        Else
            MessageBox.Show("No container detected yet", "Attention!!!")
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Cancelling the close keeps this form instance and its fields alive. The user can only
    ''' minimise it.
    ''' </summary>
    Private Sub WimModeForm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        WindowState = FormWindowState.Minimized
    End Sub

#Region "Re-calculate and save"
    ''' <summary>
    ''' Recalculates only when a timing value differs from its previous value or no numeric weight
    ''' is shown. For example, with a previous value of 0.03 and text "0.030", the difference is 0,
    ''' so the step is skipped if a weight is present.
    ''' </summary>
    Private Sub btnRecalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecalculate.Click
        Dim bIOChanged As Boolean
        Dim bOIChanged As Boolean

        ' Refresh repaints the greyed weight immediately, before the blocking 500 ms delay, so the
        ' user sees it is being recomputed.
        LbLWgt.ForeColor = Color.LightGray
        LbLWgt.Refresh()

        GlobalConsts.Delay(500)

        Const cfVicinityOfZero As Single = 0.0001

        ' If either timing value is non-numeric, nothing is recalculated or saved. Only the colour
        ' is restored.
        If Not GlobalConsts.IsNumeric2(txtTimeUpSec.Text) Or Not GlobalConsts.IsNumeric2(txtTimeDownSec.Text) Then
            LbLWgt.ForeColor = Color.Black
            Exit Sub
        End If
        ' Despite their names, both flags are True when the value is unchanged, that is, when it
        ' is within 0.0001 of the previous value.
        bOIChanged = Math.Abs(CSng(txtTimeUpSec.Text) - fTimeUpSecPrev) < cfVicinityOfZero
        bIOChanged = Math.Abs(CSng(txtTimeDownSec.Text) - fTimeDownSecPrev) < cfVicinityOfZero
        If (bOIChanged And bIOChanged) And GlobalConsts.IsNumeric2(LbLWgt.Text()) Then
            LbLWgt.ForeColor = Color.Black
            Dim sErrMsg As String = "'" + GrTimeUp_sec.Text + "'"
            sErrMsg += " and '" + GrTimeDown_sec.Text
            sErrMsg += "’ not changed – no recalculation required,"
            sErrMsg += " as the weight result already corresponds to current Timing parameters."
            MessageBox.Show(sErrMsg, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' The weight is computed first and the timing text is saved afterwards, so the file
            ' matches the values behind the displayed weight.
            GlobalConsts.Master_M_Form.Do_FinalWgt() : SaveToFileContainerTimeParam() : LbLWgt.ForeColor = Color.Black
        End If
    End Sub
#End Region

#Region "Click button 'Show Graph'"
    Private Sub ShowContainerGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGraph.Click
        GlobalConsts.Master_M_Form.ShowContainerGraph("TotalBuffer2.txt")
    End Sub
#End Region

#Region "Container Timing"
    ''' <summary>
    ''' When the file is missing, defaults are only written to the file. The text boxes keep
    ''' whatever they already show.
    ''' </summary>
    Public Sub ReadContainerTimeParam()
        If File.Exists(ContainerTimeParamFile) Then
            ReadFromFileContainerTimeParam()
        Else
            DoDefaultContainerTimeParam()
        End If
    End Sub

    ''' <summary>
    ''' Reads exactly two lines in a fixed order, UpTime then DownTime. A wrong name, a non-numeric
    ''' value or a missing line marks an error, and the file is then rewritten with defaults. A line
    ''' that was read successfully still stays in its text box.
    ''' </summary>
    Public Sub ReadFromFileContainerTimeParam()
        Dim iFL As Integer
        Dim sValue As String
        Dim sErrMsg As String = ""

        iFL = FreeFile()
        sValue = ""

        Try
            Const sDefaultTimeUpSec As String = "0.03"
            Const sDefaultTimeDownSec As String = "0.4"
            Dim index As Integer = -1
            Const sNA As String = "_"

            ' Assigning the text boxes below raises TextChanged, which runs range validation on
            ' the loaded values.
            FileOpen(iFL, ContainerTimeParamFile, OpenMode.Input)
            sValue = GetValueAfter_(iFL, csUpTime)
            If sValue <> "" Then
                txtTimeUpSec.Text = sValue
            Else
                sErrMsg = "X"
            End If
            sValue = GetValueAfter_(iFL, csDownTime)
            If sValue <> "" Then
                txtTimeDownSec.Text = sValue
            Else
                sErrMsg = "X"
            End If
        Catch ex As Exception
            sErrMsg = "XX"
        End Try
        ' Placed outside the Try so the channel is closed on both the success path and the error
        ' path.
        FileClose(iFL)
        If sErrMsg <> "" Then
            MessageBox.Show("ggg", "hhhh", MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning)
            DoDefaultContainerTimeParam()
        End If
    End Sub

    ''' <summary>
    ''' Writes the defaults 0.03 and 0.4 seconds. A failure shows no message and only calls
    ''' Debugger.Break.
    ''' </summary>
    Public Sub DoDefaultContainerTimeParam()
        Dim iFL As Integer

        iFL = FreeFile()
        Try
            FileOpen(iFL, ContainerTimeParamFile, OpenMode.Output)
            PrintLine(iFL, csUpTime + "0.03")

            PrintLine(iFL, csDownTime + "0.4")

            FileClose(iFL)
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Checks only that the values are numeric. Range checks are done in the TextChanged handlers.
    ''' </summary>
    Public Sub SaveToFileContainerTimeParam()
        Dim iFL As Integer

        iFL = FreeFile()
        Try
            If Not GlobalConsts.IsNumeric2(txtTimeUpSec.Text) Then Exit Sub
            If Not GlobalConsts.IsNumeric2(txtTimeDownSec.Text) Then Exit Sub
            FileOpen(iFL, ContainerTimeParamFile, OpenMode.Output)
            PrintLine(iFL, csUpTime + txtTimeUpSec.Text)
            PrintLine(iFL, csDownTime + txtTimeDownSec.Text)
            FileClose(iFL)
        Catch ex As Exception
            FileClose(iFL)
            MessageBox.Show(ex.Message, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
#End Region

#Region "Container Comm Param"
    ''' <summary>
    ''' Same pattern as the timing file: a missing file gets defaults of 2000 and 50, and the text
    ''' boxes are left as they are.
    ''' </summary>
    Public Sub ReadContainerCommParam()
        If File.Exists(ContainerCommParamFile) Then
            ReadFromFileContainerCommParam()
        Else
            DoDefaultContainerCommParam()
        End If
    End Sub

    ''' <summary>
    ''' Expects BlockSize on the first line and Delay on the second, and handles errors the same way
    ''' as the timing reader.
    ''' </summary>
    Public Sub ReadFromFileContainerCommParam()
        Dim iFL As Integer
        Dim sValue As String
        Dim sErrMsg As String = ""

        iFL = FreeFile()
        sValue = ""

        Try
            Const sDefaultBlockSize As String = "2000"
            Const sDefaultDelayRead As String = "50"
            Dim index As Integer = -1
            Const sNA As String = "_"

            FileOpen(iFL, ContainerCommParamFile, OpenMode.Input)
            sValue = GetValueAfter_(iFL, csBlockSize)
            If sValue <> "" Then
                txtSizeRead.Text = sValue
            Else
                sErrMsg = "X"
            End If
            sValue = GetValueAfter_(iFL, csDelay)
            If sValue <> "" Then
                txtDelayRead.Text = sValue
            Else
                sErrMsg = "X"
            End If
        Catch ex As Exception
            sErrMsg = "XX"
        End Try
        FileClose(iFL)
        If sErrMsg <> "" Then
            MessageBox.Show("", "", MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning)
            DoDefaultContainerCommParam()
        End If
    End Sub

    Public Sub DoDefaultContainerCommParam()
        Dim iFL As Integer

        iFL = FreeFile()
        Try
            FileOpen(iFL, ContainerCommParamFile, OpenMode.Output)
            PrintLine(iFL, csBlockSize + "2000")

            PrintLine(iFL, csDelay + "50")

            FileClose(iFL)
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Saves only when both values are numeric. Write errors go to Debugger.Break with no message.
    ''' </summary>
    Public Sub SaveToFileContainerCommParam()
        Dim iFL As Integer

        iFL = FreeFile()
        Try
            If Not GlobalConsts.IsNumeric2(txtSizeRead.Text) Then Exit Sub
            If Not GlobalConsts.IsNumeric2(txtDelayRead.Text) Then Exit Sub
            FileOpen(iFL, ContainerCommParamFile, OpenMode.Output)
            PrintLine(iFL, csBlockSize + txtSizeRead.Text)
            PrintLine(iFL, csDelay + txtDelayRead.Text)
            FileClose(iFL)
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Consumes the next line of the open channel, so the order of calls must match the line order
    ''' in the file. For example, for "UpTime: 0.03", IndexOf gives 6, index becomes 8, the first 8
    ''' characters equal "UpTime: ", and "0.03" is returned. A line with no ": " gives index 1 and
    ''' returns "". LineInput at end of file throws, and the callers catch it.
    ''' </summary>
    Public Function GetValueAfter_(ByVal iFL As Integer, ByVal name As String) As String
        Dim index As Integer = -1
        Dim sRead As String = LineInput(iFL)

        index = sRead.IndexOf(": ") + 2
        If index >= 2 Then
            If sRead.Substring(0, index) = name Then
                sRead = sRead.Substring(index)
                If GlobalConsts.IsNumeric2(sRead) Then
                    Return sRead
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function

    Private Sub WimModeForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReadContainerCommParam()
        ReadContainerTimeParam()
        ' The group title takes its unit text from the master form's weight label.
        GrFinalWeight.Text = "Weight (" & GlobalConsts.Master_M_Form.lblUnitNameWGT.Text & ")"
    End Sub

#Region "Inavlid value for TEXTBOXES"
    ''' <summary>
    ''' Ctrl+V toggles the communication group, and the Read Buffer button, the time label and the
    ''' missing-data group follow its visibility.
    ''' </summary>
    Private Sub Control_Key_I(ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.Control) Then
            Select Case (e.KeyCode)
                Case Keys.V
                    GrCommunicationParameters.Visible = Not GrCommunicationParameters.Visible
                    btnReadBuffer.Visible = GrCommunicationParameters.Visible
                    LbLOnePointTimeMS.Visible = GrCommunicationParameters.Visible
                    GrMissingData.Visible = GrCommunicationParameters.Visible
            End Select
        End If
    End Sub

    Private Sub WimModeForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Control_Key_I(e)
    End Sub

    ''' <summary>
    ''' The error label is the validity result: an empty label means valid, and Blok_All_Controls
    ''' receives that. For example, txtSizeRead "0" against a minimum of 1 gives an out-of-range
    ''' message, and the other boxes are locked. The Catch covers a CSng conversion failure on
    ''' numeric-looking text.
    ''' </summary>
    Public Sub IsTxBxValid(ByVal sender As TextBox, ByVal fMin As Single, ByVal fMax As Single)
        Dim fValue As Single
        Try
            If GlobalConsts.IsNumeric2(sender.Text) Then
                ' The value is range-tested unrounded: "0.03" passes, "180.4" and "-0.4" fail.
                fValue = CSng(sender.Text)
                If fValue < fMin Or fValue > fMax Then
                    sender.BackColor = Color.Yellow
                    sender.Focus()
                    LbLErrMessage.Text = "Invalid Data: number out of range [" _
                         & CStr(fMin) + ", " + CStr(fMax) + "]"
                Else
                    LbLErrMessage.Text = ""
                End If
            Else
                LbLErrMessage.Text = "Invalid Data"
            End If
        Catch
            LbLErrMessage.Text = "Invalid Data"
        End Try
        ' On every invalid path the label is non-empty, so the box is locked and coloured,
        ' including when the text is non-numeric.
        Blok_All_Controls(sender, LbLErrMessage.Text = "")
    End Sub

    ''' <summary>
    ''' FT True enables all four boxes. FT False disables every box except the sender, which is
    ''' re-enabled afterwards because it may be one of the four. The sender also gets focus so the
    ''' user can correct it.
    ''' </summary>
    Public Sub Blok_All_Controls(ByVal sender As TextBox, ByVal FT As Boolean)
        If FT = False Then
            sender.BackColor = Color.Yellow
            sender.ForeColor = Color.Red

        Else
            sender.BackColor = Color.White : sender.ForeColor = Color.Black
        End If
        txtTimeUpSec.Enabled = FT
        txtTimeDownSec.Enabled = FT
        txtSizeRead.Enabled = FT
        txtDelayRead.Enabled = FT
        sender.Enabled = True
        sender.Focus()
    End Sub

    ''' <summary>
    ''' These handlers also fire when the load routines assign text, so loaded values are validated
    ''' as well.
    ''' </summary>
    Private Sub txtTimeUpSec_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeUpSec.TextChanged
        IsTxBxValid(txtTimeUpSec, fMinTimeUp_sec, fMaxTimeUp_sec)
    End Sub

    Private Sub txtTimeDownSec_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeDownSec.TextChanged
        IsTxBxValid(txtTimeDownSec, fMinTimeDown_sec, fMaxTimeDown_sec)
    End Sub

    Private Sub txtSizeRead_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSizeRead.TextChanged
        IsTxBxValid(txtSizeRead, fMinSizeRead, fMaxSizeRead)
    End Sub

    Private Sub txtDelayRead_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelayRead.TextChanged
        IsTxBxValid(txtDelayRead, fMinDelay_ms, fMaxDelay_ms)
    End Sub
#End Region

End Class

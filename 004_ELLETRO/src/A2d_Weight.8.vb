' Saves the captured weight readings to a header-plus-data text file under DATA, then reopens it
' in binary mode to write the reading count into a space-filled placeholder left in the header.
' Reads and writes the weighing thresholds in a comma-separated config file, writing defaults
' first when the file is absent or unreadable. Each LostFocus handler re-validates and saves the
' thresholds. Before the main loop starts, the serial port is closed and reopened; the Closing
' handler asks for confirmation and then ends the application.
Option Explicit On
Imports System.ComponentModel
Imports IMSSwitch
Imports System.IO.Ports
Imports System.Threading

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    Private Const csNumberOfreadings As String = "NumberOfreadings"
    Private Const csEnd_Date_Time As String = "End Date Time: "
    Private Const csStart_Date_Time As String = "Start Date Time: "

    ''' <summary>
    ''' Assigned to ToolTip.AutoPopDelay, which is in milliseconds, so each tip stays up for 5
    ''' seconds.
    ''' </summary>
    Private Const cSR5000 As Integer = 5000   '5 sec



    ''' <summary>
    ''' Only used to log when the row index passes it; the save loop still writes every row up to
    ''' LastIndex.
    ''' </summary>
    Private Const cFastModeBlockSize As Integer = 20000


    '*******************************************************************
    'Start: Make A2D folder if neccessary
    '*******************************************************************
    Friend Sub SaveToFileOriginal(ByVal Continuation_ms As Integer)
        ' SaveToFileOriginal writes the header with a blank count, appends every rd block while
        ' adding up its readings, closes the file, then reopens it in binary mode to overwrite the
        ' blank with the total.
        Dim j As Long
        Dim nLineStart As Long
        Dim f_num As Integer
        Dim i As Integer
        Dim temp_str As String

        Try
            'GetFileName 
            GlobalConsts.cFileName_tmpPath = GlobalConsts.Appldir & "\DATA\"   '11/21/2008
            GlobalConsts.cFileName_tmp = GlobalConsts.cFileName_tmpPath & "FileName.tmp"

            If Not System.IO.Directory.Exists(GlobalConsts.cFileName_tmpPath) Then  'added 7/14/2008
                System.IO.Directory.CreateDirectory(GlobalConsts.cFileName_tmpPath)
            End If

            ' The same file number is reused for the binary reopen after the first FileClose.
            f_num = FreeFile()
            ' OpenMode.Output truncates an existing FileName.tmp, so each save replaces the
            ' previous one.
            FileOpen(f_num, GlobalConsts.cFileName_tmp, OpenMode.Output)

            'Write Header
            PrintLine(f_num, csStart_Date_Time & GlobalConsts.Get_Date_Time_string(StartDateTime))
            PrintLine(f_num, csEnd_Date_Time & GlobalConsts.Get_Date_Time_string(EndDateTime))
            PrintLine(f_num, "Resolution_factor: " & Resolution_Factor)
            PrintLine(f_num, "Unit: " & Me.LbLUnitIn.Text)
            PrintLine(f_num, "Continuation_ms: " & Continuation_ms & " / " & gCard_Timer_value_ms2)

            PrintLine(f_num, "m_strMinWgtIN:, " & Me.txtMinWgtIN.Text)
            PrintLine(f_num, "m_strMinWgtOUT:, " & Me.txtMinWgtOUT.Text)
            PrintLine(f_num, "Reserve:, " & Me.CbxEffectiveRate.Text)
            ' Line breaks in the note become spaces so the note fits on one header line. The
            ' textbox is updated too, so it shows what was written.
            temp_str = Me.txtUsersNote.Text
            If temp_str.IndexOf(vbCrLf) >= 0 Then
                temp_str = temp_str.Replace(vbCrLf, " ")
                Me.txtUsersNote.Text = temp_str
            End If
            PrintLine(f_num, "User’s MONITOR notes: " & Me.txtUsersNote.Text)  'my remember -which Mode
            PrintLine(f_num, "Filter1:, " & Me.LbLFilter1D.Text)
            ' When the second filter is off, the Decimator and Filter2 rows are still written as
            ' N/A, so the header keeps the same rows either way.
            If ChkFilter2.Checked() Then
                PrintLine(f_num, "Decimator:, " & Me.LbLDecimatorD.Text)
                PrintLine(f_num, "Filter2:, " & Me.LbLFilter2D.Text)
            Else
                PrintLine(f_num, "Decimator:, " & "N/A ")
                PrintLine(f_num, "Filter2:, " & " N/A ")
            End If
            ' The placeholder is "NumberOfreadings," followed by 13 spaces. The search matches the
            ' comma and the first space, which leaves 12 spaces for the count.
            PrintLine(f_num, "NumberOfreadings," & "             ")
            PrintLine(f_num, "==============")

            'Write raw data to file
            ProgressBar0.Visible = True
            ' The maximum matches the loop's upper bound, so the Value set on each pass stays
            ' within 0..LastIndex.
            ProgressBar0.Maximum = LastIndex
            ProgressBar0.Text = "Data are saving to file"

            ' Each rd block can hold several readings, each ending in vbCr. The block is written
            ' unchanged while its vbCr count is added to NumberOf_Wgt, which is not reset in this
            ' method.
            For i = 0 To LastIndex    '8/12/2008 
                If i > cFastModeBlockSize Then
                    Print_Log_A2D_Wgt("SaveToFileOriginal() i > cFastModeBlockSize")
                End If

                '1. Calculate the number of readings
                NumberOf_Wgt = NumberOf_Wgt + GetNumberOfstrings(rd(i), vbCr)
                '2. 
                Print(f_num, rd(i))
                Me.ProgressBar0.Value = i
                ' Lets the form repaint the progress bar and handle input while a long save runs.
                Application.DoEvents()
            Next i

            ProgressBar0.Visible = False
            '3. 
            PrintLine(f_num, "Total: ", NumberOf_Wgt)
            ' The text-mode handle must be closed before the same number is reopened in binary
            ' mode.
            FileClose(f_num)
            If NumberOf_Wgt = 0 Then
            End If
            '4: write NumberOf_Wgt
            Dim dummy As String

            ' FileGet in Binary mode reads as many characters as dummy already holds, so dummy is
            ' sized to the whole file and the window searched for the count placeholder covers it.
            dummy = New String(" "c, CInt(FileLen(GlobalConsts.cFileName_tmp)))
            ' Binary mode lets FilePut overwrite bytes in place without rewriting the rest of the
            ' file.
            FileOpen(f_num, GlobalConsts.cFileName_tmp, OpenMode.Binary)
            ' Reads from byte 1 onward, so the "NumberOfreadings" header line is found wherever
            ' the header lines above it leave it.
            FileGet(f_num, dummy, 1, False)
            j = dummy.IndexOf(csNumberOfreadings & ", ")
            If j >= 0 Then
                ' Offsets from IndexOf are relative to the window, so adding 1 turns them back
                ' into a file position. The count overwrites the spaces that follow
                ' "NumberOfreadings, ".
                nLineStart = j + "NumberOfreadings, ".Length + 1
                ' For example, a match at j = 300 writes at 300 + 18 + 1 = 319. A count of 4521
                ' fills 4 of the 12 spaces and the other 8 stay as trailing spaces.
                FilePut(f_num, NumberOf_Wgt.ToString, nLineStart, False)
            Else
                'err
                System.Diagnostics.Debugger.Break()
            End If
            FileClose(f_num)

        Catch ex As Exception
            System.Diagnostics.Debugger.Break()
        End Try

    End Sub

    ''' <summary>
    ''' Ignored until Activated_form_Flag is set, so text assigned while the form loads is not
    ''' checked. Not_number_test returns True for a valid number. A value above cMaxLoadApplied is
    ''' also flagged and turned yellow. The message is kept in txt_Diff_ErrMsg, and Blok_AllTxtBoxes
    ''' gets the same flag.
    ''' </summary>
    Private Sub txtDiderLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Activated_form_Flag = False Then
            Exit Sub
        End If

        Dim max_limit As Single

        Try
            'check decimals
            txt_Diff_Invalid_flag = Not Not_number_test(sender)
            If Not txt_Diff_Invalid_flag Then
                ' sender is an Object, so .text is late-bound and converted to Single. A
                ' conversion failure falls into the Catch, which marks the box invalid in the same
                ' way.
                max_limit = sender.text
                If max_limit > cMaxLoadApplied Then
                    txt_Diff_Invalid_flag = True
                    sender.BackColor = Color.Yellow
                    LbLErrorMessage.Text = "Value must be less than " & cMaxLoadApplied
                End If
            Else
                LbLErrorMessage.Text = "Invalid Data"
            End If
            txt_Diff_ErrMsg = LbLErrorMessage.Text
            'validate other text boxes
            Blok_AllTxtBoxes(sender, txt_Diff_Invalid_flag)
        Catch ex As Exception
            txt_Diff_Invalid_flag = True
            LbLErrorMessage.Text = "Invalid Data"
            txt_Diff_ErrMsg = LbLErrorMessage.Text
            'block others
            Blok_AllTxtBoxes(sender, txt_Diff_Invalid_flag)
        End Try
    End Sub

    ''' <summary>
    ''' Closing the port first means Open always starts from a closed port, whether or not it was
    ''' open. Failures inside the main-loop block are only logged; failures opening the port are
    ''' logged and also passed to CommunicationTest with code 7.
    ''' </summary>
    Private Sub do_A2D_WGT_with_Options()
        Dim ret As Integer

        Try

            m_CommPort.Close()
            ' Set before the port opens; the Closing handler clears it once exit is confirmed.
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            Dim strDescription As String = ""

            Try
                iLoopPlace = 0

                'reset variables

                'Do work in Fast mode
                iError_counter = 0

                Print_Log_A2D_Wgt("Start Application: ")
                Print_SerNumber_to_ErrorLogFile("Board Ser. Number:  " & LbLSerialNumberD.Text)

                'no need show
                LbLStability.Visible = False
                LbLSerialNumberD.Visible = False
                GrLoopTime.Visible = False

                'option to continue measurments
                iFlag_Show_Details4Garlevik = 0

                Do_mainLoop()   'loop is running

                ' The timer is enabled only after Do_mainLoop returns without an exception.
                TimerMainLoop.Enabled = True

            Catch ex As Exception
                ret = 3
                Print_Log_A2D_Wgt("Main loop ex.msg = " & ex.Message)
            End Try

        Catch ex As Exception

            ret = 4
            Print_Log_A2D_Wgt("After Loop2 ex.msg = " & ex.Message)
            CommunicationTest(7, ex)
        End Try
    End Sub

    '==================================================================

    Private Sub Init_ToolTip()

        ' Initialize all the text strings for the ToolTips. 
        LbLErrorMessage.Text = ""

        ' Set up the controls ToolTip.
        toolTip1.AutoPopDelay = Me.cSR5000   '5
        ' A tip appears after 100 ms and moves to another control after 50 ms. ShowAlways shows
        ' tips even when the form is not active.
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = 50
        toolTip1.ShowAlways = True

        toolTip1.SetToolTip(Me.txtMinWgtIN, "Specify the minimum weight value indicating that an object is on scale")
        toolTip1.SetToolTip(Me.txtMinWgtOUT, "Specify the minimum weight value indicating that an object is STILL on scale")
        toolTip1.SetToolTip(Me.txtAutoStopTime, "Specify time for forced termination in case 'Stop' is not clicked")

        toolTip1.SetToolTip(Me.btnStart, "Click to start Fast Mode sampling")
        toolTip1.SetToolTip(Me.btnStop, "Click to Stop Fast Mode sampling immediately")

        btnShowHistGraph.Text = "Show History Graph"
        ' An empty string removes any tooltip from this combo box.
        toolTip1.SetToolTip(Me.CbxEffectiveRate, "")

    End Sub

    Private Sub A2d_Weight_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' If WarningBeforeExit returns False, the close is cancelled. Otherwise the flag is
        ' cleared before End_Application runs.
        If Not WarningBeforeExit() Then
            e.Cancel = True
        Else
            A2D_WGT_Flag = False
            End_Application()
        End If

    End Sub

    '***************************************************************************************
    'String Count Number 
    '***************************************************************************************
    Private Function GetNumberOfstrings(ByVal src As String, ByVal str As String) As Integer
        ' Counts occurrences of str in src, resuming one character after each match, so
        ' overlapping matches count: "aaa" searched for "aa" gives 2. Empty input returns 0, and
        ' an exception also returns 0 because nothing has been assigned by then.
        Dim j As Integer
        Dim nCount As Integer
        Dim nSrc_Length As Integer
        Dim nStr_Length As Integer
        Dim nLinePos As Integer

        Try
            ' Comparing a String with Nothing in VB is True for both null and "", so this check
            ' alone returns 0 for either.
            If src = Nothing Then
                GetNumberOfstrings = 0
                Exit Function
            End If

            nSrc_Length = src.Length
            nStr_Length = str.Length

            If nSrc_Length = 0 Then
                GetNumberOfstrings = 0
                Exit Function
            End If

            If nStr_Length = 0 Then
                GetNumberOfstrings = 0
                Exit Function
            End If
            j = 0
            nLinePos = 0
            While (nLinePos >= 0)

                ' The search starts at index 0, so a separator at position 0 is counted. For
                ' example "12\r34\r" gives 2, and "\r12" gives 1.
                nLinePos = src.IndexOf(str, j)
                If nLinePos = -1 Then
                    Exit While
                End If
                nCount = nCount + 1
                j = nLinePos + 1
            End While

            GetNumberOfstrings = nCount

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' The first line (a file path) is read and discarded. Each Input pair then reads a label into
    ''' str_tmp followed by its value, in the order the save routines write them: IN, OUT, Auto
    ''' Stop, Differential, Unit, then the trailing IMS token.
    ''' </summary>
    Private Sub LoadConfigFile_LWM()
        Dim filenum As Integer
        Dim dir_name, str_tmp As String
        Dim str2 As String

LoadConfigFile:
        Try

            ' When the file is missing, defaults are written and the GoTo reruns the whole read.
            ' On a read error, a message is shown, the file is closed, defaults are rewritten and
            ' the read is retried.
            If System.IO.File.Exists(LWM_Config_txt) Then

                filenum = FreeFile()
                FileOpen(filenum, LWM_Config_txt, OpenMode.Input)
                str2 = LineInput(filenum)

                dir_name = System.IO.Directory.GetCurrentDirectory
                If System.IO.File.Exists(dir_name) Then
                Else
                End If

                Input(filenum, str_tmp)
                Input(filenum, fIN_Threshold)

                Input(filenum, str_tmp)
                Input(filenum, fOUT_Threshold)

                Input(filenum, str_tmp)
                Input(filenum, fAuto_Stop_After)

                Input(filenum, str_tmp)
                Input(filenum, fDifferential_Limit)

                Input(filenum, str_tmp)
                Input(filenum, sUnit)

                Input(filenum, str_tmp)

                FileClose(filenum)

                'Show values from config file
                txtMinWgtIN.Text = fIN_Threshold
                txtMinWgtOUT.Text = fOUT_Threshold
                txtAutoStopTime.Text = fAuto_Stop_After
                LbLUnitIn.Text = sUnit
                LbLUnitOut.Text = sUnit
                lblUnitNameWGT.Text = sUnit
            Else
                'Save DEFAULT config file
                SaveConfigDefault()
                GoTo LoadConfigFile
            End If
        Catch ex As Exception
            MessageBox.Show(Err.Description.ToString(), "Error during reading Config file: " & LWM_Config_txt, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            FileClose(filenum)
            SaveConfigDefault()
            GoTo LoadConfigFile
        End Try
    End Sub

    ''' <summary>
    ''' Writes the same layout that LoadConfigFile_LWM reads: zero thresholds, 5 for auto stop, 0
    ''' differential, and the unit from Cbx_Unit. FileOpen sits before the Try, so an open failure
    ''' goes to the caller.
    ''' </summary>
    Private Sub SaveConfigDefault()
        Dim filenum As Integer
        filenum = FreeFile()
        FileOpen(filenum, LWM_Config_txt, OpenMode.Output)

        Try
            PrintLine(filenum, LWM_Config_txt)
            PrintLine(filenum, "IN Threshold, " & "0")
            PrintLine(filenum, "OUT Threshold, " & "0")
            PrintLine(filenum, "Auto Stop After, " & "5 ")
            PrintLine(filenum, "Differential Limit, " & "0")
            PrintLine(filenum, "Unit, " & Me.Cbx_Unit.Text)
            PrintLine(filenum, "IMS")
            FileClose(filenum)

        Catch er As Exception
            MessageBox.Show("Error in SaveConfigDefault  " & er.ToString)
        End Try
    End Sub

    Private Sub btnZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZero.Click
        Click__Zero()
    End Sub

    ''' <summary>
    ''' Nothing is written while an error message is showing, while any of the three boxes is not
    ''' numeric, or while auto stop is outside iMinAutoStop..iMaxAutoStop. Otherwise the file is
    ''' written only when a value differs from its stored field by more than 0.00001, so stored 2.5
    ''' against text "2.50" writes nothing.
    ''' </summary>
    Private Sub SaveConfigFile_LWM(ByVal s As String)
        Dim filenum As Integer
        Dim bToSave As Boolean
        Static iSave_Counter As Integer
        Dim ut1 As Single  'temp res.

        If LbLErrorMessage.Text.Trim <> "" Then
            Exit Sub
        End If

        If Not Not_number_test(Me.txtAutoStopTime) Then
            Exit Sub
        End If
        ut1 = Convert.ToSingle(Me.txtAutoStopTime.Text)
        If ut1 < iMinAutoStop Or ut1 > iMaxAutoStop Then
            Exit Sub
        End If


        If Not Not_number_test(Me.txtMinWgtIN) Then
            Exit Sub
        End If
        If Not Not_number_test(Me.txtMinWgtOUT) Then
            Exit Sub
        End If

        bToSave = False
        If Math.Abs(fIN_Threshold - CSng(Me.txtMinWgtIN.Text)) > 0.00001 Then
            bToSave = True
        Else
            If Math.Abs(fOUT_Threshold - CSng(Me.txtMinWgtOUT.Text)) > 0.00001 Then
                bToSave = True
            Else
                If Math.Abs(fAuto_Stop_After - CSng(Me.txtAutoStopTime.Text)) > 0.00001 Then
                    bToSave = True
                Else
                    ' Reached only when all three values match, so the routine leaves without
                    ' writing.
                    If Not bToSave Then
                        Exit Sub
                    End If
                End If
            End If
        End If


        Try
            ' Static, so it keeps counting writes across calls.
            iSave_Counter = iSave_Counter + 1

            ' The fields are updated from the text before the file is written, so the next
            ' comparison uses these values.
            fIN_Threshold = Me.txtMinWgtIN.Text
            fOUT_Threshold = Me.txtMinWgtOUT.Text
            fAuto_Stop_After = Me.txtAutoStopTime.Text

            filenum = FreeFile()
            FileOpen(filenum, LWM_Config_txt, OpenMode.Output)

            PrintLine(filenum, LWM_Config_txt)
            PrintLine(filenum, "IN Threshold, " & Me.txtMinWgtIN.Text)
            PrintLine(filenum, "OUT Threshold, " & Me.txtMinWgtOUT.Text)
            PrintLine(filenum, "Auto Stop After, " & Me.txtAutoStopTime.Text)
            ' The differential limit is always saved as 0 here, whatever fDifferential_Limit
            ' holds.
            PrintLine(filenum, "Differential Limit, 0")
            PrintLine(filenum, "Unit, " & Me.Cbx_Unit.Text)
            PrintLine(filenum, "IMS")
            FileClose(filenum)
        Catch ex As Exception
            MessageBox.Show(Err.Description.ToString(), "Error during reading Config file: " & LWM_Config_txt, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            FileClose(filenum)
        End Try
    End Sub

    Private Sub txtDifferLimit_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveConfigFile_LWM(sender.Name)
    End Sub

    ''' <summary>
    ''' The save validates and compares all three fields, whichever box lost focus.
    ''' </summary>
    Private Sub txtMinWgtIN_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinWgtIN.LostFocus
        SaveConfigFile_LWM(sender.Name)
    End Sub

    Private Sub txtMinWgtOUT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinWgtOUT.LostFocus
        SaveConfigFile_LWM(sender.Name)
    End Sub

    Private Sub txtAutoStopTime_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAutoStopTime.LostFocus
        SaveConfigFile_LWM(sender.Name)
    End Sub


    '*************************************************
    'Function holds Original command string
    'Command can be multi-symbols 'TxRx mode
    'Fuction return string
    '*************************************************
    Private Function Get_Response_From_LCIC_old(ByVal CommandString As String, _
        ByVal ResponseLength As Integer, ByRef ResponseString As String) As Boolean
        ' Reopens the port, sends the command, waits a fixed 1250 ms, reads ResponseLength and
        ' returns the port's input string. A write or read failure still returns True with an
        ' empty response; only a failure to reopen the port returns False.
        Try

            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            Dim Ret As Long
            Ret = 0

            Try
                m_CommPort.WriteCOM(CommandString)
                System.Threading.Thread.Sleep(1250)
                Ret = m_CommPort.ReadCOM(ResponseLength)
                ResponseString = m_CommPort.InputStreamString

                Return True
            Catch ex As Exception
                ResponseString = ""
                Return True
            End Try

        Catch ex As Exception
            ResponseString = ""
            Return False
        End Try
    End Function

End Class

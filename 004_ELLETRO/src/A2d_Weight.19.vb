' Converts a data-logger text file into history-graph text files and holds smaller form helpers: a
' board version check, shrinking fonts to fit labels, a cycling progress bar, reading a
' calibration name from the board, parsing a fast-mode time, an A2D status query over the serial
' port, note-length validation and port reopening. The save routine reads the logger file twice.
' The first pass looks at the tail to choose a window size. The second pass writes a full weight
' file, a thinned "Prev" file built by Print_Window_To_Prev_File, and an optional temperature
' file. Form fields such as iRT_W_Counter, iRT_T_Counter, the show-again flags and m_CommPort
' carry state between these routines and the rest of the form.
Imports System
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32   ' Must be included to access the Registry objects.
Imports System.Threading

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.OleDb
Imports AxMSCommLib
Imports SDMan

Imports System.Runtime.InteropServices
Imports JalveVex.Win.Widgets
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Lines containing " w" are weight samples and lines containing " T" are temperature samples.
    ''' In both, the first token is the sample number and the last token before the marker is the
    ''' value. The W file gets every weight line, the Prev file gets either every line or two lines
    ''' per window, and the T file is written only when iRT_T_Counter exceeds 10.
    ''' </summary>
    Public Sub Save_Data_Logger_As_History_Graph_Format(ByVal CopyDL_File As String, ByVal DL_as_W_HisFormatFile As String, _
                             ByVal DL_as_Prev_HisFormatFile As String, ByVal DL_as_T_HisFormatFile As String)
        ' This is the default window size, kept when the last sample number is below cSR4000 or
        ' cannot be parsed.
        Dim iCardSamplingRate As Integer = cSR200
        Dim sKeyWord As String
        Dim FlagLess_Then_11_Weight_Samples As Boolean
        Dim iVerticalOrHorizonalDataW_HisFormatFileNumber As Integer
        Dim iVerticalOrHorizonalDataDL_as_W_HisFormatFileNumber As Integer
        Dim iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber As Integer
        Dim iVerticalOrHorizonalDataDL_as_T_HisFormatFileNumber As Integer

        Dim iPositonDotWgtValOrTempInString As Integer = -1
        Dim LogBinFileNameLength As Long
        Dim sUsersNote As String
        Dim sShow_again_msg As String = ""
        Dim sOne_Line As String
        Dim sMultiline_msg As String
        Dim Answr As DialogResult
        Dim Answrr As DialogResult

        Dim sLine2Parse As String
        Dim iPosLeftBracket As Integer
        Dim iPosSlash As Integer

        Dim iLineNuberInHistoryWeightFile As Integer
        Dim iFlagEndOfFileCopyDataLogger As Boolean

        Dim sWork As String
        Dim iLast_lowest_Weight_Sample As Integer
        Dim iLast_Highest_Weight_Sample As Integer
        Dim fWeight_of_Last_Highest_Sample As Single
        Dim fWeight_of_Last_Lowest_Sample2 As Single
        Dim fPrev_Highest_Weight_Value As Single
        Dim fWorkHistoryWeightValue_From_Sub_WeightFile As Single
        Dim iCounter_History_and_T_and_W_Graphs As Integer
        Dim iCounterWgtSampl_in_4_W_Files As Integer = 0
        Dim iCounterPreviousWgtSampl_in_4_W_Files As Integer
        Dim iVerticalOrHorizonalDataOldNumberOfSamplesInLogFiles As Integer
        Dim sTime_stamp_m As String
        Dim sTime_stamp_mm_ss_m As String
        Dim sWork_coeff As String
        Dim sWork_End As String
        Dim icounter_Temperature_Samples As Integer
        Dim sFileNameHistoryWeight As String

        FlagLess_Then_11_Weight_Samples = False
        ' This tail is appended to the warnings only when the graph form exists, because only then
        ' is a Yes/No box shown.
        sShow_again_msg = sShow_again_msg + vbLf + vbCr + "Click 'Yes' if you want to get this message again if this situation still persists on the next 'Copy'."
        sShow_again_msg = sShow_again_msg + vbLf + vbCr + "Click 'No' if you don't want to get this message again."
        sShow_again_msg = sShow_again_msg + vbLf + vbCr

        ' open DL history file and find last weight in data logeer file
        Try
            If Not System.IO.File.Exists(CopyDL_File) Then
                Exit Sub
            End If

            LogBinFileNameLength = FileLen(CopyDL_File)
            iVerticalOrHorizonalDataW_HisFormatFileNumber = FreeFile()

            FileOpen(iVerticalOrHorizonalDataW_HisFormatFileNumber, CopyDL_File, OpenMode.Input)

            ' Seeking near the end keeps the tail scan short. After the loop, sLine2Parse holds
            ' the file's last line, whatever the marker search found.
            Seek(iVerticalOrHorizonalDataW_HisFormatFileNumber, LogBinFileNameLength - 100)

            Do Until EOF(iVerticalOrHorizonalDataW_HisFormatFileNumber)
                sLine2Parse = LineInput(iVerticalOrHorizonalDataW_HisFormatFileNumber)

                iPositonDotWgtValOrTempInString = sLine2Parse.LastIndexOf(" w")
            Loop

            ' The first token of the last line is the final sample number. For example, "12000 ...
            ' w" gives 12000; if that is at least cSR4000, the window size becomes CType(12.0,
            ' Integer) = 12.
            iPositonDotWgtValOrTempInString = sLine2Parse.IndexOf(" ")
            If iPositonDotWgtValOrTempInString > 1 Then
                iCounterPreviousWgtSampl_in_4_W_Files = CType(sLine2Parse.Substring(0, iPositonDotWgtValOrTempInString), Integer)
                ' find automaticaly for what Raw_Data_Hist_ graph file should be used
                If iCounterPreviousWgtSampl_in_4_W_Files > 10 Then
                    If iCounterPreviousWgtSampl_in_4_W_Files < cSR4000 Then
                        iCardSamplingRate = cSR200
                        ' In this mode the Prev file copies every weight line unchanged instead of
                        ' writing min/max pairs per window, and its footer count follows the W
                        ' file.
                        FlagLess_Then_11_Weight_Samples = True
                    Else    'if iCounterPreviousWgtSampl_in_4_W_Files >= 4000 then
                        iCardSamplingRate = CType((0.001 * iCounterPreviousWgtSampl_in_4_W_Files), Integer)
                    End If
                Else
                    FileClose(iVerticalOrHorizonalDataW_HisFormatFileNumber)
                    Exit Sub
                End If
            End If

            FileClose(iVerticalOrHorizonalDataW_HisFormatFileNumber)
        Catch ex As Exception
            FileClose(iVerticalOrHorizonalDataW_HisFormatFileNumber)
            Call GlobalConsts.DoStop()
        End Try

        ' The second pass reopens the logger file from the start, so header lines are skipped by
        ' the loop below until the first weight line.
        iVerticalOrHorizonalDataW_HisFormatFileNumber = FreeFile()

        FileOpen(iVerticalOrHorizonalDataW_HisFormatFileNumber, CopyDL_File, OpenMode.Input)

        sUsersNote = ""
        iPositonDotWgtValOrTempInString = -1
        ' 3) Copy all Data Logger file to historical file un till end Of Data Logger file
        ' find weight or temperature position in string.
        Do Until iPositonDotWgtValOrTempInString >= 0
            sLine2Parse = LineInput(iVerticalOrHorizonalDataW_HisFormatFileNumber)

            iPositonDotWgtValOrTempInString = sLine2Parse.LastIndexOf(" w")
        Loop


        ' iRT_W_Counter is a form field filled elsewhere. Below 10 the input file is closed and
        ' only a warning is given. sKeyWord is the number of HG files that were not written: 3
        ' when temperature is also logged, otherwise 2.
        If iRT_W_Counter < 10 Then
            FileClose(iVerticalOrHorizonalDataW_HisFormatFileNumber)
            If sLog_Also_Temperature = "1" Then
                sKeyWord = "3"
            Else
                sKeyWord = "2"
            End If
            ' The graph timer is switched off while the modal box is up and switched back on
            ' afterwards. The show-again flag changes only in the Yes/No variant.
            If Flag_Show_again_Weight_msg Then

                GlobalConsts.Flag_Do_GraphTimer_ON = False
                sMultiline_msg = "Please note:"
                sMultiline_msg = sMultiline_msg + vbLf + vbCr + "There were less than 11 weight samples, therefore only the "
                sMultiline_msg = sMultiline_msg + vbLf + vbCr + CopyDL_File
                sMultiline_msg = sMultiline_msg + vbLf + vbCr + " file was produced."
                sMultiline_msg = sMultiline_msg + vbLf + vbCr + "That is, the " & sKeyWord & " HG (History Graph) files were NOT produced."
                sMultiline_msg = sMultiline_msg + vbLf + vbCr + "(Recall that the HisGraph program requires at least 11 samples.)"
                sMultiline_msg = sMultiline_msg + vbLf + vbCr
                If (GlobalConsts.Master_M_Form.GraphFormExistsFlag) Then
                    sMultiline_msg = sMultiline_msg + sShow_again_msg
                    Answr = MessageBox.Show(sMultiline_msg, _
                    "Attention!!!", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    If Answr = DialogResult.No Then
                        Flag_Show_again_Weight_msg = False
                    Else
                        Flag_Show_again_Weight_msg = True
                    End If
                Else
                    MessageBox.Show(sMultiline_msg, _
                    "Attention!!!", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                GlobalConsts.Flag_Do_GraphTimer_ON = True
            End If
            Exit Sub
        End If
        ' The T file is opened only under the same iRT_T_Counter > 10 test used for its caption,
        ' footer and lines, so those writes never target an unopened number.
        iVerticalOrHorizonalDataDL_as_W_HisFormatFileNumber = FreeFile()
        FileOpen(iVerticalOrHorizonalDataDL_as_W_HisFormatFileNumber, DL_as_W_HisFormatFile, OpenMode.Output)
        iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber = FreeFile()
        FileOpen(iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber, DL_as_Prev_HisFormatFile, OpenMode.Output)
        If iRT_T_Counter > 10 Then
            iVerticalOrHorizonalDataDL_as_T_HisFormatFileNumber = FreeFile()
            FileOpen(iVerticalOrHorizonalDataDL_as_T_HisFormatFileNumber, DL_as_T_HisFormatFile, OpenMode.Output)
        End If
        iCounter_History_and_T_and_W_Graphs = 0
        icounter_Temperature_Samples = 0

        sFileNameHistoryWeight = ""
        sTime_stamp_m = ""

        ' The same start, end and resolution caption lines go to every output file; only the unit
        ' line differs for temperature.
        sWork = csStart_Date_Time + GlobalConsts.Get_Date_Time_string(StartDataLoggerDateTime)
        sWork_coeff = "Resolution_factor: " + CStr(fCurResolution)
        sWork_End = csEnd_Date_Time + GlobalConsts.Get_Date_Time_string(EndDataLoggerDateTime)
        ' then the file "DL_as_W_HisFormat.txt"
        PrintCaption_4_Graph_file(iVerticalOrHorizonalDataDL_as_W_HisFormatFileNumber, sWork, sWork_End, _
            sWork_coeff, "Unit: " & Cbx_Unit.Text)
        PrintCaption_4_Graph_file(iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber, sWork, sWork_End, _
            sWork_coeff, "Unit: " & Cbx_Unit.Text)
        If iRT_T_Counter > 10 Then
            PrintCaption_4_Graph_file(iVerticalOrHorizonalDataDL_as_T_HisFormatFileNumber, sWork, sWork_End, _
                sWork_coeff, "Unit: " & C_unit)
        End If

        fWeight_of_Last_Highest_Sample = 0.0
        fWeight_of_Last_Lowest_Sample2 = 0.0
        iVerticalOrHorizonalDataOldNumberOfSamplesInLogFiles = 0
        iLast_lowest_Weight_Sample = 0
        iLast_Highest_Weight_Sample = 0

        iLineNuberInHistoryWeightFile = 0

        iFlagEndOfFileCopyDataLogger = False
        ' find weight or temperature position in string.

        Do
            ' A position greater than 0 means " w" was found after the start of the line; a line
            ' that begins with " w" falls through to the temperature branch.
            If iPositonDotWgtValOrTempInString > 0 Then  ' all samples that represents weight
                '3a) find the sample number
                sOne_Line = sLine2Parse.Substring(0, iPositonDotWgtValOrTempInString)
                '  b) found weight value
                iPosLeftBracket = sOne_Line.IndexOf(" ")
                iPosSlash = sOne_Line.LastIndexOf(" ")

                iCounter_History_and_T_and_W_Graphs = iCounter_History_and_T_and_W_Graphs + 1
                ' Example: "17 12:00:01 3.25 w" gives sOne_Line "17 12:00:01 3.25", a timestamp of
                ' "17" and a value of " 3.25". The leading space is kept, so the W file gets "17
                ' 3.25".
                sTime_stamp_m = sOne_Line.Substring(0, iPosLeftBracket)
                sFileNameHistoryWeight = sOne_Line.Substring(iPosSlash)
                PrintLine(iVerticalOrHorizonalDataDL_as_W_HisFormatFileNumber, sTime_stamp_m + sFileNameHistoryWeight)
                fPrev_Highest_Weight_Value = fWorkHistoryWeightValue_From_Sub_WeightFile
                fWorkHistoryWeightValue_From_Sub_WeightFile = CSng(sFileNameHistoryWeight)
                ' The counter counts weight lines only, so window boundaries ignore interleaved
                ' temperature lines.
                iCounterWgtSampl_in_4_W_Files = iCounter_History_and_T_and_W_Graphs
                If FlagLess_Then_11_Weight_Samples Then
                    PrintLine(iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber, sTime_stamp_m + sFileNameHistoryWeight)
                Else
                    ' A window closes when the count is a multiple of the window size. With a size
                    ' of 12, sample 1 seeds the window and samples 2–11 update it. Sample 12
                    ' writes the min/max of 1–11, then seeds the next window, which sample 24
                    ' closes.
                    If (iCounterWgtSampl_in_4_W_Files Mod iCardSamplingRate) = 0 Then
                        Print_Window_To_Prev_File(iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber, _
                            iLast_lowest_Weight_Sample, fWeight_of_Last_Lowest_Sample2, _
                            iLast_Highest_Weight_Sample, fWeight_of_Last_Highest_Sample)
                        iVerticalOrHorizonalDataOldNumberOfSamplesInLogFiles = iVerticalOrHorizonalDataOldNumberOfSamplesInLogFiles + 1
                        ' below command let us to find the next peak value, and there minimum
                        fWeight_of_Last_Highest_Sample = fWorkHistoryWeightValue_From_Sub_WeightFile
                        fWeight_of_Last_Lowest_Sample2 = fWorkHistoryWeightValue_From_Sub_WeightFile

                        iLast_lowest_Weight_Sample = iCounterWgtSampl_in_4_W_Files
                        iLast_Highest_Weight_Sample = iCounterWgtSampl_in_4_W_Files
                    Else
                        If iCounterWgtSampl_in_4_W_Files = 1 Then  ' Init first sample
                            fWeight_of_Last_Highest_Sample = fWorkHistoryWeightValue_From_Sub_WeightFile
                            fWeight_of_Last_Lowest_Sample2 = fWorkHistoryWeightValue_From_Sub_WeightFile
                            iLast_lowest_Weight_Sample = iCounterWgtSampl_in_4_W_Files
                            iLast_Highest_Weight_Sample = iCounterWgtSampl_in_4_W_Files
                        Else
                            ' Ties keep the earlier index. Because of the Else, a sample that
                            ' raises the maximum is not tested against the minimum, which cannot
                            ' matter because the maximum is never below the minimum.
                            If fWorkHistoryWeightValue_From_Sub_WeightFile > fWeight_of_Last_Highest_Sample Then
                                fWeight_of_Last_Highest_Sample = fWorkHistoryWeightValue_From_Sub_WeightFile
                                iLast_Highest_Weight_Sample = iCounterWgtSampl_in_4_W_Files
                            Else
                                If fWorkHistoryWeightValue_From_Sub_WeightFile < fWeight_of_Last_Lowest_Sample2 Then
                                    fWeight_of_Last_Lowest_Sample2 = fWorkHistoryWeightValue_From_Sub_WeightFile
                                    iLast_lowest_Weight_Sample = iCounterWgtSampl_in_4_W_Files
                                End If
                            End If
                        End If
                    End If
                End If
            Else    ' the line that reference temperature
                ' The variable is reused here to hold the position of the temperature marker.
                iLineNuberInHistoryWeightFile = sLine2Parse.LastIndexOf(" T")
                If iLineNuberInHistoryWeightFile > 0 Then

                    ' This log is histograf graph (later) for temperarure, which is
                    ' deleted for data logeer format ( or painted to lright window box,
                    ' later) for this goal we hold first commant grat

                    If iRT_T_Counter > 10 Then
                        ' Temperature lines are parsed like weight lines: the first token is the
                        ' sample number and the last token is the value. They are written only
                        ' when the T file is open.
                        sOne_Line = sLine2Parse.Substring(0, iLineNuberInHistoryWeightFile)
                        '3a) find the sample number
                        iPosLeftBracket = sOne_Line.IndexOf(" ")
                        iPosSlash = sOne_Line.LastIndexOf(" ")

                        sTime_stamp_m = sOne_Line.Substring(0, iPosLeftBracket)

                        sTime_stamp_mm_ss_m = sOne_Line.Substring(iPosSlash)

                        icounter_Temperature_Samples = icounter_Temperature_Samples + 1

                        PrintLine(iVerticalOrHorizonalDataDL_as_T_HisFormatFileNumber, sTime_stamp_m + sTime_stamp_mm_ss_m)
                    End If
                Else
                    ' A line with neither marker calls DoStop and is otherwise skipped.
                    Call GlobalConsts.DoStop()
                End If
            End If

            ' The loop reads one line ahead. The line read when EOF becomes true is still handled
            ' on the next pass, and only then does the loop exit, so the file's last line is
            ' processed.
            If (Not iFlagEndOfFileCopyDataLogger) Then
                sLine2Parse = LineInput(iVerticalOrHorizonalDataW_HisFormatFileNumber)
                If EOF(iVerticalOrHorizonalDataW_HisFormatFileNumber) Then
                    iFlagEndOfFileCopyDataLogger = True
                End If
                iPositonDotWgtValOrTempInString = sLine2Parse.LastIndexOf(" w")
            Else
                Exit Do
            End If
            ' DoEvents keeps the form responsive while a long logger file is copied.
            Application.DoEvents()

        Loop
        FileClose(iVerticalOrHorizonalDataW_HisFormatFileNumber)

        ' The last window, opened by the last closing sample (or by sample 1), is written here.
        If (Not FlagLess_Then_11_Weight_Samples) AndAlso iCounterWgtSampl_in_4_W_Files > 0 Then
            Print_Window_To_Prev_File(iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber, _
                iLast_lowest_Weight_Sample, fWeight_of_Last_Lowest_Sample2, _
                iLast_Highest_Weight_Sample, fWeight_of_Last_Highest_Sample)
            iVerticalOrHorizonalDataOldNumberOfSamplesInLogFiles = iVerticalOrHorizonalDataOldNumberOfSamplesInLogFiles + 1
        End If

        ' Total_History_Start must already be set by the caller's recording path. Otherwise the
        ' footers are skipped and DoStop is called.
        If Total_History_Start > 0 Then
            Total_History_Time_ms = GetTickCount_Ext() - Total_History_Start

            Print_Foot_4_Graph_file(iVerticalOrHorizonalDataDL_as_W_HisFormatFileNumber, StartDataLoggerDateTime, Total_History_Time_ms, iCounter_History_and_T_and_W_Graphs, Cbx_Unit.Text)

            If FlagLess_Then_11_Weight_Samples Then
                Print_Foot_4_Graph_file(iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber, StartDataLoggerDateTime, Total_History_Time_ms, iCounter_History_and_T_and_W_Graphs, Cbx_Unit.Text)
            Else
                ' Without the flag, the Prev file holds two lines per window, the last one included.
                ' Keep this in step with the two PrintLine calls made per window.
                Print_Foot_4_Graph_file(iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber, StartDataLoggerDateTime, Total_History_Time_ms, 2 * iVerticalOrHorizonalDataOldNumberOfSamplesInLogFiles, Cbx_Unit.Text)
            End If

            If iRT_T_Counter > 10 Then
                Print_Foot_4_Graph_file(iVerticalOrHorizonalDataDL_as_T_HisFormatFileNumber, StartDataLoggerDateTime, Total_History_Time_ms, icounter_Temperature_Samples, C_unit)

            End If
        Else    ' "History_Start" was not initialized
            Call GlobalConsts.DoStop()
        End If


        FileClose(iVerticalOrHorizonalDataDL_as_W_HisFormatFileNumber)
        FileClose(iVerticalOrHorizonalDataDL_as_Prev_HisFormatFileNumber)
        If iRT_T_Counter > 10 Then
            FileClose(iVerticalOrHorizonalDataDL_as_T_HisFormatFileNumber)
        Else
            ' The warning is given only when temperature logging was requested but fewer than 11
            ' temperature samples exist.
            sMultiline_msg = ""
            FileClose(iVerticalOrHorizonalDataDL_as_T_HisFormatFileNumber)

            If sLog_Also_Temperature = "1" Then
                If Flag_Show_again_Temperature_msg Then
                    GlobalConsts.Flag_Do_GraphTimer_ON = False
                    sMultiline_msg = "Please note:"
                    sMultiline_msg = sMultiline_msg + vbLf + vbCr + "There were less than 11 temperature samples, therefore only the"
                    sMultiline_msg = sMultiline_msg + vbLf + vbCr + CopyDL_File
                    sMultiline_msg = sMultiline_msg + vbLf + vbCr + " file and the 2 weight HG (History Graph) files were produced."
                    sMultiline_msg = sMultiline_msg + vbLf + vbCr + "That is, the temperature HG file was NOT produced."
                    sMultiline_msg = sMultiline_msg + vbLf + vbCr + "(Recall that the HisGraph program requires at least 11 samples.)"
                    sMultiline_msg = sMultiline_msg + vbLf + vbCr
                    ' As with the weight warning, only the Yes/No variant can turn off repeats of
                    ' this message.
                    If (GlobalConsts.Master_M_Form.GraphFormExistsFlag) Then
                        sMultiline_msg = sMultiline_msg + sShow_again_msg
                        Answrr = MessageBox.Show(sMultiline_msg, _
                            "Attention!!!", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        If Answrr = DialogResult.No Then
                            Flag_Show_again_Temperature_msg = False
                        Else
                            Flag_Show_again_Temperature_msg = True
                        End If
                    Else
                        MessageBox.Show(sMultiline_msg, _
                            "Attention!!!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    GlobalConsts.Flag_Do_GraphTimer_ON = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a window's lowest and highest samples to the Prev file in sample-number order, so
    ''' the file keeps increasing sample numbers. When both indexes are equal, the same sample is
    ''' written twice. Each window therefore always adds exactly two lines, which the footer count
    ''' relies on.
    ''' </summary>
    Private Sub Print_Window_To_Prev_File(ByVal iFileNumber As Integer, ByVal iLowest As Integer, ByVal fLowest As Single, _
                                          ByVal iHighest As Integer, ByVal fHighest As Single)
        ' Equal indexes take the Else branch and print the same sample twice. The highest-value
        ' line uses two spaces after the number and the lowest one space, so the two line kinds
        ' differ in spacing.
        If iLowest < iHighest Then
            PrintLine(iFileNumber, CStr(iLowest) + " " + Get_WeightInReosolutionFormat(fLowest, NewResolution_Index))
            PrintLine(iFileNumber, CStr(iHighest) + "  " + Get_WeightInReosolutionFormat(fHighest, NewResolution_Index))
        Else
            PrintLine(iFileNumber, CStr(iHighest) + "  " + Get_WeightInReosolutionFormat(fHighest, NewResolution_Index))
            PrintLine(iFileNumber, CStr(iLowest) + " " + Get_WeightInReosolutionFormat(fLowest, NewResolution_Index))
        End If
    End Sub

    ''' <summary>
    ''' Reads the first line of a file one folder above the current directory. The method returns
    ''' True only when that line matches a fixed text; a missing file, a different line or a read
    ''' error all give False.
    ''' </summary>
    Private Function Allow_Find_Board_Using_AppL() As Boolean
        Dim inpW As String
        Dim sFileName As String
        Dim DefaultApplicationFileNumber As Integer
        sFileName = "..\Serial_Number.txt"

        DefaultApplicationFileNumber = FreeFile()
        If System.IO.File.Exists(sFileName) Then
            Try
                FileOpen(DefaultApplicationFileNumber, sFileName, OpenMode.Input)
                inpW = LineInput(DefaultApplicationFileNumber)
                If inpW = "Dana from ExampleCo" Then
                    FileClose(DefaultApplicationFileNumber)
                    Allow_Find_Board_Using_AppL = True
                Else
                    FileClose(DefaultApplicationFileNumber)
                    Allow_Find_Board_Using_AppL = False
                End If
            Catch ex As Exception
                FileClose(DefaultApplicationFileNumber)
                Allow_Find_Board_Using_AppL = False
            End Try
        Else
            Allow_Find_Board_Using_AppL = False
        End If
    End Function

#Region "Version_APPL.dat"

    ''' <summary>
    ''' The table is indexed by the thousands part of a card version, and each entry is the lowest
    ''' build number accepted for that major version. Index 0 holds 0, so every major-0 version
    ''' passes.
    ''' </summary>
    Public Sub Init_Version_APPL()
        iVersion_APPL(0) = 0
        iVersion_APPL(1) = 1220 '  for Temperature compesation
        iVersion_APPL(2) = 2040 ' for cleaning all inside timer overside
        iVersion_APPL(3) = 3116 ' IO module at SR5000
        iVersion_APPL(4) = 4310 ' for this version the ResistiveWayALGO.asm chainged - save 3 lines
        iVersion_APPL(5) = 5210
        iVersion_APPL(6) = 6030
        iVersion_APPL(7) = 7110
        iVersion_APPL(8) = 8310
        iVersion_APPL_size = 9
    End Sub

    ''' <summary>
    ''' The table is refilled on each call, so no earlier initialization is needed. Example: 4276 \
    ''' 1000 = 4, and 4276 &lt; 4310 gives False; 4310 or higher gives True.
    ''' </summary>
    Public Function Get_Flag_Version_APPL(ByVal iCard_version__EX As Int32) As Boolean
        Dim iIndexCard As Integer
        Get_Flag_Version_APPL = False
        Init_Version_APPL()
        iIndexCard = iCard_version__EX \ 1000

        If iCard_version__EX >= iVersion_APPL(iIndexCard) Then
            Get_Flag_Version_APPL = True
        End If
    End Function

#End Region

    ''' <summary>
    ''' Uses the auto-sized hidden label LBLWork as a measuring tool. It tries bold fonts one point
    ''' smaller each time until the text "Calibration" fits the width of LbLWeight2 or the size
    ''' reaches 5, then copies the result back.
    ''' </summary>
    Public Sub Set_AutoFontSize2()
        Try
            LbLWeight2.Text = "Calibration"
            LBLWork.Text = LbLWeight2.Text
            LBLWork.Font = LbLWeight2.Font
            Dim NewFont As Font
            Dim sFontName As String = LbLWeight2.Font.Name
            Dim fFontSize As Single = LbLWeight2.Font.Size
            LBLWork.AutoSize = True
            Do
                NewFont = New Font(sFontName, fFontSize, FontStyle.Bold, GraphicsUnit.Point, CType(177, Byte))
                LBLWork.Font = NewFont
                If LBLWork.Width <= LbLWeight2.Width Then
                    Exit Do
                End If
                ' The lower bound keeps the loop from reaching a zero or negative size, which the
                ' Font constructor does not accept. At 5 points the loop stops even if the text
                ' still does not fit.
                If Not (fFontSize > 5) Then
                    Debugger.Break()
                    Exit Do
                End If
                fFontSize = fFontSize - 1
            Loop
            LbLWeight2.Font = LBLWork.Font
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' This is the general form of Set_AutoFontSize2. It keeps the control's own text and style.
    ''' Example: a 14 pt label whose text measures too wide at 14 and 13 but fits at 12 ends with a
    ''' 12 pt font.
    ''' </summary>
    Public Sub Set_AutoFontSize(ByRef LBLControl As System.Windows.Forms.Control)
        Try
            LBLWork.Text = LBLControl.Text
            LBLWork.Font = LBLControl.Font
            Dim NewFont As Font
            Dim sFontName As String = LBLControl.Font.Name
            Dim fFontSize As Single = LBLControl.Font.Size
            Dim CurFontStyle As FontStyle = LBLControl.Font.Style
            LBLWork.AutoSize = True
            Do
                NewFont = New Font(sFontName, fFontSize, CurFontStyle, GraphicsUnit.Point, CType(177, Byte))
                LBLWork.Font = NewFont
                If LBLWork.Width <= LBLControl.Width Then
                    Exit Do
                End If
                If Not (fFontSize > 5) Then
                    Debugger.Break()
                    Exit Do
                End If
                fFontSize = fFontSize - 1
            Loop
            LBLControl.Font = LBLWork.Font
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    Public Sub Show_Hide_A2D(ByVal FT As Boolean)
        DLED_A2D.Visible = FT
        LBLCurA2D.Visible = FT
        LbLCounterD.Visible = FT
        LbLReadingCounter.Visible = FT
    End Sub

    ''' <summary>
    ''' Advances by 2% of Maximum until the value reaches 90%, then wraps to 0. With a Maximum of
    ''' 100, the value goes 0, 2, …, 88, 90 and then back to 0, a cycle of 46 calls.
    ''' </summary>
    Public Sub ShowProgressBar()
        If ProgressBar_0.Value < 0.9 * ProgressBar_0.Maximum Then
            ProgressBar_0.Value += 0.02 * ProgressBar_0.Maximum
        Else
            ProgressBar_0.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Reads up to 11 integers, indexes 0–10, from the board into iCalib_Name and stops after the
    ''' first one that is 0. The integers are then turned into a name and compared with the
    ''' serial-number label.
    ''' </summary>
    Public Function Get_Calibration_Name() As String
        Dim iIndex As Integer
        Dim sAnswer As String = ""
        iIndex = 0
        Dim sCalib_Name As String
        Dim sValue As String = "1"
        GlobalConsts.Init_Calib_Name_R_Command()
        Do While Not (sValue = "0") And iIndex <= 10
            Dim dValue As Double
            ' The answer string is filled through the last argument, and the board command comes
            ' from iCalib_NameR, which Init_Calib_Name_R_Command fills just above.
            Read_LCIC_WIM3(GlobalConsts.iCalib_NameR(iIndex), "1024" + iIndex, LBLWork, "0", sAnswer)
            sValue = sAnswer
            If GlobalConsts.IsNumeric2(sAnswer) Then
                dValue = CDbl(sAnswer)
            Else
                dValue = 6250335
            End If
            ' Non-numeric answers and values whose magnitude exceeds 16777215 are both stored as
            ' the fixed fallback 6250335, so each slot always gets an integer.
            If Math.Abs(dValue) > 16777215 Then
                GlobalConsts.iCalib_Name(iIndex) = 6250335
            Else
                ' A numeric answer "0" becomes sValue "0", which ends the loop after that 0 has
                ' been stored.
                If GlobalConsts.IsNumeric2(sValue) Then
                    sValue = CStr(dValue)
                Else
                    sValue = CStr(6250335)
                End If
                GlobalConsts.iCalib_Name(iIndex) = CInt(sValue)
            End If
            iIndex = iIndex + 1
        Loop
        sCalib_Name = GlobalConsts.Get_Calib_Name_From_Int32_Array()
        ' A mismatch only shows a warning; the name read from the board is still returned.
        If LbLSerialNumberD.Text <> sCalib_Name Then
            MessageBox.Show("Calibration Name: " + sCalib_Name + vbCrLf + " differs from " + vbCrLf + "Serial Number: " + LbLSerialNumberD.Text, _
                "Message for Dana", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        Return sCalib_Name
    End Function

    ''' <summary>
    ''' Returns the number between the last "ms=" and the last carriage return, or a negative code.
    ''' The codes are -2 when "ms=" is missing, -3 when there is no CR, -4 when the text is not
    ''' numeric, and -5 on an exception, such as a CR placed before "ms=" giving a negative length.
    ''' Example: "mode ms=125" + vbCr gives 125.
    ''' </summary>
    Public Function Get_FastMode_Time_in_ms(ByVal sRRRR As String) As Integer
        Dim iPosCR, iPosMs As Integer
        Dim iResult As Integer = 0
        iPosMs = -2
        iPosCR = -2
        Dim sNumber As String = ""
        Try
            iPosMs = sRRRR.LastIndexOf("ms=")
            If iPosMs >= 0 Then
                iPosCR = sRRRR.LastIndexOf(vbCr)
                If iPosCR >= 0 Then
                    sNumber = sRRRR.Substring(iPosMs + 3, iPosCR - iPosMs - 3)
                    If GlobalConsts.IsNumeric2(sNumber) Then
                        Dim fFactor As Single = 1.35F
                        If ChkFilter2.Checked Then fFactor = 1.06F
                        fFactor = 1.0F
                        iResult = CInt(fFactor * CSng(sNumber))
                        Return iResult
                    Else
                        iResult = -4
                    End If
                Else
                    iResult = -3
                End If
            Else
                iResult = -2
            End If
        Catch ex As Exception
            iResult = -5
        End Try
        Return iResult
    End Function

    Public Function GetA2D_TestStatus() As Integer
        Dim iLen As Integer = 0
        Dim iStatus As Integer = 0
        Dim sAnswer As String
        ' The card-version ranges return fixed codes 3 to 6 without talking to the board; only
        ' versions outside these ranges are queried.
        If iCard_version_EX < 3124 Then
            Return 3
        ElseIf iCard_version_EX > cSR4000 And iCard_version_EX < 4276 Then
            Return 4
        ElseIf iCard_version_EX > cSR5000 And iCard_version_EX < 5220 Then
            Return 5
        ElseIf iCard_version_EX > 6000 Then
            Return 6
        Else
            Try
                ' Clearing the buffer first keeps leftover bytes from an earlier command out of
                ' the reply. Up to 16 characters are read after the "_" query.
                m_CommPort.ClearInputBuffer()
                m_CommPort.WriteCOM("_")
                iLen = m_CommPort.ReadCOM(16)
                If iLen > 0 Then
                    sAnswer = m_CommPort.InputStreamString
                    sAnswer = sAnswer.Substring(0, iLen)
                    ' The exact reply "ErrA2d1" gives -1. Any other reply containing "A2d", or a
                    ' numeric reply, gives 100, and anything else gives -2. An empty read leaves 0
                    ' with no alert.
                    If sAnswer = "ErrA2d1" Then
                        iStatus = -1
                    ElseIf sAnswer.IndexOf("A2d") >= 0 Then
                        iStatus = 100
                    ElseIf GlobalConsts.IsNumeric2(sAnswer) Then
                        iStatus = 100
                    Else
                        iStatus = -2
                    End If
                End If
            Catch ex As Exception
                ' On a communication error, the board's mode is probed. If it reports a mode, "x"
                ' is sent and a reset note is logged, and -222 is returned either way.
                If Is_theBoard_in_XXX_Mode() Then
                    sAnswer = csPerhaps_card_was_reset
                    m_CommPort.WriteCOM("x")
                    Print_Log_A2D_Wgt(sAnswer)
                Else
                    sAnswer = ""
                End If
                iStatus = -222
            End Try
            ' Any negative status turns the weight label red on yellow, shows the answer as the
            ' error text and plays five falling beeps.
            If iStatus < 0 Then
                LbLWeight.ForeColor = Color.Red
                LbLWeight.BackColor = Color.Yellow
                LbLErrorMessage.Text = sAnswer
                LbLErrorMessage.Visible = True
                Do_Sound(5)
            End If
            Return iStatus
        End If
    End Function

    ''' <summary>
    ''' Sends "V" and reads the reply into the shared sCard_version field as a side effect. The
    ''' result is True only when the reply contains "-mode"; any exception is swallowed and gives
    ''' False. Each call also increments TimeoutCounter.
    ''' </summary>
    Private Function Is_theBoard_in_XXX_Mode() As Boolean
        Dim bResult As Boolean = False
        Try
            m_CommPort.WriteCOM("V")
            Thread.Sleep(10)
            Application.DoEvents()
            TimeoutCounter = TimeoutCounter + 1
            Dim iLen As Integer = m_CommPort.ReadCOM(XXX)
            sCard_version = m_CommPort.InputStreamString
            If sCard_version.IndexOf("-mode") >= 0 Then
                bResult = True
                Return bResult
            End If
        Catch ex As Exception
        End Try
        Return bResult
    End Function

    Private Sub LbLErrorMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbLErrorMessage.Click
        LbLErrorMessage.Text = ""
    End Sub

    ''' <summary>
    ''' Beep i uses 500 / i Hz for 50 ms. For 5 periods that is 500, 250, 167, 125 and 100 Hz.
    ''' </summary>
    Public Sub Do_Sound(ByVal iPeriod As Integer)
        Dim i As Integer
        For i = 1 To iPeriod
            GlobalConsts.Beep(CInt(500 / i), 50)
        Next
    End Sub

    Private Sub txtUsersNote_TextChanged(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles txtUsersNote.TextChanged
        Dim sBuff As String
        sBuff = sender.Text()
        ' Over 100 characters disables the start-related controls and sets the too-long text.
        ' Returning to 100 or fewer clears the text and enables them again.
        If sBuff.Length() > 100 Then
            sUsersNotesTooLong = "Text length is limited to 100 characters."
            LbLErrorMessage.Visible = True
            Do_Disabled_when_NoteIsTooLong(False)
            Timer1.Enabled = True
            LbLErrorMessage.Refresh()

        Else
            txtUsersNote.ForeColor = Color.Black
            sUsersNotesTooLong = ""
            Do_Disabled_when_NoteIsTooLong(True)
        End If
    End Sub

    ''' <summary>
    ''' True enables the controls and clears UsersNotesTooLong; False disables them and sets it, so
    ''' the flag is always the opposite of the enabled state.
    ''' </summary>
    Public Sub Do_Disabled_when_NoteIsTooLong(ByVal FT As Boolean)
        btnStart.Enabled = FT
        CbxEffectiveRate.Enabled = FT
        Me.txtAutoStopTime.Enabled = FT
        Me.txtMinWgtIN.Enabled = FT
        Me.UsersNotesTooLong = Not FT
    End Sub

    Private Sub txtUsersNote_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUsersNote.KeyDown
        ' A key whose code equals cB__SR004000 marks the note as invalid and disables Start.
        ' Nothing here enables Start again; the length check in TextChanged can do that on the
        ' next edit.
        If e.KeyCode() = cB__SR004000 Then
            LbLErrorMessage.Text = "Invalid Data"
            LbLErrorMessage.Visible = True
            btnStart.Enabled = False
        End If
    End Sub

    Public Sub CreateDefaultFolderMonitorData()
        If Not Directory.Exists(DefaultFolderMonitorData) Then
            Directory.CreateDirectory(DefaultFolderMonitorData)
        End If
    End Sub

    ''' <summary>
    ''' The port number is kept and the port is reopened at the current baud rate, 8 data bits, no
    ''' parity, one stop bit and a 4096 buffer. For non-"COM" ports, the serial number is taken from
    ''' Serial_Number at port − 1, so port numbers are 1-based.
    ''' </summary>
    Public Sub initPort()
        Dim iPort As Integer
        iPort = m_CommPort.Port
        m_CommPort.Close()
        If m_CommPort.sPortType = "COM" Then
            m_CommPort.Open(iPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            GlobalConsts.Add_to_LogFile("1 port " & CType(iPort, String) & " is opened.")
        Else
            m_CommPort.SerialNumber = Serial_Number(iPort - 1)
            m_CommPort.Open(iPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            GlobalConsts.Add_to_LogFile("2 port " & CType(iPort, String) & " is opened.")
        End If
    End Sub

    ''' <summary>
    ''' Sends "!", waits ciStatus_After_IN_Threshold and reads up to 22 characters. A reply
    ''' containing "!" sets the title to "!!!!" and returns True. A non-empty reply without it, or
    ''' an exception, calls DoStop. All failure paths, including an empty read, set the title to
    ''' "????" and return False.
    ''' </summary>
    Public Function Do_SimDots() As Boolean
        Dim iLen As Integer
        Dim sAnswer As String = ""
        Try
            m_CommPort.WriteCOM("!")
            GlobalConsts.Delay(ciStatus_After_IN_Threshold)
            iLen = m_CommPort.ReadCOM(22)
            If iLen > 0 Then
                sAnswer = m_CommPort.InputStreamString
                sAnswer = sAnswer.Substring(0, iLen)
                If sAnswer.IndexOf("!") >= 0 Then
                    Me.Text = "!!!!"
                    Me.Refresh()
                    Return True
                End If
                DoStop()
            End If
        Catch ex As Exception
            DoStop()
        End Try
        Me.Text = "????"
        Return False
    End Function

End Class

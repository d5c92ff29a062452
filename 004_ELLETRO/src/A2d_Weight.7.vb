' Converts the raw weighing capture in DATA\FileName.tmp into two graph text files: a full listing
' of each counted reading, and a thinned preview holding only the minimum and maximum of each
' fixed-size group of readings. When group saving is off, it instead copies the last pair of files
' produced under a name the user chooses, and stops there. Otherwise it reads four header lines,
' then a metadata block that sets the capture time and group size. After that it filters each data
' line for digit-count glitches, marked lines and the entry threshold before writing it. Both
' files end with a trailer of start time, note, effective rate and fixed descriptor lines. True is
' returned only when this whole path completes; each early exit or exception returns False, with
' any files it opened closed.
Imports System.IO


Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads and updates form-level fields such as AutoFileName, LastPath, FileName,
    ''' PreviewFileName, NumberOf_Wgt, the s_org header strings and fFastModeWgt. After a run, those
    ''' fields describe the files just written.
    ''' </summary>
    Private Function Do_Graph_File() As Boolean
        Dim s_New1 As String
        Dim InFileNum As Integer, ShowFileNum As Integer, SendFileNum As Integer
        Dim lDeltaTime_files As Long
        Dim lFileLength As Long
        Dim lHeaderReadings As Long
        Dim Time_ms As Single

        ' Spike extremes start at opposite out-of-range values so that the first real value
        ' replaces both. The two spike indexes return to their starting pair on every call.
        MaxStartSpike = -10000000000.0!
        MinStartSpike = 100000000000.0!
        youngest_index_spk = 0
        oldest_index_spk = 1
        Try
            ' Paths are rebuilt from Appldir on each call, so the DATA folder is the default
            ' output location until a later step changes LastPath.
            cFileName_tmpPath = Appldir + "\DATA\"
            cFileName_tmp = cFileName_tmpPath & "FileName.tmp"
            LastPath = cFileName_tmpPath
            Last_RAW_File_data = Appldir + "\Last_Raw_Data.txt"

            ' The raw capture must exist. Its byte length is kept only as a fallback progress
            ' maximum for when NumberOf_Wgt is still zero.
            If Not File.Exists(cFileName_tmp) Then
                MessageBox.Show("File: " + cFileName_tmp + " not found ", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            Else
                lFileLength = FileLen(cFileName_tmp)
            End If

            Dim sFirstForwardLine As String
            Dim sNumberOfReadings As String
            Dim nNumberOfreadings As Integer
            Dim nFastMode As Integer = 0
            Dim bIs_Loaded As Boolean = False

            lDeltaTime_files = 0

            ' Without group saving nothing is parsed. After the user picks a name, the last full
            ' and preview files are copied to LastPath+AutoFileName and
            ' LastPath+"P_"+AutoFileName. File.Copy throws if a target already exists, and the
            ' outer Catch turns that into False.
            If Not StartSave2FileInGroup_Flag Then
                If Not SelectFileName() Then
                    Return False
                End If

                AutoFileName = AutoFileName
                LastPath = LastPath
                Dim sNewFileName As String
                sNewFileName = LastPath + AutoFileName
                Dim NewPreviewFileName As String
                NewPreviewFileName = LastPath + "P_" + AutoFileName
                Last_RAW_File_data = LastPath + "Last_RAW_File_data.txt"
                If File.Exists(LastSavedFile) Then
                    File.Copy(LastSavedFile, sNewFileName)
                    LastSavedFile_2 = sNewFileName
                End If
                If File.Exists(PreviewFileName) Then
                    File.Copy(PreviewFileName, NewPreviewFileName)
                End If
                Show_progress_bar()
                Return False
            Else
                Dim CurDateTime As Date
                CurDateTime = Date.Now
                ' Output names carry the current date and time so that successive runs get
                ' distinct files; the fixed fallback name covers an empty stamp.
                AutoFileName = "ELRELIO-WIM_data_" + GetAutoDateTimeName(CurDateTime) + ".txt"
                InFileNum = FreeFile()
                If AutoFileName = "" Then
                    AutoFileName = "ELRELIO_WIM_data.txt"
                End If
                If LastPath = "" Then
                    LastPath = System.IO.Directory.GetCurrentDirectory() + "\"
                End If
                If Not StartSave2FileInGroup_Flag Then
                    FileName = LastPath + AutoFileName
                Else
                    FileName = LastPath + AutoFileName
                End If
                PreviewFileName = LastPath + "P_" + AutoFileName

                ' Immediate-display mode replaces the stamped names with fixed LastGraph.txt and
                ' P_LastGraph.txt, so each run overwrites the previous graph and LastSavedFile
                ' points at it.
                If ShowGraphImmediately_Flag = True Then
                    PreviewFileName = LastPath + "P_LastGraph.txt"
                    LastSavedFile = LastPath + "LastGraph.txt"
                    LastSavedFile_2 = LastSavedFile
                    FileName = LastSavedFile
                End If

                If NumberOf_Wgt = 0 Then NumberOf_Wgt = lFileLength

                ' The bar starts with the fallback maximum, which is replaced once the header
                ' reading count has been parsed.
                iStatus_Threshold = ciStatus_Before_IN_Threshold
                ProgressBar0.Visible = True
                ProgressBar0.Maximum = NumberOf_Wgt
                ' Each file number is closed before it is opened, so a handle left open by an
                ' earlier aborted run cannot block the reopen. Both outputs are truncated.
                FileClose(InFileNum) : FileOpen(InFileNum, cFileName_tmp, OpenMode.Input)
                ShowFileNum = FreeFile() : FileClose(ShowFileNum) : FileOpen(ShowFileNum, FileName, OpenMode.Output)
                SendFileNum = FreeFile() : FileClose(SendFileNum) : FileOpen(SendFileNum, PreviewFileName, OpenMode.Output)
                Me.Focus()
                Dim delta_WgtOUTIN As Single
                Dim Last_Wgt_IN As Single
                Dim Last_Wgt_OUT As Single
                Dim last_read_Out As Single
                Dim delta_OR_prev As Single

                Dim Max_Wgt As Single
                Dim Min_Wgt As Single
                Dim nMinCntr As Integer, nMaxCntr As Integer
                Dim nCntr As Integer, nCntr_saved As Integer

                Dim nSampleItemsPerSec As Integer
                Dim fNew_read As Single

                ' The preview group size defaults to cSR200 readings and is changed only by the
                ' metadata block below.
                nSampleItemsPerSec = cSR200
                nCntr = 0
                Dim Measured_differential As Single
                ' The header must be: a first line kept verbatim as a caption, the user note, a
                ' key:value line whose value is the resolution factor, and a key:value line whose
                ' value is the unit.
                sFirstForwardLine = LineInput(InFileNum) ' -> Read 1st line 
                Dim sEndDateTime As String = Get_Date_Time_string(StartDateTime)

                Dim sUserNote As String = LineInput(InFileNum)
                Dim sReadingOffset As String
                Dim nDotIndex As Integer, sCample_Time_Loaded As String, Buff_Res_Factor As Single
                Dim sBuff As String
                Dim sOutUnit As String
                Dim fEffectiveRate As String

                sReadingOffset = LineInput(InFileNum)
                sOutUnit = LineInput(InFileNum)

                ' The text after the first colon becomes the multiplier for every raw reading; for
                ' example, 'Res:0.5' scales a raw 2000 to 1000. A missing colon or a non-numeric
                ' value falls back to Resolution_Factor.
                nDotIndex = sReadingOffset.IndexOf(":") + 1
                If nDotIndex > 0 Then
                    sCample_Time_Loaded = sReadingOffset.Substring(nDotIndex)
                    If IsNumeric2(sCample_Time_Loaded) Then
                        Buff_Res_Factor = Convert.ToSingle(sCample_Time_Loaded)
                    Else
                        Buff_Res_Factor = Resolution_Factor
                    End If
                Else
                    Buff_Res_Factor = Resolution_Factor
                End If

                ' The unit text is used only to build the padded unit field in both trailers.
                ' Without a colon, the on-screen input unit is used instead.
                nDotIndex = sOutUnit.IndexOf(":") + 1
                If nDotIndex > 0 Then
                    sBuff = sOutUnit.Substring(nDotIndex)
                Else
                    sBuff = LbLUnitIn.Text
                End If

                ' lDeltaTime_files is a running count of characters consumed, with one extra per
                ' line for the line break.
                lDeltaTime_files = lDeltaTime_files + sUserNote.Length + 1

                Dim sLastLeft As String = sFirstForwardLine

                ' Scans the metadata until the first purely numeric line, which becomes reading
                ' number 1. Non-numeric lines before it are absorbed here and never reach either
                ' output.
                Do
                    sFirstForwardLine = LineInput(InFileNum) ' -> Read 2nd line 
                    ' This exact text, spaces included, marks a capture with no readings: all
                    ' three files are closed and nothing is drawn.
                    If sFirstForwardLine = "Total:         0 " Then
                        FileClose(InFileNum)
                        FileClose(ShowFileNum)
                        FileClose(SendFileNum)
                        ProgressBar0.Visible = False
                        Return False
                    End If

                    Try
                        Dim i3 As Integer = 0
                        ' A line containing 'Continuation_ms:' supplies the capture duration from
                        ' the text between the label and the first '/'; for example,
                        ' 'Continuation_ms:1000.0/...' gives Time_ms 1000. If the slash is missing
                        ' or comes before the label, Substring throws and the empty Catch lets the
                        ' line fall through to the checks below.
                        If sFirstForwardLine.Length > 16 Then
                            i3 = sFirstForwardLine.IndexOf("Continuation_ms:")
                            If i3 >= 0 Then
                                i3 = i3 + 16
                                Dim sContinuation As String = sFirstForwardLine.Substring(0, 15)
                                Dim i4 As Integer = sFirstForwardLine.IndexOf("/") + 1
                                sContinuation = sFirstForwardLine.Substring(i3, i4 - i3 - 1)
                                If IsNumeric2(sContinuation) Then
                                    Time_ms = CSng(sContinuation)
                                    s_New1 = Time_ms.ToString("0.000")
                                End If
                                Continue Do
                            End If
                        End If
                    Catch eSum As Exception
                    End Try

                    lDeltaTime_files = lDeltaTime_files + sFirstForwardLine.Length + 1

                    If Not IsNumeric(sFirstForwardLine) Then
                        sFirstForwardLine = sFirstForwardLine
                        ' Only lines whose first cB__SR004000 characters equal 'm_strMinWgtIN'
                        ' start the settings block. OrElse keeps Substring from running on shorter
                        ' lines.
                        If sFirstForwardLine.Length < cB__SR004000 OrElse Not (sFirstForwardLine.Substring(0, cB__SR004000) = "m_strMinWgtIN") Then
                            Continue Do
                        Else
                            ' The settings block is eight consecutive lines read in this fixed
                            ' order into the s_org fields; the last one must carry the reading
                            ' count after a comma.
                            s_orgWgtIN = sFirstForwardLine
                            s_orgWgtOUT = LineInput(InFileNum)
                            s_orgDiffer = LineInput(InFileNum)
                            s_orgUsersNote = LineInput(InFileNum)
                            s_orgFilter1 = LineInput(InFileNum)
                            s_orgDecimator = LineInput(InFileNum)
                            s_orgFilter2 = LineInput(InFileNum)
                            s_orgNumberOfReadings = LineInput(InFileNum)

                            Dim nDotIndex3 As Integer = s_orgNumberOfReadings.IndexOf(",") + 1
                            If nDotIndex3 > 0 Then
                                sNumberOfReadings = Trim(s_orgNumberOfReadings.Substring(nDotIndex3))
                            End If

                            If IsNumeric2(sNumberOfReadings) Then
                                nNumberOfreadings = Convert.ToInt32(sNumberOfReadings)

                                ' A count above cSR4000 sets the group size to count/1000, so
                                ' 17000 readings gives groups of 17 when 17000 exceeds cSR4000. A
                                ' non-numeric count resets the group size to cSR200.
                                If nNumberOfreadings > cSR4000 Then
                                    nSampleItemsPerSec = CInt(nNumberOfreadings / 1000)
                                End If
                            Else
                                nSampleItemsPerSec = cSR200
                            End If

                            Continue Do
                        End If
                    End If

                    ' The first reading is scaled and seeds the group minimum and maximum. After
                    ' the captions, it is written to the full file as sample 1.
                    fNew_read = Buff_Res_Factor * Convert.ToSingle(sFirstForwardLine)
                    Max_Wgt = fNew_read
                    Min_Wgt = fNew_read
                    nCntr_saved = 0
                    nMinCntr = 0
                    nMaxCntr = 0
                    nCntr = nCntr + 1

                    Exit Do
                Loop

                ' Both outputs get the same captions, built from the four header lines, before any
                ' data is written.
                PrintCaption_4_Graph_file(ShowFileNum, sLastLeft, sUserNote, sReadingOffset, sOutUnit)
                PrintCaption_4_Graph_file(SendFileNum, sLastLeft, sUserNote, sReadingOffset, sOutUnit)
                Dim sLeft_Output As String

                sLeft_Output = Get_WeightInReosolutionFormat(fNew_read, CByte(NewResolution_Index))
                PrintLine(ShowFileNum, nCntr.ToString + " " + sLeft_Output)

                ' Last_Wgt_OUT and delta_WgtOUTIN become a running maximum and minimum of the
                ' scaled readings, starting from cfInitWgt_for_screenShot and 99999. They are
                ' reported only in the no-data message.
                Last_Wgt_IN = CSng(sFirstForwardLine)
                Last_Wgt_OUT = CSng(sFirstForwardLine)

                delta_WgtOUTIN = CSng(sFirstForwardLine)
                Last_Wgt_OUT = cfInitWgt_for_screenShot
                delta_WgtOUTIN = 99999.0F

                Dim nFictionnaly_higher_mode_Cntr As Integer
                ' The header reading count is read from the settings line, cB__SR003000 characters
                ' past the start of the label. Without the label it stays 0.
                nFictionnaly_higher_mode_Cntr = s_orgNumberOfReadings.IndexOf("NumberOfreadings,")  'i.e. "NumberOfreadings,17000"
                If nFictionnaly_higher_mode_Cntr >= 0 Then
                    lHeaderReadings = CLng(s_orgNumberOfReadings.Substring(nFictionnaly_higher_mode_Cntr + cB__SR003000))
                End If

                ' The progress bar advances in about 50 steps; for example, 17000 readings gives a
                ' divider of 340. A divider that rounds to 0 is clamped to 1 so that Mod never
                ' divides by zero, and a zero count leaves the fallback maximum in place.
                NumberOf_Wgt = lHeaderReadings
                Dim iProgress_Bar_divider As Integer
                iProgress_Bar_divider = CInt(NumberOf_Wgt / 50)
                If iProgress_Bar_divider < 1 Then iProgress_Bar_divider = 1
                ProgressBar0.Value = 0
                If NumberOf_Wgt > 0 Then ProgressBar0.Maximum = NumberOf_Wgt
                Dim nCntr_Last_Received_Val As Integer
                Dim nCntr_LastEntered As Integer, nLen_LastEnteredVal As Integer, nLen_LastEntered_prevm1 As Integer
                Dim sLastEnteredVal As String
                Dim second_last_read As Single, last_read As Single
                Dim fDelta_Digit As Single
                Dim fLast_read As Single

                nCntr_Last_Received_Val = 0
                nCntr_LastEntered = 0
                nLen_LastEnteredVal = 0
                nLen_LastEntered_prevm1 = 0

                ' The inner Do exists so that a marked line, once cleaned, can run again through
                ' the numeric branch via Continue Do. GoTo Continue1 drops a line entirely,
                ' skipping grouping and progress.
                Do While Not EOF(InFileNum) ' -> Read and Test data lines until EOF
                    sFirstForwardLine = LineInput(InFileNum) ' -> Read data line
                    Do
                        ' Glitch filter on line lengths: nCntr_LastEntered is the length of the
                        ' current line and nLen_LastEnteredVal that of the previous one. From the
                        ' third reading on, a jump of two or more characters drops the line and
                        ' rolls both lengths back, so the next line is compared with the last
                        ' accepted one.
                        If IsNumeric(sFirstForwardLine) Then
                            nLen_LastEntered_prevm1 = nLen_LastEnteredVal
                            nLen_LastEnteredVal = nCntr_LastEntered
                            nCntr_Last_Received_Val = nCntr_LastEntered
                            nCntr_LastEntered = sFirstForwardLine.Length()
                            If nCntr > 2 Then
                                fDelta_Digit = System.Math.Abs(nLen_LastEnteredVal - nCntr_LastEntered) 'I want to discover any modification of no of digits before the point 
                                If fDelta_Digit > 1.0F Then
                                    nLen_LastEnteredVal = nLen_LastEntered_prevm1
                                    nCntr_LastEntered = nCntr_Last_Received_Val
                                    GoTo Continue1
                                End If
                                ' A jump of exactly one character is judged by ratio: a previous
                                ' '1200' followed by '150' gives 8, which is above 6, so the
                                ' earlier text is repeated. A zero line skips this check, avoiding
                                ' division by zero.
                                If fDelta_Digit = 1.0F Then
                                    If CSng(sFirstForwardLine) <> 0.0F Then
                                        Dim fVal2Divided As Single

                                        fVal2Divided = System.Math.Abs(CSng(sLastEnteredVal) / CSng(sFirstForwardLine))
                                        If fVal2Divided > 6.0F Then
                                            sFirstForwardLine = sLastEnteredVal
                                        End If
                                    End If
                                End If
                            End If

                            sLastEnteredVal = sFirstForwardLine
                            lDeltaTime_files = lDeltaTime_files + nCntr_LastEntered + 1
                            ' nCntr counts every reading that passes the glitch filter, including
                            ' those later dropped by the threshold, so sample numbers in the full
                            ' file can have gaps.
                            nCntr = nCntr + 1

                            fLast_read = Convert.ToSingle(sFirstForwardLine)

                            ' From the third reading on, Measured_differential holds the step
                            ' between the two previous scaled readings, and fNew_read takes the
                            ' previous reading. The value written below is therefore the one
                            ' before the current line.
                            If nCntr > 2 Then
                                Measured_differential = System.Math.Abs(fNew_read - last_read)
                                fNew_read = last_read
                            End If

                            last_read = Buff_Res_Factor * Convert.ToSingle(sFirstForwardLine) 'For resolution 1 digit increase
                            second_last_read = delta_OR_prev
                            ' delta_OR_prev is the signed step from the previous to the current
                            ' scaled reading, and second_last_read keeps the step before it.
                            delta_OR_prev = last_read - fNew_read
                            last_read_Out = System.Math.Abs(last_read - fNew_read)

                            fLast_read = last_read

                            Last_Wgt_IN = fLast_read
                            If Last_Wgt_OUT < fLast_read Then
                                Last_Wgt_OUT = fLast_read
                            End If
                            If delta_WgtOUTIN > fLast_read Then
                                delta_WgtOUTIN = fLast_read
                            End If

                            ' With a positive threshold, readings below it still update the
                            ' running extremes but are not written, stored, grouped or shown in
                            ' the progress bar.
                            If fIN_Threshold > 0.0F AndAlso last_read < fIN_Threshold Then
                                GoTo Continue1
                            End If

                            sLeft_Output = Get_WeightInReosolutionFormat(fNew_read, CByte(NewResolution_Index))
                            PrintLine(ShowFileNum, nCntr.ToString + " " + sLeft_Output)

                            nFastMode = nFastMode + 1

                            ' fFastModeWgt receives the written values at indexes 1 to 199999.
                            ' Later readings are still written to the file but not stored, and
                            ' iFastModeWgtSize records how many entries are valid.
                            If nFastMode < 200000 Then
                                ' general fix for faster low mode recording
                                fFastModeWgt(nFastMode) = CSng(sLeft_Output)
                                iFastModeWgtSize = nFastMode
                            End If

                            ' Records that at least one reading passed the threshold; the no-data
                            ' message below depends on it.
                            bIs_Loaded = True

                        Else

                            ' A line with '@', or failing that '#', is a marked reading: the
                            ' marker is removed and the number is judged against the previous
                            ' reading. A line with neither marker is dropped.
                            Dim sPreCaptionSign As String = "@"
                            Dim sPostCaptionSign As String = "#"
                            Dim i_Pre_Caption As Integer = -1, i_Post_Caption As Integer = 0, i_4_Pre_Post As Integer = 0
                            Dim slast_read_Orgnl As String

                            slast_read_Orgnl = sFirstForwardLine


                            i_Pre_Caption = sFirstForwardLine.IndexOf("@")
                            If i_Pre_Caption >= 0 Then
                                sFirstForwardLine = sFirstForwardLine.Replace("@", "")
                            Else

                                i_Pre_Caption = sFirstForwardLine.IndexOf("#")
                                If i_Pre_Caption >= 0 Then
                                    sFirstForwardLine = sFirstForwardLine.Replace("#", "")
                                End If
                            End If

                            'Did we have a caption ?? done with @ and # ?
                            If i_Pre_Caption >= 0 Then
                                If IsNumeric2(sFirstForwardLine) Then
                                    fNew_read = last_read
                                    last_read = Buff_Res_Factor * System.Math.Abs(CSng(sFirstForwardLine))
                                    last_read_Out = System.Math.Abs(last_read - fNew_read)

                                    'for resolution 1 digit increase
                                    If last_read_Out < f10CurResolution Then
                                        Continue Do
                                    End If
                                    If System.Math.Abs(Measured_differential - last_read_Out) < fDeltaFactorResolution Then
                                        Continue Do
                                    End If

                                    ' This code is absolutely very important for LOW mode since several image have the same delta represented below by the if below
                                    If fNew_read > fCurResolution Then
                                        Dim fDeltaLast_Read As Single
                                        fDeltaLast_Read = System.Math.Abs(last_read / fNew_read)

                                        'for resolution 1 digit increase
                                        If System.Math.Abs(fDeltaLast_Read - 1.0) < 0.2 Then
                                            Continue Do
                                        Else
                                            last_read = fNew_read
                                            GoTo Continue1
                                        End If
                                    Else
                                        last_read = fNew_read
                                        GoTo Continue1
                                    End If
                                Else
                                    GoTo Continue1
                                End If
                            End If
                            GoTo Continue1
                        End If
                        Exit Do
                    Loop

                    ' Each time the counter reaching this point is a multiple of
                    ' nSampleItemsPerSec, a group closes. Its minimum and maximum go to the
                    ' preview file in the order they occurred, each with its own sample number,
                    ' and the group restarts at the current reading. Groups of 17 over 340
                    ' readings write 40 lines.
                    If nCntr Mod nSampleItemsPerSec = 0 Then
                        If nMinCntr < nMaxCntr Then
                            PrintLine(SendFileNum, nMinCntr.ToString + " " + Get_WeightInReosolutionFormat(Min_Wgt, CByte(NewResolution_Index)))
                            PrintLine(SendFileNum, nMaxCntr.ToString + "  " + Get_WeightInReosolutionFormat(Max_Wgt, CByte(NewResolution_Index)))
                        Else
                            PrintLine(SendFileNum, nMaxCntr.ToString + "  " + Get_WeightInReosolutionFormat(Max_Wgt, CByte(NewResolution_Index)))
                            PrintLine(SendFileNum, nMinCntr.ToString + " " + Get_WeightInReosolutionFormat(Min_Wgt, CByte(NewResolution_Index)))
                        End If

                        ' nCntr_saved counts closed groups, from which the preview trailer later
                        ' derives its sample count.
                        nCntr_saved = nCntr_saved + 1
                        Max_Wgt = last_read
                        Min_Wgt = last_read
                        nMinCntr = nCntr
                        nMaxCntr = nCntr
                    Else
                        If last_read > Max_Wgt Then
                            Max_Wgt = last_read
                            nMaxCntr = nCntr
                        Else
                            If last_read < Min_Wgt Then
                                Min_Wgt = last_read
                                nMinCntr = nCntr
                            End If
                        End If
                    End If

                    ' DoEvents keeps the form responsive on long files, and the bar value is
                    ' advanced only while it is not above Maximum.
                    If nCntr Mod iProgress_Bar_divider = 0 Then
                        System.Windows.Forms.Application.DoEvents()
                        If ProgressBar0.Value > ProgressBar0.Maximum Then
                            'i.e. someone decided to redraw before original drawing completion 
                        Else
                            ProgressBar0.Value = ProgressBar0.Value + iProgress_Bar_divider
                        End If
                    End If

Continue1:
                Loop

                ' After the loop the bar is forced full and kept on screen for cSR500 before the
                ' input is closed.
                ProgressBar0.Value = ProgressBar0.Maximum
                ProgressBar0.Refresh()

                Delay(cSR500)

                FileClose(InFileNum) ' -> Close data file 
                ' If no reading passed the threshold, the user is shown the range between the
                ' running minimum and maximum, and both outputs are closed without trailers.
                If Not bIs_Loaded Then
                    ProgressBar0.Visible = False
                    StartSpikeFilter_Flag = False
                    Dim sNewline1 As String
                    sNewline1 = "No graph to show, as all data is in the range [" + CStr(delta_WgtOUTIN) + ", " + CStr(Last_Wgt_OUT)
                    sNewline1 = sNewline1 + "]," + vbLf + vbCr
                    sNewline1 = sNewline1 + "which is below your Threshold parameter." + vbLf + vbCr
                    sNewline1 = sNewline1 + "Maybe you should specify a smaller Threshold parameter."
                    MessageBox.Show(sNewline1, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    FileClose(ShowFileNum)
                    FileClose(SendFileNum)
                    Return False
                End If

                'PRECISELY HERE WE NEED TO HAVE THE FULL DATA STORED IN SCREENSHOT FILE 
                PrintLine(ShowFileNum, "-1, -1")
                ' The '-1, -1' line separates the data from the trailer, and the trailer opens
                ' with the start time and the user note.
                PrintLine(ShowFileNum, "StartDateTime:" + Get_Date_Time_string(StartDateTime))
                PrintLine(ShowFileNum, " " + txtUsersNote.Text)

                ' The effective rate is the capture time per counted reading: 1000 ms over 500
                ' readings prints 2.000. Without a Continuation_ms line, Time_ms stays 0 and the
                ' rate prints 0.000.
                If nCntr > 0 Then
                    Dim fDeltaRate As Single
                    fDeltaRate = Time_ms / nCntr
                    fEffectiveRate = fDeltaRate.ToString("0.000")
                    PrintLine(ShowFileNum, "Effective Rate: " + fEffectiveRate + " (ms)")
                End If

                Dim sCard_version_small As String
                ' sCard_version needs at least 14 characters and Cbx_Unit at most 7. Otherwise
                ' Substring or New String throws, and the outer Catch closes the files and returns
                ' False.
                sCard_version_small = sCard_version.Substring(0, 14)
                Dim sPostFixSpaces As String
                ' The unit field is padded with spaces up to the width that Cbx_Unit leaves free;
                ' for example, a 2-character unit text adds 5 spaces.
                sPostFixSpaces = sBuff + New String(" "c, 7 - Cbx_Unit.Text.Length)

                PrintLine(ShowFileNum, "Scanned: ")
                PrintLine(ShowFileNum, "Versions: Monitor-V2.28/Card: " + sCard_version_small)
                PrintLine(ShowFileNum, "Port: " + LbLShortPortName.Text)
                ' The descriptor lines after the port are fixed text in both files; only the unit
                ' field, sample count and time change from run to run.
                PrintLine(ShowFileNum, "  36   49 0.0002 " + sPostFixSpaces + "0.234   4.321")
                PrintLine(ShowFileNum, "Average Minimum Maximum Delta1 Delta2 Cnt1 Cnt2")
                PrintLine(ShowFileNum, " 1107  801  1398 -306  291  1  1")
                PrintLine(ShowFileNum, "Samples: " + nCntr.ToString)
                PrintLine(ShowFileNum, "Time, ms :, " + Time_ms.ToString("0.000"))
                Dim iReading1_ms2 As Short
                iReading1_ms2 = 2
                PrintLine(ShowFileNum, "Reading1_ms2:," + iReading1_ms2.ToString)
                PrintLine(ShowFileNum, "IMS")
                FileClose(ShowFileNum) ' -> Close data file 

                'PRECISELY HERE WE NEED TO HAVE THE FULL DATA STORED IN BACK OFFICE SOFTWARE FILE 
                PrintLine(SendFileNum, nCntr.ToString + "  " + Last_Wgt_IN.ToString("0.000"))
                PrintLine(SendFileNum, "-1, -1")
                PrintLine(SendFileNum, "StartDateTime:" + Get_Date_Time_string(StartDateTime))
                PrintLine(SendFileNum, " " + txtUsersNote.Text)
                If (2 * nCntr_saved + 1) > 0 Then
                    Dim fDeltaRate As Single
                    ' The preview rate divides the same duration by its own sample count, two
                    ' lines per group plus the closing line: 1000 ms over 41 lines gives 24.390.
                    fDeltaRate = Time_ms / (2 * nCntr_saved + 1)
                    fEffectiveRate = fDeltaRate.ToString("0.000")
                End If
                PrintLine(SendFileNum, "Effective Rate: " + fEffectiveRate + " (ms)")
                PrintLine(SendFileNum, "Scanned: ")

                PrintLine(SendFileNum, "Versions: Monitor-V2.28/Card: " + sCard_version_small)
                PrintLine(SendFileNum, "Port: " + LbLShortPortName.Text)

                PrintLine(SendFileNum, "  36   49 0.0002 " + sPostFixSpaces + "0.234   4.321")
                PrintLine(SendFileNum, "Average Minimum Maximum Delta1 Delta2 Cnt1 Cnt2")
                PrintLine(SendFileNum, " 1107  801  1398 -306  291  1  1")
                PrintLine(SendFileNum, "Samples: " + (2 * nCntr_saved + 1).ToString)
                PrintLine(SendFileNum, "Time, ms :, " + Time_ms.ToString("0.000"))
                PrintLine(SendFileNum, "Reading1_ms2:," + iReading1_ms2.ToString)
                PrintLine(SendFileNum, "IMS")
                FileClose(SendFileNum)

                ' Readings per second are measured over the intervals between readings: 501
                ' readings over 1000 ms gives 500, which is shown in the rate tooltip.
                Actual_High_Mode_Rate_Readings_per_sec = 1000 * ((nCntr - 1) / Time_ms)
                toolTip1.SetToolTip(CbxEffectiveRate, "Last Actual Effective Rate: ~ " + Actual_High_Mode_Rate_Readings_per_sec.ToString + " reading / sec.")

                ProgressBar0.Value = ProgressBar0.Maximum

                ' For counts up to cSR4000, the thinned preview is replaced by a full copy. The
                ' file is deleted first because File.Copy without overwrite throws on an existing
                ' target.
                If nNumberOfreadings <= cSR4000 Then
                    If File.Exists(PreviewFileName) Then
                        File.Delete(PreviewFileName)
                    End If
                    File.Copy(FileName, PreviewFileName)
                End If
                ' Only with Filter1 shown as 2, Filter2 unchecked and a rate of 17500 is
                ' LastSavedFile copied over the raw-data file. If LastSavedFile is missing in that
                ' case, the miss is only logged.
                If LbLFilter1D.Text.Trim() = "2" Then
                    If Not ChkFilter2.Checked Then
                        If CbxEffectiveRate.Text = "17500" Then
                            If File.Exists(LastSavedFile) Then
                                File.Copy(LastSavedFile, Last_RAW_File_data, True)
                            Else
                                Print_Log_A2D_Wgt("Do_Graph_File() Stop")
                            End If
                        End If
                    End If
                End If
                ProgressBar0.Visible = False
                StartSpikeFilter_Flag = False
            End If
        Catch eSum As Exception
            ' Any exception closes the file numbers already assigned. A number stays 0 until
            ' FreeFile runs, so one that was never assigned is skipped.
            If InFileNum > 0 Then FileClose(InFileNum)
            If ShowFileNum > 0 Then FileClose(ShowFileNum)
            If SendFileNum > 0 Then FileClose(SendFileNum)
            Return False
        End Try
        Return True
    End Function

End Class 'A2d_Weight

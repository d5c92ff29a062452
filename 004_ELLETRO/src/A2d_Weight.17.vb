' Runs a real-time data logger for a weighing board on a serial port and keeps its settings file.
' Do_RT_Graph polls the board at the sampling rate with a one-character request and collects each
' reply up to a carriage return. Get_weight_from_Board checks and formats the reply, and the
' result goes to the display, the screen-shot buffer and a timestamped DL- log file;
' Get_Logging_Weight_Result decides the star marker on each weight line. A copy of the log is
' taken whenever CurGraph's copy counter moves ahead, and the log is converted to history-graph
' files when the loop ends. The settings are validated and written by Save_Data_Logger_Parameters
' and read back, one per line in a fixed order, by Read_Data_Logger_Parameters_From_file; the
' remaining handlers drive output switches and track the minimum and maximum A2D reading.
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Blocking loop on the UI thread that keeps the form responsive through DoEvents. Each reply
    ''' is parsed one pass after it arrives: when the sampling time comes, the last reply and the
    ''' request character that produced it are moved into strWRave and Temp_str2 before the next
    ''' request is sent. That way every reply is read as a weight or a temperature according to the
    ''' request it answered.
    ''' </summary>
    Public Sub Do_RT_Graph()
        Dim TickCount1 As Integer
        Dim TickCount2 As Integer
        ' Tick count of the last timed request; 0 means none has been sent yet, so the first pass
        ' only stamps the time.
        Dim TimeInterval As Integer = 0
        Dim D_T As Integer = 0 'Differential Time in Mils-seconds
        Dim PrevTickCount1 As Integer = 0
        Dim Temperature_Timer_Activity As Integer
        Dim TimerCount_ForTemperature As Integer = 0
        Dim Temp_Str_PrevIn As String = ""
        Dim Temp_str_PrevOut As String
        Dim strWRave As String
        Dim Temp_str2 As String = ""
        Dim bStartLog As Date
        Dim iCopyLogFileCounter As Integer

        Dim sCopyLogFileName As String
        Dim bOutLogFile As String
        Dim sCopyOutLogFile As String
        Dim iBG As Integer
        Dim sHG_T_Log_FileName As String
        Dim sHG_P_Log_FileName As String
        Dim sCopyHG_W_Log_FileName As String
        Dim sCopyHG_P_Log_FileName As String
        Dim sCopyHG_T_Log_FileName As String
        Dim iTickCountTimeout As Integer

        Dim sLogFolderNew As String

        Dim sHG_W_Log_FileName As String
        Dim sDataLoggerFile_Path As String
        Dim sChar2 As String
        Dim Flag_Line_Out As Boolean
        Dim fWR As Single
        Dim bG As Date
        Dim bGB As String

        Dim sBezel As String
        ' Stays 0 until the log file is opened, when it is set from GetTickCount_Ext.
        Total_History_Start = 0

        Try

            ' Number of weight requests between temperature requests; 0 disables temperature
            ' requests completely.
            If sLog_Also_Temperature = 1 Then
                Temperature_Timer_Activity = CInt(sTemperatureSumpFactor2)
            Else
                Temperature_Timer_Activity = 0
            End If

            ' Range option and log limits are copied once per call, so Get_Logging_Weight_Result
            ' uses these values for the whole run.
            iGraphSelectedRange = GlobalConsts.Master_M_Form.iSelectedRange
            fGraphLog_MaxWgt = CSng(GlobalConsts.Master_M_Form.TxtLog_MaxWgt_Text)
            fGraphLog_MinWgt = CSng(GlobalConsts.Master_M_Form.TxtLog_MinWgt_Text)
            ' Local copy counter; a copy is made each time CurGraph's counter has moved past it.
            iCopyLogFileCounter = CurGraph.CopyLogFileCounter
            ' Port setup, folder creation and counter resets happen only when the port is closed,
            ' so re-entering with the port open keeps the counters running. The settings string
            ' means no parity, 8 data bits and 1 stop bit.
            If AxMSComm1.PortOpen = False Then
                AxMSComm1.CommPort = m_CommPort.Port
                AxMSComm1.Settings = m_CommPort.BaudRate & ",n,8,1" ' "9600,n,8,1"
                AxMSComm1.PortOpen = True

                sDataLoggerFolder_Path = GlobalConsts.AppLDir & "\DATA-LOGGER"
                If IO.Directory.Exists(sDataLoggerFolder_Path) = False Then
                    IO.Directory.CreateDirectory(sDataLoggerFolder_Path)
                End If
                iRT_W_Counter = 0
                iRT_T_Counter = 0
            End If
            Flag_Stop_RT_Graph = False

            PrevTickCount1 = 0
            TimerCount_ForTemperature = 0
            iBG = 0

            Init_Screen_Shot_Buffer()
            Flag_Do_GraphTimer_ON = True

            Flag_Show_again_Temperature_msg = True
            Flag_Show_again_Weight_msg = True
            StartDateTimeDataLogger = Now
            While GraphFormExistsFlag
                ' Loop period in milliseconds, measured from the start of the previous pass.
                If PrevTickCount1 <> 0 Then
                    MdlGraphEDG.EndTime = CStr(GetTickCount() - PrevTickCount1)
                End If

                PrevTickCount1 = GetTickCount()

                ' iBG > 0 means the first weight sample has opened the log file, so there is
                ' something to copy. The file is closed first so the copy holds every line written
                ' so far.
                If iCopyLogFileCounter < CurGraph.CopyLogFileCounter AndAlso iBG > 0 Then

                    FileClose(iFL_RT)

                    ' With the local counter at 0 the copy is named "Copy_(1)_Of_" followed by the
                    ' log file name, and the history-graph copies use the same prefix.
                    sLogFolderNew = "Copy_" & "(" & (iCopyLogFileCounter + 1) & ")_" & "Of_"
                    sCopyOutLogFile = sLogFolderNew & bOutLogFile
                    CurGraph.LblErr_Msg.Text = " Last copy file: " & sCopyOutLogFile & " "

                    sCopyLogFileName = sDataLoggerFolder_Path & "\" & sCopyOutLogFile
                    IO.File.Copy(sDataLoggerFile_Path, sCopyLogFileName, True)

                    sCopyHG_W_Log_FileName = sDataLoggerFolder_Path & "\" & sLogFolderNew & "HG_" & bOutLogFile
                    sCopyHG_P_Log_FileName = sDataLoggerFolder_Path & "\" & sLogFolderNew & "HG_P_" & bOutLogFile
                    sCopyHG_T_Log_FileName = sDataLoggerFolder_Path & "\" & sLogFolderNew & "HG_T_" & bOutLogFile

                    If iRT_W_Counter > 10 Then
                        Save_Data_Logger_As_History_Graph_Format(sCopyLogFileName, sCopyHG_W_Log_FileName, sCopyHG_P_Log_FileName, sCopyHG_T_Log_FileName)
                    Else
                        Save_Data_Logger_As_History_Graph_Format(sCopyLogFileName, sCopyHG_W_Log_FileName, sCopyHG_P_Log_FileName, sCopyHG_T_Log_FileName)
                    End If

                    'and reopen current file'
                    iFL_RT = FreeFile()
                    ' Append mode keeps the lines already logged; Output mode would empty the live
                    ' file.
                    FileOpen(iFL_RT, sDataLoggerFile_Path, OpenMode.Append)

                    ' Catching up to the current count means several copy requests made between
                    ' two passes produce a single copy.
                    iCopyLogFileCounter = CurGraph.CopyLogFileCounter

                    CurGraph.BtnCopyLogFile.Enabled = True

                End If

                Try
                    If TimeInterval <> 0 Then
                        D_T = GetTickCount() - TimeInterval
                        ' Sends the next request only after more than the sampling rate (in
                        ' milliseconds) has passed since the last timed request.
                        If D_T > GlobalConsts.Master_M_Form.iSamplingRate Then

                            strWRave = Temp_str_PrevOut

                            Temp_str2 = Temp_Str_PrevIn
                            ' Trace with Temperature_Timer_Activity = 3: the counter runs 1, 2, 3
                            ' and sends "?", reaches 4 and sends "T", then 5 sends "?" and resets
                            ' to 1. The result is three weight requests followed by one
                            ' temperature request. With 0 the counter stays at 0 and every request
                            ' is "?".
                            If Temperature_Timer_Activity > 0 Then
                                TimerCount_ForTemperature = TimerCount_ForTemperature + 1
                            End If
                            Temp_Str_PrevIn = ""
                            If TimerCount_ForTemperature < Temperature_Timer_Activity + 1 Then
                                Temp_Str_PrevIn = "?"
                                TimeInterval = GetTickCount()
                            Else
                                If TimerCount_ForTemperature > Temperature_Timer_Activity + 1 Then
                                    Temp_Str_PrevIn = "?"
                                    TimeInterval = GetTickCount()
                                    TimerCount_ForTemperature = 1
                                Else
                                    ' This branch leaves TimeInterval unchanged, so the next pass
                                    ' is already past the sampling time and sends the following
                                    ' weight request at once.
                                    Temp_Str_PrevIn = "T"

                                End If
                            End If
                            ' One-shot request: "^" replaces this cycle's request and the flag
                            ' clears itself. Its reply is neither "?" nor "T", so it does not
                            ' count toward iBG or iRT_W_Counter but still goes through the
                            ' weight-logging branch.
                            If Flag_Do_SimDots = True Then
                                Temp_Str_PrevIn = "^"
                                Flag_Do_SimDots = False
                            End If

                            AxMSComm1.Output = Temp_Str_PrevIn
                            ' Tells the read loop below to wait for the reply to this request.
                            Flag_Line_Out = True

                        Else
                            ' Not time yet: wait 1 ms, pump messages and leave the Try, which
                            ' skips parsing and reading for this pass.
                            Delay(1)
                            Application.DoEvents()
                            Exit Try
                        End If
                    Else
                        ' First pass: strWRave is still empty and Flag_Line_Out is false, so
                        ' nothing is parsed or read.
                        TimeInterval = GetTickCount()
                    End If

                    If strWRave = vbNullString Or strWRave = "" Then
                    Else

                        ' Temp_str2 selects temperature formatting ("T") or weight formatting
                        ' (anything else); an empty result means the reply was rejected.
                        strWRave = Get_weight_from_Board(strWRave, Temp_str2)

                        If strWRave <> "" Then

                            If Temp_str2 = "?" Then
                                DLED_Weight.Text = strWRave
                                WriteMessage(strWRave, False)

                                ' iBG counts displayed weight samples; its first increment
                                ' triggers opening the log file.
                                iBG = iBG + 1
                            End If

                            If Temp_str2 = "?" Then iRT_W_Counter = iRT_W_Counter + 1
                            ' The first weight sample names the log from its own time, creates the
                            ' file in Output mode (which empties any file of the same name) and
                            ' writes the parameter header before its data line.
                            If iBG = 1 And Temp_str2 = "?" Then
                                bStartLog = DateTime.Now
                                StartDataLoggerDateTime = bStartLog

                                bOutLogFile = "DL-" & GetAutoDateTimeName(bStartLog) & ".txt"
                                sDataLoggerFile_Path = sDataLoggerFolder_Path & "\" & bOutLogFile
                                sHG_W_Log_FileName = sDataLoggerFolder_Path & "\HG_" & bOutLogFile
                                sHG_T_Log_FileName = sDataLoggerFolder_Path & "\HG_T_" & bOutLogFile
                                sHG_P_Log_FileName = sDataLoggerFolder_Path & "\HG_P_" & bOutLogFile

                                iFL_RT = FreeFile()
                                CurGraph.LblErr_Msg.Text = bOutLogFile
                                FileOpen(iFL_RT, sDataLoggerFile_Path, OpenMode.Output)
                                PrintLine_LogParam_For_log_File(iFL_RT)
                                Total_History_Start = GetTickCount_Ext()

                            End If
                            fWR = Convert.ToSingle(strWRave)
                            ' Temperature lines reuse the weight counter as their sequence number
                            ' and end with "T". Weight lines end with "w" plus the star marker.
                            If Temp_str2 = "T" Then

                                bG = Now

                                iRT_T_Counter = iRT_T_Counter + 1

                                bGB = bG.ToShortDateString & "  " & bG.ToLongTimeString

                                PrintLine(iFL_RT, iRT_W_Counter & " " & bGB & " " & strWRave & " " & Temp_str2)
                            Else
                                If Get_Logging_Weight_Result(fWR) = True Then
                                    sBezel = csStars
                                Else
                                    sBezel = ""
                                End If

                                ' Debounce against the graph limits, not the log limits: the
                                ' warning appears on the 6th consecutive out-of-range weight. The
                                ' counter is clamped at 5, so the warning stays on while samples
                                ' stay out of range, and one in-range sample clears it.
                                If (fWR > CSng(TxtGraphMaxWgt_Text) Or fWR < CSng(TxtGraphMinWgt_Text)) Then
                                    Counter_WgtInDataLogGraphOutOfRange = Counter_WgtInDataLogGraphOutOfRange + 1
                                    If Counter_WgtInDataLogGraphOutOfRange > 5 Then
                                        Flag_WgtInDataLogGraphOutOfRange = True
                                        Counter_WgtInDataLogGraphOutOfRange = 5
                                    End If
                                Else
                                    Flag_WgtInDataLogGraphOutOfRange = False
                                    Counter_WgtInDataLogGraphOutOfRange = 0
                                End If

                                If Flag_WgtInDataLogGraphOutOfRange = True Then

                                    CurGraph.lblMsg_text.Visible = True
                                    CurGraph.lblMsg_text.Text = csWeight_Out_of_GraphRange2
                                    CurGraph.lblMsg_text.AutoSize = True
                                    CurGraph.lblMsg_text.ForeColor = Color.Red

                                Else
                                    CurGraph.lblMsg_text.Text = ""
                                    CurGraph.lblMsg_text.ForeColor = Color.Black
                                    CurGraph.lblMsg_text.Visible = False
                                End If

                                ' The first weight line carries the same time as the log file
                                ' name; later lines update the end time of the log.
                                If iBG = 1 Then
                                    bG = StartDataLoggerDateTime
                                Else
                                    bG = Now
                                    EndDataLoggerDateTime = bG
                                End If

                                bGB = bG.ToShortDateString & "  " & bG.ToLongTimeString

                                PrintLine(iFL_RT, iRT_W_Counter & " " & bGB & " " & strWRave & " w  " & sBezel)

                                sLastSampleValue = strWRave
                                Add_to_Screen_Shot_Buffer(fWR)

                            End If

                        Else

                            ' sErrorString holds the raw reply when the parser rejected its
                            ' layout; it is empty when only the numeric check failed.
                            PrintLine(iFL_RT, iRT_W_Counter & "   ERROR  > " & sErrorString)

                        End If
                    End If

                    Application.DoEvents()
                    ' Read phase: collects the reply to the request just sent, for up to 1000 ms.
                    Temp_str_PrevOut = ""
                    TickCount1 = GetTickCount()

                    While Flag_Line_Out
                        Delay(1)

                        Application.DoEvents()
                        ' On timeout the partial text is logged and kept. The next sampling cycle
                        ' parses it as the reply, where it normally fails the layout check and
                        ' produces an ERROR line.
                        If GetTickCount() - TickCount1 > 1000 Then
                            PrintLine(iFL_RT, iRT_W_Counter & "   Timeout  sTmpNew= " & Temp_str_PrevOut)
                            DoStop()
                            Flag_Line_Out = False
                            Exit While
                        Else

                            Temp_str_PrevOut = Temp_str_PrevOut & AxMSComm1.Input
                            ' TickCount2 holds the position of the first carriage return here. A
                            ' position of 0 (a reply that starts with CR) does not end the wait.
                            TickCount2 = Temp_str_PrevOut.IndexOf(vbCr)
                            If TickCount2 > 0 Then
                                ' Text after the carriage return calls DoStop but still ends the
                                ' read; the parser cuts such trailing characters off.
                                If Len(Temp_str_PrevOut) <> TickCount2 + 1 Then
                                    DoStop()
                                End If

                                Flag_Line_Out = False
                                Exit While

                            End If
                        End If

                    End While

                Catch ex As Exception
                    ' Any exception in a pass calls DoStop, and the outer loop carries on with the
                    ' next pass.
                    DoStop()
                End Try
            End While

            AxMSComm1.PortOpen = False

            FileClose(iFL_RT)

        Catch ex As Exception
            FileClose(iFL_RT)
        End Try

        ' Runs after the loop ends or fails, turning the main log into weight, P and T
        ' history-graph files.
        Save_Data_Logger_As_History_Graph_Format(sDataLoggerFile_Path, sHG_W_Log_FileName, sHG_P_Log_FileName, sHG_T_Log_FileName)

        If GraphFormExistsFlagFlag = True Then Do_End_Application()

    End Sub

    ''' <summary>
    ''' Only receive events are passed on to Do_Data_Arrival; every other comm event calls DoStop.
    ''' </summary>
    Private Sub AxMSComm1_OnComm(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxMSComm1.OnComm

        Select Case AxMSComm1.CommEvent

            Case MSCommLib.CommEventConstants.comEvReceive

                Do_Data_Arrival()

            Case Else

                DoStop()

        End Select

    End Sub

    ''' <summary>
    ''' Shows whatever input is waiting, writes it as a message and sends a new weight request.
    ''' </summary>
    Public Sub Do_Data_Arrival()

        DLED_Weight.Text = AxMSComm1.Input

        WriteMessage(DLED_Weight.Text, False)
        AxMSComm1.Output = "?"
        DoStop()

    End Sub

    ''' <summary>
    ''' Expects a fixed layout: "." at index 1, "e" at index 8 and a carriage return at index 12,
    ''' all shifted one place right when the text starts with "-". For example, "1.234500e+01"
    ''' followed by CR passes and converts to 12.345. As a temperature that becomes "12.3", padded
    ''' with four leading spaces to 8 characters; results of 8 or more characters are returned
    ''' unpadded.
    ''' </summary>
    Public Function Get_weight_from_Board(ByVal TextFrmBoard As String, ByVal Wgt_OR_TEMP As String) As String

        Get_weight_from_Board = CStr(True)
        Dim I As Integer
        Dim Shift_7_Digits As Integer
        Dim iNeg As Integer = 0
        Dim Situ_Sign As String
        Dim Str3 As String
        Dim Str2 As String
        Dim Str1 As String
        Dim Str0 As String
        Dim New_Weight As Single

        Dim Str_Temp As String

        Str_Temp = TextFrmBoard
        Str0 = Str_Temp.Substring(0, 1)

        ' Every layout rejection stores the raw text here and returns "", which the caller logs as
        ' an ERROR line.
        sErrorString = ""
        If Str_Temp <> "" Then
            I = Str_Temp.Length
            If I = cB__SR004000 Then
                If Str0 = "-" Then
                    sErrorString = Str_Temp
                    Return ""
                End If
            Else
                ' A 14-character reply that starts with "-" sets iNeg, which shifts every checked
                ' position by one.
                If I = 14 Then
                    If Str0 = "-" Then
                        iNeg = 1
                    End If
                Else
                    If I < cB__SR004000 Then
                        sErrorString = Str_Temp
                        Return ""
                    Else
                        ' Replies longer than the constant length, other than 14 characters, call
                        ' DoStop but are still checked; their extra characters are trimmed below.
                        DoStop()
                        If Str0 = "-" Then
                            iNeg = 1
                        End If
                    End If
                End If
            End If
        Else
            sErrorString = Str_Temp
            Return ""
        End If

        Situ_Sign = Str_Temp.Substring((1 + iNeg), 1)

        Str3 = Str_Temp.Substring(8 + iNeg, 1)
        Str2 = Str_Temp.Substring(12 + iNeg, 1)

        If Situ_Sign <> "." Then
            sErrorString = Str_Temp
            Return ""
        Else

            If Str3 <> "e" Then
                sErrorString = Str_Temp
                Return ""
            Else

                If Str2 <> vbCr Then
                    sErrorString = Str_Temp
                    Return ""
                Else

                    ' Keeps 13 characters, or 14 with a minus sign, so the text ends at the
                    ' checked carriage return.
                    If I > 12 + iNeg + 1 Then
                        Str_Temp = Str_Temp.Substring(0, 12 + iNeg + 1)
                    Else

                    End If

                    Str1 = ""

                    If IsNumeric2(Str_Temp) = True Then

                        New_Weight = Convert.ToSingle(Str_Temp)
                        If Wgt_OR_TEMP = "T" Then
                            Str1 = New_Weight.ToString("0.0")
                        Else
                            ' Weights are formatted by the current resolution index; temperatures
                            ' always use one decimal place.
                            Str1 = Get_WeightInReosolutionFormat(New_Weight, NewResolution_Index)

                        End If
                        Dim M As Integer
                        M = Str1.Length
                        Dim Sx As String
                        If M <= 7 Then
                            Sx = New String(" "c, 8 - M)
                        Else
                            Sx = ""
                        End If
                        Get_weight_from_Board = Sx + Str1
                    Else
                        Get_weight_from_Board = ""
                    End If
                End If

            End If
        End If

    End Function

    Private Sub MenuDataLoggerParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDataLoggerParam.Click

        ' The menu item is disabled before the parameters form is created and shown; nothing in
        ' this method enables it again.
        MenuDataLoggerParam.Enabled = False
        Try
            Frm_DataLoggerParameters = New FrmDataLoggerParameters

            Frm_DataLoggerParameters.Show()

        Catch ex As Exception

            DoStop()

        End Try

    End Sub

    ''' <summary>
    ''' Writes the settings only if they pass all checks: graph max &gt; graph min, log max &gt; log
    ''' min, and the log range lies inside the graph range. For example, graph 100/-1 with log 90/0
    ''' is written, but log max 110 is refused. On refusal nothing is written and
    ''' FlagDataLoggerParameters_Closing stays True.
    ''' </summary>
    Friend Sub Save_Data_Logger_Parameters()

        Dim iFile As Integer
        iFile = FreeFile()
        FlagDataLoggerParameters_Closing = True

        If CSng(TxtGraphMaxWgt_Text) <= CSng(Me.TxtGraphMinWgt_Text) Then Exit Sub

        If CSng(TxtLog_MaxWgt_Text) <= CSng(TxtLog_MinWgt_Text) Then Exit Sub

        If CSng(TxtGraphMaxWgt_Text) < CSng(TxtLog_MaxWgt_Text) Then Exit Sub
        If CSng(TxtGraphMinWgt_Text) > CSng(TxtLog_MinWgt_Text) Then Exit Sub

        ' The temperature option must be 0 or 1.
        If sLog_Also_Temperature = "1" Or sLog_Also_Temperature = 0 Then

        Else
            Exit Sub

        End If

        FlagDataLoggerParameters_Closing = False

        ' Output mode replaces the whole file on each save.
        FileOpen(iFile, csData_Logger_Parameters, OpenMode.Output)
        PrintLine_LogParam(iFile)
        FileClose(iFile)

    End Sub

    ''' <summary>
    ''' Skips one header line, then reads nine values in a fixed order, each after a fixed-width
    ''' label. The start offsets are 5 and 5 for the graph limits, a constant for the sampling rate,
    ''' 8 and 8 for the log limits, 7 for the range option, and 22, 23 and 18 for the temperature
    ''' option, temperature factor and graph height. Any value that is not numeric falls back to its
    ''' default.
    ''' </summary>
    Friend Function Read_Data_Logger_Parameters_From_file() As Boolean

        Dim iFile As Integer
        iFile = FreeFile()

        Read_Data_Logger_Parameters_From_file = True
        Dim Read_String As String

        ' Default limits: the maximum load as the upper limit and 1% of it, negated, as the lower
        ' limit (a maximum load of 50 gives 50 and -0.5, formatted by Resolution_Format).
        Dim Resolution_Temp As String = GlobalConsts.fMaximumLoad.ToString(Resolution_Format)
        Dim Resolution_Temp2 As String = (-0.01 * GlobalConsts.fMaximumLoad).ToString(Resolution_Format)

        Try

            If IO.File.Exists(csData_Logger_Parameters) Then

                FileOpen(iFile, csData_Logger_Parameters, OpenMode.Input)

                Read_String = LineInput(iFile)
                Read_String = LineInput(iFile)
                TxtGraphMaxWgt_Text = Read_String.Substring(5).Trim
                If Not IsNumeric2(TxtGraphMaxWgt_Text) Then
                    TxtGraphMaxWgt_Text = TxtGraphMaxWgt_Text_Def
                End If

                Read_String = LineInput(iFile)
                TxtGraphMinWgt_Text = Read_String.Substring(5).Trim
                If Not IsNumeric2(TxtGraphMinWgt_Text) Then
                    TxtGraphMinWgt_Text = TxtGraphMinWgt_Text_Def
                End If
                Read_String = LineInput(iFile)
                TxtSamplingRate_sec_Text = Read_String.Substring(cB__SR003000).Trim
                If Not IsNumeric2(TxtSamplingRate_sec_Text) Then
                    TxtSamplingRate_sec_Text = TxtSamplingRate_sec_Text_Def
                End If
                ' Converts the rate from seconds to milliseconds: 0.02 s becomes 20.
                iSamplingRate = CInt(1000 * CDbl(TxtSamplingRate_sec_Text))
                Read_String = LineInput(iFile)
                TxtLog_MaxWgt_Text = Read_String.Substring(8).Trim
                If Not IsNumeric2(TxtLog_MaxWgt_Text) Then
                    TxtLog_MaxWgt_Text = TxtLog_MaxWgt_Def
                End If
                Read_String = LineInput(iFile)
                TxtLog_MinWgt_Text = Read_String.Substring(8).Trim
                If Not IsNumeric2(TxtLog_MinWgt_Text) Then
                    TxtLog_MinWgt_Text = TxtLog_MinWgt_Def
                End If
                Read_String = LineInput(iFile)
                sSelectedRange = Read_String.Substring(7).Trim
                If Not IsNumeric2(sSelectedRange) Then
                    iSelectedRange = 3
                Else
                    iSelectedRange = CInt(sSelectedRange)
                End If

                Read_String = LineInput(iFile)
                sLog_Also_Temperature = Read_String.Substring(22).Trim
                If Not IsNumeric2(sLog_Also_Temperature) Then
                    sLog_Also_Temperature = sLog_Also_Temperature_Def
                End If

                Read_String = LineInput(iFile)
                sTemperatureSumpFactor2 = Read_String.Substring(23).Trim
                If Not IsNumeric2(sTemperatureSumpFactor2) Then
                    sTemperatureSumpFactor2 = sTemperatureSumpFactor_Def
                End If

                Read_String = LineInput(iFile)
                sGraphHeight4Win7 = Read_String.Substring(18).Trim
                If Not IsNumeric2(sGraphHeight4Win7) Then
                    sGraphHeight4Win7 = sGraphHeight4Win7_Def
                End If

                FileClose(iFile)

                ' Only the graph limits are cross-checked here; the return value is False only
                ' when graph max <= graph min.
                If CSng(TxtGraphMaxWgt_Text) <= CSng(TxtGraphMinWgt_Text) Then
                    Read_Data_Logger_Parameters_From_file = False
                    Exit Function
                End If

            Else
                ' With no file, the defaults are used and saved at once. The graph and log ranges
                ' are equal, so they pass the save checks.
                TxtGraphMaxWgt_Text = Resolution_Temp
                TxtGraphMinWgt_Text = Resolution_Temp2
                TxtSamplingRate_sec_Text = 0.02
                TxtLog_MaxWgt_Text = Resolution_Temp
                TxtLog_MinWgt_Text = Resolution_Temp2
                iSelectedRange = 3
                sLog_Also_Temperature = 1
                sTemperatureSumpFactor2 = sTemperatureSumpFactor_Def
                sGraphHeight4Win7 = sGraphHeight4Win7_Def

                Save_Data_Logger_Parameters()

            End If

        Catch ex As Exception
            ' Reached when a line is missing or too short for its label offset. Only values that
            ' are still empty get defaults, values read before the failure are kept, and the file
            ' is then rewritten. The function still returns True.
            If TxtGraphMaxWgt_Text = vbNullString Then TxtGraphMaxWgt_Text = Resolution_Temp
            If TxtGraphMinWgt_Text = vbNullString Then TxtGraphMinWgt_Text = Resolution_Temp2
            If TxtSamplingRate_sec_Text = vbNullString Then TxtSamplingRate_sec_Text = CStr(0.02)
            If TxtLog_MaxWgt_Text = vbNullString Then TxtLog_MaxWgt_Text = Resolution_Temp
            If TxtLog_MinWgt_Text = vbNullString Then TxtLog_MinWgt_Text = Resolution_Temp2
            ' For an Integer, comparing to Nothing tests for 0.
            If iSelectedRange = Nothing Then iSelectedRange = 3

            If sLog_Also_Temperature = vbNullString Then sLog_Also_Temperature = sLog_Also_Temperature_Def
            If sTemperatureSumpFactor2 = vbNullString Then sTemperatureSumpFactor2 = sTemperatureSumpFactor_Def

            If sGraphHeight4Win7 = vbNullString Then sGraphHeight4Win7 = sGraphHeight4Win7_Def

            FileClose(iFile)
            Save_Data_Logger_Parameters()
        End Try

    End Function

    ''' <summary>
    ''' Decides whether a weight line gets the star marker, using the log limits copied when
    ''' Do_RT_Graph started. With limits 10 to 20, option 1 marks 20 (the limits are inclusive) but
    ''' not 20.1, option 2 does the reverse, and option 3 marks nothing.
    ''' </summary>
    Public Function Get_Logging_Weight_Result(ByVal fwgt As Single) As Boolean

        'The following 3 options: 1 - Logging w/ Pass Parts
        '                         2 - Logging w/ Fail Parts
        '                         3 - Logging every 10 parts
        Get_Logging_Weight_Result = False

        If iSelectedRange = 3 Then
            Get_Logging_Weight_Result = False
            Exit Function
        End If

        If fGraphLog_MinWgt <= fwgt And fwgt <= fGraphLog_MaxWgt Then
            If iSelectedRange = 1 Then
                'operator choose to log only with part weights are i graph range
                Get_Logging_Weight_Result = True
            Else
                Get_Logging_Weight_Result = False
            End If
        Else
            If iSelectedRange = 2 Then
                'operator choose to log only with part weights are outside graph range
                Get_Logging_Weight_Result = True
            Else
                Get_Logging_Weight_Result = False

            End If

        End If

    End Function

    ''' <summary>
    ''' The button text gives the output number; only outputs 1 to 4 are handled, and any exception,
    ''' such as non-numeric text, is ignored.
    ''' </summary>
    Private Sub ImsSwtchOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImsSwitchOUT.Click

        Dim Str_Changed_Output As String

        Try
            OutputNumber = CInt(sender.text)

            If 1 <= OutputNumber And OutputNumber <= 4 Then
                ' Outputs in setpoint mode cannot be switched: Checked is inverted, a message is
                ' shown and the group is repainted.
                If Flag_SP(OutputNumber) Then
                    sender.Checked = Not sender.Checked
                    Str_Changed_Output = "Output" & CStr(OutputNumber) & " can't be changed because it is defined as setpoint-mode."
                    Str_Changed_Output = Str_Changed_Output & vbLf & vbCr & "(You may run ELRELIO-WIM-Settings to change output status to manual-mode.)"
                    MessageBox.Show(Str_Changed_Output, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Gr_Outputs.Refresh()
                    Exit Sub
                End If
                Output_button_Clicked_Flag(OutputNumber) = 11
                If sender.Checked Then
                    ' The output's state is sent as one character code: checked uses a constant
                    ' base and unchecked uses base 97, each plus the output number minus one. For
                    ' example, unchecking output 3 gives code 99.
                    SentStringOut(OutputNumber) = Chr(cB__SR000800 + OutputNumber - 1)
                Else
                    SentStringOut(OutputNumber) = Chr(97 + OutputNumber - 1)

                End If
                Print_Log_A2D_Wgt("#" & LbLCounterD.Text & "    SentStringOut( =" & SentStringOut(OutputNumber))
                Output_button_Clicked_Flag(OutputNumber) = 11
                ' The button stays disabled after a change; this method never enables it again.
                sender.enabled = False
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Tracks the range of A2D readings since Stability_Flag was last cleared; the first call sets
    ''' both limits to the reading. For example, readings 100, 105 and 98 give a maximum of 105 and
    ''' a minimum of 98.
    ''' </summary>
    Private Sub Get_StAbility(ByVal s_A2D As Integer)

        Try
            Cur_A2D = s_A2D

            If Stability_Flag = False Then
                Max_A2D = Cur_A2D
                Min_A2D = Cur_A2D
                Stability_Flag = True
            End If

            If Max_A2D < Cur_A2D Then
                Max_A2D = Cur_A2D
            ElseIf Min_A2D > Cur_A2D Then
                Min_A2D = Cur_A2D
            Else

            End If

        Catch ex As Exception

            MessageBox.Show(" RRRR" & ex.Message, "GGGG", MessageBoxButtons.OK)
        End Try
    End Sub

End Class

' Runs the periodic polling cycle of a weighing form that talks to a measuring card over a serial
' port, and the separate weigh-in-motion sequence that reads a buffered weight record. A timer
' calls Do_mainLoop on each tick. Each pass checks one-shot flags, reads temperature, I/O status,
' the converted weight and the raw A2D value, and updates the display. While
' iFlag_Work_In_Wim_mode is above None, the pass hands off entirely to WorkInWimMode. That method
' steps through the E_WorkInWM states, one state per tick, using Run_Mode, GetLastWheel,
' GetTimeMS_forOnePoint and ReadBuffer.
Imports JalveVex.Win.Widgets
Imports System.IO
Imports System.Threading

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' States of the weigh-in-motion sequence. None is 0, so any other state makes Do_mainLoop
    ''' delegate to WorkInWimMode instead of polling.
    ''' </summary>
    Enum E_WorkInWM
        None
        OpenWimForm
        Run_WM
        WimMode
        ReadBuffer
        ExitWM
    End Enum

    '*****************************


    '_______________________________________________________________________________


#Region " Main loop "

    Public Sub Do_mainLoop()
        Dim sDataReceived As String
        Dim sDataSent As String

        Dim I As Integer

        Dim iPVT As Integer
        Dim iArrayValue As Integer
        Dim Wgt_As_flt As Single

        Dim itemp1, itemp2, itemp3, itemp4, itemp5 As Integer
        Dim Error_kind As Integer = 0
        Try

            'MainLoopEnd_time_ms - время прерывания всех процессов - в этом месте обычно выполняется еще  таймер
            'MainLoopStart_time_ms - время в этом месте таймер не выполняется
            MainLoopEnd_time_ms = MainLoopStart_time_ms
            ' MainLoopEnd_time_ms ends up as the time between the starts of two passes. For
            ' example, a previous start of 1000 and a current start of 1250 show 250.
            MainLoopStart_time_ms = GetTickCount
            MainLoopEnd_time_ms = MainLoopStart_time_ms - MainLoopEnd_time_ms
            LbLLoopTime_ms.Text = CStr(MainLoopEnd_time_ms)    'чтобы не забирал плавающую в 0.5 %


            iLoopPlace = 10
            ' The weigh-in-motion sequence replaces the whole normal pass, including the loop
            ' counter update at the end.
            If iFlag_Work_In_Wim_mode > 0 Then
                WorkInWimMode()
                Return
            ElseIf GraphFormExistsFlag = True Then
                ' The port stays closed while Do_RT_Graph runs. It is then reopened with the
                ' current baud rate, 8 data bits, no parity and one stop bit before polling
                ' continues.
                m_CommPort.Close()
                Do_RT_Graph()
                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                GraphFormExistsFlag = False
                btnShow_I_O.Enabled = True
            End If

            If iFlag_Show_Details4Garlevik > 0 Then
                Show_Details4Garlevik()
            End If

            Do_Output()
            ' The "Save to board" of the effective rate's context menu only raises this flag.
            If Save2BoardEffectleRate_Flag Then
                Save2BoardEffectleRate_Flag = False
                Save2BoardEffectleRate()
            End If

            If Flag_Apllication_Send_to_board_Hello = True Then
                ' The card must echo "/" followed by a carriage return. Any other reply stops the
                ' application through DoStop. A matching reply clears the error label and records
                ' when the handshake succeeded.
                Do_High_Speed_LCIC_WIM_Command("/", sDataReceived)
                If sDataReceived.IndexOf("/" & vbCr) < 0 Then
                    DoStop()
                Else
                    LbLErrorMessage.Text = ""
                    LbLErrorMessage.Visible = False
                    Flag_Apllication_Send_to_board_Hello = False
                    iFlag_Apll_Sends2Board_HelloStart = GetTickCount    'The GetTickCount function retrieves the number of milliseconds that have elapsed since the system was started
                End If
            End If

            ' For an Integer, Nothing equals 0, so this tests whether a handshake time is
            ' recorded. The time is cleared once more than cSR10000 milliseconds have passed since
            ' the handshake.
            If iFlag_Apll_Sends2Board_HelloStart <> Nothing Then
                If GetTickCount - iFlag_Apll_Sends2Board_HelloStart > cSR10000 Then   ' The signed integer type can represent values from - 2147483648 to 2147483647. 
                    iFlag_Apll_Sends2Board_HelloStart = Nothing
                End If
            End If

            ' When this flag is 1, the temperature, zero, mode and analog-output steps are
            ' skipped. The pass then jumps to the end after the input status read.
            If Flag_Scan_IOWA2DAOT = 1 Then
                iLoopPlace = XXX
            Else
                If Flag_Correct_TemperaratureFactor Then
                    Frm_DataLoggerParameters.txtTemperatureSumpFactor.Text = sTemperatureSumpFactor_Min
                    Flag_Correct_TemperaratureFactor = False
                End If

                ' The file is a one-shot trigger looked up in the current directory. It starts the
                ' same action as the start button and is deleted so that it fires only once.
                If File.Exists("StartFastmode.txt") Then
                    iLoopPlace = 30
                    btnStart__Click()
                    File.Delete("StartFastmode.txt")
                End If

                If Start_FastMode_Flag = True Then
                    iLoopPlace = 40
                    LbLStability.Visible = False
                    LbLSerialNumberD.Visible = False
                    SendHighSpeedCommand()
                    Start_FastMode_Flag = False
                End If

                '++++++++++++++++++++++++++++++++++++++++++++
                If Do_Suspend_Resune() Then
                    ' While suspended, the pass sleeps 100 ms and skips every remaining read, so
                    ' the loop counter does not advance.
                    iLoopPlace = 50
                    Thread.Sleep(100)
                    GoTo OutRT
                End If

                '++++++++++++++++++++++++++++++++++++++++++
                iLoopPlace = 60
                Do_Zero()
                ' DLED_Weight holds a weight padded with leading spaces. If the conversion throws,
                ' the outer Catch calls DoStop.
                fWgt_After_zero = CSng(DLED_Weight.Text)
                iLoopPlace = 60
                RestoreCalib_Zero()

                '++++++++++++++++++++++++++++++++++++++++++

                If New_address_Flag Then
                    New_address_Flag = False
                    iLoopPlace = 70
                    GoTo OutRT
                End If

                '++++++++++++++++++++++++++++++++++++++++++
                If High_Speed_Mode_Flag Then
                    iLoopPlace = 80
                    GoTo OutRT
                End If
                '++++++++++++++++++++++++++++++++++++++++++

                If ic Mod iT = 0 Then
                    iT = 10
                    itemp4 = Thermometer1.Top
                    iLoopPlace = 90
                    Try
                        m_CommPort.WriteCOM("T") ' read temperature from the card (no temperature compensation)
                        Delay(50)
                        'read respond
                        Dim i3 As Integer = m_CommPort.ReadCOM(15)
                        'decode response
                        Dim sTemper As String = m_CommPort.InputStreamString
                        If IsNumeric2(sTemper) Then
                            Dim iTemper As Single = Convert.ToSingle(sTemper)
                            ' The thermometer gets the temperature rounded to a whole number,
                            ' while the tooltip shows two decimals.
                            Thermometer1.ScaledValue = CType(Convert.ToInt32(iTemper), Double)
                            toolTip1.SetToolTip(Thermometer1, "Temperature " & iTemper.ToString("0.00") & " " & CELSIUM_unit)
                        End If
                    Catch ex As Exception
                        Error_kind = 2
                        Error_kind = 1
                        iLoopPlace = 100
                        Print_Log_A2D_Wgt("iLoopPlace = " & iLoopPlace & "   msg " & ex.Message)
                        CommunicationTest(0, ex)
                    End Try
                End If


                '++++++++++++++++++++++++++++++++++++++++++
                If AnalogOutput_Flag Then
                    ' The flag stays set until the reply handling or an exception clears it, so
                    ' the "v" command is sent again on every pass until then.
                    Try
                        iLoopPlace = 110
                        SentString = "v" & txtCurr_A_O_Out.Text & vbCr
                        m_CommPort.WriteCOM(SentString)

                        I = m_CommPort.ReadCOM(14)

                        If I > 0 Then
                            sDataSent = m_CommPort.InputStreamString
                            If sDataSent.IndexOf("OK") <> 0 Then
                                AnalogOutput_Flag = False
                                txtCurr_A_O_Out.BackColor = Color.White
                            End If
                        End If
                    Catch ex As Exception
                        iLoopPlace = 120
                        AnalogOutput_Flag = False
                    End Try
                End If
            End If

            '++++++++++++++++++++++++++++++++++++++++++

            Try
                Prev_Input_Status_String = Cur__Input_Status_String
                Dim iReadMCP_Card_Status_Counter As Integer = 0  'added max Card_was_Reset in 5 sec
                ' Reading repeats only while Card_was_Reset reports a reset, and stops after five
                ' attempts. Between attempts the UI is pumped and the loop waits 100 ms.
                Do
                    iLoopPlace = 130
                    Cur__Input_Status_String = Read_I_O_Status("I")
                    If Card_was_Reset(Cur__Input_Status_String) Then
                        iLoopPlace = 140
                    Else
                        Exit Do
                    End If
                    iReadMCP_Card_Status_Counter += 1
                    If iReadMCP_Card_Status_Counter >= 5 Then Exit Do
                    System.Windows.Forms.Application.DoEvents()
                    Delay(100)

                Loop

                ' A status string shorter than four characters is not shown, so the previous
                ' display stays.
                If Cur__Input_Status_String.Length >= 4 Then
                    iLoopPlace = 150
                    Show_Inputs_Status()
                End If

                If Flag_Scan_IOWA2DAOT = 1 Then
                    iLoopPlace = 160
                    GoTo out
                End If

            Catch ex As Exception
                Print_Log_A2D_Wgt("iLoopPlace = " & iLoopPlace & "   msg " & ex.Message)
                If Flag_Scan_IOWA2DAOT = 1 Then GoTo out
            End Try

            Try
                Prev_Output_Status_String = Cur__Output_Status_String
                ' Like the input read, there are at most five reads when the card keeps reporting
                ' a reset, with 100 ms between them.
                Dim iReadOutput_Status_Counter As Integer = 0
                Do
                    Cur__Output_Status_String = Read_I_O_Status("O")
                    iLoopPlace = 160
                    If Card_was_Reset(Cur__Output_Status_String) Then
                        iLoopPlace = 170
                    Else
                        Exit Do
                    End If
                    iReadOutput_Status_Counter += 1
                    If iReadOutput_Status_Counter >= 5 Then Exit Do
                    System.Windows.Forms.Application.DoEvents()
                    Delay(100)
                Loop

                If Cur__Output_Status_String.Length >= 4 Then
                    iLoopPlace = 180
                    Show_Outputs_Status()
                End If

            Catch ex As Exception
                iLoopPlace = 190
            End Try
            '-

            iPVT = GetTickCount
            '+++++++++++++++++++
            Try
                If New_address_Flag Then
                    New_address_Flag = False
                    GoTo OutRT
                End If
                iLoopPlace = 200
                Dim iNumOfBytesReceived As Integer = -2
                Dim i15 As Integer
                Dim iTest As Integer = -2
                Dim ii5 As Integer

                i15 = -2
                ii5 = -2

                ' Stale bytes are discarded first so that the weight reply is not mixed with
                ' earlier answers.
                m_CommPort.ClearInputBuffer()
                itemp1 = GetTickCount - iPVT
                '*****************************************************************
                m_CommPort.WriteCOM("?")    ' Read weight without averaging
                Delay(10)
                itemp3 = GetTickCount - iPVT
                iNumOfBytesReceived = m_CommPort.ReadCOM(16)
                itemp2 = GetTickCount - iPVT
                iLoopPlace = 210
                If iNumOfBytesReceived > 0 Then
                    sDataReceived = m_CommPort.InputStreamString
                    ' Only the received byte count is kept. A reply without both a "." and an "e"
                    ' is ignored and ends the pass without counting it.
                    Dim sFinalStringReceived As String = sDataReceived.Substring(0, iNumOfBytesReceived)
                    itemp4 = GetTickCount - iPVT
                    ii5 = sFinalStringReceived.IndexOf(".")
                    If ii5 = -1 Then
                        GoTo OutRT
                    End If
                    ii5 = sFinalStringReceived.IndexOf("e")
                    If ii5 = -1 Then
                        GoTo OutRT
                    End If
                    sDataReceived = sFinalStringReceived
                    If IsNumeric2(sDataReceived) Then
                        Wgt_As_flt = Convert.ToSingle(sDataReceived)

                        Dim s_Final_Weight As String = Get_WeightInReosolutionFormat(Wgt_As_flt, NewResolution_Index)

                        Dim L As Integer = s_Final_Weight.Length
                        Dim slast As String
                        ' The weight is right-aligned to eight characters. For example, "12.35"
                        ' (length 5) gets three leading spaces, while text of length 8 or more is
                        ' left as is.
                        If L <= 7 Then
                            slast = StrDup(8 - L, " ")
                        Else
                            slast = ""
                        End If
                        DLED_Weight.Text = slast & s_Final_Weight
                        itemp5 = GetTickCount - iPVT
                        ' While a graph form exists, the reading is passed to WriteMessage and the
                        ' pass jumps straight to the counter update, skipping the analog-output
                        ' and A2D reads.
                        If GraphFormExistsFlag = False Then
                            If btnShowRT_Graph.Enabled Then
                            Else
                                btnShowRT_Graph.Enabled = True
                            End If
                        Else
                            WriteMessage(DLED_Weight.Text, False)
                            GoTo out
                        End If

                        iLoopPlace = 220
                        ' The analog output value is polled only when the I/O panel is expanded
                        ' and its analog group is visible.
                        If btnShow_I_O.Text = cHide_I_O Then
                            If Gr_Analog_Out.Visible Then
                                iLoopPlace = 230
                                Try
                                    m_CommPort.WriteCOM("@")
                                    iLoopPlace = 240
                                    System.Threading.Thread.Sleep(10)
                                    Dim errCode As Integer = m_CommPort.ReadCOM(14)
                                    Dim sAnalogOutput As String = m_CommPort.InputStreamString
                                    If IsNumeric2(sAnalogOutput) Then LbLCurr_A_O_I.Text = sAnalogOutput
                                Catch ex As Exception
                                    Error_kind = 1
                                    iLoopPlace = 250
                                    CommunicationTest(1, ex)
                                End Try
                            End If
                        End If
                    Else 'The sFinalStringReceived string was not numeric  We looking for "\r"
                        iLoopPlace = 260
                        Dim i44 As Integer = sDataReceived.IndexOf(vbCr)
                        If i44 >= 0 Then sDataReceived = sDataReceived.Substring(i44)
                    End If
                Else
                    ' A read that returns no bytes stops the application.
                    DoStop()
                End If

            Catch ex As Exception
                Error_kind = 1
                Error_kind = 1
                iLoopPlace = 270
                Print_Log_A2D_Wgt("iLoopPlace =  ex.msg = " & ex.Message)
                CommunicationTest(2, ex)
            End Try
            '---------------------------------------

            Try
                If New_address_Flag Then
                    New_address_Flag = False
                    GoTo OutRT
                End If

                ' Reads the raw A2D count. The last received character is dropped before the
                ' numeric check.
                m_CommPort.WriteCOM("<")
                iLoopPlace = 280

                I = m_CommPort.ReadCOM(10)
                Dim sDataReceived2 As String = ""

                If I > 0 Then   'if I = -2 then - error timeout - there is no answer
                    sDataReceived2 = m_CommPort.InputStreamString
                    sDataReceived2 = sDataReceived2.Substring(0, I - 1)

                    If IsNumeric2(sDataReceived2) Then   ' there is no error
                        iArrayValue = CInt(sDataReceived2)

                        DLED_A2D.Text = sDataReceived2

                        Overflow_test(iArrayValue)
                    End If
                End If

                ' iArrayValue stays 0 when there was no reply or the reply was not numeric.
                Dim lArrayValue As Long = iArrayValue

                If ic Mod 10 = 0 Then
                    ' Every tenth count, stability is computed from the A2D spread over a 24-bit
                    ' range. For example, a spread of 0 gives 100%, and a spread of 1% of 2^24
                    ' gives 100 × 0.99^30 ≈ 73.97%.
                    Stability = 1 - (Max_A2D - Min_A2D) / 2 ^ 24
                    Stability = 100 * Stability ^ 30

                    If Stability < 0 Then
                    Else
                        LbLStability.Text = "Stability " & Stability.ToString("0.000") & "%"
                    End If
                    Stability_Flag = False
                Else
                    ' On other passes each nonzero raw value goes to Get_StAbility. A zero value
                    ' ends the pass without advancing the counter.
                    If lArrayValue = 0 Then
                        GoTo OutRT
                    Else
                        Get_StAbility(lArrayValue)
                    End If
                End If
            Catch ex As Exception
                Error_kind = 2
                Error_kind = 1
                iLoopPlace = 290
                Print_Log_A2D_Wgt("iLoopPlace = " & iLoopPlace & " ex.msg = " & ex.Message)
                CommunicationTest(4, ex)
            End Try
out:
            ' The counter ic advances only when GetA2D_TestStatus is not negative. Otherwise the
            ' pass only pumps UI events.
            If GetA2D_TestStatus() < 0 Then
                Application.DoEvents()
            Else
                iLoopPlace = 300
                ic = ic + 1
                LbLCounterD.Text = ic.ToString
            End If
OutRT:
        Catch ex As Exception
            DoStop()
        End Try
        Application.DoEvents()
    End Sub

    Private Sub TimerMainLoop_Tick(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles TimerMainLoop.Tick
        ' The timer is disabled during the pass because Do_mainLoop calls DoEvents and delays.
        ' Leaving it enabled would let a new tick start another pass inside the running one.
        TimerMainLoop.Enabled = False
        Do_mainLoop()
        TimerMainLoop.Enabled = True
    End Sub

#End Region


    ''' <summary>
    ''' Sends "w" and reports success only if the reply contains "w". The raw reply is kept in
    ''' sCard_version. Any exception gives False.
    ''' </summary>
    Private Function Run_Mode() As Boolean
        Dim bflag As Boolean = False
        Try
            m_CommPort.WriteCOM("w")
            Delay(10)
            System.Windows.Forms.Application.DoEvents()
            TimeoutCounter += 1
            Dim inumOfBytesReceived As Integer = m_CommPort.ReadCOM(XXX)

            sCard_version = m_CommPort.InputStreamString

            If sCard_version.IndexOf("w") >= 0 Then
                bflag = True
                Return True
            End If

        Catch ex As Exception
            bflag = False
        End Try
        Return bflag
    End Function

    ''' <summary>
    ''' Expects a reply such as "L=17" followed by a carriage return. The text before the last
    ''' carriage return (k = 4 in that example) is parsed from index 2, giving 17. A missing reply,
    ''' a short reply, a reply without "L=" or a parse error all give 0.
    ''' </summary>
    Public Function GetLastWheel() As Integer
        Dim data As String
        Dim L As Integer = 0
        Try
            m_CommPort.WriteCOM("l")
            Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
            TimeoutCounter += 1

            Dim inumOfBytesReceived As Integer = m_CommPort.ReadCOM(XXX)
            Dim k As Integer
            If inumOfBytesReceived > 0 Then
                data = m_CommPort.InputStreamString

                k = data.LastIndexOf(vbCr)

                If k > 2 Then
                    data = data.Substring(0, k)
                    If data.IndexOf("L=") >= 0 Then
                        Dim datanew = data.Substring(2)
                        L = CInt(datanew)
                    End If
                End If
            End If

        Catch ex As Exception
            L = 0
        End Try
        Return L
    End Function

    ''' <summary>
    ''' Builds a text in the form "BufferCounter = 1_&lt;time&gt;_BufferSize =_&lt;count&gt;", which
    ''' GetDataOPT later splits on underscores. Any exception, including a non-numeric buffer size,
    ''' appends "_ERR", which Do_FinalWgt checks for.
    ''' </summary>
    Public Function GetTimeMS_forOnePoint() As String
        Dim I As Integer
        Dim ii As Integer
        Dim kk As Integer
        Dim L As Integer
        Dim kSt As Integer
        Dim sdata3, sOnePointTimeMS, sLastAccumulatedIndex As String
        Dim data As String = ""
        sOnePointTimeMS = ""
        sLastAccumulatedIndex = ""
        kSt = -1
        iBufferConter = 0
        Try
            m_CommPort.WriteCOM("v")
            Delay(1055)
            System.Windows.Forms.Application.DoEvents()
            TimeoutCounter += 1

            Dim sKey As String
            Dim inumOfBytesReceived As Integer = m_CommPort.ReadCOM(2900)
            If inumOfBytesReceived > 0 Then
                sdata3 = m_CommPort.InputStreamString

                sdata3 = sdata3.Substring(0, inumOfBytesReceived)

                ii = sdata3.IndexOf("i =  ")
                kk = sdata3.LastIndexOf("i =  ")

                ' iBufferConter becomes 1 only when the "i =  " marker occurs exactly once and not
                ' at position 0. Every other case, including no marker, sets 2.
                If ii = kk And ii > 0 Then
                    data += "BufferCounter = 1"
                    iBufferConter = 1
                Else
                    data += "BufferCounter >> 1"
                    iBufferConter = 2
                End If

                sKey = "OnePointTimeMS ="
                L = sKey.Length
                I = sdata3.IndexOf(sKey)
                If I >= 0 Then
                    ' The value is the trimmed text between the end of the key and the next line
                    ' feed. If there is no line feed after it, the value stays empty but is still
                    ' appended.
                    kSt = sdata3.IndexOf(vbLf, I + L - 2)
                    If kSt >= 0 Then
                        sOnePointTimeMS = sdata3.Substring(I + L, kSt - I - L).Trim
                    End If

                    data += "_" & sOnePointTimeMS
                End If

                sKey = "LastAccumulatedIndex ="
                L = sKey.Length
                I = sdata3.LastIndexOf(sKey)
                If I >= 0 Then
                    ' Everything after the last occurrence of the key is taken as the buffer size
                    ' and stored in iBufferSize.
                    sLastAccumulatedIndex = sdata3.Substring(I + L).Trim
                    iBufferSize = CInt(sLastAccumulatedIndex)
                    data += "_BufferSize =_" & sLastAccumulatedIndex
                End If
            End If
        Catch ex As Exception
            data &= "_ERR"
        End Try

        Return data
    End Function

    ''' <summary>
    ''' Splitting the GetTimeMS_forOnePoint text on "_" puts the one-point time at index 1 and the
    ''' buffer size at index 3. These positions hold only when both keys were found in the card's
    ''' reply.
    ''' </summary>
    Public Function GetDataOPT(ByVal ind As Integer) As String 'index 1 - OnePointTimeMS, 3 - BufferSize
        Dim fP As Single
        Dim data As String
        Dim DatOpt As String = Frm_WimModeForm.LbLOnePointTimeMS.Text
        Dim ss(), sSeparator As String
        sSeparator = "_"
        ss = DatOpt.Split(sSeparator)

        If ind = 1 Then
            fP = CSng(ss(1))
            data = fP
        ElseIf ind = 3 Then
            fP = CSng(ss(3))
            data = CStr(fP)
        End If
        Return data
    End Function

    ''' <summary>
    ''' Averages the part of fWgtBuffer that remains after cutting the rise and fall times from the
    ''' record. Non-numeric time fields fall back to 12 seconds.
    ''' </summary>
    Public Sub Do_FinalWgt()
        Dim iDown, iUp, iBegin, iEnd, i As Integer
        Dim sMsg As String
        Dim fTimedown, fTimeUp As Single
        Dim sTimeUp, OnePointTime As String
        Dim fTotalSimplesUsed As Single
        Dim sTimeDown As String
        Dim sWgtInText As String
        Dim fWgtBufferPoint As Single

        sTimeUp = Frm_WimModeForm.txtTimeUpSec.Text
        sTimeDown = Frm_WimModeForm.txtTimeDownSec.Text
        iUp = 100
        If IsNumeric2(sTimeUp) Then
            fTimeUp = CSng(sTimeUp)
            Frm_WimModeForm.fTimeUpSecPrev = fTimeUp
        Else
            fTimeUp = 12
        End If

        If IsNumeric2(sTimeDown) Then
            fTimedown = CSng(sTimeDown)
            Frm_WimModeForm.fTimeDownSecPrev = fTimedown
        Else
            fTimedown = 12
        End If

        OnePointTime = Frm_WimModeForm.LbLOnePointTimeMS.Text
        If OnePointTime.IndexOf("_ERR") >= 0 Then
        Else
            Dim fOnePointTimeMS As Single = CSng(GetDataOPT(1))
            iDown = CInt(GetDataOPT(3))
            ' The total record time is the buffer size times the one-point time, in seconds. For
            ' example, 4000 points at 2 ms give 8.0.
            Frm_WimModeForm.txtTimeTotal_sec.Text = (0.001 * iBufferSize * fOnePointTimeMS).ToString("0.0")


            ' Each read-buffer point spans fTotalSimplesUsed card samples. For example, with iDown
            ' 4000, iReadBufferSize 1000 and 2 ms per sample, each point covers 8 ms. Then 1 s up
            ' gives iBegin 125, and 2 s down gives iEnd 1000 − 250 = 750.
            fTotalSimplesUsed = iDown / iReadBufferSize

            iBegin = CInt(1000 * fTimeUp / (fTotalSimplesUsed * fOnePointTimeMS))
            iEnd = CInt(iReadBufferSize - 1000 * fTimedown / (fTotalSimplesUsed * fOnePointTimeMS))

            sMsg = "'" & Frm_WimModeForm.GrTimeUp_sec.Text & "' + '"
            sMsg &= Frm_WimModeForm.GrTimeDown_sec.Text & "' should be < '"
            sMsg &= Frm_WimModeForm.GrTimeTotal_sec.Text & "'"    'Time Total

            ' When the rise and fall times leave no points, an error is shown and the displayed
            ' weight stays unchanged.
            If iEnd <= iBegin Or iEnd < 0 Then
                MessageBox.Show(sMsg, "Timing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else

                For i = iBegin To iEnd
                    fWgtBufferPoint += Me.fWgtBuffer(i)
                Next
                ' The sum covers iEnd − iBegin + 1 points inclusive, for example 626 points for
                ' the range 125 to 750.
                Dim fWgtAverage As Single = fWgtBufferPoint / (iEnd - iBegin + 1)
                sWgtInText = Get_WeightInReosolutionFormat(fWgtAverage, NewResolution_Index)

                Frm_WimModeForm.LbLWgt.Text = sWgtInText
            End If

        End If

    End Sub


    Public Sub CheckContainerParameters()
        ' Starts the weigh-in-motion sequence. The next timer pass hands control to WorkInWimMode
        ' in the Run_WM state.
        iFlag_Work_In_Wim_mode = E_WorkInWM.Run_WM
    End Sub

    Public Sub ShowContainerGraph(ByVal fileName As String)
        HistoryGraphEXE_path = ApplicationFolder & csHistoryGraphEXE

        If System.IO.File.Exists(HistoryGraphEXE_path) Then
            ' The executable path and the file name are joined with "$" into one command line.
            ' Shell starts it without waiting for it to finish.
            HistoryGraphEXE_path_file = HistoryGraphEXE_path & "$" & fileName
            Shell(HistoryGraphEXE_path_file, AppWinStyle.NormalFocus, False)
        Else
            MessageBox.Show("File: " & HistoryGraphEXE_path & " not found", "Attention!!!")
        End If
    End Sub

    Public Sub Do_ContainerCase()
        ' Only ever sets the flag. It is not cleared here when the file is absent.
        If File.Exists(ContainerCaseFile) Then
            Flag_ContainerCase = True
        End If
    End Sub

    Public Sub WorkInWimMode()
        Dim Wgt As String


        Dim iMustThisCount As Integer
        Dim iActualCount As Integer

        If iFlag_Work_In_Wim_mode > 0 Then
            ' Each call handles one state. Run_WM moves to OpenWimForm, which shows the form and
            ' moves to WimMode. WimMode moves to ReadBuffer, and ReadBuffer returns to WimMode.
            Select Case iFlag_Work_In_Wim_mode
                Case E_WorkInWM.OpenWimForm
                    If Not Frm_WimModeForm.Visible Then
                        iFlag_Work_In_Wim_mode = E_WorkInWM.WimMode
                        Frm_WimModeForm.Visible = True
                    End If
                Case E_WorkInWM.Run_WM
                    Dim i As Integer = Is_theBoard_in_Win_Mode()

                    ' If the board is already in that mode, the sequence waits for Run_Mode to
                    ' succeed and retries on later ticks. Otherwise it opens the form at once.
                    If i = E_CardMode.Win_Mode Then
                        If Run_Mode() Then
                            iFlag_Work_In_Wim_mode = E_WorkInWM.OpenWimForm
                        End If
                    Else
                        iFlag_Work_In_Wim_mode = E_WorkInWM.OpenWimForm
                    End If

                Case E_WorkInWM.WimMode
                    Wgt = -1
                    iActualCount = GetLastWheel()
                    ' A new wheel is recognised only when the count is exactly one more than the
                    ' previous count. Then the timing and buffer information is fetched.
                    If PrevLastWheel + 1 = iActualCount Then
                        Frm_WimModeForm.LbLLastWheel.Text = CStr(iActualCount)
                        Frm_WimModeForm.LbLWgt.Text = ""
                        Frm_WimModeForm.btnReadBuffer.BackColor = Color.White

                        Wgt = GetTimeMS_forOnePoint()
                        Frm_WimModeForm.LbLOnePointTimeMS.Text = Wgt

                        If iBufferConter = 1 Then
                            Frm_WimModeForm.Flag_ReadBufferByAuto = True
                        Else
                            ' A buffer marker count other than one means the record ran past the
                            ' allowed time. The warning's limit is derived from
                            ' ContainerIntegration, and the automatic read is not requested.
                            iMustThisCount = CInt(0.18 * ContainerIntegration)
                            MessageBox.Show("Actual total time > maximum total time allowed (" & iMustThisCount & " seconds)", "Attention!!!" _
                                            , MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            PrevLastWheel = iActualCount
                            Exit Select
                        End If

                    End If

                    PrevLastWheel = iActualCount

                    ' A buffer read is queued only for a positive wheel count while the
                    ' automatic-read flag is set. The flag is cleared so that each request reads
                    ' once.
                    If iActualCount > 0 Then
                        If Frm_WimModeForm.Flag_ReadBufferByAuto Then
                            iFlag_Work_In_Wim_mode = E_WorkInWM.ReadBuffer
                            Frm_WimModeForm.Flag_ReadBufferByAuto = False
                            Frm_WimModeForm.btnReadBuffer.Enabled = False
                        End If
                    End If
                Case E_WorkInWM.ReadBuffer
                    ' After the buffer is read, recalculation is allowed and the read button is
                    ' re-enabled and highlighted green, and the sequence goes back to waiting for
                    ' the next wheel.
                    ReadBuffer()

                    Frm_WimModeForm.btnRecalculate.Enabled = True
                    iFlag_Work_In_Wim_mode = E_WorkInWM.WimMode
                    Frm_WimModeForm.btnReadBuffer.Enabled = True
                    Frm_WimModeForm.btnReadBuffer.BackColor = Color.LightGreen

            End Select
        End If
    End Sub

End Class

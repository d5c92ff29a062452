' Talks to the board through the serial or USB port object m_CommPort, always opening it with 8
' data bits, no parity, one stop bit and a 4096 buffer, sending command strings, retrying
' timed-out reads and taking the text the port collected. Around that sit a spike filter, a stack
' of error messages shown in LbLErrorMessage, and a Suspend/Resume button that closes the port and
' later reopens it so another application can use the board. The click handler only sets
' Port_Stop_Flag or Port_Cont_Flag, and Do_Suspend_Resune closes or reopens the port from those
' flags. Test_1st_Char turns the mode text in sCard_version into an integer code.
Imports System.Threading
Imports System.Math
Imports JalveVex.Win.Widgets
Imports System.Drawing.Image
Imports System.Drawing.Color
Imports SDMan

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

#Region " Variables Of controls "

#End Region

#Region " Variables Of Filter "

    ''' <summary>
    ''' Assigned to iMinEffectiveRate by Set_AutoStop_Limits_ when the short port name does not
    ''' contain USB.
    ''' </summary>
    Const DeltaSpikeFactor As Single = 20.0F
#End Region
#Region " Variables related with others Applications "

#End Region

    ''' <summary>
    ''' Button captions. btnSuspendResume_Click and Do_Suspend_Resune compare the current caption
    ''' with these constants to choose a direction, so the two values must differ.
    ''' </summary>
    Private Const csCont As String = "Resume"
    Private Const csStop As String = "Suspend"
    ''' <summary>
    ''' Shown in LbLErrorMessage when reopening the port on Resume throws.
    ''' </summary>
    Private Const csBoard_isBuzy_by_another_Application As _
        String = "Probably the board is busy by another application."
    ''' <summary>
    ''' Tooltip texts are built from the caption constants, so they follow any change to those
    ''' captions.
    ''' </summary>
    Private Const csClick_Stop_to_run_other_appl As _
        String = "Click '" & csStop & "' to run another application using the LCIC-WIM board."
    Private Const csClick_Cont_to_reconnect_this_appl As _
        String = "Click '" & csCont & "' to reconnect this application to the board." & _
                    Chr(13) & "Be sure that the board is not busy by another application!"

    ''' <summary>
    ''' Upper bound used by Txt_Valid_Test. The check is strict, so 150000 is accepted and 150000.5
    ''' is flagged invalid.
    ''' </summary>
    Const cMaxLoadApplied As Single = 150000.0F

#Region " COMport "

#End Region

    ''' <summary>
    ''' Closes and reopens the port at the current baud rate, then sends the first character and the
    ''' rest separately, with a pause of cB__SR004000 between them. After a further wait of XXX it
    ''' reads ResponseLength bytes. Returns True once the loop ends, even when the read failed, with
    ''' whatever InputStreamString holds. Returns False only when an exception escapes, and in that
    ''' case ResponseString is set to empty only when Close or Open threw.
    ''' </summary>
    Public Function Get_Response_From_LCIC_old2(ByVal CommandString As String, ByVal ResponseLength As Integer, ByRef ResponseString As String) As Boolean
        Try
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Dim Attempt As Integer = 0
            Try
                Do
                    Attempt += 1
                    ' An empty CommandString makes Substring throw, and the inner Catch turns that
                    ' into a False result.
                    Dim FirstChar As String = CommandString.Substring(0, 1)
                    m_CommPort.WriteCOM(FirstChar)
                    Dim RestOfCommand As String = CommandString.Substring(1)
                    Thread.Sleep(cB__SR004000)
                    m_CommPort.WriteCOM(RestOfCommand)
                    Application.DoEvents()
                    Thread.Sleep(XXX)
                    Try
                        m_CommPort.ReadCOM(ResponseLength)
                        Exit Do
                    Catch exRead As Exception
                        ' The match is on the exact message text, so a timeout reported in any
                        ' other wording ends the loop at once.
                        If exRead.Message = "Read Error: Timeout error" Then
                            ' Attempt starts at 1, so attempts 1 to 4 resend the whole command and
                            ' a fifth timeout exits. That makes at most five sends.
                            If Attempt < 5 Then
                                Continue Do
                            End If
                        End If
                        ' Reached after a non-timeout read error or the fifth timeout. The method
                        ' still goes on to return True.
                        Exit Do
                    End Try
                Loop
                Try
                    ' An error while reading InputStreamString is swallowed and leaves
                    ' ResponseString at the caller's value.
                    ResponseString = m_CommPort.InputStreamString
                Catch exInput As Exception
                End Try
                m_CommPort.Close()
                Return True
            Catch exInner As Exception
                Return False
            End Try
        Catch exOuter As Exception
            ResponseString = ""
            m_CommPort.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same open, send and read cycle as the previous method, but the command goes out in one
    ''' write. A read error that is not a retryable timeout falls through, so the buffered text is
    ''' still taken and True is returned. Every pass through the loop either resends after a timeout
    ''' or returns.
    ''' </summary>
    Private Function Get_Response_From_LCIC2(ByVal CommandString As String, ByVal ResponseLength As Integer, ByRef ResponseString As String) As Boolean
        Try
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Dim Attempt As Integer = 0
            Do
                Attempt += 1
                Try
                    m_CommPort.WriteCOM(CommandString)
                    Application.DoEvents()
                    Thread.Sleep(XXX)
                    Try
                        m_CommPort.ReadCOM(ResponseLength)
                    Catch exRead As Exception
                        If exRead.Message = "Read Error: Timeout error" Then
                            If Attempt < 5 Then
                                ' Skips the rest of the pass and resends the command. The port
                                ' stays open between attempts.
                                Continue Do
                            End If
                        End If
                    End Try
                    ' Reached after a successful read, or after a read error that is no longer
                    ' retried.
                    Try
                        ResponseString = m_CommPort.InputStreamString
                    Catch exInput As Exception
                    End Try
                    m_CommPort.Close()
                    Return True
                Catch exInner As Exception
                    Return False
                End Try
            Loop
        Catch exOuter As Exception
            ResponseString = ""
            m_CommPort.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores the port, fixes both baud-rate globals at 115200, opens the port, reads up to 50
    ''' bytes and waits 30 ms before taking the buffer. Returns True only if some text arrived. An
    ''' open failure, a timeout or any other exception all end in False.
    ''' </summary>
    Public Function Listen_Comm_Port(ByVal port As Integer, ByRef FirstLCIC_WIM_response As String) As Boolean
        Try
            m_LCICPort = port
            GlobalConsts.iBaudRateCur = 115200
            GlobalConsts.iBaudRateCurPC = GlobalConsts.iBaudRateCur
            If OpenPort(port, GlobalConsts.iBaudRateCur) Then
                m_CommPort.Port = port
                m_CommPort.ReadCOM(50)
                Thread.Sleep(30)
                FirstLCIC_WIM_response = m_CommPort.InputStreamString
                If FirstLCIC_WIM_response <> "" Then
                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            If ex.Message = "Read Error: Timeout error" Then
                Return False
            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' When Virtual_LCIC_Flag is set, no port is touched and Result keeps its default of False. Any
    ''' port type other than "COM" first gets its serial number from Serial_Number(port - 1), so
    ''' port 1 maps to Serial_Number(0).
    ''' </summary>
    Public Function OpenPort(ByVal port As Integer, ByVal iBaudRate As Integer) As Boolean
        Dim Result As Boolean
        If Not GlobalConsts.Virtual_LCIC_Flag Then
            Try
                m_CommPort.Close()
                m_CommPort.Port = port
                If m_CommPort.sPortType = "COM" Then
                    m_CommPort.Open(port, iBaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                Else
                    m_CommPort.SerialNumber = Serial_Number(port - 1)
                    m_CommPort.Open(port, iBaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                End If
                Result = True
            Catch ex As Exception
                Result = False
            End Try
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Returns True only when Close succeeds. It returns False when Close throws or when
    ''' Virtual_LCIC_Flag is set, because Result then keeps its default.
    ''' </summary>
    Public Function ClosePort(ByVal port As Integer) As Boolean
        Dim Result As Boolean
        If Not GlobalConsts.Virtual_LCIC_Flag Then
            Try
                m_CommPort.Close()
                Result = True
            Catch ex As Exception
                Result = False
            End Try
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Advances both progress bars by add_x, clamping at Maximum because a ProgressBar throws when
    ''' Value exceeds Maximum. Example: Value 95, Maximum 100, add_x 10 sets 100 and hides
    ''' ProgressBar_0.
    ''' </summary>
    Private Sub Add_Step_Show_ProgrBar(ByVal add_x As Integer)
        If ProgressBar_0.Value + add_x > ProgressBar_0.Maximum Then
            ProgressBar_0.Value = ProgressBar_0.Maximum
            ProgressBar_0.Visible = False
        Else
            ProgressBar_0.Value += add_x
            ProgressBar0.Refresh()
        End If
        If GlobalConsts.F_SEL_PRT.ProgressBar1.Value + add_x > GlobalConsts.F_SEL_PRT.ProgressBar1.Maximum Then
            GlobalConsts.F_SEL_PRT.ProgressBar1.Value = GlobalConsts.F_SEL_PRT.ProgressBar1.Maximum
        Else
            GlobalConsts.F_SEL_PRT.ProgressBar1.Value += add_x
        End If
    End Sub

    Private Sub m_CommPort_DataReceived(ByVal Source As COMport_DirectUSB, ByVal DataBuffer() As Byte) Handles m_CommPort.DataReceived
    End Sub

    Private Sub m_CommPort_TxCompleted(ByVal Source As COMport_DirectUSB) Handles m_CommPort.TxCompleted
    End Sub

    Private Sub m_CommPort_CommEvent(ByVal Source As COMport_DirectUSB, ByVal Mask As COMport_DirectUSB.EventMasks) Handles m_CommPort.CommEvent
    End Sub

    ''' <summary>
    ''' Formats 2.5 with the current culture to learn the decimal separator. "2.5" gives "." and
    ''' "2,5" gives ",". The one-digit integer part puts the separator at index 1.
    ''' </summary>
    Private Function Get_DecSymbol() As String
        Dim TestValue As Single = 2.5F
        Dim TestText As String = TestValue.ToString()
        If TestText = "2.5" Then
            Return "."
        Else
            Return TestText.Substring(1, 1)
        End If
    End Function

    ''' <summary>
    ''' The first character of Card_Response picks which mode names are matched, but the matching
    ''' itself uses prefixes of sCard_version, which must be at least as long as each slice taken.
    ''' An empty response leaves FirstChar as Nothing, which VB compares as an empty string, so it
    ''' falls to Case Else.
    ''' </summary>
    Private Function Test_1st_Char(ByVal Card_Response As String) As Integer
        Dim FirstChar As String = Nothing
        Dim Result As Integer
        If Card_Response.Length >= 1 Then
            Try
                FirstChar = Card_Response.Substring(0, 1)
                ' ASCII 10 is a line feed, which gives -10 at once.
                If Asc(FirstChar) = 10 Then
                    Return -10
                End If
            Catch ex As Exception
                Return -1
            End Try
        End If
        Select Case FirstChar
            Case "S"
                Result = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Sort-mode")
            Case "W"
                Result = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            Case "C"
                Result = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                ' A result of 3 from Exit_From_XXX_mode moves on to the next candidate, in the
                ' order Cow, CW, Catch, CHW and CAW.
                If Result = 3 Then
                    Result = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                    If Result = 3 Then
                        Result = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "Catch-mode")
                        If Result = 3 Then
                            Result = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CHW-mode")
                            If Result = 3 Then Result = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CAW-mode")
                        End If
                    End If
                End If
            Case "F"
                ' FLW-mode is searched anywhere in sCard_version before falling back to the
                ' Fill-mode prefix.
                If sCard_version.IndexOf("FLW-mode") >= 0 Then
                    Result = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "FLW-mode")
                Else
                    Result = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
                End If
            Case "L"
                ' A version starting with "LCIC-WIM" gives 9 without calling Exit_From_XXX_mode. A
                ' version starting with "Liw" tries Liw-mode, and anything else gives -9.
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    Result = 9
                ElseIf sCard_version.Substring(0, 3) = "Liw" Then
                    Result = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Liw-mode")
                Else
                    Result = -9
                End If
            ' If characters 2 to 9 read "Wim-mode", the user is warned and End_Application runs.
            ' Otherwise the method returns -10 and the application keeps running.
            Case Else
                If sCard_version.Substring(2, 8) = "Wim-mode" Then
                    MessageBox.Show("Board is busy in Wim-mode." & vbLf & vbCr & "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Return -10
                End If
                End_Application()
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Same mapping with fewer modes: there is no S or Liw case, the C chain stops at Catch-mode,
    ''' and F always tries Fill-mode.
    ''' </summary>
    Private Function Test_1st_Char_old(ByVal Card_Response As String) As Integer
        Dim FirstChar As String = Nothing
        Dim Result As Integer
        If Card_Response.Length >= 1 Then
            Try
                FirstChar = Card_Response.Substring(0, 1)
                If Asc(FirstChar) = 10 Then
                    Return -10
                End If
            Catch ex As Exception
                Return -1
            End Try
        End If
        Select Case FirstChar
            Case "W"
                Result = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            Case "C"
                Result = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                If Result = 3 Then
                    Result = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                    If Result = 3 Then Result = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "Catch-mode")
                End If
            Case "F"
                Result = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
            Case "L"
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    Result = 9
                Else
                    Result = -9
                End If
            Case Else
                If sCard_version.Substring(2, 8) = "Wim-mode" Then
                    MessageBox.Show("Board is busy in Wim-mode." & vbLf & vbCr & "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Return -10
                End If
                End_Application()
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Zeroes samples_spk slots 0 to 3 only. The counters, sums and StartSpikeFilter_Flag are left
    ''' as they are.
    ''' </summary>
    Private Function Init_SpikeFilter() As Object
        Dim i As Byte
        For i = 0 To 3
            samples_spk(i) = 0
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Start-up stage of the spike filter. It tracks the minimum and maximum of incoming values
    ''' and, while their spread stays under DeltaSpike, stores each value and adds it to
    ''' StartSpikeSum. Once SpikeCounter passes cFilter_buffer_size_spk_1, it sets the flag that
    ''' lets Get_Value_after_SpikeFilter run.
    ''' </summary>
    Private Sub InitStartSpikeFilter(ByVal NewValue As Single)
        If NewValue > MaxStartSpike Then
            MaxStartSpike = NewValue
        ElseIf NewValue < MinStartSpike Then
            MinStartSpike = NewValue
        End If
        If Math.Abs(MaxStartSpike - MinStartSpike) < DeltaSpike Then
            samples_spk(SpikeCounter) = NewValue
            StartSpikeSum += NewValue
            SpikeCounter += 1
            If SpikeCounter > cFilter_buffer_size_spk_1 Then
                StartSpikeFilter_Flag = True
                LastValue = StartSpikeSum / 3
                ' Running sum without slot 0, with youngest index 0 and oldest index 1, so the
                ' next accepted value overwrites slot 0 and slot 1 is subtracted.
                adc_filtered_previous_spk = StartSpikeSum - samples_spk(0)
                youngest_index_spk = 0
                oldest_index_spk = 1
            End If
        Else
            ' Restarts collection. The out-of-range value becomes both the new minimum and maximum
            ' but is not stored or summed.
            SpikeCounter = 0
            StartSpikeSum = 0
            MaxStartSpike = NewValue
            MinStartSpike = NewValue
        End If
    End Sub

    ''' <summary>
    ''' Returns False until InitStartSpikeFilter has set StartSpikeFilter_Flag. A value farther than
    ''' DeltaSpike from LastValue is rejected and leaves all state unchanged. An accepted value
    ''' replaces the youngest slot, adds to the running sum and subtracts the oldest slot. Both
    ''' indices then advance and wrap at 3, and LastValue becomes the sum divided by
    ''' cFilter_buffer_size_spk_1.
    ''' </summary>
    Private Function Get_Value_after_SpikeFilter(ByVal New_Value As Single) As Boolean
        Dim Result As Boolean
        If StartSpikeFilter_Flag Then
            ' The test is strict, so a value exactly DeltaSpike away is accepted.
            If Math.Abs(LastValue - New_Value) > DeltaSpike Then
                Result = False
            Else
                samples_spk(youngest_index_spk) = New_Value
                adc_filtered_spk = adc_filtered_previous_spk + samples_spk(youngest_index_spk) - samples_spk(oldest_index_spk)
                youngest_index_spk = youngest_index_spk + 1
                oldest_index_spk = oldest_index_spk + 1
                If youngest_index_spk >= 3 Then youngest_index_spk = 0
                If oldest_index_spk >= 3 Then oldest_index_spk = 0
                adc_filtered_previous_spk = adc_filtered_spk
                LastValue = adc_filtered_spk / cFilter_buffer_size_spk_1
                Result = True
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Gathers SentStringOut for outputs 1 to 4 whose flag is 11 into a single write, then marks
    ''' each one 22 so it is not sent again. If building one string throws, the error is logged and
    ''' its flag stays 11. Nothing is written when no output is pending.
    ''' </summary>
    Private Sub Do_Output()
        Dim i As Integer
        Dim sTotalOutput As String = ""
        For i = 1 To 4
            If Output_button_Clicked_Flag(i) = 11 Then
                Try
                    sTotalOutput &= SentStringOut(i)
                    Output_button_Clicked_Flag(i) = 22
                Catch ex As Exception
                    Print_Log_A2D_Wgt("Sub: Do_Output() " & ex.Message)
                End Try
            End If
        Next
        If sTotalOutput <> "" Then
            m_CommPort.WriteCOM(sTotalOutput)
            Print_Log_A2D_Wgt("#" & LbLCounterD.Text & "    sTotalOutput =" & sTotalOutput)
            Thread.Sleep(1)
        End If
    End Sub

    ''' <summary>
    ''' Acts only on ports whose short name starts with "SCI", and every other port returns True at
    ''' once. It sends ":999" with a carriage return and reads up to 220 bytes. "-mode" in the
    ''' reply, or a read exception, returns True. A reply without "OK" is retried. Text found at
    ''' index 0 counts as missing for both searches.
    ''' </summary>
    Private Function Activate485_adress() As Boolean
        GlobalConsts.sShortPortName = GlobalConsts.sShortPortName
        Dim Attempt As Integer = 0
        ' A short port name under three characters makes Substring throw.
        If GlobalConsts.sShortPortName.Substring(0, 3) = "SCI" Then
            Do
                m_CommPort.WriteCOM(":999" & vbCr)
                Thread.Sleep(10)
                Application.DoEvents()
                Attempt += 1
                Dim BytesRead As Integer
                Dim Response As String = Nothing
                Try
                    BytesRead = m_CommPort.ReadCOM(220)
                    Response = m_CommPort.InputStreamString
                    If Response.IndexOf("-mode") > 0 Then
                        Return True
                    End If
                Catch ex As Exception
                    Return True
                End Try
                If Response.IndexOf("OK") < 1 Then
                    ' Attempt rises twice per failed round, so rounds end at 2, 4 and 6. That
                    ' means three sends before False is returned.
                    Attempt += 1
                    If Attempt < 5 Then
                        Continue Do
                    End If
                    Return False
                End If
                Exit Do
            Loop
            Return True
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Resets setpoints, then reads the output-mode value for each of the four outputs through
    ''' Read_LCIC_WIM into LBLWork. A zero maps to 0 and any other number to 1. Non-numeric label
    ''' text makes CDbl throw. It finishes by sending "x" through Do_High_Speed_LCIC_WIM_Command.
    ''' </summary>
    Public Sub Read_Setpoint_parameters()
        GlobalConsts.Init_Setpoints()
        ProgressBar_0.Visible = True
        ProgressBar_0.Maximum = 100
        ProgressBar_0.Value = 0
        Dim i As Byte
        Dim sResponse As String = Nothing
        Dim sAnswer As String = Nothing
        For i = 1 To 4
            Read_LCIC_WIM(GlobalConsts.R_OutputMode(i), LBLWork, "0", sResponse, GlobalConsts.D_OutputMode(i))
            If CDbl(LBLWork.Text) = 0 Then
                OutputMode(i) = 0
            Else
                OutputMode(i) = 1
            End If
            ProgressBar_0.Value += 1
        Next
        ' After four steps Value is 14. It is then forced to 100 so the bar shows complete before
        ' it is hidden.
        ProgressBar_0.Value += 10
        ProgressBar_0.Value = ProgressBar_0.Maximum
        Thread.Sleep(cSR300)
        ProgressBar_0.Visible = False
        Do_High_Speed_LCIC_WIM_Command("x", sAnswer)
    End Sub

    ''' <summary>
    ''' Acts only when the pointer really moved. Setpoint_is_defined_Flag(1) is cleared first, so
    ''' output 1 is always eligible. The first output whose rectangle contains the point (edges
    ''' inclusive) and whose flag is False saves the current message, shows cSetpointMsg, sets flag
    ''' 1 and starts Timer1.
    ''' </summary>
    Private Sub Gr_Outputs_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Gr_Outputs.MouseMove
        OutputXold = OutputX
        OutputYold = OutputY
        OutputX = e.X
        OutputY = e.Y
        If Not (OutputXold = OutputX AndAlso OutputYold = OutputY) Then
            Outputcounter += 1
            Setpoint_is_defined_Flag(1) = False
            Dim i As Integer
            For i = 1 To 4
                If OutputX <= OutputRight(i) AndAlso OutputX >= OutputLeft(i) AndAlso _
                   OutputY <= OutputBottom(i) AndAlso OutputY >= OutputTop(i) AndAlso _
                   Not Setpoint_is_defined_Flag(i) Then
                    ' Prevents cSetpointMsg itself from being pushed again on repeated moves.
                    If LbLErrorMessage.Text <> cSetpointMsg Then
                        If LbLErrorMessage.Text <> "" Then Send_To_Stack_Push_ErrMsg(LbLErrorMessage.Text)
                        LastErrorMsg = LbLErrorMessage.Text
                        LbLErrorMessage.Text = cSetpointMsg
                    End If
                    Setpoint_is_defined_Flag(1) = True
                    Timer1.Enabled = True
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The stack is 1-based, and slot 0 is never filled. Example: pushing "A" on an empty stack
    ''' sets the size to 1, resizes the array to indexes 0 and 1, and puts "A" at 1.
    ''' </summary>
    Private Sub Send_To_Stack_Push_ErrMsg(ByVal Value As String)
        iErrMessageStackSize += 1
        ReDim Preserve sArrErrMessageStack(iErrMessageStackSize)
        sArrErrMessageStack(iErrMessageStackSize) = Value
    End Sub

    ''' <summary>
    ''' Returns Nothing on an empty stack. Otherwise it takes the top entry and shrinks the array by
    ''' one.
    ''' </summary>
    Private Function Get_from_Stack_Pop_ErrMsg() As String
        Dim Result As String
        If iErrMessageStackSize > 0 Then
            Result = sArrErrMessageStack(iErrMessageStackSize)
            iErrMessageStackSize -= 1
            ReDim Preserve sArrErrMessageStack(iErrMessageStackSize)
        Else
            Result = Nothing
        End If
        Return Result
    End Function

    Private Sub ImsSwtchOut_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Setpoint_is_defined_Flag(1) = False
    End Sub

    ''' <summary>
    ''' The current caption decides the direction. Suspend only sets flags and clears the saved
    ''' message, and Do_Suspend_Resune does the closing.
    ''' </summary>
    Private Sub btnSuspendResume_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSuspendResume.Click
        If btnSuspendResume.Text = csStop Then
            btnSuspendResume.Text = csCont
            toolTip1.SetToolTip(sender, csClick_Cont_to_reconnect_this_appl)

            PrevLbLNext_Text = ""
            Port_Stop_Flag = True
            Port_Cont_Flag = False
        Else
            btnSuspendResume.Text = csStop
            Port_Stop_Flag = False
            Port_Cont_Flag = True
            ' On Resume, filters, setpoints, setpoint flags and analog outputs are read again
            ' before the saved message is restored. The main loop is held off meanwhile: the
            ' reads let its timer run, and its commands would mix with theirs on the port.
            TimerMainLoop.Enabled = False
            Read_Filters_Parameters()
            Read_Setpoint_parameters()
            Init_Setpoints_Flags()
            Read_Output_Analog_Parameters("0")
            TimerMainLoop.Enabled = True
            LbLErrorMessage.Text = PrevLbLNext_Text
            toolTip1.SetToolTip(sender, csClick_Stop_to_run_other_appl)
        End If
        ' Text boxes are blocked while suspended, and the context menu follows Port_Cont_Flag.
        Blok_AllTxtBoxes(btnSuspendResume, Port_Stop_Flag)
        DisableContextMenu(Port_Cont_Flag)
    End Sub

    ''' <summary>
    ''' Acts on the flags the click set, clearing each one after use so the close or reopen happens
    ''' once per click. It returns True while suspended or after a failed reopen, and False
    ''' otherwise.
    ''' </summary>
    Private Function Do_Suspend_Resune() As Boolean
        If btnSuspendResume.Text = csCont Then
            If Port_Stop_Flag Then
                m_CommPort.Close()
                Port_Stop_Flag = False
            End If
            Return True
        Else
            If Port_Cont_Flag Then
                Try
                    m_CommPort.Close()
                    Port_Cont_Flag = False
                    m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    Board_isBuzy_by_another_Application = False
                    LbLErrorMessage.Text = PrevLbLNext_Text
                Catch ex As Exception
                    ' A failed reopen restores the Resume caption. On the next call the caption
                    ' branch sees Port_Stop_Flag False and returns True without touching the port,
                    ' so the user has to click again.
                    btnSuspendResume.Text = csCont
                    Port_Cont_Flag = True
                    Port_Stop_Flag = False
                    LbLErrorMessage.Text = csBoard_isBuzy_by_another_Application
                    Board_isBuzy_by_another_Application = True
                    LbLErrorMessage.Visible = True
                    Timer1.Enabled = True
                    Return True
                End Try
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Steps the bar from 1 to 10 with a full form refresh at each step, then hides it.
    ''' </summary>
    Private Sub Show_progress_bar()
        ProgressBar0.Visible = True
        ProgressBar0.Value = 0
        ProgressBar0.Maximum = 10
        Dim i As Integer
        For i = 1 To 10
            ProgressBar0.Value = i
            Me.Refresh()
        Next
        ProgressBar0.Visible = False
    End Sub

    ''' <summary>
    ''' Runs only after Activated_form_Flag is set. A valid value within range leaves
    ''' LbLErrorMessage unchanged but still copies it into txt_ErrMsg. Any exception marks the box
    ''' invalid with "Invalid Data".
    ''' </summary>
    Private Sub Txt_Valid_Test(ByVal sender As Object, ByRef txt_ErrMsg As String, ByRef txt_Invalid_flag As Boolean)
        If Activated_form_Flag Then
            Try
                txt_Invalid_flag = Not Not_number_test(sender)
                If Not txt_Invalid_flag Then
                    Dim LoadValue As Single = CSng(sender.text)
                    If LoadValue > cMaxLoadApplied Then
                        txt_Invalid_flag = True
                        LbLErrorMessage.Text = "Value must be less than " & CStr(cMaxLoadApplied)
                    End If
                Else
                    LbLErrorMessage.Text = "Invalid Data"
                End If
                txt_ErrMsg = LbLErrorMessage.Text
                Blok_AllTxtBoxes(sender, txt_Invalid_flag)
            Catch ex As Exception
                txt_Invalid_flag = True
                LbLErrorMessage.Text = "Invalid Data"
                txt_ErrMsg = LbLErrorMessage.Text
                Blok_AllTxtBoxes(sender, txt_Invalid_flag)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Derives the auto-stop limit as 1757800 divided by the effective rate, rounded by CInt to the
    ''' nearest hundred. Example: rate 100 gives 17578, then 175.78 rounds to 176, giving 17600. A
    ''' rate of zero overflows CInt, and non-numeric text makes CDbl throw.
    ''' </summary>
    Private Sub Set_AutoStop_Limits_()
        If LbLShortPortName.Text.IndexOf("USB") >= 0 Then
            iMaxAutoStop = CInt(1757800.0 / CDbl(CbxEffectiveRate.Text))
        Else
            iMinEffectiveRate = DeltaSpikeFactor
        End If
        Dim iAutoStop As Integer = CInt(1757800.0 / CDbl(CbxEffectiveRate.Text))
        iAutoStop = CInt(iAutoStop / 100)
        iAutoStop = iAutoStop * 100
        iMaxAutoStop = iAutoStop
    End Sub

    ''' <summary>
    ''' Clears the message and sets Save2BoardEffectleRate_Flag. Nothing is written to the board in
    ''' this handler.
    ''' </summary>
    Private Sub CMenuSave2Board_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMenuSave2Board.Click
        LbLErrorMessage.Text = ""
        Save2BoardEffectleRate_Flag = True
    End Sub

End Class

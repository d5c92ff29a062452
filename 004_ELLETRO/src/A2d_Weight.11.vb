' Talks to the board over m_CommPort and shows what it returns on this form.
' Read_Filters_Parameters sends R-commands through Read_LCIC_WIM, which retries through
' Get_Response_From_LCIC (reopen port, write, read, up to 5 attempts). If replies keep failing to
' match, Read_LCIC_WIM calls Exit_From_XXX_mode, which sends "t" and then repeated "x" until the
' board confirms or the time budget runs out. Other members show output LEDs, handle board resets,
' confirm exit and write a graph-file header. PrintCaption_4_Container_Graph_file2 must fill the
' s_org* fields before PrintCaption_4_Graph_file writes them.
Option Strict Off
Option Explicit On
Imports JalveVex.Win.Widgets
Imports Microsoft.VisualBasic
Imports System
Imports System.Diagnostics
Imports System.Threading
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two-line caption for btnShow_I_O; Hide__I_O puts it back on the button.
    ''' </summary>
    Const cShow_I_O As String = "Show" & vbNewLine _
                              & "I / O"

    ''' <summary>
    ''' Redraws the four output LEDs from Cur__Output_Status_String, one character per output. It
    ''' returns early when that string equals the previous one and every Output_button_Clicked_Flag
    ''' entry is zero. The sum in the loop is nonzero if any flag is set, so a pending click still
    ''' gets handled.
    ''' </summary>
    Private Sub Show_Outputs_Status()
        Dim iOut As Integer
        Dim CharStatus As Char 'Each output status

        Dim iButtonEnabled As Integer
        Dim sCmd_Start_with As String

        iButtonEnabled = 0
        If Cur__Output_Status_String = Prev_Output_Status_String Then
            For iOut = 1 To 4
                iButtonEnabled = iButtonEnabled + Output_button_Clicked_Flag(iOut)
            Next
            If iButtonEnabled = 0 Then Exit Sub
        End If
        ' "2" matches neither "1" nor "0", so on the first call every position counts as changed
        ' and all four LEDs are painted.
        If Prev_Output_Status_String = "" Then Prev_Output_Status_String = "2222"
        Dim iColor As Integer
        Dim colorISon As System.Drawing.Color
        Dim colorISoff As System.Drawing.Color

        colorISon = System.Drawing.Color.Red
        colorISoff = System.Drawing.Color.Green
        For iOut = 1 To 4
            ' Cur__Output_Status_String must hold at least 4 characters; a shorter string makes
            ' Substring throw.
            CharStatus = CType(Cur__Output_Status_String.Substring(iOut - 1, 1), Char)
            If Prev_Output_Status_String.Substring(iOut - 1, 1) <> CStr(CharStatus) Then

                ' The switch order is reversed: character 1 drives swtOutput(4) and character 4
                ' drives swtOutput(1).
                iColor = 5 - iOut
                ' "1" paints both LED colours red; any other character paints them green. The
                ' switch is left checked when the output is not "1".
                If CStr(CharStatus) = "1" Then
                    swtOutput(iColor).ActiveLedColor = colorISon
                    swtOutput(iColor).InactiveLedColor = colorISon
                Else
                    swtOutput(iColor).ActiveLedColor = colorISoff
                    swtOutput(iColor).InactiveLedColor = colorISoff
                End If

                swtOutput(iColor).Checked = Not CStr(CharStatus) = "1"
            End If
            ' A flag value of 22 re-enables the switch at index iOut itself, not the reversed
            ' index, and then clears the flag.
            If Output_button_Clicked_Flag(iOut) = 22 Then
                swtOutput(iOut).Enabled = True
                Output_button_Clicked_Flag(iOut) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads Filter1, Filter2 and the decimator from the board with R23, R24 and R25. It does
    ''' nothing when the board is virtual. Read_LCIC_WIM writes a formatted copy of each reply into
    ''' LBLWork and hands back the bare value text. A label is updated only when that text is
    ''' numeric and in range: 2..256 for the filters, 1..1000 for the decimator. Otherwise the label
    ''' keeps its old text.
    ''' </summary>
    Private Sub Read_Filters_Parameters()
        If GlobalConsts.Virtual_LCIC_Flag = True Then Exit Sub
        Dim sFAshowResponse As String

        Thread.Sleep(cSR300)
        Read_LCIC_WIM("R23" & vbCr, _
                     LBLWork, "0", sFAshowResponse, "50")
        If IsNumeric2(sFAshowResponse) Then
            ' The field is set before the range check, so it holds out-of-range values too, even
            ' though the label does not show them.
            iFilter1 = CInt(sFAshowResponse)
            If 2 <= iFilter1 And iFilter1 <= 256 Then
                LbLFilter1.Text = "Filter1:"
                LbLFilter1D.Text = CStr(iFilter1)
            Else
            End If
        Else
        End If
        Read_LCIC_WIM("R24" & vbCr, _
                     LBLWork, "0", sFAshowResponse, "50")
        If IsNumeric2(sFAshowResponse) Then
            iFilter2 = CInt(sFAshowResponse)
            If 2 <= iFilter2 And iFilter2 <= 256 Then
                LbLFilter2.Text = "Filter2:  "
                LbLFilter2D.Text = CStr(iFilter2)
            Else
            End If
        Else
        End If

        Read_LCIC_WIM("R25" & vbCr, _
                     LBLWork, "0", sFAshowResponse, "50")
        If IsNumeric2(sFAshowResponse) Then
            iDecimator = CInt(sFAshowResponse)
            If 1 <= iDecimator And iDecimator <= 1000 Then
                LbLDecimator.Text = "Decimator:"
                LbLDecimatorD.Text = CStr(iDecimator)
            Else
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Only changes how the controls look. Unchecking greys the Filter2 and Decimator labels with
    ''' ControlDark; checking turns them black again. Nothing is sent to the board.
    ''' </summary>
    Private Sub ChkFilter2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFilter2.Click
        If ChkFilter2.Checked Then
            ChkFilter2.Text = "Filter2 is on"
            LbLFilter2D.ForeColor = System.Drawing.Color.Black
            LbLDecimatorD.ForeColor = System.Drawing.Color.Black

            LbLFilter2.ForeColor = System.Drawing.Color.Black
            LbLDecimator.ForeColor = System.Drawing.Color.Black
        Else
            ChkFilter2.Text = "Filter2 is off"
            LbLFilter2D.ForeColor = System.Drawing.SystemColors.ControlDark
            LbLDecimatorD.ForeColor = System.Drawing.SystemColors.ControlDark
            LbLFilter2.ForeColor = System.Drawing.SystemColors.ControlDark
            LbLDecimator.ForeColor = System.Drawing.SystemColors.ControlDark
        End If
    End Sub

    ''' <summary>
    ''' Builds the header fields for a graph file and writes them to the open file number iFL.
    ''' Filter and decimator values come from the label texts, so they show whatever
    ''' Read_Filters_Parameters last put there. Any exception goes to Debugger.Break instead of
    ''' being reported.
    ''' </summary>
    Public Sub PrintCaption_4_Container_Graph_file2(ByVal iFL As Integer)
        Dim sPrevStartDateTime As String
        Dim sEndDateTime As String
        Dim dTimeStart As Date
        Dim dTimeEnd As Date
        Dim fCoefMsec As Single
        Dim ResFac_ As String
        Dim Unit_ As String
        Dim iCol As Integer
        Dim iRow As Integer
        Try
            dTimeEnd = Date.Now
            fCoefMsec = 1
            ' fCoefMsec is 1, so the start stamp is exactly one millisecond before the end stamp.
            dTimeStart = dTimeEnd.AddMilliseconds(-1 * fCoefMsec)
            sEndDateTime = csEnd_Date_Time & GlobalConsts.Get_Date_Time_string(dTimeEnd)
            sPrevStartDateTime = csStart_Date_Time & GlobalConsts.Get_Date_Time_string(dTimeStart)

            s_orgWgtIN = "m_strMinWgtIN:,0"
            s_orgWgtOUT = "m_strMinWgtOUT:, 100"

            s_orgDiffer = "Reserve:,"
            s_orgUsersNote = "User’s MONITOR notes: " & txtUsersNote.Text
            s_orgFilter1 = "Filter1:, " & LbLFilter1D.Text
            s_orgDecimator = "Decimator:, " & LbLDecimatorD.Text
            s_orgFilter2 = "Filter2:, " & LbLFilter2D.Text
            s_orgNumberOfReadings = "Resolution_factor: 0.01"
            ' The header gets the current resolution from fCurResolution and the unit from the
            ' combo box text.
            ResFac_ = "Resolution_factor: " & CStr(fCurResolution)
            Unit_ = "Unit: " & Cbx_Unit.Text

            PrintCaption_4_Graph_file(iFL, sPrevStartDateTime, sEndDateTime, ResFac_, Unit_)
        Catch exc As Exception
            Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Writes eleven header lines, in a fixed order, to file number iFnum2, which must already be
    ''' open for VB file output. It then writes one data row: Print leaves the line open, so
    ''' 10000000 ends up on the same line as "-999999  0  0  0  0".
    ''' </summary>
    Private Sub PrintCaption_4_Graph_file(ByVal iFnum2 As Integer, ByVal sStartDateTime As String, ByVal sEndDateTime As String, ByVal ResFac_ As String, ByVal Unit_ As String)

        PrintLine(iFnum2, "Timer2Interval, " & sStartDateTime)
        PrintLine(iFnum2, "Actual Weight parameters: " & sEndDateTime)
        PrintLine(iFnum2, s_orgWgtIN)
        PrintLine(iFnum2, s_orgWgtOUT)
        PrintLine(iFnum2, s_orgDiffer)
        PrintLine(iFnum2, s_orgUsersNote)
        PrintLine(iFnum2, s_orgFilter1)
        PrintLine(iFnum2, s_orgDecimator)
        PrintLine(iFnum2, s_orgFilter2)
        PrintLine(iFnum2, ResFac_)
        PrintLine(iFnum2, Unit_)
        Print(iFnum2, "-999999  0  0  0  0  ")
        PrintLine(iFnum2, 10000000)

    End Sub
    ''' <summary>
    ''' Collapses the I/O area. The progress bar goes directly under btnZero, and the error label
    ''' overlaps its bottom by 15 pixels with the same left and width. Because the label is placed
    ''' from the bar, the bar must be moved first. The form then shrinks to me_H_without_I_O.
    ''' </summary>
    Private Sub Hide__I_O()
        ProgressBar0.Top = btnZero.Top + (btnZero.Height)
        LbLErrorMessage.Top = ProgressBar0.Top + ProgressBar0.Height - 15
        LbLErrorMessage.Left = ProgressBar0.Left
        LbLErrorMessage.Width = ProgressBar0.Width
        btnShow_I_O.Text = cShow_I_O
        Me.Height = CInt(me_H_without_I_O)
    End Sub
    ''' <summary>
    ''' Returns True only when the user answers Yes and no graph window had to be closed; No is the
    ''' default button. On Yes, fast mode is stopped by sending "x" twice with a cSR500 pause
    ''' between. If a real-time graph is open (its button is disabled), the graph is closed and
    ''' False is returned, so this pass does not exit.
    ''' </summary>
    Private Function WarningBeforeExit() As Boolean
        Dim iDlgAns As System.Windows.Forms.DialogResult
        Dim csROUSure As String
        csROUSure = sAreUsureUwant2ExitFromLCW
        If Start_FastMode_Flag Then
            csROUSure += vbCr & " (Please note, the Fast Mode will be stopped.)"
        End If

        iDlgAns = MessageBox.Show(csROUSure, "Attention!!!", MessageBoxButtons.YesNo, _
            MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
        ' Repaints the area the message box covered before the blocking serial writes and sleeps.
        Me.Refresh()
        If iDlgAns = System.Windows.Forms.DialogResult.Yes Then
            If Start_FastMode_Flag Then
                Start_FastMode_Flag = False
                m_CommPort.WriteCOM("x") 'Command to Stop Fast Mode
                Thread.Sleep(cSR500)
                m_CommPort.WriteCOM("x") 'Command to Stop Fast Mode
            End If
            If btnShowRT_Graph.Enabled = False Then
                If CurGraph Is Nothing = False Then
                    CurGraph.Close()
                    GraphFormExistsFlag = False
                    GraphFormExistsFlagFlag = True
                    Return False
                End If
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A status string shorter than 4 characters is treated as a card reset. The function records
    ''' the tick, shows csPerhaps_card_was_reset and starts Timer1. The current error text is saved
    ''' only if it is neither empty nor already the reset text, so repeated reset calls do not
    ''' overwrite the saved message.
    ''' </summary>
    Private Function Card_was_Reset(ByVal Cur__InOutput_Status_String As String) As Boolean
        If Cur__InOutput_Status_String.Length < 4 Then 'The card's been reset
            Card_was_Reset_Start = GetTickCount()
            Card_was_Reset_flag = True 'no Errorcode anymore
            If LbLErrorMessage.Text = "" Then
            ElseIf LbLErrorMessage.Text = csPerhaps_card_was_reset Then
            Else
                PrevErrorMessage = LbLErrorMessage.Text
            End If
            LbLErrorMessage.Text = csPerhaps_card_was_reset
            LbLErrorMessage.Refresh()
            ' The reset sound plays only while iFlag_Apll_Sends2Board_HelloStart is 0.
            If iFlag_Apll_Sends2Board_HelloStart = 0 Then
                Do_Sound(5)
            End If
            Timer1.Enabled = True
            Return True
        Else
            ' Once a normal string arrives and more than cSR5000 ticks have passed since the last
            ' reset, the saved message comes back and Timer1 stops. Example: reset at tick T;
            ' calls before T+cSR5000 return False and leave the reset text on screen.
            If GetTickCount() - Card_was_Reset_Start > cSR5000 Then
                If Card_was_Reset_flag Then
                    LbLErrorMessage.Text = PrevErrorMessage
                    Timer1.Enabled = False
                    Card_was_Reset_flag = False
                    Card_was_Reset_Start = GetTickCount()
                End If
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Finds out whether the reply shows the board busy in XXX_mode by searching Card_Response for
    ''' the first seven characters of the mode name. XXX_mode must therefore be at least 7
    ''' characters, or Substring throws.
    ''' </summary>
    Private Function Exit_From_XXX_mode(ByVal Card_Response As String, ByVal XXX_mode As String) As Integer
        '1 - exit is successful
        '0 - exit was refused
        '3 - LCW is not in XXX mode
        Dim iReadFromCOM As Integer
        Dim iWaiting_Timeout As Integer
        Dim iWaited As Integer = 0
        Dim iSleepResponse As Integer = cSR800
        Dim iWaiting_Timeout_after_Exit As Integer
        Dim iSleepAfterTry As Integer = cSR200
        Dim sCmdStopXXX As String
        Dim sInpStr2 As String
        Dim sInpStr As String
        Dim iRetAns2Return As Integer
        Dim StrBeginString As String
        Dim Replay4ContiniousMode As String
        Dim Replay4OneMeasurement As String
        Dim CSR_mess_For_XXX_Mode As String
        Dim CSR_mess_N0N0_XXX_Mode As String

        iWaiting_Timeout = cSR1500
        CSR_mess_For_XXX_Mode = "--->   PLEASE MAKE SURE THAT INPUT #1 IS OFF!!!   <---"
        Dim i, i2 As Integer
        iWaiting_Timeout_after_Exit = 150
        StrBeginString = XXX_mode.Substring(0, 7)
        Replay4ContiniousMode = "If you click 'No' this application will terminate."
        Replay4OneMeasurement = "If you click 'No' last action will be ignored."
        ' iEnd1_or_Ignore0 picks which consequence of answering No the dialog describes.
        If GlobalConsts.iEnd1_or_Ignore0 = 1 Then
            CSR_mess_N0N0_XXX_Mode = Replay4ContiniousMode
        Else
            CSR_mess_N0N0_XXX_Mode = Replay4OneMeasurement
        End If

        ' Sets the wait budget for each mode. The comparison is case-sensitive, so a name that
        ' matches no Case, such as "WIM-mode" from Read_LCIC_WIM, keeps the cSR1500 budget.
        Select Case XXX_mode
            Case "Cow-mode"
                iWaiting_Timeout = 2300
                CSR_mess_For_XXX_Mode = ""
            Case "Wim-mode"
                iWaiting_Timeout = 6000
            Case "CW-mode"
                iWaiting_Timeout = 6000
            Case "CHW-mode"
                CSR_mess_For_XXX_Mode = ""
                iWaiting_Timeout = 6000
            Case "CAW-mode"
                CSR_mess_For_XXX_Mode = ""
                iWaiting_Timeout = 6000
            Case "Fill-mode"
                iWaiting_Timeout = cSR5000
            Case "Liw-mode"
                iWaiting_Timeout = cSR5000
            Case "Catch-mode", "Sort-mode"
                CSR_mess_For_XXX_Mode = ""
                iWaiting_Timeout = 6000
            Case "FLW-mode"
                CSR_mess_For_XXX_Mode = ""
                iWaiting_Timeout = 6000
        End Select
        iWaiting_Timeout_after_Exit = 0.1 * iWaiting_Timeout
        If Card_Response.IndexOf(StrBeginString) > -1 Then
            ' The "input #1" warning stays only for "Wim-mode" and "Liw-mode". Every other mode,
            ' including CW-mode and Fill-mode, loses it here.
            If XXX_mode = "Wim-mode" Or XXX_mode = "Liw-mode" Then
            Else
                CSR_mess_For_XXX_Mode = ""
            End If

            Dim diagResult As System.Windows.Forms.DialogResult
            diagResult = MessageBox.Show("Board is busy in " & XXX_mode & "." & vbLf & vbCr & "Do you want to exit from " & XXX_mode & "?" & vbCrLf & CSR_mess_For_XXX_Mode & vbCrLf & CSR_mess_N0N0_XXX_Mode, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
            Me.Refresh()

            ' "t" is sent once, then "x" on every pass until the reply contains "Exit from" or
            ' "ms=".
            If diagResult = DialogResult.Yes Then  'send exit from XXX mode command ("x")
                Try
                    Me.Refresh()
                    GlobalConsts.F_SEL_PRT.Refresh()
                    m_CommPort.WriteCOM("t") 'Pressing button "Reset" 
                    Thread.Sleep(cSR200)

                    ' This loop ends when a reply contains "Exit from" or "ms=", after about
                    ' iWaiting_Timeout ms, or when an exception moves to the recovery loop below.
                    While iWaited < iWaiting_Timeout
                        m_CommPort.WriteCOM("x")
                        If A2D_WGT_Flag Then
                            LbLErrorMessage.Text = "Wait please!..."
                            LbLErrorMessage.Visible = True
                            ProgressBar0.Value = 80
                            ProgressBar0.Maximum = 100
                            ProgressBar0.Visible = True
                            Me.Refresh()
                        End If
                        Thread.Sleep(iSleepResponse)
                        ' iWaited is a counted budget rather than a clock. Each pass adds
                        ' iSleepResponse+150+iSleepAfterTry, so the loop runs about
                        ' iWaiting_Timeout divided by that sum times.
                        iWaited += iSleepResponse + 150 + iSleepAfterTry
                        iReadFromCOM = m_CommPort.ReadCOM(50)
                        Thread.Sleep(150)
                        If iReadFromCOM > 0 Then
                            ' InputStreamString holds the text gathered by the last ReadCOM.
                            sInpStr = m_CommPort.InputStreamString

                            If sInpStr.IndexOf("Exit from") >= 0 Or sInpStr.IndexOf("ms=") >= 0 Then
                                ' After a confirmed exit it pauses 1200 ms before hiding the wait
                                ' indicators.
                                Thread.Sleep(1200)
                                LbLErrorMessage.Text = ""
                                LbLErrorMessage.Visible = False
                                ProgressBar0.Visible = False
                                Exit While
                            Else
                                Thread.Sleep(iSleepAfterTry)
                                Continue While
                            End If
                        Else
                            Thread.Sleep(iSleepAfterTry)
                        End If
                    End While
                Catch ex As Exception
                    ' Recovery path: the port is reopened with 8 data bits, no parity and 1 stop
                    ' bit, and the wait starts again from zero. This budget omits the extra 150
                    ' per pass.
                    m_CommPort.Close()
                    m_CommPort.Open(Me.m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    iWaited = 0
                    While iWaited < iWaiting_Timeout
                        m_CommPort.WriteCOM("x")
                        Thread.Sleep(iSleepResponse)
                        iWaited += iSleepResponse + iSleepAfterTry
                        Try
                            ' If ReadCOM throws, DoStop runs and iReadFromCOM keeps its value from
                            ' the previous pass.
                            iReadFromCOM = m_CommPort.ReadCOM(50)
                        Catch ex2 As Exception
                            DoStop()
                        End Try
                        If iReadFromCOM > 0 Then
                            sInpStr = m_CommPort.InputStreamString
                            If sInpStr.IndexOf("Exit from") >= 0 Or sInpStr.IndexOf("ms=") >= 0 Then
                                LbLErrorMessage.Text = ""
                                LbLErrorMessage.Visible = False
                                ProgressBar0.Visible = False
                                Return 1
                            Else
                                ' The bar only moves while Value+10 stays below Maximum. Example:
                                ' 80 goes to 90, and then 90+10=100 is not below 100, so it stays
                                ' at 90.
                                If ProgressBar0.Value + 10 < ProgressBar0.Maximum Then ProgressBar0.Value += 10
                                Thread.Sleep(iSleepAfterTry)
                            End If
                        Else
                            If ProgressBar0.Value + 10 < ProgressBar0.Maximum Then ProgressBar0.Value += 10
                            Thread.Sleep(iSleepAfterTry)
                        End If
                    End While
                End Try
                GlobalConsts.F_SEL_PRT.Refresh()
                ' Returns 1 both when an exit reply was seen and when the budget ran out without
                ' one.
                Return 1
            Else
                ' When the user refuses, the current port is saved as the last port config before
                ' returning 0.
                GlobalConsts.F_SEL_PRT.Save_LastPort_Config(Me.m_LCICPort)
                Return 0
            End If
        Else
            ' 3 means the reply did not contain the mode prefix.
            Return 3
        End If
    End Function

    ''' <summary>
    ''' Sends one R-command and takes back the value between the echoed command number and the last
    ''' CR. The formatted value goes into txtControl and the bare text into sResponse. The command
    ''' must have its CR after index 0, or the method returns without sending anything.
    ''' </summary>
    Private Sub Read_LCIC_WIM(ByVal R_command As String, ByRef txtControl As System.Windows.Forms.Control, ByVal sResponseFormat As String, ByRef sResponse As String, ByVal defaultValue As String)
        Dim iRetFromExit As Integer
        Dim iCntRead As Single
        Dim sR_command_number As String
        Dim iFlagRead As Integer
        Dim iTempFlagForExit As Integer
        Dim iSymbols_at_R_command_number As Integer
        Dim iSRN As Integer
        ' Each accepted reply advances F_SEL_PRT's progress bar by one seventh of its Maximum.
        iCntRead = GlobalConsts.F_SEL_PRT.ProgressBar1.Maximum / 7

        Dim imgrctrl_LastPos As Integer
        imgrctrl_LastPos = R_command.IndexOf(vbCr)
        If imgrctrl_LastPos >= 1 Then
            sR_command_number = R_command.Substring(1, imgrctrl_LastPos - 1)
        Else
            Return
        End If
        ' Numbers above 10 use their full digit count; others use 1. Example: "R23" & vbCr gives
        ' "23" (CR at index 3), which is above 10, so 2 symbols.
        If CInt(sR_command_number) > 10 Then
            iSymbols_at_R_command_number = 2
            iSymbols_at_R_command_number = sR_command_number.Length
        Else
            iSymbols_at_R_command_number = 1
        End If
        While True
            sResponse = ""
            ' The expected length is 25 plus the number's digits. Stored in an Integer, True
            ' becomes -1, so the compare with False still catches a failed read, which ends the
            ' loop and leaves txtControl as it was.
            iFlagRead = Get_Response_From_LCIC(R_command, 25 + iSymbols_at_R_command_number, sResponse)
            If iFlagRead = False Then Exit While

            iSRN = sResponse.Length
            ' The reply must start with the command number and have its last CR after it. Example:
            ' "23 16" & vbCr has 2 symbols and its CR at 5, so the value is Substring(3, 5-1-2) =
            ' "16".
            If sResponse.Length >= iSymbols_at_R_command_number AndAlso sResponse.Substring(0, iSymbols_at_R_command_number) = sR_command_number AndAlso sResponse.LastIndexOf(vbCr) > iSymbols_at_R_command_number Then
                Dim LastImgrDevCtrl As Integer
                Dim s_Correct_responseCmd As String
                LastImgrDevCtrl = sResponse.LastIndexOf(vbCr)
                s_Correct_responseCmd = sResponse.Substring(iSymbols_at_R_command_number + 1, LastImgrDevCtrl - 1 - iSymbols_at_R_command_number)
                sResponse = sResponse.Substring(iSymbols_at_R_command_number + 1)
                sResponse = s_Correct_responseCmd
                ' A "." after the first character is swapped for DecSym, so Convert.ToSingle can
                ' parse the value under the current culture.
                If sResponse.IndexOf(".") > 0 Then 'replace the real decimal symbol with point
                    If DecSym <> "." Then
                        sResponse = sResponse.Replace(".", DecSym)
                    End If
                End If
                Add_Step_Show_ProgrBar(CInt(iCntRead))
                Try
                    ' A reply that fails to convert shows defaultValue in red on yellow; sResponse
                    ' still holds the bare text.
                    txtControl.Text = Convert.ToSingle(sResponse).ToString(sResponseFormat)
                    txtControl.ForeColor = System.Drawing.Color.Black
                    txtControl.BackColor = System.Drawing.Color.White
                Catch exc As Exception
                    txtControl.Text = defaultValue
                    txtControl.ForeColor = System.Drawing.Color.Red
                    txtControl.BackColor = System.Drawing.Color.Yellow
                End Try
                Exit While
            Else
                ' A reply that does not match pauses 100 ms and pumps messages. After 10 such
                ' replies it tries to leave "WIM-mode" and then "Cow-mode". The counter is not
                ' reset, so after a successful exit the next mismatch tries again at once. If
                ' neither mode is found, "Error reading" is shown and the method returns.
                Thread.Sleep(100)
                Application.DoEvents()
                iTempFlagForExit = iTempFlagForExit + 1
                If iTempFlagForExit >= 10 Then
                    iRetFromExit = Exit_From_XXX_mode(sResponse, "WIM-mode")
                    If iRetFromExit = 1 Then
                        Continue While
                    ElseIf iRetFromExit = 0 Then 'Exit from WIM-mode was refused 
                        End_Application()
                    Else
                        iRetFromExit = Exit_From_XXX_mode(sResponse, "Cow-mode")
                        If iRetFromExit = 1 Then
                            Continue While
                        ElseIf iRetFromExit = 0 Then 'Exit from Cow-mode was refused 
                            End_Application()
                        Else 'here board is in Prompt-mode
                        End If

                    End If
                    MessageBox.Show("Error reading", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

            End If
        End While
    End Sub
    'Procedure specially for LiW-mode
    Private Sub Read_LCIC_WIM3(ByVal R_command As String, ByVal R_command_number As String, ByRef txtControl As System.Windows.Forms.Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        ' Like Read_LCIC_WIM, but the expected length is fixed at 25 and the reply is accepted
        ' only when its last "e" sits exactly four characters before its last CR. For instance, a
        ' value ending in "e+01" just before the CR passes. A reply that fails this check but
        ' contains csBoardDefaultValue after index 0 turns the box yellow and stops; otherwise
        ' DoStop is called.
        Dim iSRN As Integer
        Dim iFlagRead As Integer
        Dim i As Integer
        Dim iLscrCmd As Integer
        Dim iLastImgrDevCtrl As Integer
        Dim iSymbols_at_R_command_number As Integer
        Dim sArray(15) As String
        Dim iCntCh As Integer

        If CDbl(R_command_number) > 10 Then
            iSymbols_at_R_command_number = R_command_number.Length
        Else
            iSymbols_at_R_command_number = 1
        End If
        iCntCh = 0
        While True
            sResponse = ""
            iFlagRead = Get_Response_From_LCIC(R_command, 25, sResponse)
            If iFlagRead = True Then
                iSRN = sResponse.Length
                If sResponse.Length >= iSymbols_at_R_command_number AndAlso sResponse.Substring(0, iSymbols_at_R_command_number) = R_command_number Then
                    iLastImgrDevCtrl = sResponse.LastIndexOf(vbCr)
                    iLscrCmd = sResponse.LastIndexOf("e")
                    If iLscrCmd = iLastImgrDevCtrl - 4 Then 'Find the first "e" (from the end of string)

                    Else
                        If sResponse.IndexOf(csBoardDefaultValue) > 0 Then 'and set normal back color
                            txtControl.BackColor = System.Drawing.Color.Yellow
                            Exit While
                        End If
                        DoStop()
                    End If

                    ' A reply whose CR does not follow the number is kept in sArray and retried.
                    ' The eleventh such reply (index 10) triggers DoStop and ends the loop, so the
                    ' 16-slot array is never overrun.
                    If iLastImgrDevCtrl > iSymbols_at_R_command_number Then
                    Else
                        sArray(iCntCh) = sResponse
                        iCntCh = iCntCh + 1
                        If iCntCh <= 10 Then
                            Continue While
                        End If
                        DoStop()
                        Exit While
                    End If
                    ' DoStop is also called when a good reply follows earlier incomplete ones.
                    If iCntCh > 0 Then
                        DoStop()
                    End If

                    Dim s_Correct_responseCmd As String
                    s_Correct_responseCmd = sResponse.Substring(iSymbols_at_R_command_number + 1, iLastImgrDevCtrl - 1 - iSymbols_at_R_command_number)

                    sResponse = s_Correct_responseCmd
                    If sResponse.IndexOf(".") > 0 Then 'replace the real decimal symbol with point
                        If DecSym <> "." Then
                            sResponse = sResponse.Replace(".", DecSym)
                        End If
                    End If
                    txtControl.BackColor = System.Drawing.Color.White
                Else
                    ' A reply with the wrong command number is retried twice, so the third such
                    ' reply ends the loop. A failed read ends it at once.
                    Thread.Sleep(100)
                    Application.DoEvents()
                    i = i + 1
                    If i <= 2 Then
                        Continue While
                    Else
                    End If
                End If
            Else

            End If
            Exit While
        End While
    End Sub

    ''' <summary>
    ''' Closes and reopens the port on every call, with 8 data bits, no parity, 1 stop bit and a
    ''' 4096 buffer. It sets A2D_WGT_Flag, which makes Exit_From_XXX_mode show its wait indicators.
    ''' Open sits outside the Try, so its exceptions reach the caller. On success the port stays
    ''' open.
    ''' </summary>
    Public Function Get_Response_From_LCIC(ByVal CommandString As String, _
                              ByVal ResponseLength As Integer, _
                              ByRef ResponseString As String) As Boolean
        m_CommPort.Close()
        A2D_WGT_Flag = True
        m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

        Dim lastTickCount As Long = 0
        Dim iCntRepeatRead As Integer = 0
        Try
            Do
                ' Up to 5 attempts. An empty reply or an exception whose message is exactly "Read
                ' Error: Timeout error" retries; for example, five empty replies return False on
                ' the fifth. Any other read exception stops and returns False.
                iCntRepeatRead += 1

                Write_R_W(CommandString)

                Try
                    Read_Data_from_Board(ResponseLength, ResponseString)
                    If ResponseString = "" Then
                        If iCntRepeatRead < 5 Then
                            Continue Do
                        End If
                        Return False
                    Else
                        Return True
                    End If
                Catch ex As Exception
                    If ex.Message = "Read Error: Timeout error" Then
                        If iCntRepeatRead < 5 Then
                            Continue Do
                        End If
                    Else
                        'try to read fastly again 
                    End If
                    Exit Do
                End Try
            Loop
        Catch ex As Exception
            ' A failure from Write_R_W lands here: the reply is cleared and the port closed.
            ResponseString = ""
            m_CommPort.Close()
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Same retry rules as Get_Response_From_LCIC, but it writes with m_CommPort.Write and keeps
    ''' Open inside the Try. A write exception returns False at the inner Catch without clearing
    ''' ResponseString or closing the port. An Open failure clears the reply and closes the port.
    ''' </summary>
    Public Function Get_Response_From_LCIC_old3(ByVal CommandString As String, _
                          ByVal ResponseLength As Integer, _
                          ByRef ResponseString As String) As Boolean
        Try
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Dim lastTickCount As Long = 0
            Dim iCntRepeatRead As Integer = 0
            Try
                Do
                    iCntRepeatRead += 1
                    m_CommPort.Write(CommandString)
                    Try
                        Read_Data_from_Board(ResponseLength, ResponseString)
                        If ResponseString = "" Then
                            If iCntRepeatRead < 5 Then
                                Continue Do
                            End If
                            Return False
                        Else
                            Return True
                        End If
                    Catch ex As Exception
                        If ex.Message = "Read Error: Timeout error" Then
                            If iCntRepeatRead < 5 Then
                                Continue Do
                            End If
                        Else
                            'try to read fastly again 
                        End If
                        Exit Do
                    End Try

                Loop
            Catch ex As Exception
                Return False
            End Try
        Catch ex As Exception
            ResponseString = ""
            m_CommPort.Close()
            Return False
        End Try
    End Function

End Class

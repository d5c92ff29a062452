' Windows Forms code for the weighing-board form. It talks to the board over a serial port, reads
' and range-checks analog-output settings, and leaves fast (streaming) mode by sending a single
' character. It also reads setpoint modes, appends log lines and feeds live weight samples into a
' separate graph form. Board reads go through Read_LCIC_WIM, which fills a text control and a
' response string. SaveToBoard_Anolog_Output then writes a default back whenever a response is the
' sentinel text or lies outside the allowed range. Plotting shares state with the graph form
' through CurGraph, GraphFormExistsFlag and GraphCounter.
Imports System
Imports System.Math
Imports System.ComponentModel.BackgroundWorker

Imports System.IO.Ports
Imports Microsoft.VisualBasic

Imports System.Diagnostics.Debug
Imports System.Runtime.InteropServices
Imports System.Threading
Imports SDMan.SDManLib
Imports IMSSwitch
Imports System.Drawing
Imports System.Drawing.SystemIcons

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' SaveToBoard_Anolog_Output compares a board response with this exact text. A match counts as
    ''' a default value and causes a write-back.
    ''' </summary>
    Private Const csBoardDefaultValue As String = "-1.797693e+308"

    'Setpoints
    Private Const cR111_SP1 As String = "R111" & vbCr
    Private Const cR112_SP2 As String = "R112" & vbCr
    Private Const cR113_SP3 As String = "R113" & vbCr
    Private Const cR114_SP4 As String = "R114" & vbCr

    ''' <summary>
    ''' Init_Setpoints_Flags reads the state of output j with the R11j command ("1" means setpoint
    ''' mode). Only in that mode does it read the setpoint value with the matching R10j command.
    ''' Every command ends with a carriage return.
    ''' </summary>
    Private Const cR101_SP1_VAL As String = "R101" & vbCr
    Private Const cR102_SP2_VAL As String = "R102" & vbCr
    Private Const cR103_SP3_VAL As String = "R103" & vbCr
    Private Const cR104_SP4_VAL As String = "R104" & vbCr


    ''' <summary>
    ''' Ascending table entries loaded into iB__SR by Init_iB__SR. cB__SR004000 is also the pause in
    ''' milliseconds between the two writes in Write_R_W.
    ''' </summary>
    Private Const cB__SR004000 As Integer = 13
    Private Const cB__SR003000 As Integer = 17
    Private Const cB__SR002000 As Integer = 26
    Private Const cB__SR001500 As Integer = 35
    Private Const cB__SR001000 As Integer = 52
    Private Const cB__SR000500 As Integer = 105
    Private Const cB__SR000400 As Integer = 131
    Private Const cB__SR000300 As Integer = 175
    Private Const cB__SR000200 As Integer = 263

    ''' <summary>
    ''' Pause in milliseconds after the second write in Write_R_W.
    ''' </summary>
    Private Const XXX As Integer = 20

    ' ----------------

    Private Const cHide_I_O As String = "Hide" & vbCrLf & "I / O"

#Region "  Const for Adjust output offset, themperature, etc."

    Private Const cDeltaFactor As Single = 10
    Private Const ciStatus_Before_IN_Threshold As Integer = 111

#End Region

    ''' <summary>
    ''' Appends the text, stamped with the current date and time, to sErrorsFile_txt. It opens and
    ''' closes the file on each call. iError_counter is shared with Print_SerNumber_to_ErrorLogFile,
    ''' so "No errors." is written only by the call that brings the shared count to exactly 2.
    ''' </summary>
    Public Sub Print_Log_A2D_Wgt(ByVal sA2D_Wgt As String)
        iA2DFile = FreeFile()

        FileOpen(iA2DFile, sErrorsFile_txt, OpenMode.Append)
        iError_counter = iError_counter + 1

        PrintLine(iA2DFile, sA2D_Wgt + " Date: " + Now.ToShortDateString + "  Time: " + Now.ToLongTimeString)
        If iError_counter = 2 Then PrintLine(iA2DFile, "No errors.")
        FileClose(iA2DFile)

    End Sub
    ''' <summary>
    ''' Appends the text with no timestamp, but still advances the shared iError_counter. A
    ''' serial-number line written first therefore counts toward the "No errors." check in
    ''' Print_Log_A2D_Wgt.
    ''' </summary>
    Public Sub Print_SerNumber_to_ErrorLogFile(ByVal sA2D_Wgt As String)
        iA2DFile = FreeFile()


        FileOpen(iA2DFile, sErrorsFile_txt, OpenMode.Append)
        iError_counter = iError_counter + 1

        PrintLine(iA2DFile, sA2D_Wgt)
        FileClose(iA2DFile)

    End Sub

    ''' <summary>
    ''' Sends a command in two writes: the first character, a 13 ms pause, then the rest of the
    ''' command. An empty string makes Substring(0, 1) throw. A one-character command sends an empty
    ''' second write.
    ''' </summary>
    Public Sub Write_R_W(ByVal CommandString As String)

        Dim Command01, Command02 As String
        Command01 = CommandString.Substring(0, 1)
        m_CommPort.WriteCOM(Command01)

        Command02 = CommandString.Substring(1)

        Thread.Sleep(cB__SR004000)

        m_CommPort.WriteCOM(Command02)
        ' Pumps pending UI messages so the form stays responsive during the pauses in the serial
        ' exchange.
        System.Windows.Forms.Application.DoEvents()
        Thread.Sleep(XXX)

    End Sub

    ''' <summary>
    ''' Fills the 16-entry lookup table searched by Get_iB__SR. That search assumes the entries rise
    ''' from index 0 to index 15.
    ''' </summary>
    Public Sub Init_iB__SR()
        Dim ib As Integer

        ib = -1
        iB__SR(0) = 3
        iB__SR(1) = 4
        iB__SR(2) = 5
        iB__SR(3) = 6
        iB__SR(4) = 10
        iB__SR(5) = cB__SR004000
        iB__SR(6) = cB__SR003000
        iB__SR(7) = cB__SR002000
        iB__SR(8) = cB__SR001500
        iB__SR(9) = 50
        iB__SR(10) = cB__SR001000
        iB__SR(11) = cB__SR000800
        iB__SR(12) = cB__SR000500
        iB__SR(13) = cB__SR000400
        iB__SR(14) = cB__SR000300
        iB__SR(15) = cB__SR000200

    End Sub

    ''' <summary>
    ''' Snaps iX to the nearest table entry by finding the pair it lies strictly between. A tie goes
    ''' to the lower entry. For example, with neighbours 13 and 17, an input of 15 gives 13 and an
    ''' input of 16 gives 17. A value equal to an entry matches no pair and is returned unchanged.
    ''' Values at or beyond the ends are clamped to iB__SR(0) or iB__SR(15).
    ''' </summary>
    Public Function Get_iB__SR(ByVal iX As Integer) As Integer

        Dim ib As Integer
        Dim IsFound As Boolean = False
        ib = -1

        Dim iX_UP As Integer
        Dim iX_DN As Integer

        iX_UP = -1
        iX_DN = -1

        ' Stops at 14 because each step also reads entry ib + 1.
        For ib = 0 To 14
            If (iX > iB__SR(ib) And iX < iB__SR(ib + 1)) Then
                iX_UP = iX - iB__SR(ib)
                iX_DN = iB__SR(ib + 1) - iX
                If (iX_UP <= iX_DN) Then
                    iX = iB__SR(ib)

                Else
                    iX = iB__SR(ib + 1)
                End If
                IsFound = True
                Exit For
            End If
        Next
        If IsFound Then Return iX
        If iX <= iB__SR(0) Then Return iB__SR(0)
        If iX >= iB__SR(15) Then Return iB__SR(15)
        Return iX


    End Function

    ''' <summary>
    ''' Reads each analog-output parameter from the board into its text box and re-saves it when the
    ''' response is unusable. The sequence covers max voltage, min and max weight, voltage limit
    ''' type, update frequency, absolute max voltage and auto mode. IDelay pauses of 111 ms separate
    ''' the board exchanges.
    ''' </summary>
    Public Sub Read_Output_Analog_Parameters(ByVal sCurResolutionFormat As String)
        Dim sValue As String
        Dim sResponse As String
        Dim IDelay As Integer

        Dim WComm As String

        Dim R_Delta_Factor As Single = 10
        Dim W_Delta_Factor As Single = 10

        IDelay = 111

        ProgressBar_0.Value = 1
        ProgressBar_0.Maximum = 100
        ProgressBar_0.Visible = True

#Region "  GET LCIC_WIM max output Voltage  for all 4 outputs "

        ' Maximum user voltage must lie in 0 to 2.5. Otherwise 2.5 is written back.
        Master_M_Form.Read_LCIC_WIM(cR_A_O_MaxVoltageUser_N, txtMaxVoltage, "0.000", sResponse, "2.5")
        SaveToBoard_Anolog_Output(sResponse, cW_A_O_MaxVoltageUser_N, 0.0, 2.5)
        Thread.Sleep(IDelay)

#End Region
#Region " GET LCIC_WIM Min Output Weight in IN and OUT  [-1000]  for alll 4 outputs "

        Master_M_Form.Read_LCIC_WIM(cR_A_O_MinWeight__N, txtMinWgt, sCurResolutionFormat, sResponse, cD_A_O_MinWeight)
        Thread.Sleep(IDelay)
        ' Minimum weight is accepted only within 0 to fMaximumLoad.
        SaveToBoard_Anolog_Output(sResponse, cW_A_O_MinWeight__N, 0.0, fMaximumLoad)

#End Region

#Region " Get LCIC_WIM Max weight value  for IN and OUT  for alll 4 outputs "

        Master_M_Form.Read_LCIC_WIM(cR_A_O_MaxWeight__N, txtMaxWgt, sCurResolutionFormat, sResponse, cD_A_O_MaxWeight)

        Thread.Sleep(IDelay)
        SaveToBoard_Anolog_Output(sResponse, cW_A_O_MaxWeight__N, 0.0, fMaximumLoad)

#End Region
#Region " GET LCIC_WIM Voltage limit type  for all 4 output"
        'ct1    +-2.5V
        'ct0    +-5.0V


        Master_M_Form.Read_LCIC_WIM(cR_A_O_Voltage_Limit_Type__N, txtVoltage_Limit_Type, "0", sResponse, "1")
        Thread.Sleep(IDelay)
        ' The limit type must be 0 or 1. Anything else, or the sentinel, causes 1 to be written.
        SaveToBoard_Anolog_Output(sResponse, cW_A_O_Voltage_Limit_Type__N, 0.0, 1)

        ' An extra 111 ms wait happens when the limit type read back is anything other than "1".
        If Not txtVoltage_Limit_Type.Text = "1" Then
            Thread.Sleep(IDelay)
        End If

#End Region
#Region " Get LCIC_WIM  Updated frequency [Hz] for all 4 outputs "
        'DO NOT CALIBRATE - READ ONLY

        Master_M_Form.Read_LCIC_WIM(cR_A_O_UpdateFreq__N, txtUpdateFreq, "0.000", sResponse, "1")
        Thread.Sleep(IDelay)

        ' Absolute max voltage is read for display only; no range check or write-back follows.
        Master_M_Form.Read_LCIC_WIM(cR_A_O_MaxVoltageAbs__N, txtMaxVoltageAbs, "0.000", sResponse, "2.5")

        Master_M_Form.Read_LCIC_WIM(cR_A_O_ActivateAutoMode_N, LBLWork, "0", sResponse, "1")
        Thread.Sleep(IDelay)
        ' CInt throws if the label holds non-numeric text. Only the value 1 checks the auto-mode
        ' box.
        i_ActivateAutoMode_A_O = CInt(LBLWork.Text)
        If i_ActivateAutoMode_A_O = 1 Then
            chkActivateAutoMode.CheckState = CheckState.Checked
        Else
            chkActivateAutoMode.CheckState = CheckState.Unchecked
        End If


#End Region


        If Not IsNumeric2(sValue) Then
            sValue = CStr(0)
        End If

        ProgressBar_0.Value = 0
        ProgressBar_0.Visible = False

    End Sub


    ''' <summary>
    ''' Decides whether a board response needs replacing. That happens if it equals the sentinel
    ''' text, or if it is numeric and outside fMin to fMax. For example, a response of "3.1" with a
    ''' range of 0 to 2.5 is replaced. Non-numeric text that is not the sentinel is left alone.
    ''' </summary>
    Public Sub SaveToBoard_Anolog_Output(ByVal sResponse As String, ByVal WComm As String, _
                    ByVal fMin As Single, ByVal fMax As Single)

        Dim ifLCIC_WIM_default_Value As Boolean = False

        If sResponse = csBoardDefaultValue Then
            ifLCIC_WIM_default_Value = True

        Else
            If IsNumeric2(sResponse) Then
                Dim tmp As Single

                tmp = CSng(sResponse)
                If (fMin > tmp) Or (tmp > fMax) Then
                    ifLCIC_WIM_default_Value = True
                End If
            End If
        End If

        If ifLCIC_WIM_default_Value Then
            ' The replacement value fMax is placed in txtMaxVoltage, and that control is what gets
            ' passed to the save routine together with the write command.
            txtMaxVoltage.Text = CStr(fMax)
            Call If_fParam_is_New_Then_Save_to_Board(txtMaxVoltage, fMin, WComm, ProgressBar_0)
        End If

    End Sub

    ''' <summary>
    ''' Sends "x" and reads up to 25 bytes. A short, non-empty reply counts as leaving fast mode and
    ''' returns True. A full 25-byte reply means data is still streaming, so the exchange is retried
    ''' after 22 ms. Zero bytes, or an exception (which is logged), returns False.
    ''' </summary>
    Public Function Exit_from_Fast_mode() As Boolean

        Dim IsTerminated As Boolean = False
        Dim iByteRead As Integer
        Dim COM_Port_flag As Integer = 0

        iByteRead = 0
        Dim sTest As String = ""

        ' The loop body runs once unless Continue While is reached.
        While 1 <> 0

            m_CommPort.WriteCOM("x")
            Delay(11)

            Try
                iByteRead = m_CommPort.ReadCOM(25)
                If iByteRead > 0 Then
                    sTest = m_CommPort.InputStreamString

                    If iByteRead <> 25 Then
                        IsTerminated = True


                    Else
                        COM_Port_flag = COM_Port_flag + 1
                        ' WIM did was not switched to Fast-mode
                        If COM_Port_flag < 5 Then
                            Delay(22)
                            Continue While
                        Else
                            Dim smsg As String = ""
                            smsg = smsg & vbLf & vbCr & "Communication problem with the board."
                            smsg = smsg & vbLf & vbCr & "Please click 'OK' to terminate the application,"
                            smsg = smsg & vbLf & vbCr & "then reset the board and run the application again."

                            System.Windows.Forms.MessageBox.Show(smsg, "Attention!!!", System.Windows.Forms.MessageBoxButtons.OK)

                            End_Application()
                        End If

                    End If
                End If
            Catch ex As System.Exception
                Add_to_LogFile("Func: Exit_from_Fast_mode(); ex.msg: " & ex.Message())
            End Try
            Exit While
        End While

        Return IsTerminated

    End Function

    ''' <summary>
    ''' Builds a numeric format string from ResolutionCalib(Resolution_Index) by turning its last
    ''' character into "0". For example, "0.05" becomes "0.00" and "0.5" becomes "0.0". Any text of
    ''' two characters or fewer, or not starting with "0.", gives "0". The result is what
    ''' Read_Output_Analog_Parameters receives as sCurResolutionFormat.
    ''' </summary>
    Public Function Get_Resolution_Format(ByVal Resolution_Index) As String
        Dim sJustFormat As String
        Dim len_Sformat As Integer

        sJustFormat = ResolutionCalib(Resolution_Index)

        len_Sformat = Len(sJustFormat)

        If len_Sformat > 2 Then

            If sJustFormat.Substring(0, 2) = "0." Then
                len_Sformat = Len(sJustFormat)
                sJustFormat = sJustFormat.Substring(0, len_Sformat - 1) + "0"

            Else
                sJustFormat = "0"
            End If
        Else
            sJustFormat = "0"
        End If
        Return sJustFormat

    End Function

    ''' <summary>
    ''' Opens the live graph for this channel. It returns early if a graph is already open, if the
    ''' data-logger parameter form reports bad input after closing, or if the parameter file cannot
    ''' be read.
    ''' </summary>
    Private Sub btnShowRT_Graph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowRT_Graph.Click

        If GraphFormExistsFlag Then
            Exit Sub
        End If

        If Frm_DataLoggerParameters IsNot Nothing Then
            Frm_DataLoggerParameters.Close()
            If Frm_DataLoggerParameters.SomeDataLoggerParam_incorrect Then
                Exit Sub
            End If

        End If

        If Not Read_Data_Logger_Parameters_From_file() Then
            Exit Sub
        End If

        Dim cur_CH_IDX As Integer = CInt(Me.Tag)

        CurGraph = New frmGraph

        ' Set before the graph is shown so that PutPointOnGraph begins plotting into it and a
        ' second click returns at once.
        GraphFormExistsFlag = True

        sLastSampleValue = DLED_Weight.Text

        CurGraph.Text = Me.Text
        CurGraph.Tag = Me.Tag   ' cCH_IDX
        btnShowRT_Graph.Enabled = False
        CurGraph.tmrGraph.Enabled = True
        GraphFormExistsFlagFlag = False

        CurGraph.Show()
        CurGraph.Top = Me.Top
        CurGraph.Left = Me.Left

        CurGraph.Width = CInt(0.99 * Me.Width)
        CurGraph.Height = 420

        CurGraph.LbLTimeUnit.Text = "Seconds"

        CurGraph.LbLSPstateD.AutoSize = True

        CurGraph.txtMaxRange.Enabled = False
        CurGraph.txtMinRange.Enabled = False

        btnShow_I_O.Enabled = False

        ' The button caption equals cHide_I_O while the I/O panel is visible, so this closes that
        ' panel before graphing.
        If btnShow_I_O.Text = cHide_I_O Then
            Hide__I_O()

        End If

        CurGraph.LbLSPstateD.Left = 2 * CurGraph.LbLUnit.Left

        ' Header strings that describe the recording settings, taken from the current filter and
        ' decimator labels and the user's note.
        s_orgWgtIN = "m_strMinWgtIN:,0"
        s_orgWgtOUT = "m_strMinWgtOUT:, 100"

        s_orgDiffer = "Reserve:,"

        s_orgUsersNote = "User’s MONITOR notes: " + txtUsersNote.Text

        s_orgFilter1 = "Filter1:, " + LbLFilter1D.Text
        s_orgDecimator = "Decimator:, " + LbLDecimatorD.Text
        s_orgFilter2 = "Filter2:, " + LbLFilter2D.Text

        Show_Hide_A2D(False)

    End Sub

    ''' <summary>
    ''' Shows the sample in the status box; with linefeed the box ends up empty. The text is then
    ''' plotted, so it must convert to Single. The conversion in PutPointOnGraph is outside its Try
    ''' and would throw otherwise.
    ''' </summary>
    Private Sub WriteMessage(ByVal message As String, ByVal linefeed As Boolean)
        txtStatus.Text = message
        If linefeed Then
            txtStatus.Text = txtStatus.Text & vbCrLf
            txtStatus.Text = ""
        End If
        PutPointOnGraph(message, CInt(Counter), LStartmSec, GlobalStop)
    End Sub

    ''' <summary>
    ''' Does nothing once CurGlobalStop is set. When a graph is open, it scales the weight to a
    ''' pixel height: iY = Height * (w - min) / (max - min). For example, a height of 200, a range
    ''' of 0 to 100 and a weight of 25 give iY = 50. Any exception inside the graph update is
    ''' swallowed, so a bad range text skips the point silently.
    ''' </summary>
    Private Sub PutPointOnGraph(ByVal StringWgt As String, ByVal CurCounter As Integer, ByVal CurStartTime As Integer, ByRef CurGlobalStop As Boolean)
        Dim fWgt As Single

        If Not CurGlobalStop Then
            fWgt = Convert.ToSingle(StringWgt)
            Dim lElapsed As Long
            If GraphFormExistsFlag Then
                Dim iTime As Integer
                Dim iY As Integer = 0
                Dim fMax, fMin As Single
                Try
                    CurGraph.TimeCounter += 1
                    iTime = CurGraph.TimeCounter
                    fMin = CSng(CurGraph.txtMinRange.Text)
                    fMax = CSng(CurGraph.txtMaxRange.Text)
                    iY = CInt(CurGraph.OscGraph.Height * (fWgt - fMin) / (fMax - fMin))
                    CurGraph.OscGraph.MoveRays(iY)
                    GraphCounter += 1
                    ' Until the X scale is ready, every GridStepX-th point advances XscaleCounter.
                    ' When it passes XscaleMax - 1 the scale is marked ready, the counter resets
                    ' and the zero time label appears. Otherwise the slot at XscaleMax -
                    ' XscaleCounter is zeroed. In that branch the scale is never ready, so the
                    ' inner ready check always takes its Else.
                    If Not CurGraph.XscaleIsReady Then
                        If GraphCounter Mod CurGraph.OscGraph.GridStepX = 0 Then
                            CurGraph.XscaleCounter += 1
                            If CurGraph.XscaleCounter > CurGraph.XscaleMax - 1 Then
                                CurGraph.XscaleIsReady = True
                                CurGraph.XscaleCounter = 0
                                If CurGraph.XscaleIsReady Then
                                    CurGraph.TxtMinTime.Text = CStr(0)
                                    CurGraph.TxtMinTime.Visible = True
                                End If
                            Else
                                If CurGraph.XscaleIsReady Then
                                    CurGraph.TxtMinTime.Text = CStr(0)
                                    CurGraph.TxtMinTime.Visible = True
                                Else
                                    CurGraph.TimeX(CurGraph.XscaleMax - CurGraph.XscaleCounter) = 0
                                End If
                            End If
                            CurGraph.pctXscale.Invalidate()
                        End If
                    End If
                    curTime_ms = m_StartSampleTime_in_ms - StartTime_ms
                Catch ex As System.Exception
                End Try
            End If
            If UserWantToCloseMDIf Then Close()
            lElapsed = GetTickCount_Ext() - CurStartTime
            CurCounter += 1
        End If
    End Sub

    ''' <summary>
    ''' Returns milliseconds since the first call, which records the start in the shared
    ''' L_StartDate, so the first call returns 0. CInt throws an OverflowException once the elapsed
    ''' time passes about 24.8 days.
    ''' </summary>
    Public Function GetTickCount_Ext() As Integer
        Dim dNow As Date = Now
        If L_StartDate = Nothing Then
            L_StartDate = dNow
        End If
        Return CInt(dNow.Subtract(L_StartDate).TotalMilliseconds)
    End Function

    ' Initialization of outputs mode (Manual/Auto)
    Public Sub Init_Setpoints_Flags()

        ' Outputs are numbered 1 to 4, so Flag_SP, fSP_Value and swtOutput must accept index 4.
        For j As Integer = 1 To 4
            Dim sret As String
            Dim iret As Integer

            ' Read the state of Setpoint j
            Select Case j
                Case 1
                    Read_LCIC_WIM(cR111_SP1, LBLWork, "0", sret, "0")
                Case 2
                    Read_LCIC_WIM(cR112_SP2, LBLWork, "0", sret, "0")
                Case 3
                    Read_LCIC_WIM(cR113_SP3, LBLWork, "0", sret, "0")
                Case 4
                    Read_LCIC_WIM(cR114_SP4, LBLWork, "0", sret, "0")
            End Select
            Flag_SP(j) = (LBLWork.Text = "1")

            If (Flag_SP(j) = True) Then
                Select Case j
                    Case 1
                        Read_LCIC_WIM(cR101_SP1_VAL, LBLWork, "0", sret, "0")
                    Case 2
                        Read_LCIC_WIM(cR102_SP2_VAL, LBLWork, "0", sret, "0")
                    Case 3
                        Read_LCIC_WIM(cR103_SP3_VAL, LBLWork, "0", sret, "0")
                    Case 4
                        Read_LCIC_WIM(cR104_SP4_VAL, LBLWork, "0", sret, "0")
                End Select
                ' The setpoint value is shown in the tooltip with two decimals and the current
                ' unit. For example, 12.345 appears as "12.35 " followed by Cbx_Unit.Text.
                fSP_Value(j) = CSng(LBLWork.Text)
                toolTip1.SetToolTip(swtOutput(j), "Output #" + CStr(j) + " mode: Setpoint = " + fSP_Value(j).ToString("0.00 ") + Me.Cbx_Unit.Text)
            Else
                toolTip1.SetToolTip(swtOutput(j), "Output #" + CStr(j) + " mode: Manual")
            End If


        Next


    End Sub

End Class

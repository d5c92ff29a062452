Imports System.Threading

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

#Region " Main loop "
    ''' <summary>
    ''' One pass of the loop that TimerMainLoop drives (the timer is off while it runs). It does the
    ''' board work the menus and the sub-forms asked for through their flags, each flag once, and
    ''' then shows the live weight, its stability and, while the set-point form is open, the
    ''' outputs. A suspended board (btnSuspendResume reads csResume) is left alone.
    ''' </summary>
    Private Sub Do_mainLoop()
        If Do_Suspend_Resune() Then Exit Sub

        If Flag_Show_Password_window_by_CtrL_P Then
            Flag_Show_Password_window_by_CtrL_P = False
            Show_Password_window_by_CtrL_P()
        End If
        If FLAG_Save_Default_Parameters Then
            FLAG_Save_Default_Parameters = False
            Get_Right_To_Save()
            Set_To_Defaut_Parameters()
        End If
        ' Check_menu_Baudrate raises the flag and keeps the confirmed menu item in BaudRateSender
        ' (also for the defaults' 115200).
        If New_baudRate_Flag Then
            New_baudRate_Flag = False
            SaveNewBaudrate2Board(CInt(BaudRateSender.Text))
        End If
        If New_SampRate_Flag Then
            New_SampRate_Flag = False
            Get_Right_To_Save()
            SaveNewSampRate2Board(iNewSamplingRate)
        End If
        If bFlag_toAllowToDoNewMemTest Then
            bFlag_toAllowToDoNewMemTest = False
            WRITE_Param_FLag_MemTest()
        End If

        ' The sub-forms' requests.
        If SaveToBoard_SetPoints_Flag Then
            Get_Right_To_Save()
            SaveToBoard_Setpoint_parameters()
            SaveToBoard_SetPoints_Flag = False
        End If
        If UserClickedSetPoint_Flag Then
            ' A manual output's switch: "a".."d" turns output 1..4 on, "A".."D" off.
            UserClickedSetPoint_Flag = False
            Dim sResponse As String
            Do_High_Speed_LCIC_WIM_Command(Chr(If(SPchecked, 96, 64) + SPCurrIndex), sResponse)
        End If
        If ReadFromBoard_SetPoints_Flag AndAlso SetPointForm_Flag Then
            ReadFromBoard_SetPoints_Flag = False
            ReadFromBoard_SetPoints_Counter += 1
            Read_Setpoint_parameters()
        End If
        If FrmA_O IsNot Nothing AndAlso FrmA_O.AnalogOutput_Flag Then
            ' The analog output's Send: "v", the value Send_Voltage prepared and CR.
            FrmA_O.AnalogOutput_Flag = False
            Try
                m_CommPort.Close()
                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                m_CommPort.WriteCOM("v" & FrmA_O.SentString)
                m_CommPort.ReadCOM(14)
            Catch ex As Exception
                Add_to_LogFile("Analog output: " & ex.Message)
            End Try
        End If
        If Save_Board_A_O_Flag AndAlso FrmA_O IsNot Nothing Then
            Get_Right_To_Save()
            FrmA_O.SaveToBord_A_O_parameters()
        End If
        If Flag_Create_Output4_Form Then
            Flag_Create_Output4_Form = False
            Create_Output4_Form()
        End If
        If Flag_frm_Output4_BringToFront AndAlso frm_Output4 IsNot Nothing Then
            Flag_frm_Output4_BringToFront = False
            frm_Output4.BringToFront()
        End If
        If Flag_Read_Sensors_parameters AndAlso Frm_Sensors IsNot Nothing Then
            Flag_Read_Sensors_parameters = False
            Frm_Sensors.Read_Sensors_parameters(1)
        End If
        If Flag_Save_To_Board_Sensors_parameters Then
            Flag_Save_To_Board_Sensors_parameters = False
            Get_Right_To_Save()
            Frm_Sensors.Save_To_Board_Sensors_parameters()
        End If
        If Flag_Save_Correction_Factor_table Then
            Flag_Save_Correction_Factor_table = False
            Get_Right_To_Save()
            Save_Correction_Factor_table()
            If frm_CorrFactorTable2 IsNot Nothing Then frm_CorrFactorTable2.Do_CorrFactorTable_File()
        End If
        If Flag_Save_SimDots_table Then
            Flag_Save_SimDots_table = False
            Get_Right_To_Save()
            Save_SimDots_table()
        End If
        If FlagUpdate_simData Then
            FlagUpdate_simData = False
            frm_SimDotsTable.Update_simData(NumberOfpoints_simData)
        End If
        If Read_Simulator_Param_Flag AndAlso SimulatorForm IsNot Nothing Then
            Read_Simulator_Param_Flag = False
            SimulatorForm.ReadFromBoard_Simulator_Param()
        End If
        If Save_Simulator_Param_Flag AndAlso SimulatorForm IsNot Nothing Then
            Save_Simulator_Param_Flag = False
            Get_Right_To_Save()
            SimulatorForm.SaveToBoard_Simulator_Param()
        End If

        Show_Live_Weight()
    End Sub

    ''' <summary>
    ''' The weight ("?") in DLED_WGT (and in the analog output form while it is open), the A2D count
    ''' ("&lt;") for the overflow text and the stability, and the outputs' LEDs.
    ''' </summary>
    Private Sub Show_Live_Weight()
        Dim sWeight As String
        Try
            m_CommPort.Close()
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            m_CommPort.ClearInputBuffer()
            sWeight = Get_Weight_for_LED()
            If sWeight <> "" Then
                DLED_WGT.Text = sWeight
                If bo_Analog_Output_Frm_is_Open Then FrmA_O.DLED_WGT_A_O.Text = sWeight
            End If
            m_CommPort.WriteCOM("<")
            Delay(20)
            m_CommPort.ReadCOM(17)
            Dim sA2D As String = m_CommPort.InputStreamString
            sA2D = sA2D.Substring(0, Math.Max(0, sA2D.IndexOf(vbCr)))
            If IsNumeric2(sA2D) Then
                DLT_F2 = CInt(sA2D)
                Overflow_test(DLT_F2)
                Get_StAbility(DLT_F2)
                Show_Stability()
            End If
            If SetPointForm_Flag AndAlso Flag_SP_form_ready Then Do_Outputs()
        Catch ex As Exception
            Add_to_LogFile("Show_Live_Weight: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stability over the last ciStabilitySamples A2D counts: 100 % while the spread Get_StAbility
    ''' tracks stays within one count, one percent less for each count more (never below 0).
    ''' </summary>
    Private Sub Show_Stability()
        Const ciStabilitySamples As Integer = 10
        Dim iPercent As Long = Math.Max(0L, Math.Min(100L, 101L - (Max_A2D - Min_A2D)))
        LbLStability.Text = CommonMessages.LbLStability_Text & CStr(iPercent) & " %"
        iStabilitySamples += 1
        If iStabilitySamples >= ciStabilitySamples Then
            iStabilitySamples = 0
            Stability_Flag = False
        End If
    End Sub
    Private iStabilitySamples As Integer = 0
#End Region

#Region " Buttons with no handler "
    ''' <summary>
    ''' Saves the changed parameters to the board (or, in group mode, to every board of the group),
    ''' after the checks between the boxes and with the write right ("{"); the savers read the
    ''' parameters back.
    ''' </summary>
    Private Sub btnSaveToBoard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveToBoard.Click
        ParamLockPW.Update_PW_Timeout()
        If Not Validation_Test_Before_save2board() Then Exit Sub
        TimerMainLoop.Enabled = False
        Try
            If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW Then ParamLockPW.FLag_TMP_Save_Board2 = True
            Get_Right_To_Save()
            If PARAM_UseAllMachineCard = 1 Then
                If RS485address_Flag Then
                    SaveToBoard_AllRS485Address()
                Else
                    SaveToBoard_All_PORT_FiltersNew()
                End If
            Else
                SaveToBoard_Parameters(0)
            End If
            Are_data_changed()
            Dim sLibraryFile As String = Is_Lib_File_Free()
            If sLibraryFile.EndsWith(".Lbr") Then
                Save_Library_File(sLibraryFile)
                btnLibrary.Enabled = True
            End If
        Finally
            TimerMainLoop.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens the parameter library (Lib_Settings); the button is off while it is open (its
    ''' Closed turns it on again).
    ''' </summary>
    Private Sub btnLibrary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLibrary.Click
        ParamLockPW.Update_PW_Timeout()
        btnLibrary.Enabled = False
        Dim frmLibrary As New Lib_Settings
        frmLibrary.Show()
    End Sub

    ''' <summary>
    ''' Suspend gives the port to another program (the main loop closes it); Resume takes it back.
    ''' </summary>
    Private Sub btnSuspendResume_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSuspendResume.Click
        ParamLockPW.Update_PW_Timeout()
        If btnSuspendResume.Text = csResume Then
            btnSuspendResume.Text = csSuspend
            Port_Cont_Flag = True
            Port_Stop_Flag = False
        Else
            btnSuspendResume.Text = csResume
            Port_Stop_Flag = True
            Port_Cont_Flag = False
            toolTip1.SetToolTip(btnSuspendResume, csClickResume2reconnectThisAppL1 & vbCr & csClickResume2reconnectThisAppL2)
        End If
    End Sub
#End Region

#Region " Board link "
    ''' <summary>
    ''' Makes the board at NewAddress the one that answers: ":" then the address and CR, which it
    ''' acknowledges with "^", "!" or "A" and its address. Returns the address when it did, 0 when
    ''' something else answered and -1 when nothing did. Address 0 (no RS-485) needs no switch.
    ''' </summary>
    Public Function ActivateNewAddress_New(ByVal NewAddress As Integer) As Integer
        If NewAddress = 0 Then Return 0
        Try
            m_CommPort.Close()
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            m_CommPort.ClearInputBuffer()
            m_CommPort.WriteCOM(":")
            Delay(10)
            m_CommPort.WriteCOM(CStr(NewAddress) & vbCr)
            m_CommPort.ReadCOM(220)
            Dim sReply As String = m_CommPort.InputStreamString
            If sReply.IndexOf("^" & CStr(NewAddress)) >= 0 OrElse sReply.IndexOf("!" & CStr(NewAddress)) >= 0 _
               OrElse sReply.IndexOf("A" & CStr(NewAddress)) >= 0 Then
                iPrev_RS485Address = NewAddress
                Return NewAddress
            End If
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Sends a one-character command ("x", "S", "{", ...) on the port opened for it and gives the
    ''' reply (up to 16 characters; a number with three decimals). False when nothing came back.
    ''' The port is closed again.
    ''' </summary>
    Private Function Do_High_Speed_LCIC_WIM_Command(ByVal CommandString As String, ByRef ResponseString As String) As Boolean
        Try
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            m_CommPort.WriteCOM(CommandString)
            Delay(10)
            m_CommPort.ReadCOM(16)
            ResponseString = m_CommPort.InputStreamString
            If IsNumeric2(ResponseString) Then ResponseString = Convert.ToSingle(ResponseString).ToString("0.000")
            Return True
        Catch ex As Exception
            ResponseString = ""
            Return False
        Finally
            m_CommPort.Close()
        End Try
    End Function

    ''' <summary>
    ''' Reads the board's reply to the command just written, up to ResponseLength characters (throws
    ''' "Read Error: Timeout error" when none comes).
    ''' </summary>
    Private Sub Read_Data_from_Board(ByVal ResponseLength As Integer, ByRef ResponseString As String)
        Dim n As Integer = m_CommPort.ReadCOM(ResponseLength)
        ResponseString = m_CommPort.InputStreamString.Substring(0, n)
    End Sub

    ''' <summary>
    ''' The board's inputs ("I") or outputs ("O"): four characters "0"/"1", or "" when the reply is
    ''' not such.
    ''' </summary>
    Private Function Read_I_O_Status(ByVal I_O As String) As String
        Try
            m_CommPort.ClearInputBuffer()
            m_CommPort.WriteCOM(I_O)
            Delay(10)
            If m_CommPort.ReadCOM(8) < 4 Then Return ""
            Dim s As String = m_CommPort.InputStreamString.Substring(0, 4)
            If s.Trim("0"c, "1"c) <> "" Then Return ""
            Return s
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 1 when the board's version reply says its parameters are locked for good, else 0.
    ''' </summary>
    Private Function Get_LockForever_status() As Integer
        If sCard_version IsNot Nothing AndAlso sCard_version.IndexOf("LOCKED") >= 0 Then Return 1
        Return 0
    End Function
#End Region

#Region " Reading and saving the WIM parameters "
    ''' <summary>
    ''' Fills ResolutionCalib: "0.0001", "0.0002", "0.0005", "0.001" ... "50" (index R5).
    ''' </summary>
    Private Sub Init_Resolution()
        For i As Integer = 0 To LastResolutionIndex
            ResolutionCalib(i) = CDec(New Integer() {1, 2, 5}(i Mod 3) * 10 ^ (i \ 3 - 4)).ToString(Globalization.CultureInfo.InvariantCulture)
        Next
    End Sub

    ''' <summary>
    ''' The WIM boxes: threshold (1042), scale width (1044), max speed (1045), speed correction
    ''' factor (316), time limit (1201), sensitivity (1208), impact level (1209), integration (1210),
    ''' expected speed (1211), then the hidden ones Read_More_Params reads.
    ''' </summary>
    Private Sub Read_New_Wim_Parameters()
        Dim sAnswer As String
        Read_LCIC_WIM("R1042" & vbCr, txtThreshold, gsCurResolutionFormat, sAnswer, (cMinSamplingRate * gfCurResolution).ToString(gsCurResolutionFormat))
        f_Threshold = CSng(txtThreshold.Text)
        Read_LCIC_WIM("R1044" & vbCr, txtScaleWidth, "0.000", sAnswer, "0.85")
        f_ScaleWidth = CSng(txtScaleWidth.Text)
        Read_LCIC_WIM("R1045" & vbCr, txtMaxSpeed, "0.0", sAnswer, "45")
        f_MaxSpeed = CSng(txtMaxSpeed.Text)
        Read_LCIC_WIM("R316" & vbCr, txtSpeedCorrectionFactor, "0.00", sAnswer, "1.00")
        f_SpeedCorrectionFactor = CSng(txtSpeedCorrectionFactor.Text)
        Read_LCIC_WIM(cR_Start_WgtAuto_Timeout_ms, txtTime_Limit_ms, "0", sAnswer, CStr(cD_Start_WgtAuto_Timeout_ms))
        fStart_WgtAuto_Timeout_ms = CSng(txtTime_Limit_ms.Text)
        Read_LCIC_WIM(cR_Interval_perc, txtMainReadings, "0", sAnswer, CStr(cD_Interval_perc))
        fInterval_perc = CSng(txtMainReadings.Text)
        Read_LCIC_WIM(cR_StartInterval_perc, txtStartNoise, "0", sAnswer, CStr(cD_StartInterval_perc))
        fStartInterval_perc = CSng(txtStartNoise.Text)
        Read_LCIC_WIM(cR_AccumulatedDelta, TxtIntegration, "0", sAnswer, CStr(cD_AccumulatedDelta))
        iAccumulatedDelta = CInt(TxtIntegration.Text)
        Read_LCIC_WIM(cR_ExpectedSpeed, txtExpectedSpeed, "0.0", sAnswer, CStr(cD_ExpectedSpeed))
        fExpectedSpeed = CSng(txtExpectedSpeed.Text)
        Init_ReadAfterSave_Flag(1)
        Read_More_Params()
    End Sub

    ''' <summary>
    ''' The inputs 3 and 4 (317, 333) and the auto-zero limits behind More (330, 329, 312), each read
    ''' when flagged for reading back; the last two give the min/max limitation type.
    ''' </summary>
    Private Sub Read_More_Params()
        Read_LCIC_WIM_TXTBOX(cA_Input3xStatus, txtInput3Status, i_Input3Status, cD_Input3Status, "0")
        Read_LCIC_WIM_TXTBOX(cA_Input4Status, txtInput4Status, i_Input4Status, cD_Input4Status, "0")
        Read_LCIC_WIM_TXTBOX(cA_MaxZeroShift, txtMaxZeroShift, fMaxZeroShift, cD_MaxZeroShift, gsCurResolutionFormat)
        Read_LCIC_WIM_TXTBOX(cA_AllowChangeAZ_Limits, txtAllowChangeAZ_Limits, i_AllowChangeAZ_LimitsBRD, cD_AllowChangeAZ_Limits, "0")
        Read_LCIC_WIM_TXTBOX(cA_AllowByMZ_ChangeAZLimits, txtAllowByMZ_ChangeAZLimits, i_AllowByMZ_ChangeAZLimitsBRD, cD_AllowByMZ_ChangeAZLimits, "0")
        ReadBoardMinMaxLimitType()
    End Sub

    ''' <summary>
    ''' Writes the boxes Read_New_Wim_Parameters reads (those not saved before it), each when it
    ''' differs from the value read.
    ''' </summary>
    Private Sub SavetoBoard_New_wim_param()
        If_fParam_is_New_Then_Save_to_Board(txtTime_Limit_ms, fStart_WgtAuto_Timeout_ms, cW_Start_WgtAuto_Timeout_ms)
        If_fParam_is_New_Then_Save_to_Board(txtMainReadings, fInterval_perc, cW_Interval_perc)
        If_fParam_is_New_Then_Save_to_Board(txtStartNoise, fStartInterval_perc, cW_StartInterval_perc)
        If_Param_is_New_Then_Save_to_Board(TxtIntegration, iAccumulatedDelta, cW_AccumulatedDelta)
        If_fParam_is_New_Then_Save_to_Board(txtExpectedSpeed, fExpectedSpeed, cW_ExpectedSpeed)
        If_fParam_is_New_Then_Save_to_Board(txtInput3Status, i_Input3Status, cW_Input3Status)
        If_fParam_is_New_Then_Save_to_Board(txtInput4Status, i_Input4Status, cW_Input4Status)
        If_fParam_is_New_Then_Save_to_Board(txtMaxZeroShift, fMaxZeroShift, cW_MaxZeroShift)
        If_Param_is_New_Then_Save_to_Board(txtAllowChangeAZ_Limits, i_AllowChangeAZ_LimitsBRD, cW_AllowChangeAZ_Limits)
        If_Param_is_New_Then_Save_to_Board(txtAllowByMZ_ChangeAZLimits, i_AllowByMZ_ChangeAZLimitsBRD, cW_AllowByMZ_ChangeAZLimits)
        bReadAfterSave_Flag(cA_Input3xStatus) = 1
        bReadAfterSave_Flag(cA_Input4Status) = 1
        bReadAfterSave_Flag(cA_MaxZeroShift) = 1
        bReadAfterSave_Flag(cA_AllowChangeAZ_Limits) = 1
        bReadAfterSave_Flag(cA_AllowByMZ_ChangeAZLimits) = 1
    End Sub
#End Region

#Region " FILL boards "
    ''' <summary>
    ''' Writes the start option (1082: 1 or 2) when the user changed it (grey) or all are saved.
    ''' </summary>
    Private Sub SaveToBoard_Filling_Fast_Slow()
        Dim sMsg As String
        If _Option1_2.BackColor.Equals(Color.LightGray) Or Save_all_parameters_Flag2 Then
            Dim iVal As Integer = If(_Option1_2.Checked, 2, 1)
            _Option1_1.BackColor = Color.Green
            _Option1_2.BackColor = Color.Green
            Write_LCIC_WIM("W1082" & vbCr & iVal.ToString("0") & vbCr, LBLWork, "0", sMsg)
            Thread.Sleep(200)
        End If
    End Sub

    ''' <summary>
    ''' Red on yellow with a tooltip when DefaultParamFlag says the board's value was illegal and the
    ''' default was written; else the normal colours. The flag serves one control.
    ''' </summary>
    Private Sub Do_BackColor_ToolTip(ByVal txtchk_box As Control)
        If DefaultParamFlag Then
            txtchk_box.ForeColor = Color.Red
            txtchk_box.BackColor = Color.Yellow
            toolTip1.SetToolTip(txtchk_box, "Value changed to default as it was illegal")
        Else
            txtchk_box.ForeColor = LBLWork.ForeColor
            txtchk_box.BackColor = txtchk_box.Parent.BackColor
            toolTip1.SetToolTip(txtchk_box, "")
        End If
        DefaultParamFlag = False
    End Sub

    ''' <summary>
    ''' The set-points' tooltip: the slow-speed amount, the weight interval and the valid limits.
    ''' </summary>
    Private Sub Do_Setpoint_toolTip()
        If Not Setpoint_toolTip_Flag Then Exit Sub
        Dim s As String = LbLSlowAmount.Text & " " & txtSlowSpeedAmount.Text & vbCrLf &
                          "Weight interval: " & txtWeightInterval.Text & vbCrLf &
                          LbLHiLimit.Text & " " & txtHiLimit.Text
        toolTip1.SetToolTip(txtSetpoint1, s)
        toolTip1.SetToolTip(txtSetpoint2, s)
        toolTip1.SetToolTip(txtSetpoint3, s)
    End Sub

    ''' <summary>
    ''' The library tooltip: where Save puts the parameters when "save to library" is checked.
    ''' </summary>
    Private Sub Do_Lib_toolTip()
        If ChkSave2Library.Checked Then
            toolTip1.SetToolTip(ChkSave2Library, "Save also writes " & Full_Library_Dir_name & "\" & txtLibName.Text & ".Lbr")
        Else
            toolTip1.SetToolTip(ChkSave2Library, "Check to keep the parameters in the library (" & sLibName & ")")
        End If
        toolTip1.SetToolTip(btnLibrary, Full_Library_Dir_name)
    End Sub

    ''' <summary>
    ''' Keeps the filling parameters in the library file sFile, a "key,value" line each, in the order
    ''' Lib_Settings reads them back; the keys it reads only to keep that order have no value.
    ''' </summary>
    Private Sub Save_Library_File(ByVal sFile As String)
        Dim sLines As String() = {"Fill_Name," & txtLibName.Text, "FillingBy," & If(_OptFillingBy_1.Checked, "1", "2"),
            "SetPoint_index," & cbxSetPointIndex.Text, "SetPoint1," & txtSetpoint1.Text, "SetPoint2," & txtSetpoint2.Text,
            "SetPoint3," & txtSetpoint3.Text, "SlowValue(%)," & txtSlowSpeedAmount.Text, "Filling_Timeout_ms," & txtFill_Timeout.Text,
            "AutoCorrection," & ChkAutoCorrection.Checked, "Averaging," & txtBufferSize.Text, "A_T_Activate," & ChkAutoTare.Checked,
            "A_T_Lo," & txtTareLoLimit.Text, "A_T_Hi," & txtTareHiLimit.Text, "StartFromNumber," & txtStartFromNumber.Text,
            "txtHiLimit(%)," & txtHiLimit.Text, "DeltaWeight(%)," & txtWeightInterval.Text, "DeltaTime_ms," & txtDeltaTime_ms.Text,
            "StabilizationTimeout_ms," & txtStabilizationTimeout.Text, "LazyFilling," & ChkLazyFillingActive.Checked,
            "iOption," & If(_Option1_1.Checked, "1", "2"), "IMS,", "Common_param,", "Filter1,", "Filter2,", "Decimator,",
            "RS485_address,", "Get_results_immediately,", "Card_Starts_by_reset,", "A_Zero_Activate,", "A_Zero_Lo,", "A_Zero_Hi,",
            "A_Zero_Time_Limit_sec,", "Analog_Output,", "Activate_AO,", "Voltage_Max,", "Wgt_Max,", "Wgt_Min,", "Update_Freq,",
            "Digital_Output,", "Output1_mode,", "Output2_mode,", "Output3_mode,", "Output4_mode,", "Setpoint1,", "Setpoint2,",
            "Setpoint3,", "Setpoint4,", "IMS,", "Splitted 1st Batch," & chkSplitted_1st_Batch.Checked, "IMS,", "Advanced Parameters,",
            "Delay before_picking_up_the_Result," & frm_Output4.txtDelay_before_picking_up_the_Result.Text,
            "Outp4FlashesIfScaleIsEmpty_X_ms," & frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms.Text,
            "Output4onAfterEndFiLL," & frm_Output4.txtOutput4onAfterEndFiLL.Text, "IMS,"}
        IO.File.WriteAllText(sFile, String.Join(vbCrLf, sLines) & vbCrLf)
    End Sub

    ''' <summary>
    ''' The values were just read: nothing to undo.
    ''' </summary>
    Private Sub UnDo()
        btnUnReDo.Text = "&Undo"
        btnUnReDo.Enabled = False
    End Sub
#End Region

End Class

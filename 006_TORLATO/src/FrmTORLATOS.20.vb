' Keeps the form's board settings, serial link and stabilization state in step with the board.
' Filling and auto-zero settings are written through Write_LCIC_WIM, and calibration, SPI baud
' rate, recovery timeout and sampling rate are read back through the Read_LCIC_WIM helpers into
' fields, boxes and menus. Do_Suspend_Resune compares the suspend/resume caption with its previous
' value to toggle editing, blinks a warning label, and closes or reopens the port as
' Port_Stop_Flag and Port_Cont_Flag request. Stabilization keeps its state in form fields (DLT_F2,
' the current min/max and two tick-count start times) that Do_StabilizationTest,
' Is_Stabilization_True, Init_A_T_Stabilization and Weight_Limits_test share.
Imports IMSSwitch.COMmon
Imports System.IO.Ports
Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form


#Region " Save data to the board "
    ''' <summary>
    ''' Writes the filling-by choice only when the change is pending, which shows as _OptFillingBy_2
    ''' being LightGray (the pending color used by the handlers here), or when a save-all is
    ''' running. Checked option 2 sends 2 and anything else sends 1, and both options turn green to
    ''' mark the value as stored. The 200 ms sleep spaces this write from whatever command follows.
    ''' </summary>
    Private Sub SaveToBoard_Filling_by_Pararm()

        Dim taVal As Integer
        Dim sMsg As String
        If _OptFillingBy_2.BackColor.Equals(Color.LightGray) Or Save_all_parameters_Flag2 Then
            If _OptFillingBy_2.Checked Then
                taVal = 2
            Else
                taVal = 1
            End If
            _OptFillingBy_1.BackColor = Color.Green
            _OptFillingBy_2.BackColor = Color.Green
            Write_LCIC_WIM("W1081" + vbCr + taVal.ToString("0") + vbCr, LBLWork, "0", sMsg)
            System.Threading.Thread.Sleep(200)
        End If


    End Sub
#End Region 'Save data to the board

    ''' <summary>
    ''' Returns True while the caption reads csResume (suspended) or when reopening the port has
    ''' just failed, and False while connected. On the first call Prev is empty, so the call only
    ''' records the caption. After that, a caption change enables the text boxes and context menu
    ''' when the caption is csSuspend, unless Flag_Locked_Forever is set.
    ''' </summary>
    Private Function Do_Suspend_Resune() As Boolean
        Prev_Name_Suspend_Resune = Curr_Name_Suspend_Resune
        Curr_Name_Suspend_Resune = Me.btnSuspendResume.Text
        If Prev_Name_Suspend_Resune = "" Then
            ' do nothing
        ElseIf Curr_Name_Suspend_Resune <> Prev_Name_Suspend_Resune Then
            Dim EnTxt As Boolean = (Curr_Name_Suspend_Resune = csSuspend)
            If Not Flag_Locked_Forever Then
                Do_txt_enabled(EnTxt)
                Me.DisableContextMenu(EnTxt)
            End If
        End If


        ' Blinks the busy label and hides it for good 6000 ms after it was shown. Each cSR2000
        ' period the border is cleared and both phase timers restart, and 1000 ms into a phase the
        ' border is drawn again. For example, a label shown at tick 0 is hidden on the first call
        ' after tick 6000, whatever the blink phase.
        If Me.LbLWork2.Visible Then

            If GetTickCount() - LbLWork2_is_Visible_Start_time > 6000 Then
                Me.LbLWork2.Visible = False
            ElseIf GetTickCount() - LbLWork2_is_Visible_Start_time2 > cSR2000 Then
                Me.LbLWork2.BorderStyle = BorderStyle.None
                LbLWork2_is_Visible_Start_time1 = GetTickCount()
                LbLWork2_is_Visible_Start_time2 = LbLWork2_is_Visible_Start_time1
            Else
                If GetTickCount() - LbLWork2_is_Visible_Start_time1 > 1000 Then
                    Me.LbLWork2.BorderStyle = BorderStyle.FixedSingle
                    LbLWork2_is_Visible_Start_time1 = GetTickCount()
                End If
            End If
            Me.LbLWork2.Refresh()
        End If
        If Me.btnSuspendResume.Text = csResume Then

            ' While suspended, Port_Stop_Flag closes the port once and is then cleared, so later
            ' calls leave the port alone.
            If Port_Stop_Flag Then
                m_CommPort.Close()
                Port_Stop_Flag = False
            End If
            Return True
        Else
            ' Port_Cont_Flag asks for a reconnect: the port is closed and reopened at iBaudRateCur
            ' with 8 data bits, no parity and one stop bit.
            If Port_Cont_Flag Then
                Try
                    m_CommPort.Close()
                    Port_Cont_Flag = False
                    m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    Board_isBuzy_by_another_Application = False
                    Me.toolTip1.SetToolTip(Me.btnSuspendResume, csClickSuspend2runOtherAppl)
                    Me.btnSuspendResume.ForeColor = Color.Black
                Catch ex As Exception
                    ' On failure the caption goes back to csResume, so the form stays suspended.
                    ' Port_Cont_Flag stays True, so the reopen is tried again on the next call
                    ' made while the caption is not csResume.
                    Me.btnSuspendResume.Text = csResume
                    Port_Cont_Flag = True
                    Port_Stop_Flag = False
                    Me.LbLWork2.Text = csBoardIsBuzyByAnotherApplication
                    Me.LbLWork2.BringToFront()
                    Board_isBuzy_by_another_Application = True

                    Me.LbLWork2.Visible = True
                    ' Places the warning under the communication group at twice its width and
                    ' starts the 6-second hide timer used above.
                    Me.LbLWork2.Left = Me.GrCommunication.Left
                    Me.LbLWork2.Top = Me.GrCommunication.Top + Me.GrCommunication.Height
                    Me.LbLWork2.Width = 2 * Me.GrCommunication.Width
                    LbLWork2_is_Visible_Start_time = GetTickCount()
                    Dim msg As String = csClickResume2reconnectThisAppL1 + vbCr + csClickResume2reconnectThisAppL2
                    Me.toolTip1.SetToolTip(Me.btnSuspendResume, msg)
                    Me.btnSuspendResume.ForeColor = Color.Black
                    Return True
                End Try
            End If
        End If
        Return False
    End Function
#Region "Auto zero"

    ''' <summary>
    ''' With All_or_new = 1, every auto-zero value is written. The cached board values are saved,
    ''' then replaced with -1 and zeros so they differ from the form, and restored after the writes.
    ''' -1 can never equal the 0/1 mode, so the mode write always happens in that case.
    ''' </summary>
    Private Sub SaveToBoard_AutoZero_Parameters(ByVal All_or_new As Integer)
        Dim fZeroMin As Single
        Dim fZeroMax As Single
        Dim fAutoZero_TimeLimit As Single
        Dim taVal As Integer
        Dim iPrevAutoZeroMode As Integer
        Dim sMsg As String
        Dim taValPrev2 As Integer
        Dim iTaXValAZ As Integer
        If All_or_new = 1 Then
            taValPrev2 = txt_AutoZeroAct
            fZeroMax = f_AutoZeroMax
            fZeroMin = f_AutoZeroMin
            fAutoZero_TimeLimit = f_AutoZero_TimeLimit
            txt_AutoZeroAct = -1
            f_AutoZeroMax = 0
            f_AutoZeroMin = 0
            f_AutoZero_TimeLimit = 0
        End If
        iPrevAutoZeroMode = txt_AutoZeroAct
        If Me.chkAutoZeroAct.CheckState = CheckState.Checked Then
            taVal = 1
        Else
            taVal = 0
        End If

        ' For example, a checked box with a cached mode of 0 gives 1 <> 0, so the text "W1047",
        ' CR, "1", CR goes to Write_LCIC_WIM and the box turns green.
        If taVal <> iPrevAutoZeroMode Or Save_all_parameters_Flag2 Then

            Me.chkAutoZeroAct.BackColor = System.Drawing.Color.Green
            Write_LCIC_WIM("W1047" + vbCr + taVal.ToString("0") + vbCr, LBLWork, "0", sMsg)

            System.Threading.Thread.Sleep(200)

        End If

        ' Each limit goes through If_fParam_is_New_Then_Save_to_Board with its text box, its
        ' cached value and its own command prefix.
        If_fParam_is_New_Then_Save_to_Board(Me.txtZeroMax, f_AutoZeroMax, "W1049" & vbCr)
        If_fParam_is_New_Then_Save_to_Board(Me.txtZeroMin, f_AutoZeroMin, "W1048" & vbCr)
        If_fParam_is_New_Then_Save_to_Board(Me.txtAutoZero_TimeLimit, f_AutoZero_TimeLimit, "W1050" & vbCr)


        If All_or_new = 1 Then
            txt_AutoZeroAct = taValPrev2
            f_AutoZeroMax = fZeroMax
            f_AutoZeroMin = fZeroMin
            f_AutoZero_TimeLimit = fAutoZero_TimeLimit
        End If

        ' Reads the parameters back after the cache is restored, so the form shows what the board
        ' now holds.
        Read_Auto_Zero_Parameters()
    End Sub



    ''' <summary>
    ''' Both handlers refresh the password timeout before acting, so use of these controls keeps a
    ''' parameter unlock alive.
    ''' </summary>
    Private Sub ChkSave2Library_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSave2Library.CheckedChanged
        ParamLockPW.Update_PW_Timeout()
        Do_Lib_toolTip()
    End Sub
    Private Sub ChkLazyFillingActive_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkLazyFillingActive.Click
        ParamLockPW.Update_PW_Timeout()
        ChkLazyFillingActive__Click()

    End Sub

    ''' <summary>
    ''' Ignored until Activated_form_Flag is set, so changes made while loading don't mark anything
    ''' pending. The three limit boxes are editable only while auto-zero is checked. The new mode is
    ''' compared with txt_AutoZeroAct to show LightGray and enable saving. Setting the box back to
    ''' the board value clears Data1_are_changed_Flag and disables saving.
    ''' </summary>
    Private Sub ChkAuto2Tare_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoZeroAct.Click
        If Not Activated_form_Flag Then Return
        ParamLockPW.Update_PW_Timeout()
        If Me.chkAutoZeroAct.CheckState = CheckState.Checked Then
            Me.txtZeroMin.Enabled = True
            Me.txtZeroMax.Enabled = True
            Me.txtAutoZero_TimeLimit.Enabled = True
            i_AutoZeroAct = 1
        Else
            Me.txtZeroMin.Enabled = False
            Me.txtZeroMax.Enabled = False
            Me.txtAutoZero_TimeLimit.Enabled = False
            i_AutoZeroAct = 0
        End If
        If i_AutoZeroAct <> txt_AutoZeroAct Then
            sender.backcolor = System.Drawing.Color.LightGray
            Data1_are_changed_Flag = True

            Do_btnSaveToBord_Enabled(True)
        Else
            Data1_are_changed_Flag = False
            sender.backcolor = Me.BackColor
            Do_btnSaveToBord_Enabled(False)
        End If
    End Sub


#End Region  'Auto zero

#Region "Stabilization parameters"
    ''' <summary>
    ''' Txt_box_Changed checks the text against the given limits. The integer mirror used by
    ''' Is_Stabilization_True is updated only for numeric text, so partial input keeps the last good
    ''' value.
    ''' </summary>
    Private Sub txtStabilizationTimeout_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtStabilizationTimeout.TextChanged
        Txt_box_Changed(sender, f_TareTimeout_Min, f_TareTimeout_Max, f_StabilizationTimeout)
        If GlobalConsts.IsNumeric2(sender.Text) Then iSTABILIZATION_TIMEOUT = sender.Text
    End Sub

    Private Sub txtDeltaTime_ms_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDeltaTime_ms.TextChanged
        Txt_box_Changed(sender, f_TareTime_Min, f_TareTime_Max, f_DeltaTime)
        If GlobalConsts.IsNumeric2(sender.Text) Then iDELTA_TIME = sender.Text

    End Sub
#End Region 'Stabilization parameters

    ''' <summary>
    ''' The upper limit is whatever txtMaxSpeed holds now. If that box isn't numeric, CSng throws
    ''' and the handler swallows it, leaving the color unchanged. A value inside the range refreshes
    ''' the integration tooltip and turns black, and one outside turns red.
    ''' </summary>
    Private Sub txtExpectedSpeed_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtExpectedSpeed.TextChanged
        Try
            If Txt_box_Changed(sender, cMin_ExpectedSpeed, CSng(Me.txtMaxSpeed.Text), fExpectedSpeed) Then
                ShowActualIntegration()
                ShowForeColorMaxExpectedSpeed(sender, Color.Black)
            Else
                ShowForeColorMaxExpectedSpeed(sender, Color.Red)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives more decimals to smaller times: values of 10 or more use "0", values from 1 up to 10
    ''' use "0.0", and values below 1 use "0.00". For example, 0.5 shows as 0.50, 3.25 as 3.3 and
    ''' 12.3 as 12.
    ''' </summary>
    Private Function Get_Time_Limit_ms_format(ByVal Time_Limit_ms As Single) As String
        Dim sFormat As String = "0"
        If Time_Limit_ms < 10 Then
            If Time_Limit_ms < 1 Then
                sFormat = "0.00"
            Else
                sFormat = "0.0"
            End If
        End If
        Return sFormat
    End Function

    ''' <summary>
    ''' Returns a status code from DLT_F2 and two tick-count timers. It gives 0 before any reading
    ''' and 5 while waiting, including the call that starts the timeout. It gives 1500 when
    ''' iSTABILIZATION_TIMEOUT ms pass without settling, 50 when the min/max spread stayed in band
    ''' for iDELTA_TIME ms, and 500 when a new delta window opens.
    ''' </summary>
    Private Function Is_Stabilization_True() As Integer
        If DLT_F2 = 9999999 Then Return 0
        iA_T_Counter += 1
        If iStabilization_Start_Timeout <= 0 Then
            iStabilization_Start_Timeout = GetTickCount()
            Return 5
        ElseIf GetTickCount() - iStabilization_Start_Timeout > iSTABILIZATION_TIMEOUT Then
            iStabilization_Start_Timeout = 0
            iStabilization_Start_Timeout = 0
            Init_A_T_Stabilization()
            StabilizationStatus = 1500
            Return 1500
        ElseIf iStabilization_Start_Delta_Time <= 0 Then
            iStabilization_Start_Delta_Time = GetTickCount()
            StabilizationStatus = 500
            Return 500
        ElseIf GetTickCount() - iStabilization_Start_Delta_Time > iDELTA_TIME Then
            iStabilization_Start_Delta_Time = 0
            StabilizationStatus = 50
            iStabilization_Start_Timeout = 0
            Return 50
        ElseIf Not Weight_Limits_test() Then
            Init_A_T_Stabilization()
            StabilizationStatus = 5
            Return 5
        Else
            StabilizationStatus = 5
            Return 5
        End If
    End Function

    ''' <summary>
    ''' Resets the call counter in every case. While DLT_F2 still holds its no-reading value it
    ''' stops there. Otherwise it collapses min and max onto the current reading and starts the
    ''' delta window now.
    ''' </summary>
    Private Sub Init_A_T_Stabilization()
        iA_T_Counter = 0
        If DLT_F2 = 9999999 Then Return
        chF_A_T_A2D_MinMaxCount = 0
        iF_A_T_A2D_CurMin = DLT_F2
        iF_A_T_A2D_CurMax = iF_A_T_A2D_CurMin
        iStabilization_Start_Delta_Time = GetTickCount()
    End Sub

    ''' <summary>
    ''' Widens the tracked range by the current reading, moving only one bound per call, and passes
    ''' while max - min &lt;= iEND_STABILIZATION_WGT. For example, min = max = 100 and a reading of
    ''' 108 give a spread of 8, which fails when the limit is 5. A pass resets the count of
    ''' out-of-band calls.
    ''' </summary>
    Private Function Weight_Limits_test() As Boolean
        If iF_A_T_A2D_CurMax < DLT_F2 Then
            iF_A_T_A2D_CurMax = DLT_F2
        ElseIf iF_A_T_A2D_CurMin > DLT_F2 Then
            iF_A_T_A2D_CurMin = DLT_F2
        End If
        Dim iDelta As Integer = iF_A_T_A2D_CurMax - iF_A_T_A2D_CurMin
        If iDelta <= iEND_STABILIZATION_WGT Then
            chF_A_T_A2D_MinMaxCount = 0
            Return True
        Else
            chF_A_T_A2D_MinMaxCount += 1
            If chF_A_T_A2D_MinMaxCount > 3 Then Return False
        End If
        Return False
    End Function

#Region "Calibration "

    ''' <summary>
    ''' Reads the calibration zero (R6), gain (R7) and maximum load (R4) into fields. The gain must
    ''' be numeric and within 0 to 1, or an error is flagged. The maximum load and
    ''' Init_Max_weights_limit still run before an error ends the application.
    ''' </summary>
    Private Sub Read_Calib_Zero_and_Gain()
        Dim Err As Boolean = False
        Dim sAns As String
        Me.Read_LCIC_WIM("R6" & vbCr, Me.LBLWork, "0", sAns, "-123")
        iCalibZero = CInt(Me.LBLWork.Text)
        Me.Read_LCIC_WIM("R7" & vbCr, Me.LBLWork, "0.000000", sAns, "-0.01234") 'W6, W7 - are protected!
        If GlobalConsts.IsNumeric2(Me.LBLWork.Text) Then
            Try
                fCalibGain = Convert.ToSingle(Me.LBLWork.Text)
                If fCalibGain < 0 Or fCalibGain > 1 Then Err = True
            Catch ex As Exception
                Err = True
            End Try
        Else
            Err = True
        End If
        Me.Read_LCIC_WIM("R4" & vbCr, txtWork, "0.0", sAns, "100000")
        fMaximumLoad = CSng(txtWork.Text)
        Init_Max_weights_limit()
        Dim sMsg As String
        If Err Then
            sMsg = "Attention:" + vbCr + vbLf + "No calibration was found! " + vbCr + vbLf + "Please apply the LCIC-WIM-CALIBRATION utility. " + vbCr + vbLf + "Program is terminating."
            MessageBox.Show(sMsg, "No calibration found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.End_Application()
        End If
    End Sub
    ''' <summary>
    ''' Turns a weight into A2D counts as zero + weight / (resolution * gain), and assigning to
    ''' Integer rounds the result. For example, zero 1000, resolution 1, gain 0.01 and weight 50
    ''' give 1000 + 5000 = 6000.
    ''' </summary>
    Private Function Get_A2D_From_Weight(ByVal WGT As Single) As Integer
        Get_A2D_From_Weight = iCalibZero + WGT / (gfCurResolution * fCalibGain)
    End Function

#Region "Do_StabilizationTest"
    ''' <summary>
    ''' The first reading replaces the no-reading value and starts tracking through
    ''' Init_A_T_Stabilization. Later readings only update DLT_F2. Stabilization is judged only
    ''' while FraFillingDefinition is visible.
    ''' </summary>
    Private Sub Do_StabilizationTest(ByVal i_A2D)
        If DLT_F2 = 9999999 Then
            DLT_F2 = i_A2D
            Init_A_T_Stabilization()


        Else
            DLT_F2 = i_A2D
        End If
        If Me.FraFillingDefinition.Visible Then
            Dim iStabStatus As Integer = Is_Stabilization_True()
            If iStabStatus = 500 Then
                'True & don't change status
                Me.lblErrMessage.Text = ""
            ElseIf iStabStatus = 1500 Then
                ' The timeout message is set only when the label is empty, so a message already
                ' shown is not replaced.
                If Me.lblErrMessage.Text = "" Then
                    Me.lblErrMessage.Text = cStabilizationCriterionIsToStrict
                    Me.lblErrMessage.Height = 40
                    Me.lblErrMessage.Visible = True
                End If

            End If
        End If
    End Sub

#End Region

#End Region
    ''' <summary>
    ''' Parses the four boxes in order and stops at the first non-numeric one. Fields parsed before
    ''' the stop keep their new values.
    ''' </summary>
    Private Sub ShowActualIntegration()
        If Not Me.Activated_form_Flag Then Return
        If GlobalConsts.IsNumeric2(Me.txtMaxSpeed.Text) Then
            f_WIM_MAX_SPEED = CSng(Me.txtMaxSpeed.Text)
        Else
            Return
        End If

        If GlobalConsts.IsNumeric2(Me.txtScaleWidth.Text) Then
            Weight_width_M = CSng(Me.txtScaleWidth.Text)
        Else
            Return
        End If
        If GlobalConsts.IsNumeric2(Me.txtExpectedSpeed.Text) Then
            f_ExpectedSpeed = CSng(Me.txtExpectedSpeed.Text)
        Else
            Return
        End If
        If GlobalConsts.IsNumeric2(Me.TxtIntegration.Text) Then
            AccumulatedDelta2 = CInt(Me.TxtIntegration.Text)
        Else
            Return
        End If

        Min_Ind_Limit = 3.6 * Weight_width_M / (cSampling_rate_sec * f_WIM_MAX_SPEED)
        ' This count uses f_ScaleWidth, which this method does not set, rather than the
        ' Weight_width_M just parsed. For example, integration 10, f_ScaleWidth 0.5 and expected
        ' speed 5 give 10 + 4 + Floor(5.0633) = 19, which replaces XXXXX in the tooltip.
        AccumulatedDelta = AccumulatedDelta2 + 4 + Math.Floor(50.633 * (f_ScaleWidth / f_ExpectedSpeed))

        Dim ss As String = tooltipsSettings.TipIntegration.Replace("XXXXX", AccumulatedDelta)
        Me.toolTip1.SetToolTip(Me.TxtIntegration, ss)


    End Sub
#Region "Deviation from the curient weight limit "


    ''' <summary>
    ''' Creates and shows the simulator only when none exists, then disables the menu item so a
    ''' second one can't be opened.
    ''' </summary>
    Private Sub ctmShowSimulatorForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctmShowSimulatorForm.Click

        If SimulatorForm Is Nothing Then
            SimulatorForm = New frmWimSimulator
            SimulatorForm.Show()
            ctmShowSimulatorForm.Enabled = False
        End If
    End Sub

#End Region

#Region "Menu  Board sampling rate "


    ''' <summary>
    ''' Every sampling-rate menu handler forwards the clicked item to Check_menu_SamplingRate, which
    ''' does the work.
    ''' </summary>
    Private Sub MenuSR5000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR5000.Click
        Check_menu_SamplingRate(sender)

    End Sub

    Private Sub MenuSR4000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR4000.Click
        Check_menu_SamplingRate(sender)

    End Sub

    Private Sub MenuSR3000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR3000.Click
        Check_menu_SamplingRate(sender)

    End Sub

    Private Sub MenuSR2000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR2000.Click
        Check_menu_SamplingRate(sender)

    End Sub

    Private Sub MenuSR1500_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR1500.Click
        Check_menu_SamplingRate(sender)

    End Sub

    Private Sub MenuSR1000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR1000.Click
        Check_menu_SamplingRate(sender)

    End Sub

    Private Sub MenuSR800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR800.Click
        Check_menu_SamplingRate(sender)

    End Sub

    Private Sub MenuSR500_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR500.Click
        Check_menu_SamplingRate(sender)
    End Sub

    Private Sub MenuSR400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR400.Click
        Check_menu_SamplingRate(sender)
    End Sub

    Private Sub MenuSR300_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR300.Click
        Check_menu_SamplingRate(sender)
    End Sub

    Private Sub MenuSR200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR200.Click
        Check_menu_SamplingRate(sender)
    End Sub

    Private Sub MenuSR17578_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR17578.Click
        Check_menu_SamplingRate(sender)
    End Sub

    Private Sub MenuSR8500_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR8500.Click
        Check_menu_SamplingRate(sender)
    End Sub

    Private Sub MenuSR12500_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR12500.Click
        Check_menu_SamplingRate(sender)
    End Sub

    Private Sub MenuSR10000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSR10000.Click
        Check_menu_SamplingRate(sender)
    End Sub

#End Region

    ''' <summary>
    ''' Reads the SPI baud rate and checks its menu item. The item is disabled, so the current rate
    ''' can't be chosen again. iSPI_Baudrate is seeded only while it is still 0.
    ''' </summary>
    Private Sub ReadSPIBaudRate()
        Dim sMsg As String
        Me.Read_LCIC_WIM("R115" + vbCr, Me.LBLWork, "0", sMsg, "115200")
        Dim iSPIBaudRate As Integer
        Try
            ' Converts the answer string sMsg, not the label text. A failed conversion lands in
            ' the Catch, which writes 115200 to the board and selects that item.
            iSPIBaudRate = CInt(sMsg)
            If iSPI_Baudrate = 0 Then iSPI_Baudrate = iSPIBaudRate
            Select Case iSPIBaudRate
                Case 19200
                    Me.BaudRateSender = Me.MenuBR19200
                Case 28800
                    Me.BaudRateSender = Me.MenuBR28800
                Case 38400
                    Me.BaudRateSender = Me.MenuBR38400
                Case 57600
                    Me.BaudRateSender = Me.MenuBR57600
                Case 115200
                    Me.BaudRateSender = Me.MenuBR115200
                ' Any rate not in the menu is shown as 115200.
                Case Else
                    Me.BaudRateSender = Me.MenuBR115200

            End Select
            Me.BaudRateSender.Enabled = False
            Me.BaudRateSender.Checked = True
        Catch ex As Exception
            Me.Write_LCIC_WIM("W115" + vbCr + CStr(115200) + vbCr, Me.LBLWork, "0", sMsg)

            Me.BaudRateSender = Me.MenuBR115200
        End Try
        Me.BaudRateSender.Enabled = False
        Me.BaudRateSender.Checked = True
    End Sub
    ''' <summary>
    ''' Rounds the value down to a whole number with Int and then reads it back from the box, so the
    ''' field and the display agree. For example, 2.7 becomes 2. The white background clears any
    ''' pending-change color.
    ''' </summary>
    Public Sub ReadSPIRecovery_Timeout()
        Read_LCIC_WIM_TXTBOX(cA_RecoveryTimeout, Me.txtRecoveryTimeout, i_RecoveryTimeout, cD_RecoveryTimeout, "0.0")
        Me.txtRecoveryTimeout.Text = Int(i_RecoveryTimeout)
        i_RecoveryTimeout = Me.txtRecoveryTimeout.Text
        Me.txtRecoveryTimeout.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Reads the board's sampling-rate code and checks and disables the matching menu item. Text
    ''' that isn't numeric leaves the code at 0, which falls to Case Else and the 17578 item.
    ''' </summary>
    Private Sub ReadSampRate()

        Dim sMsg As String
        Me.Read_LCIC_WIM(cR20_SamplingRate, Me.LBLWork, "0", sMsg, "3")
        Dim Board_Samp_rate As Integer
        Try
            sMsg = Me.LBLWork.Text
            If IsNumeric2(sMsg) Then
                Board_Samp_rate = CDbl(sMsg)
            End If

            ' The USB rate menu is rebuilt only when Flag_PARAM_LOCK_CORRECT_PW is set.
            If Flag_PARAM_LOCK_CORRECT_PW Then
                Do_SamplingRateMenuUSB()
            End If
            Select Case Board_Samp_rate
                ' Code 3 also marks the sci_3 item.
                Case 3
                    MenuSR17578.Checked = True
                    MenuSR17578.Enabled = False
                    MenuSR_sci_3.Checked = True
                    MenuSR_sci_3.Enabled = False
                Case 4
                    MenuSR12500.Checked = True
                    MenuSR12500.Enabled = False
                Case 5
                    MenuSR10000.Checked = True
                    MenuSR10000.Enabled = False
                Case 6
                    MenuSR8500.Checked = True
                    MenuSR8500.Enabled = False
                Case 10
                    MenuSR5000.Checked = True
                    MenuSR5000.Enabled = False
                Case cSR4000_B
                    MenuSR4000.Checked = True
                    MenuSR4000.Enabled = False
                Case cSR3000_B
                    MenuSR3000.Checked = True
                    MenuSR3000.Enabled = False
                Case cSR2000_B
                    MenuSR2000.Checked = True
                    MenuSR2000.Enabled = False
                Case 3
                    MenuSR_sci_3.Checked = True
                    MenuSR_sci_3.Enabled = False
                Case cSR1500_B
                    MenuSR1500.Checked = True
                    MenuSR1500.Enabled = False
                Case cSR1000_B
                    MenuSR1000.Checked = True
                    MenuSR1000.Enabled = False
                Case 50
                    MenuSR_sci_50.Checked = True
                    MenuSR_sci_50.Enabled = False
                Case cSR800_B
                    MenuSR800.Checked = True
                    MenuSR800.Enabled = False
                Case cSR500_B
                    MenuSR500.Checked = True
                    MenuSR500.Enabled = False
                Case 100
                    MenuSR_sci_100.Checked = True
                    MenuSR_sci_100.Enabled = False
                Case cSR400_B
                    MenuSR400.Checked = True
                    MenuSR400.Enabled = False

                Case cSR300_B
                    MenuSR300.Checked = True
                    MenuSR300.Enabled = False
                Case cSR200_B
                    MenuSR200.Checked = True
                    MenuSR200.Enabled = False
                Case Else
                    MenuSR17578.Checked = True
                    MenuSR17578.Enabled = False
            End Select



        Catch ex As Exception
            ' An unreadable rate code is shown as 17578, like an unknown code.
            MenuSR17578.Checked = True
            MenuSR17578.Enabled = False
            MessageBox.Show(ex.Message, "Sampling rate", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
        ' Returns focus to the form, which may have been lost to the warning box.
        Me.Focus()
    End Sub
    ''' <summary>
    ''' Sets Enabled on the fifteen standard rate items together. The sci_ items are not touched
    ''' here.
    ''' </summary>
    Private Sub Do_SamplingRateMenuUSB_Enabled(ByVal FT As Boolean)

        Me.MenuSR17578.Enabled = FT
        MenuSR12500.Enabled = FT
        MenuSR10000.Enabled = FT
        MenuSR8500.Enabled = FT
        MenuSR5000.Enabled = FT
        MenuSR4000.Enabled = FT
        MenuSR3000.Enabled = FT
        MenuSR2000.Enabled = FT
        MenuSR1500.Enabled = FT
        MenuSR1000.Enabled = FT
        MenuSR800.Enabled = FT
        MenuSR500.Enabled = FT
        MenuSR400.Enabled = FT
        MenuSR300.Enabled = FT
        MenuSR200.Enabled = FT

    End Sub


End Class

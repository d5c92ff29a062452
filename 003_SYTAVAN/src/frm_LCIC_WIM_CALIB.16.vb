' Handles the calibration steps of this load-cell form: it writes simulated and computed
' calibration values to the board, computes gain and zero for the fast digital calibration, and
' manages the language menu and label layout. Do_CALIBEASY_Part1of2 derives gain and zero from the
' simulation reference texts and the entered real load-cell values and keeps them in txtGAIN_Text
' and txtZERO_A2D_REAL_Text. Test_CALIBEASY_VALIDATION runs it to check the range, and
' Do_CALIBEASY_Part2of2 must come after it, because it reads those texts and sends only values
' that differ from the stored old ones. Do_CALIB_SIM and Part2of2 both go through
' Write_LCIC_WIM_6, one "W"-prefixed register command at a time. A timer animates ProgressBarLC
' while Flag_Fast_dig_calibRead is set, and LbLAutoSize serves as a measuring label for the
' alignment helpers.
Option Strict Off
Option Explicit On

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

#Region "Write To Board_2"

    '---------------------------------------------------
    Sub Do_CALIB_SIM(ByVal Progress_Bar1 As System.Windows.Forms.ProgressBar)
        ' Sends the simulated calibration as a fixed sequence of register writes, 31 to 39 and
        ' then 41, each framed as "Wnn", CR, value, CR. The checkbox stays green for the whole
        ' sequence.
        Dim fSim As Single = 0
        Dim stemp As String
        ' Resets the shared counter that Show_ProgressBar steps through, so the bar starts again
        ' from zero for this sequence.
        GlobalConsts.ProgressCounter = 0
        ChkSIM_CALIB.BackColor = Color.Green

        ' There is no Try here, so non-numeric text makes this conversion throw to the caller
        ' before any write is sent. In that case the checkbox stays green.
        fSim = CType(txtLoadCellOutput_SIM.Text, Single)
        ' The value is rounded to three decimals before it is sent, so 2.34567 goes out as
        ' "2.346".
        Write_LCIC_WIM_6("W31" & vbCr & fSim.ToString("0.000") & vbCr, "31", Me.txtLoadCellOutput_SIM, "0.000", stemp, Progress_Bar1)

        ' Sends the position of sCur_Unit_new in the unit combo box. If the item is not in the
        ' list, IndexOf gives -1 and "-1" is sent.
        Write_LCIC_WIM_6("W32" & vbCr & Me.Cbx_Unit.Items.IndexOf(sCur_Unit_new).ToString & vbCr, "32", Me.LBLWork, "0", stemp, Progress_Bar1)

        Write_LCIC_WIM_6("W33" & vbCr & (fCurLoadCellsCapacity_new).ToString("0.0000") & vbCr, "33", Me.txtLoadCellsCapacity, Me.sResolution_Format, stemp, Progress_Bar1)

        Write_LCIC_WIM_6("W34" & vbCr & fCurMaximumLoad_new.ToString("0.0000") & vbCr, "34", Me.txtMaximumLoad, Me.sResolution_Format, stemp, Progress_Bar1)

        Write_LCIC_WIM_6("W35" & vbCr & GlobalConsts.Get_Resolution_Index(fCurResolution_new) & vbCr, "35", Me.LBLWork, "00", stemp, Progress_Bar1)
        '--------------------------------

        Write_LCIC_WIM_6("W36" & vbCr & Zero_A2D_Final.ToString & vbCr, "36", Me.LbLZeroZeroA2D, "00000000", stemp, Progress_Bar1)

        Write_LCIC_WIM_6("W37" & vbCr & Gain_Final & vbCr, "37", Me.LBLWork, "0.0000000000", stemp, Progress_Bar1)

        ' Called before both the date write (38) and the time write (41), which send
        ' fNew_Date_calib and fNew_Time_calib.
        Do_Now_Date_Time()
        Write_LCIC_WIM_6("W38" & vbCr & fNew_Date_calib.ToString("000000") & vbCr, "38", Me.LBLWork, "000000", stemp, Progress_Bar1)

        Write_LCIC_WIM_6("W39" & vbCr & GlobalConsts.SimNext_calib_counter & vbCr, "39", Me.LbLCounterD, "000000", stemp, Progress_Bar1)

        Write_LCIC_WIM_6("W41" & vbCr & fNew_Time_calib.ToString("0000") & vbCr, "41", Me.LBLWork, "000000", stemp, Progress_Bar1)

        ' Puts the checkbox back to the group box's colour once every write has been issued.
        ChkSIM_CALIB.BackColor = Gr_SerialNumber.BackColor



    End Sub

#End Region


#Region "Do Calibration Easy"
    '----------------------------------------------------------------------------
    Private Sub ChkSIM_CALIB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSIM_CALIB.Click
        ' For a CheckBox the Checked state has already toggled when Click is raised, so this holds
        ' the new state.
        Dim Flag_Sim As Boolean = ChkSIM_CALIB.Checked

        '--------------- has START from ZerroS2 ------------

        If (Flag_Sim = True) Then
            Show_Step_5()
            btnNext.Enabled = Flag_Sim
            If AfterCalibration_flag Then AfterCalibration_flag = False
        Else 'Flag_Sim = False
            btnNext.Enabled = btnNext.Enabled
            LbLNext.Text = LbLNext__Text

        End If

        ' The first call stores the Next label text and button state. Every later call restores
        ' the stored label text, so repeated calls do not build on text an earlier call changed.
        If iCTRL_S_Counter = 0 Then 'In case the function runt/recall 3 times
            LbLNext__Text = LbLNext.Text
            btnNext_Enabled = btnNext.Enabled
        Else
            LbLNext.Text = LbLNext__Text
        End If
        iCTRL_S_Counter += 1

        ' When no calibration parameter has changed, Next follows the simulation flag and the
        ' label reports no changes. Otherwise Next is enabled, and the label depends on whether
        ' the parameter-lock password was entered correctly.
        If (iFlag_Calib_Param_Changed <= 0) Then
            btnNext.Enabled = Flag_Sim
            LbLNext.Text = Messages.cNo_Calibaration_Changes & "."
        Else
            btnNext.Enabled = True
            If (ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW) Then
                LbLNext.Text = GlobalConsts.cNext5
            Else
                LbLNext.Text = GlobalConsts.cNext5_NO_PW
            End If

        End If

        ' Simulation mode swaps the mV/V selection controls for the simulated load-cell output
        ' box.
        txtLoadCellOutput_SIM.Visible = Flag_Sim
        LbLLoadCellOutput_SIM.Visible = Flag_Sim

        LbLmV_V.Visible = Not (Flag_Sim)
        LbLLoadCellmV_V.Visible = Not (Flag_Sim)
        CbxLoadCellmV_V.Visible = Not (Flag_Sim)

        ' Clearing the box can raise its TextChanged handler, which may enable Next. The disable
        ' comes afterwards and wins, so the user must type a new simulated output before going on.
        If Flag_Sim Then
            txtLoadCellOutput_SIM.Text = ""
            btnNext.Enabled = False
        End If

    End Sub

    '######### Picture CALIBration EASY (CALIB) #########################
    Private Sub txtLoadCellmV_V_REAL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoadCellmV_V_REAL.TextChanged
        If (Activated_form_Flag = False) Then Return
        ' Do_btnNext_Disabled can only disable Next, never enable it.
        Txt_box_Changed(sender, fLoadCellmV_V_REAL_Min, fLoadCellmV_V_REAL_Max, fLoadCellmV_V_REAL)
        Do_btnNext_Disabled()
    End Sub

    '---------------------------------------------------------------------------------
    Sub Show_ProgressBar(ByVal Progress_Bar1 As System.Windows.Forms.ProgressBar)
        ' One tenth of the bar's maximum: for Maximum 100 this is 10.
        Dim ten_zpros As Integer = CType(0.1 * Progress_Bar1.Maximum, Integer)
        '--------------
        If (Progress_Bar1.Value + 10) <= Progress_Bar1.Maximum Then
            GlobalConsts.ProgressCounter = GlobalConsts.ProgressCounter + 10

            If (GlobalConsts.ProgressCounter <= Progress_Bar1.Maximum) Then
                Progress_Bar1.Value = GlobalConsts.ProgressCounter
            Else
                Progress_Bar1.Value = ten_zpros
            End If
        Else
            Progress_Bar1.Value = ten_zpros
        End If
    End Sub

    '--------------------------------------------------------------------------
    Function Do_CALIBEASY_Part1of2() As Integer
        Dim Gain As Single 'Calculated gain 
        Dim ZERO As Single 'Calculated Zero

        Dim wtv_2_cell1 As Single
        Dim txtWeightToVoltage_FLOAT_Text As Single
        Dim fLoadCellsCapacity As Single
        Dim fMaximumLoad As Single
        Dim fResolution As Single
        Dim fZeroBalance_REAL_Text As Single
        Dim fSpan As Single
        Dim fCapacitySpan As Single
        '------------------------------------------------------
        Dim txtTemp As Single
        Dim fA2D_max As Single
        Dim iA2D_max As Integer
        ' Returned unchanged on success. The caller treats only -&H7B as failure.
        Dim Cut_Function As Integer = &H7B
        '------------------------------------------------------
        Dim strtemp As Single
        Dim fGain_SIM As Single
        Dim K_mV_V_SIM_Text As Single
        Dim txtWeightToVoltage_SIM_Text As Single
        '-----------------------------------------------------

        '##### Two steps CALIB.
        Me.lblErrMessage.Text = ""
        Try

            txtResolution_Text = CbxResolution.Text
            txtZeroBalance_Text = txtZeroBalance_REAL.Text
            txtCL_mV_V_Text = txtLoadCellmV_V_REAL.Text

            ' Any text that CSng cannot parse jumps to the Catch. The error is logged, the function
            ' returns -&H7B as for an out-of-range result, and the gain and zero texts stay as they
            ' were.
            K_mV_V_SIM_Text = CSng(txtCL_mV_V_SIM_Text)
            txtWeightToVoltage_SIM_Text = CSng(txtMaximumLoad_SIM_Text)
            strtemp = CSng(txtResolution_SIM_Text)
            txtTemp = CSng(txtZIRO_A2D_SIM_Text)
            fGain_SIM = CSng(txtGAIN_SIM_Text)

            wtv_2_cell1 = CSng(txtCL_mV_V_Text)
            txtWeightToVoltage_FLOAT_Text = CSng(txtMaximumLoad.Text)
            fResolution = CSng(txtResolution_Text)
            fLoadCellsCapacity = CSng(txtLoadCellsCapacity.Text)

            '-------------- part 1 Get Zero and Gain
            fZeroBalance_REAL_Text = CSng(txtZeroBalance_Text) / 100

            ' Worked example: maximum-load sim 1000, resolution sim 0.5 and gain sim 0.001 give
            ' 1000 / 0.5 / 0.001 = 2,000,000 counts.
            fMaximumLoad = txtWeightToVoltage_SIM_Text / strtemp / fGain_SIM
            ' Scales the simulated counts by the real mV/V over the simulated mV/V and by the real
            ' maximum load over the simulated one. With real and simulated mV/V both 2.0 and a
            ' real maximum load of 500: 1 × 0.5 × 2,000,000 = 1,000,000.
            fSpan = wtv_2_cell1 / K_mV_V_SIM_Text * (txtWeightToVoltage_FLOAT_Text / txtWeightToVoltage_SIM_Text) * fMaximumLoad
            ' Extends the span from maximum load to full capacity. A capacity of 1000 against a
            ' maximum load of 500 gives 2 × 1,000,000 = 2,000,000.
            fCapacitySpan = fLoadCellsCapacity / txtWeightToVoltage_FLOAT_Text * fSpan

            ' The zero balance was entered in percent and was already divided by 100. With a
            ' simulated zero of 100,000 and a balance of 1: 100,000 + 0.01 × 2,000,000 = 120,000.
            ZERO = txtTemp + fZeroBalance_REAL_Text * fCapacitySpan

            ' The highest A2D value the loaded cell is expected to reach: 120,000 + 1,000,000 =
            ' 1,120,000, which is within the limit.
            fA2D_max = ZERO + fSpan
            iA2D_max = 8388608

            ' Only sets the error text and the failure code. The gain and zero texts below are
            ' still updated, so they hold the out-of-range values afterwards.
            If (fA2D_max > iA2D_max) Then
                Me.lblErrMessage.Text = "Max A2D = " & fA2D_max.ToString("0") & " > " & iA2D_max
                Cut_Function = -&H7B
            End If

            ' Worked example: resolution sim 0.5 over resolution 0.1 gives 5. Times a mV/V ratio
            ' of 1 and gain sim 0.001, this gives 0.005. Single division by zero does not throw:
            ' it yields Infinity or NaN.
            Gain = strtemp / fResolution * (K_mV_V_SIM_Text / wtv_2_cell1) * fGain_SIM

            txtGAIN_Text = Gain.ToString("0.0000000000")
            ' Converting to Integer rounds the zero, and an infinite or NaN ZERO makes this
            ' conversion overflow into the Catch.
            txtZERO_A2D_REAL_Text = CType(ZERO, Integer).ToString
            Me.Text = "GAIN=" & txtGAIN_Text & "    ZERO = " & txtZERO_A2D_REAL_Text
        Catch ex As Exception
            GlobalConsts.Add_to_LogFile("Do_CALIBEASY_Part1of2() ex=" & ex.Message)
            Cut_Function = -&H7B
        End Try

        Return Cut_Function
    End Function

#End Region


#Region "Do CalibEASY Part2of2"
    '---------------------------------
    Sub Do_CALIBEASY_Part2of2()
        Dim sTemp As String

        Try
            ' Takes the zero that Do_CALIBEASY_Part1of2 left in txtZERO_A2D_REAL_Text, so Part1
            ' must have run first.
            Zero_A2D_Final = CInt(txtZERO_A2D_REAL_Text)
            ParamLockPW.FLag_TMP_Save_Board2 = True
            Get_Right_To_Save()

            ' Each write below is sent only when the value differs from its stored old value. An
            ' exception stops the remaining writes, and writes already sent are not undone.
            If (fLoadCellmV_V_REAL_Old <> CType(txtLoadCellmV_V_REAL.Text, Single)) Then
                Write_LCIC_WIM_6("W21" & vbCr & txtLoadCellmV_V_REAL.Text & vbCr, "21", Me.LbLZeroZeroA2D, "0.00", sTemp, Me.ProgressBar1)
            End If

            ' The same mV/V text is also written to register 31, under the same condition as
            ' register 21.
            If (fLoadCellmV_V_REAL_Old <> CType(txtLoadCellmV_V_REAL.Text, Single)) Then
                Write_LCIC_WIM_6("W31" & vbCr & txtLoadCellmV_V_REAL.Text & vbCr, "31", Me.LbLZeroZeroA2D, "0.00", sTemp, Me.ProgressBar1)
            End If

            If (fZeroBalance_REAL_Old <> CType(txtZeroBalance_REAL.Text, Single)) Then
                Write_LCIC_WIM_6("W26" & vbCr & txtZeroBalance_REAL.Text & vbCr, "26", Me.LbLZeroZeroA2D, "0.00", sTemp, Me.ProgressBar1)
            End If

            If (iZERO_A2D_REAL_old <> Zero_A2D_Final) Then
                Write_LCIC_WIM_6("W6" & vbCr & Zero_A2D_Final.ToString() & vbCr, "6", Me.LbLZeroZeroA2D, "00000000", sTemp, Me.ProgressBar1)
            End If
            If (txtGAIN_Text_Old <> CSng(Gain_Final)) Then
                Write_LCIC_WIM_6("W7" & vbCr & Gain_Final & vbCr, "7", Me.LBLWork, "0.0000000000", sTemp, Me.ProgressBar1)
            End If
        Catch ex As Exception
            GlobalConsts.Add_to_LogFile(" Do_CALIBEASY_Part2of2() ex" & ex.Message)
        End Try


    End Sub
#End Region

#Region "Get_Float_Value_from_board"
    '-----------------------------------------------------------------------------------------
    Function Get_Float_Value_from_board(ByVal sResponse As String) As String
        '-----------------------------------------------------------------------------------------
        Dim fValue As Double
        Get_Float_Value_from_board = ""
        Try
            If (sResponse.IndexOf(csBoardDefaultValue) >= 0) Then
                Get_Float_Value_from_board = "--"
            Else
                If (GlobalConsts.IsNumeric2(sResponse)) Then
                    ' The parsed value is not kept. The conversion only proves that the text
                    ' parses, and the original text is returned.
                    fValue = Convert.ToDouble(sResponse)
                    Get_Float_Value_from_board = sResponse
                Else
                    Get_Float_Value_from_board = "---"
                End If
            End If

        Catch ex As Exception
            Get_Float_Value_from_board = "----"
        End Try
        '--------------------------------------
    End Function

    '-----------------------------------------------------------------------------------
    Function Is_Access_to_File_Free(ByVal AccessFileName As String) As Integer
        '-----------------------------------------------------------------------------------
        'Function not USe
        '0 - file is open and have no AC.
        '1 - file is not open and can be correct print
        '-1 - for some reason file cannot open
        '-2 - file not exists
        '-------------------------------------------
        Dim FreeFNum As Integer = FreeFile()
        Dim Sbuf As String
        Dim Result As System.Windows.Forms.DialogResult

        ' Return codes: -2 when the file does not exist, 1 when it opens for input, 2 when opening
        ' fails and the user answers Yes, and -1 when the user answers No.
        If (System.IO.File.Exists(AccessFileName) = False) Then
            Return -2
        End If

        Is_Access_to_File_Free = 0
        Try
            FileOpen(FreeFNum, AccessFileName, OpenMode.Input)
            FileClose(FreeFNum)
            Is_Access_to_File_Free = 1
        Catch ex As Exception
            FileClose(FreeFNum)
            Sbuf = Messages.ErrAccessLibFile0 & AccessFileName & "." & vbCr & vbCr & _
            Messages.ErrAccessLibFile1 & vbCr & vbCr & Messages.ErrAccessLibFile2 & vbCr & Messages.ErrAccessLibFile3



            Sbuf += vbCr
            ParamLockPW.Update_PW_Timeout()
            ParamLockPW.Update_PW_Timeout()

            ' The default button is No (Button2), so pressing Enter gives -1.
            Result = MessageBox.Show(Sbuf, CommonMessages.cAttention, MessageBoxButtons.YesNo, _
            MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            ParamLockPW.Update_PW_Timeout()
            If Result = DialogResult.Yes Then
                Is_Access_to_File_Free = 2
            Else
                Is_Access_to_File_Free = -1

            End If

        End Try
        '---------------------------------------------------------------------------
    End Function

#End Region

#Region "Fast dig. Calib. Click vs TimerFastDigCalib "

    '############################################################
    '----------------------------------------------------------------------------
    Private Sub ChkFast_digital_calibration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFast_digital_calibration.Click
        ChkFast_digital_calibration____Click(True)
    End Sub

    '#################################################################################################
    Function Test_CALIBEASY_VALIDATION() As Boolean
        '#################################################################################################
        Dim iRes As Integer = 0
        Dim sMessage As String
        '------------------------
        If (ChkFast_digital_calibration.Visible = False) Then
            Return True
        End If

        If ChkFast_digital_calibration.Checked = False Then
            Return True
        End If

        btnNext.Enabled = False
        btnNext.BackColor = btnCancel.BackColor

        ' Next is already disabled at this point. An existing error message or a non-numeric field
        ' leaves it disabled, and the function still returns True.
        If (Me.lblErrMessage.Text = "") Then
            If (Not (GlobalConsts.IsNumeric2(txtLoadCellmV_V_REAL.Text))) Then

            ElseIf (Not (GlobalConsts.IsNumeric2(txtZeroBalance_REAL.Text))) Then

            ElseIf (Do_CALIBEASY_Part1of2() = -&H7B) Then
                sMessage = Messages.mbxFastDigCalibErr0 '"The entered Gain or Zero are not in the Acceptable Range :"
                sMessage &= vbCrLf & vbCrLf
                sMessage &= vbCrLf & Messages.mbxFastDigCalibErr1
                sMessage &= vbCrLf & Messages.mbxFastDigCalibErr2
                sMessage &= vbCrLf & Messages.mbxFastDigCalibErr3
                sMessage &= vbCrLf & Messages.mbxFastDigCalibErr4
                sMessage &= vbCrLf & Messages.mbxFastDigCalibErr5


                MessageBox.Show(sMessage, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtLoadCellmV_V_REAL.Focus()

                ' Records the bad parameters for other code to see. False is returned only on this
                ' path.
                Flag_Fast_dig_Bad_Pram = True
                Return False
            Else

                iRes = Are_data_changed()

                sMessage = GlobalConsts.sClick & " '" & btnNext.Text _
                & "' " & GlobalConsts.ToConfirm & " " & ChkFast_digital_calibration.Text

                ' Next is enabled and turned red with a confirm prompt when the data changed. It
                ' is also enabled when nothing changed but the last calibration type is 11.
                If iRes > 0 Then 'data are changed
                    btnNext.Enabled = True
                    If (ChkFast_digital_calibration.Checked = True) Then
                        btnNext.BackColor = Color.Red
                        LbLNext.Text = sMessage
                    End If
                Else 'No changes
                    ' With Option Strict Off, the label text is converted to a number for the
                    ' comparison with 11.
                    If (LbLLastTypeCalib.Text = 11) Then
                        btnNext.Enabled = True
                        If (ChkFast_digital_calibration.Checked = True) Then
                            btnNext.BackColor = Color.Red
                            LbLNext.Text = sMessage
                        End If
                    End If
                End If
            End If
        End If
        '------------------
        Return (True)
    End Function

#End Region

#Region "lbllbl"

    '################################################################################
    Private Sub txtLoadCellOutput_SIM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoadCellOutput_SIM.TextChanged

        If (Activated_form_Flag = False) Then Return
        Txt_box_Changed(sender, fLoadCellOutput_SIM_Min, fLoadCellOutput_SIM_Max, fLoadCellOutput_SIM)

        ' Next is enabled only when Txt_box_Changed leaves the box in the data-changed colour.
        ' Nothing here disables it again.
        If (sender.BackColor.Equals(Color_Data_Changed)) Then
            btnNext.Enabled = True
        End If

    End Sub

    '--- validate----
    Private Sub txtZeroBalance_REAL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZeroBalance_REAL.TextChanged
        If (Activated_form_Flag = False) Then Return
        Txt_box_Changed(sender, fZeroBalance_REAL_Min, fZeroBalance_REAL_Max, fZeroBalance_REAL)
        Do_btnNext_Disabled()
    End Sub

    '----------------------------------------------------------------------------------------------
    Sub Do_GrSteps2()
        If ChkFast_digital_calibration.Checked = True Then
            GrSteps.Text = GlobalConsts.GrSteps_Text2_of_2
        Else
            LbLNext.Text = GlobalConsts.cNext2
            GrSteps.Text = GlobalConsts.GrSteps_Text2_of_5

        End If
    End Sub
    '----------------------------------------------
    Sub Do_GrSteps1()

        If (GlobalConsts.IsNumeric2(LbLLastTypeCalib.Text)) Then
            ' Last calibration type 22 selects the two-step caption. Non-numeric text falls back
            ' to the five-step caption without attempting the comparison.
            If (LbLLastTypeCalib.Text = 22) Then
                GrSteps.Text = GlobalConsts.GrSteps_Text1_of_2
            Else
                GrSteps.Text = GlobalConsts.GrSteps_Text1_of_5
            End If
        Else
            GrSteps.Text = GlobalConsts.GrSteps_Text1_of_5
        End If

    End Sub

    '-----------------------
    Sub Do_Vibration(ByVal TxtBox As System.Windows.Forms.Control)
        ' The parity of Left alternates with each 3-pixel move, so repeated calls swing between
        ' two positions, for example 10, 13, 10.
        If TxtBox.Left Mod 2 = 0 Then
            TxtBox.Left += 3
        Else
            TxtBox.Left -= 3
        End If
    End Sub

    '-----------------
    Sub Do_TimerFastDigCalib()
        Dim ten_zpros As Integer = CType(0.1 * ProgressBarLC.Maximum, Integer)
        Try
            If ChkFast_digital_calibration.Checked Then
                If Flag_Fast_dig_calibRead Then
                    ' Grows the bar by a tenth of its maximum on each tick and wraps to zero. With
                    ' Maximum 100 it shows 0, 10 … 100, then 0. Exceptions are swallowed so the
                    ' timer keeps running.
                    If (ProgressBarLC.Value + ten_zpros) > ProgressBarLC.Maximum Then
                        ProgressBarLC.Value = 0
                    Else
                        ProgressBarLC.Value += ten_zpros
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    '--------------------------------------
    Sub Init_Deinit_ProgressBarLC(ByVal FT As Boolean)
        ' The read flag, the timer and the bar's visibility switch together. The bar restarts at
        ' zero whether it is being shown or hidden.
        Flag_Fast_dig_calibRead = FT
        TimerFastDigCalib.Enabled = FT
        ProgressBarLC.Value = 0
        ProgressBarLC.Visible = FT
    End Sub

    '--------------------------------------------
    Private Sub TimerFastDigCalib_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFastDigCalib.Tick
        Do_TimerFastDigCalib()
    End Sub

    '-----------------------
    Sub Do_btnNext_Disabled()
        ' Only disables Next when either fast-calibration field is not numeric. Enabling is left
        ' to other code.
        If ChkFast_digital_calibration.Checked Then
            If Not (GlobalConsts.IsNumeric2(txtZeroBalance_REAL.Text)) Then
                btnNext.Enabled = False
                Return
            End If
            If Not (GlobalConsts.IsNumeric2(txtLoadCellmV_V_REAL.Text)) Then
                btnNext.Enabled = False
                Return
            End If
        End If

    End Sub

    '----------------------------------------------
    Sub DisableButtonsAfterSaveLib(ByVal FT As Boolean)
        ' One flag enables or disables every navigation button and the parameter group at once.
        btnBack.Enabled = FT
        btnCancel.Enabled = FT
        btnNext.Enabled = FT
        btnSkip.Enabled = FT
        btnLibrary.Enabled = FT
        GrBoxParameters.Enabled = FT

    End Sub

    '-----------------------------------------------------------------------------
    Private Sub btnCancel_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.EnabledChanged
        Dim ii As Integer = 1
    End Sub

    '-----------------------------------------------------------------------------
    Private Sub btnBack_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.EnabledChanged
        Dim ii As Integer = 1
    End Sub

    '-------------------------------------------------------------------------------
    Sub Show_No_response_from_address()
        '2 Places
        '------------------------------------------------------------------------------------
        Dim sTemp As String = (CommonMessages.NoResponseFromAddress).Replace("XXXXX", GlobalConsts.sFirstRS485Address)
        sTemp &= vbCrLf & CommonMessages.PleaseSelectAnotherAddress
        System.Windows.Forms.MessageBox.Show(sTemp, CommonMessages.cAttention, MessageBoxButtons.OK)

    End Sub
#End Region


#Region "Change Language"

    '-----------------------------------------------------------------------------------------
    Sub CreateItems4LangCMenu()
        Dim ii As Integer
        Dim jj As Integer = 0
        ' Builds one context-menu item per entry in LangDirs, named after the entry with sLangDir
        ' removed. An empty LangDirs adds no items.
        Dim LenItems As Integer = CommonMessages.LangDirs.Length
        Dim sTmp As String

        For ii = 0 To (LenItems - 1)
            sTmp = CommonMessages.LangDirs(ii).Replace(CommonMessages.sLangDir, "")
            ' Grows MenuLang one slot per item while keeping the items already created.
            ReDim Preserve MenuLang(ii)

            MenuLang(ii) = New MenuItem
            CMLang.MenuItems.AddRange(New MenuItem() {MenuLang(ii)})
            MenuLang(ii).Index = jj
            jj += 1
            ' An entry equal to sInvalid_Lang becomes a disabled "=====" item. Select_Lang matches
            ' that exact text to keep such items disabled.
            If (sTmp = CommonMessages.sInvalid_Lang) Then

                MenuLang(ii).Enabled = False
                MenuLang(ii).Text = "====="
            Else
                MenuLang(ii).Text = sTmp
            End If

            ' Every item, the disabled ones too, is wired to Select_Lang.
            AddHandler MenuLang(ii).Click, AddressOf Select_Lang

        Next
    End Sub

    '--------------------------------------------------------
    Sub Select_Lang(ByVal sender As Object, ByVal e As System.EventArgs) Handles CM_Lang.Click
        Dim sSelLang As String = ""
        Dim FreeFNum As Integer
        Try
            ' The sender is late-bound, so any sender with Text and Checked members works here.
            sSelLang = sender.Text
            CommonMessages.sLast__Lang = sSelLang
            For Each item As MenuItem In MenuLang
                If (item.Text = "=====") Then
                    item.Checked = False
                    item.Enabled = False
                Else
                    item.Checked = False
                    item.Enabled = True
                End If
            Next
            sender.Checked = True
            FreeFNum = FreeFile()
            ' OpenMode.Output truncates the file, so it holds only the last chosen language name.
            FileOpen(FreeFNum, CommonMessages.sFull_Path_Lang_txt, OpenMode.Output)
            PrintLine(FreeFNum, sSelLang)
            FileClose(FreeFNum)
            ' Compared with the language in use at start. Choosing the start language again only
            ' resets the tooltip and shows no message.
            If (CommonMessages.sLast__Lang <> CommonMessages.sStart_Lang) Then
                MessageBox.Show(CommonMessages.MsgLangChanged, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
                toolTip_Big.SetToolTip(btnLang, CommonMessages.sLast__Lang & " " & CommonMessages.MsgLangChanged)
            Else
                toolTip_Big.SetToolTip(btnLang, CommonMessages.sStart_Lang)
            End If

        Catch ex As Exception
            GlobalConsts.App_To_ErrorLogFile("Sub: Select_Lang() ex=" & ex.Message, 1)
        End Try
    End Sub
    '-----------------------------------------------------------------------------
    Sub Correct_width2(ByRef SmallLabel As Label)
        ' LbLAutoSize measures text: its width after taking a label's text decides the width
        ' needed. The label only ever widens, and LbLAutoSize gets its old text back only when
        ' widening happens.
        Dim sOldText As String = LbLAutoSize.Text
        LbLAutoSize.Text = SmallLabel.Text
        If LbLAutoSize.Width > SmallLabel.Width Then
            SmallLabel.Width = LbLAutoSize.Width
            LbLAutoSize.Text = sOldText
        End If
    End Sub


    '---------------------------------------------------------------------------
    Private Sub btnLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLang.Click
        Dim LocationCursore As Point

        LocationCursore.X = 1
        LocationCursore.Y = 1
        ' Opens the language menu at point (1,1) relative to the button.
        CMLang.Show(btnLang, LocationCursore)

    End Sub

    '-------------------------------------------------
    Sub Do_Align2()
        Dim right As Integer
        LbLAutoSize.Text = LbLCalibrationNameD.Text
        ' Keeps the value label's right edge fixed while resizing it to the measured width, and
        ' the caption fills up to it. Example: Left 200 and Width 100 give a right edge of 300. A
        ' measured width of 60 moves Left to 240, and a caption at 10 becomes 230 wide.
        right = LbLCalibrationNameD.Left + LbLCalibrationNameD.Width
        LbLCalibrationNameD.Width = LbLAutoSize.Width
        LbLCalibrationNameD.Left = right - LbLCalibrationNameD.Width
        LbLCalibrationName.Width = LbLCalibrationNameD.Left - LbLCalibrationName.Left
        LbLCalibrationName.BackColor = Color.White
        LbLCalibrationNameD.BackColor = Color.White

    End Sub

    '#######################################################################
    Sub Do_1_Align(ByVal Frame As GroupBox, ByVal caption As Label, _
    ByVal Value As Label, ByVal VisibleTF As Boolean)
        '#######################################################################
        Dim tmpRight As Integer

        ' Measures the value text before layout. The right edge stored on the next line is
        ' replaced at the one after it.
        LbLAutoSize.Text = Value.Text
        tmpRight = Value.Left + Value.Width

        caption.Top = LbLTop
        ' Lays out one caption/value row with a 5% margin on each side, with the value
        ' right-aligned. For a frame 400 wide, the caption starts at 20, and a value 50 wide sits
        ' at 330, leaving the caption 310 wide.
        caption.Left = CType(0.05 * Frame.Width, Integer)
        tmpRight = Frame.Width - caption.Left
        caption.Height = LbLH
        Value.Top = caption.Top
        Value.Height = caption.Height

        Value.Width = LbLAutoSize.Width
        Value.Left = tmpRight - Value.Width
        caption.Width = Value.Left - caption.Left
        caption.BackColor = SystemColors.Control
        Value.BackColor = SystemColors.Control
        Dim stemp As String = New String("."c, 80)
        ' Appends 80 dots to the caption on each call, filling the space up to the value.
        caption.Text = caption.Text & stemp
        caption.Visible = VisibleTF
        Value.Visible = VisibleTF

        caption.Refresh()
        Value.Refresh()

        ' Moves the next row down by one and a half label heights, so with LbLH 20 the next row
        ' starts 30 lower.
        LbLTop = CType(LbLTop + 1.5 * LbLH, Integer)

    End Sub

#End Region

End Class

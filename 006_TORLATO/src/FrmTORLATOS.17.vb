' Sends the filling-mode parameters from this form to the board and tracks which edited controls
' differ from the values last read. SaveToBoard_FILL_Parameters writes each field through helpers
' keyed by a command prefix. It writes checkbox flags directly with Write_LCIC_WIM when they
' differ from the stored value or when Save_all_parameters_Flag2 is set, then reloads the
' parameters. Change handlers validate text boxes against min/max bounds, mark changed checkboxes
' light gray and call Are_data_changed, which scans the control collections built by the
' Create_Coll routines to enable the save buttons. Option Strict Off lets later lines assign
' integers to Text and compare loosely typed values.
Option Strict Off
Option Explicit On

Imports SDMan
Imports JalveVex.Win.Widgets

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes in a fixed order: the filling-by setting, then setpoints, index, timeouts, flags and
    ''' limits, then the fast/slow values, and last it reads everything back so the form shows what
    ''' the board now holds.
    ''' </summary>
    Sub SaveToBoard_FILL_Parameters(ByVal General_0__FromLibrary_1 As Integer)
        Dim IntValue1, IntValue2 As Integer
        Dim OutStr As String

        ' Runs before any of the individual writes below.
        SaveToBoard_Filling_by_Pararm()

        ' Each call passes the box, the stored value it is compared against and the command prefix
        ' ending in vbCr, and the helper decides from these whether to send.
        If_fParam_is_New_Then_Save_to_Board(txtSetpoint1, f_Setpoint1, "W1101" & vbCr)
        If_fParam_is_New_Then_Save_to_Board(txtSetpoint2, f_Setpoint2, "W1102" & vbCr)
        If_fParam_is_New_Then_Save_to_Board(txtSetpoint3, f_Setpoint3, "W1103" & vbCr)

        ' The combo box text is copied into the scratch box txtWork so the box-based helper on the
        ' next lines can be reused for the setpoint index; CInt throws if that text is not
        ' numeric.
        txtWork.Text = cbxSetPointIndex.Text
        ' Green flags the combo box when the chosen index differs from the stored one.
        If i_Setpoint_Index <> CInt(txtWork.Text) Then cbxSetPointIndex.BackColor = Color.Green

        If_Param_is_New_Then_Save_to_Board(txtWork, i_Setpoint_Index, "W1096" & vbCr)

        'txtSlowSpeedAmount
        If_fParam_is_New_Then_Save_to_Board(txtSlowSpeedAmount, f_SlowSpeedAmount, "W1091" & vbCr)

        ' Both branches compute f_Fill_Timeout_sec the same way, from milliseconds to seconds.
        ' From version 1.045 the seconds box is also refreshed from txtFill_Timeout, so 2500
        ' becomes "2.5" before the helper reads it.
        If fCard_version < 1.045 Then
            f_Fill_Timeout_sec = 0.001 * f_Fill_Timeout
        Else
            txtFill_Timeout_sec.Text = CStr(0.001 * CDbl(txtFill_Timeout.Text))
            f_Fill_Timeout_sec = 0.001 * f_Fill_Timeout
        End If
        If_fParam_is_New_Then_Save_to_Board(txtFill_Timeout_sec, f_Fill_Timeout_sec, "W1087" & vbCr)

        'ChkAutoCorrection
        If ChkAutoCorrection.ForeColor.Equals(Color.Red) Then
            ' A red foreground gives -1, which never equals 0 or 1, so the flag is always written.
            IntValue2 = -1
        Else
            IntValue2 = txt_AutoCorrection
        End If

        ' Only CheckState 1 (checked) counts as on; the indeterminate state is sent as 0.
        If ChkAutoCorrection.CheckState = 1 Then
            IntValue1 = 1
        Else
            IntValue1 = 0
        End If

        ' The flag is sent as a single digit after the command prefix, only when it differs from
        ' the stored value or a save-all is requested.
        If IntValue1 <> IntValue2 Or Save_all_parameters_Flag2 Then
            Call Write_LCIC_WIM("W1083" & vbCr & IntValue1.ToString("0") & vbCr, LBLWork, "0", OutStr)
            ' Blocks the UI thread for 200 ms after each direct write before the next command is
            ' issued.
            Threading.Thread.Sleep(200)
        End If

        'chkSplitted_1st_Batch
        If chkSplitted_1st_Batch.ForeColor.Equals(Color.Red) Then
            IntValue2 = -1
        Else
            IntValue2 = txt_Splitted1stBatch
        End If

        If chkSplitted_1st_Batch.CheckState = 1 Then
            IntValue1 = 1
        Else
            IntValue1 = 0
        End If

        If (IntValue1 <> IntValue2) Or Save_all_parameters_Flag2 Then
            ' The green highlight is set before the write and replaced with the FraWgt_time
            ' background after the pause.
            chkSplitted_1st_Batch.BackColor = Color.Green
            Call Write_LCIC_WIM("W1117" & vbCr & IntValue1.ToString("0") & vbCr, LBLWork, "0", OutStr)
            Threading.Thread.Sleep(200)
            chkSplitted_1st_Batch.BackColor = FraWgt_time.BackColor
        End If

        'txtBufferSize
        If_fParam_is_New_Then_Save_to_Board(txtBufferSize, f_BufferSize, "W1088" & vbCr)

        'ChkAutoTare
        If ChkAutoTare.ForeColor.Equals(Color.Red) Then
            ' Same red-foreground rule as above: -1 forces the auto-tare flag to be written.
            IntValue2 = -1
        Else
            IntValue2 = txt_AutoTareAct_Fill
        End If

        If (ChkAutoTare.CheckState = 1) Then
            IntValue1 = 1
        Else
            IntValue1 = 0
        End If

        If IntValue1 <> IntValue2 Or Save_all_parameters_Flag2 Then
            ChkAutoTare.BackColor = Color.Green
            Call Write_LCIC_WIM("W1084" & vbCr & IntValue1.ToString("0") & vbCr, LBLWork, "0", OutStr)
            Threading.Thread.Sleep(200)
        End If

        'txtTareHiLimit
        If_fParam_is_New_Then_Save_to_Board(txtTareHiLimit, f_TareHiLimit, "W1086" & vbCr)
        'txtTareLoLimit
        If_fParam_is_New_Then_Save_to_Board(txtTareLoLimit, f_TareLoLimit, "W1085" & vbCr)
        'txtStartFromNumber
        If_fParam_is_New_Then_Save_to_Board(txtStartFromNumber, f_StartFromNumber, "W1094" & vbCr)
        'f_LimitinProcent
        If_fParam_is_New_Then_Save_to_Board(txtHiLimit, f_Limit_in_procent, "W1097" & vbCr)

        'txtWeightInterval
        If_fParam_is_New_Then_Save_to_Board(txtWeightInterval, f_WeightInterval, "W1098" & vbCr)

        'txtDeltaTime_ms
        If_fParam_is_New_Then_Save_to_Board(txtDeltaTime_ms, f_DeltaTime, "W1099" & vbCr)

        'txtStabilizationTimeout
        If_fParam_is_New_Then_Save_to_Board(txtStabilizationTimeout, f_StabilizationTimeout, "W1100" & vbCr)

        'ChkLazyFillingActive
        If ChkLazyFillingActive.ForeColor.Equals(Color.Red) Then
            ' Same rule for the lazy-filling flag.
            IntValue2 = -1
        Else
            IntValue2 = txt_LazyTareAct_Fill
        End If

        If ChkLazyFillingActive.CheckState = 1 Then
            IntValue1 = 1
        Else
            IntValue1 = 0
        End If

        If (IntValue1 <> IntValue2) Or Save_all_parameters_Flag2 Then
            ChkLazyFillingActive.BackColor = Color.Green
            Call Write_LCIC_WIM("W1095" & vbCr & IntValue1.ToString("0") & vbCr, LBLWork, "0", OutStr)
            Threading.Thread.Sleep(200)
        End If

        '-----------Save Filling Fast_Slow-----------------
        Call SaveToBoard_Filling_Fast_Slow()

        ' Reloads the fill parameters after every write has been issued.
        Call Read_FILL_Parameters()
    End Sub

    'txtBufferSize
    Private Sub txtBufferSize_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBufferSize.TextChanged
        ' Txt_box_Changed gets the sender, the allowed min and max and the stored value it
        ' compares the new text against.
        Call Txt_box_Changed(eventSender, f_BufferSize_Min, f_BufferSize_Max, f_BufferSize)
    End Sub

    'txtSlowSpeedAmount
    Private Sub txtSlowSpeedAmount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSlowSpeedAmount.TextChanged
        ' After validation the setpoint tooltip is rebuilt, as it also is for txtWeightInterval
        ' and txtHiLimit.
        Txt_box_Changed(eventSender, f_SlowSpeedAmount_Min, f_SlowSpeedAmount_Max, f_SlowSpeedAmount)
        Do_Setpoint_toolTip()
    End Sub


    'txtStartFromNumber
    Private Sub txtStartFromNumber_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStartFromNumber.TextChanged
        Call Txt_box_Changed(eventSender, f_StartFromNumber_Min, f_StartFromNumber_Max, f_StartFromNumber)

    End Sub

    'txtTareHiLimit
    Private Sub txtTareHiLimit_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTareHiLimit.TextChanged
        Call Txt_box_Changed(eventSender, f_TareHiLimit_Min, f_TareHiLimit_Max, f_TareHiLimit)
    End Sub

    'txtTareLoLimit
    Private Sub txtTareLoLimit_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTareLoLimit.TextChanged
        Call Txt_box_Changed(eventSender, f_TareLoLimit_Min, f_TareLoLimit_Max, f_TareLoLimit)
    End Sub

    'txtWeightInterval
    Private Sub txtWeightInterval_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWeightInterval.TextChanged
        Call Txt_box_Changed(eventSender, f_WeightInterval_Min, f_WeightInterval_Max, f_WeightInterval)
        Do_Setpoint_toolTip()
    End Sub

    ''' <summary>
    ''' Does nothing until Activated_form_Flag is set, so check changes before then neither mark the
    ''' control nor touch the change flag.
    ''' </summary>
    Private Sub ChkAutoZeroAct__Click()
        If Not Activated_form_Flag Then Exit Sub

        ' The zero limits and time limit boxes are editable only while auto zero is checked.
        If chkAutoZeroAct.CheckState = 1 Then
            txtZeroMin.Enabled = True
            txtZeroMax.Enabled = True
            txtAutoZero_TimeLimit.Enabled = True
            i_AutoZeroAct = 1
        Else
            txtZeroMin.Enabled = False
            txtZeroMax.Enabled = False
            txtAutoZero_TimeLimit.Enabled = False
            i_AutoZeroAct = 0
        End If

        ' A difference from txt_AutoZeroAct turns the box light gray, which Are_data_changed
        ' counts as a pending change. Data1_are_changed_Flag reflects only this latest comparison.
        If i_AutoZeroAct <> txt_AutoZeroAct Then
            chkAutoZeroAct.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            chkAutoZeroAct.BackColor = Me.BackColor
        End If
        Are_data_changed()
    End Sub

    Private Sub chkAutoZeroAct_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAutoZeroAct.Click
        ' A user click renews the parameter-lock password timeout before the state is recomputed.
        ParamLockPW.Update_PW_Timeout()
        Call ChkAutoZeroAct__Click()
        ' Runs after i_AutoZeroAct has been updated, so it sees the new state.
        Call Do_A_Z_LimitationTypeEnamble()
    End Sub

    ''' <summary>
    ''' Switches the stabilization frame caption between the tare-stop and stop texts along with
    ''' i_AutoTareAct_Fill.
    ''' </summary>
    Sub ChkAutoTare__Click()
        If Not Activated_form_Flag Then Exit Sub

        If ChkAutoTare.CheckState = 1 Then
            fraStabilizationCriterion.Text = csStabilizationCriterionTareStop
            i_AutoTareAct_Fill = 1
        Else
            fraStabilizationCriterion.Text = csStabilizationCriterionStop
            i_AutoTareAct_Fill = 0
        End If

        If i_AutoTareAct_Fill <> txt_AutoTareAct_Fill Then
            ChkAutoTare.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkAutoTare.BackColor = Me.BackColor
        End If
        ' Chk_AutoTare__Click runs after the flag and color are set and before the change scan.
        Call Chk_AutoTare__Click()

        Are_data_changed()

    End Sub


    Private Sub ChkAutoTare_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkAutoTare.Click
        ChkAutoTare__Click()
    End Sub


    ''' <summary>
    ''' txtBufferSize is editable only while auto correction is checked.
    ''' </summary>
    Sub ChkAutoCorrection__Click()
        If Not Activated_form_Flag Then Exit Sub

        If ChkAutoCorrection.CheckState = 1 Then
            txtBufferSize.Enabled = True
            i_AutoCorrection = 1
        Else
            i_AutoCorrection = 0
            txtBufferSize.Enabled = False
        End If
        If i_AutoCorrection <> txt_AutoCorrection Then
            ChkAutoCorrection.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkAutoCorrection.BackColor = Me.BackColor
        End If

        Are_data_changed()
    End Sub
    Private Sub ChkAutoCorrection_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkAutoCorrection.Click
        ParamLockPW.Update_PW_Timeout()
        Call ChkAutoCorrection__Click()
    End Sub

    'Index of Fill_by
    Sub _OptFillingBy__1__CheckedChanged()

        ' Do_FillingBy runs before the toggle below, so it sees the previous value of i_FiLL_by.
        Call Do_FillingBy()

        ' Flips between 0 and 1. CheckedChanged on this one button fires both when it is checked
        ' and when it is unchecked, so every switch flips the value once.
        i_FiLL_by = 1 - i_FiLL_by

        ' The start value is kept one higher than i_FiLL_by: with i_FiLL_by_Start = 2 and
        ' i_FiLL_by = 1 both buttons turn light gray, otherwise they take the frame color.
        If i_FiLL_by_Start = i_FiLL_by + 1 Then
            _OptFillingBy_1.BackColor = Color.LightGray
            _OptFillingBy_2.BackColor = Color.LightGray
        Else
            _OptFillingBy_1.BackColor = FraFillingBy.BackColor
            _OptFillingBy_2.BackColor = FraFillingBy.BackColor
        End If

        Call Do_Setpoint_toolTip()
        Are_data_changed()
    End Sub
    Private Sub _OptFillingBy_1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _OptFillingBy_1.CheckedChanged
        ParamLockPW.Update_PW_Timeout()
        Call _OptFillingBy__1__CheckedChanged()
    End Sub

    'Option1_1
    Sub _Option1_1__CheckedChanged()
        ' Same toggle and offset comparison as the filling-by buttons. Do_BackColor4Options then
        ' receives True when i_Option1 is 1.
        i_Option1 = 1 - i_Option1
        If i_Option1_Start = i_Option1 + 1 Then
            _Option1_1.BackColor = Color.LightGray
            _Option1_2.BackColor = Color.LightGray
        Else
            _Option1_1.BackColor = FraFillingBy.BackColor
            _Option1_2.BackColor = FraFillingBy.BackColor
        End If

        Do_BackColor4Options(i_Option1 = 1)

        Are_data_changed()
    End Sub
    Private Sub _Option1_1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Option1_1.CheckedChanged
        ParamLockPW.Update_PW_Timeout()
        Call _Option1_1__CheckedChanged()
    End Sub
    ''' <summary>
    ''' Disables Save, then re-validates only the yellow controls in Coll and returns True when a
    ''' validation message was produced.
    ''' </summary>
    Private Function Are_data_With_Yellow_BC() As Boolean
        Dim ctl As Control
        Dim OldText As String
        Dim iCount As Integer = 0
        Dim ResStr As String = ""

        Do_mm_button_Enabled(btnSaveToBoard, False)


        For Each ctl In Coll
            OldText = ctl.Text
            If ctl.Name = "txtRS485address" Then Continue For

            If ctl.BackColor.Equals(Color.Yellow) Then
                ' Setting "???" and then the old text makes the text change twice, so the
                ' TextChanged validator runs again and rewrites lblErrMessage for this control.
                ctl.Text = "???"
                ctl.Text = OldText
                iCount += 1
                ResStr = lblErrMessage.Text

                ' Brings the matching setpoint index into the combo box. When several setpoints
                ' are yellow, the last one visited wins.
                If ctl.Name = "txtSetpoint2" Then cbxSetPointIndex.Text = 2
                If ctl.Name = "txtSetpoint3" Then cbxSetPointIndex.Text = 3
            End If
        Next ctl
        cbxSetPointIndex.Enabled = True
        If ResStr <> "" Then
            lblErrMessage.Visible = True
            If iCount = 1 Then
                lblErrMessage.Text = ResStr
            Else
                lblErrMessage.Text = CommonMessages.csValue_out_of_range & " (See corresponding tip)"
            End If
            Are_data_With_Yellow_BC = True
        Else
            Are_data_With_Yellow_BC = False
        End If
    End Function

    ''' <summary>
    ''' Unlike the yellow-only check, this re-validates every visible control in Coll except the
    ''' RS485 address, then counts the ones left yellow.
    ''' </summary>
    Private Function Are_data_Invalid() As Boolean
        Dim ctl As Control
        Dim OldText As String
        Dim iCount As Integer = 0
        Dim ResStr As String = ""

        Do_mm_button_Enabled(btnSaveToBoard, False)


        For Each ctl In Coll
            OldText = ctl.Text
            If ctl.Name = "txtRS485address" Then Continue For
            If Not ctl.Visible Then Continue For

            ctl.Text = "???"
            ctl.Text = OldText
            If ctl.BackColor.Equals(Color.Yellow) Then
                iCount = iCount + 1
                ResStr = lblErrMessage.Text
            End If
        Next ctl

        If ResStr <> "" Then
            If iCount = 1 Then
                lblErrMessage.Text = ResStr
            Else
                lblErrMessage.Text = CommonMessages.csValue_out_of_range & " (See corresponding tip)"
            End If
            lblErrMessage.Visible = True
            Are_data_Invalid = True
        Else
            ' Yellow controls that produced no message give the default-value notice, and the
            ' function still returns False.
            If iCount > 0 Then
                lblErrMessage.Text = GlobalConsts.sDefaultValueMessage
                lblErrMessage.Visible = True
            End If
            Are_data_Invalid = False
        End If
    End Function

    ''' <summary>
    ''' Return codes: 0 when the form is hidden, -3 while iFlag_SaveToBoardStarted is 55, -2 when
    ''' another error message is showing, and -1 when changes exist but the password check is not
    ''' passed. Otherwise it returns a bit sum: 1 main form, 2 sensors, 4 analog output, 8 setpoint
    ''' form, 16 output 4. For example, main plus analog output gives 5.
    ''' </summary>
    Public Function Are_data_changed() As Integer
        Dim ctl As Control
        Dim iCount As Integer

        Dim myEx As Exception

        If Not Me.Visible Then Exit Function

        If iFlag_SaveToBoardStarted = 55 Then 'Waiting
            Are_data_changed = -3
            Exit Function
        End If

        If lblErrMessage.Text <> "" Then
            ' The listed messages fall through to the scan; any other non-empty message stops it
            ' with -2.
            If lblErrMessage.Text = GlobalConsts.cData_not_changed Or _
                lblErrMessage.Text = csOperation_completed_successfully Or lblErrMessage.Text = csBoardIsLocked2 _
                Or lblErrMessage.Text = "Communication Error" Then
            Else
                Are_data_changed = -2
                Exit Function
            End If
        End If

        iCount = 0
        Try
            Call Do_mm_button_Enabled(btnSaveToBoard, False)


            ' Each scan stops at the first light-gray or yellow-tagged control and enables the
            ' matching save button.
            For Each ctl In Coll
                If ctl.BackColor.Equals(Color.LightGray) Or ctl.Tag Is "Yellow" Then
                    iCount = iCount + 1
                    ' Once a change is found, a "data not changed" notice is cleared.
                    If lblErrMessage.Text = GlobalConsts.cData_not_changed Then lblErrMessage.Text = ""
                    Call Do_mm_button_Enabled(btnSaveToBoard, True)
                    Exit For
                End If
            Next ctl

            If Not Frm_Sensors Is Nothing Then

                For Each ctl In Frm_Sensors.CollSensor
                    If ctl.BackColor.Equals(Color.LightGray) Or ctl.Tag Is "Yellow" Then
                        iCount = iCount + 2
                        Call Do_mm_button_Enabled(Frm_Sensors.btnSaveToBoard, True)
                        Exit For
                    End If
                Next ctl
            End If
            If bo_Analog_Output_Frm_is_Open Then
                For Each ctl In FrmA_O.Coll_A_O
                    If ctl.BackColor.Equals(Color.LightGray) Or ctl.Tag Is "Yellow" Then
                        iCount = iCount + 4
                        Call Do_mm_button_Enabled(FrmA_O.btnSaveToBoard_AO, True)
                        Exit For
                    End If
                Next ctl
            End If
            If Not SetpointForm Is Nothing Then
                If SetpointForm.Are_data_changed() Then iCount = iCount + 8
            End If
            If Not frm_Output4 Is Nothing Then
                If frm_Output4.Are_data_changed() Then iCount = iCount + 16
            End If

            ' Without the correct parameter-lock password, any detected change is reported as -1.
            If Not ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW Then
                If iCount > 0 Then
                    iCount = -1
                End If
            End If

        Catch ex As Exception
            ' An exception is logged, and the count reached so far is returned.
            myEx = ex
            Call Print_Log_A2D_Wgt("Mod: TORLATO()// Sub: Are_data_changed()// ex.Message" & myEx.Message)
        End Try
        Are_data_changed = iCount
    End Function
    ''' <summary>
    ''' Rebuilds the fill-tab list from scratch. Create_Coll merges it later, so it must run first.
    ''' </summary>
    Public Sub Create_Coll_FILL()
        Coll_FILL = New Collection

        Coll_FILL.Add(txtHiLimit)

        Coll_FILL.Add(txtSetpoint1)
        Coll_FILL.Add(txtSetpoint2)
        Coll_FILL.Add(txtSetpoint3)
        Coll_FILL.Add(cbxSetPointIndex)
        Coll_FILL.Add(txtSetPointIndex)
        Coll_FILL.Add(txtSlowSpeedAmount)

        Coll_FILL.Add(txtStartFromNumber)
        Coll_FILL.Add(txtTareHiLimit)
        Coll_FILL.Add(txtTareLoLimit)
        Coll_FILL.Add(txtDeltaTime_ms)
        Coll_FILL.Add(txtBufferSize)

        Coll_FILL.Add(txtStabilizationTimeout)
        Coll_FILL.Add(txtFill_Timeout)
        Coll_FILL.Add(txtWeightInterval)

        Coll_FILL.Add(txtWim_Timeout)

        Coll_FILL.Add(ChkAutoCorrection)
        Coll_FILL.Add(chkSplitted_1st_Batch) 'W1117
        Coll_FILL.Add(ChkLazyFillingActive)

        Coll_FILL.Add(ChkAutoTare)
        Coll_FILL.Add(chkAutoZeroAct)

        Coll_FILL.Add(ChkGetResultsimmediately)
        Coll_FILL.Add(ChkStartsByReset)

        Coll_FILL.Add(ChkmodeStartsByReSet)
        Coll_FILL.Add(chkCW_modeStartsByReSet)

        Coll_FILL.Add(ChkWithPC)

        Coll_FILL.Add(_OptFillingBy_1)
        Coll_FILL.Add(_Option1_1)
    End Sub

    ''' <summary>
    ''' Rebuilt from scratch. Create_Coll merges it, so it must run first.
    ''' </summary>
    Public Sub Create_Coll_Wim()
        Coll_Wim = New Collection
        Coll_Wim.Add(txtKoeff)
        Coll_Wim.Add(txtMaxSpeed)
        Coll_Wim.Add(txtSpeedCorrectionFactor)
        Coll_Wim.Add(txtThreshold)
        Coll_Wim.Add(txtScaleWidth)
        Coll_Wim.Add(txtTime_Limit_ms)
        Coll_Wim.Add(txtStartNoise)
        Coll_Wim.Add(txtMainReadings)
        Coll_Wim.Add(TxtIntegration)
        Coll_Wim.Add(txtExpectedSpeed) 'W1090

        Coll_Wim.Add(RB_Starts_by_PC)
        Coll_Wim.Add(RB_Starts_Ends_by_input1_on_input2_on)
        Coll_Wim.Add(RB_Starts_Ends_by_input1_on_off)

        'input 3 (speed) - W1089
        Coll_Wim.Add(cbxInput3xStatus)
        Coll_Wim.Add(txtInput3Status)

        'input 4 (DirectionSensor)
        Coll_Wim.Add(cbxInput4Status)
        Coll_Wim.Add(txtInput4Status)

        'WIM Auto zero
        Coll_Wim.Add(txtMaxZeroShift)
        Coll_Wim.Add(txtAllowChangeAZ_Limits)
        Coll_Wim.Add(txtAllowByMZ_ChangeAZLimits)

        'WIM Mode start by reset
        Coll_Wim.Add(ChkWiMmodeStartByReset)

        'add checkbox activate auto start mode
        Coll_Wim.Add(Messages.chkActivateAutoMode_Txt)

    End Sub

    ''' <summary>
    ''' Rebuilt from scratch. Create_Coll merges it, so it must run first.
    ''' </summary>
    Public Sub Create_Coll_Common()
        Coll_Common = New Collection

        Coll_Common.Add(txtDecimator)
        Coll_Common.Add(txtFilter1)
        Coll_Common.Add(txtFilter2)
        Coll_Common.Add(txtZeroMax)
        Coll_Common.Add(txtZeroMin)
        Coll_Common.Add(txtAutoZero_TimeLimit)
        Coll_Common.Add(txtRS485address)

    End Sub
    ''' <summary>
    ''' Appends the controls of the second collection to the first, skipping one named
    ''' "Master_M_Form". The outer Catch swallows any error from the loop, including a second
    ''' collection that is Nothing.
    ''' </summary>
    Sub Merge_2_collections(ByVal CoLL_1st As Collection, ByVal CoLL_2nd As Collection)
        Dim NewCTL As Control
        Dim sName As String
        Try
            For Each NewCTL In CoLL_2nd
                Try
                    sName = NewCTL.Name
                    If sName <> "Master_M_Form" Then
                        CoLL_1st.Add(NewCTL)
                    End If
                Catch ex As Exception
                    Stop
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Coll is the set scanned by the validation and change checks. It holds the common, WIM and
    ''' fill controls in that order, plus the extras added below.
    ''' </summary>
    Public Sub Create_Coll()
        Coll = New Collection
        Merge_2_collections(Coll, Coll_Common)
        Merge_2_collections(Coll, Coll_Wim)
        Merge_2_collections(Coll, Coll_FILL)

        'input 1 (Proximity_Sensor)  - W1112 + ...
        Coll.Add(txtThreshold_In_CW)
        Coll.Add(txtOpticSensorTimeout)
        Coll.Add(ChkOpticSensorInUse)

        'auto start by width
        Coll.Add(txtMinTimeMS_onScale)
        Coll.Add(txtImpactLevel_CW)
        Coll.Add(txtSamplingRate_CW)

        Coll.Add(txtSampleRate)
        Coll.Add(TxtThreshold_In)
        Coll.Add(TxtThreshold_Out)
        Coll.Add(txtRangeSize)
        Coll.Add(TxtStabilizationTime)
        Coll.Add(txtSortStabilizationTimeout) 'W1125
        Coll.Add(txtStableDeltaWeight)

        Coll.Add(txtAverZeroTime_ms)
        Coll.Add(txtResetInp4Time)
        Coll.Add(txtInput3_ZT_sec)
        Coll.Add(txtRecoveryTimeout)


        ' The input 3 and 4 controls were already added through Coll_Wim. Collection.Add without a
        ' key accepts them again, so the scans visit each of them twice.
        Coll.Add(txtInput3Status)
        Coll.Add(cbxInput3xStatus)

        Coll.Add(txtInput4Status)
        Coll.Add(cbxInput4Status)

    End Sub
    Private Sub txtHiLimit_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHiLimit.TextChanged
        Call Txt_box_Changed(eventSender, f_Limit_in_procent_Min, f_Limit_in_procent_Max, f_Limit_in_procent)
        Do_Setpoint_toolTip()
    End Sub

    ''' <summary>
    ''' Same activation guard and light-gray marking as the other checkbox handlers.
    ''' </summary>
    Private Sub ChkmodeStartsByReSet__Click()
        If Not Activated_form_Flag Then Exit Sub
        If ChkmodeStartsByReSet.CheckState = 1 Then i_CowStartByReSet = 1 Else i_CowStartByReSet = 0
        If i_CowStartByReSet <> txt_CowStartByReSet Then
            ChkmodeStartsByReSet.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkmodeStartsByReSet.BackColor = Me.BackColor
        End If

        ' The fill start-by-reset values are copied from this setting, so both share one value.
        i_Fill_W_StartByReSet = i_CowStartByReSet
        txt_Fill_W_StartByReSet = txt_CowStartByReSet

        Are_data_changed()
    End Sub

    Private Sub ChkmodeStartsByReSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkmodeStartsByReSet.Click
        ChkmodeStartsByReSet__Click()
    End Sub
End Class

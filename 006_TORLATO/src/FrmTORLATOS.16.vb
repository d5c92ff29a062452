' Part of the FrmTORLATOS form. It lays out the WIM parameter panels according to the board's
' firmware version, routes keyboard shortcuts, and tracks the cursor over the port-name group. It
' also loads the filling parameters from the board and writes back changed catch-weight
' parameters. Each board exchange goes through Read_LCIC_WIM, Write_LCIC_WIM or
' Get_Response_From_LCIC, and each corrective write is followed by a 200 ms pause before the next
' command. Set_Gr_WimParam depends on iCard_version_EX and fCard_version already holding the
' connected board's version. Read_FILL_Parameters leaves cached numeric copies (f_*, i_*) that
' later save code compares against.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Partial Public Class FrmTORLATOS
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Switches the parameter area to the WIM layout: it hides the cow and filling groups, then
    ''' sizes and places the WIM groups relative to each other. Controls are then shown or hidden by
    ''' firmware version, so the form's final look depends on iCard_version_EX and fCard_version.
    ''' </summary>
    Private Sub Set_Gr_WimParam()
        GrCowParam.Visible = False
        FraFillingDefinition.Visible = False
        GrParameters.Visible = True
        GrWim_Parameters.Visible = True
        GrWim_Parameters_Flag = True
        GrSpecParam.Visible = True
        GrParameters.Height = Gr_Start_End_Mode.Top + Gr_Start_End_Mode.Height - GrPortName.Top
        GrParameters.Top = GrCurWeight.Top
        GrParameters.Height = Gr_Start_End_Mode.Top + Gr_Start_End_Mode.Height + GrParameters.Top
        GrParameters.Width = GrWim_Parameters.Width + 2 * GrWim_Parameters.Left
        ' The speed correction factor label and box are shown only when the extended version is
        ' 3114 or higher.
        Dim Flag_Speed_Correction_Factor As Boolean = iCard_version_EX >= 3114
        LbLSpeedCorrectionFactor.Visible = Flag_Speed_Correction_Factor
        txtSpeedCorrectionFactor.Visible = Flag_Speed_Correction_Factor
        GrWim_Parameters.Top = 0.12 * GrWim_Parameters.Height
        GrSpecParam.Top = 1.3 * GrWim_Parameters.Height
        ChkmodeStartsByReSet.Visible = False
        GrTimeout.Visible = True
        RB_Starts_by_PC.Visible = True
        RB_Starts_Ends_by_input1_on_input2_on.Visible = True
        RB_Starts_Ends_by_input1_on_off.Visible = True
        GrNewWimParam.Left = 6
        GrWim_Parameters.Left = GrNewWimParam.Left
        GrWim_Parameters.Width = GrNewWimParam.Width
        btnSensors.Top = GrParameters.Height - 1.5 * btnSensors.Height
        GrWim_Parameters.Visible = True
        ' With Option Strict Off the version string is converted back to a number before the
        ' subtraction. For example, 3.10 gives 100 * 0.05 = 5, so the branch below runs, while
        ' 3.00 gives -5 and skips it.
        Dim i_Temp As Integer = 100 * (fCard_version.ToString - 3.05)
        If i_Temp >= 0 Then
            GrSpecParam.Visible = False

            ' Moves the WIM groups into GrParameters, so their Top and Left values are now
            ' measured inside that group.
            GrParameters.Controls.Add(GrWim_Parameters)
            GrParameters.Controls.Add(GrNewWimParam)

            GrNewWimParam.Top = GrSpecParam.Top - 20
            GrWim_Parameters.BackColor = GrNewWimParam.BackColor

            LbLUnitStartNoise.Text = ""
            LbLUnitMainReadings.Text = ""
        End If
        ' The form is widened to fit the parameter group plus a margin of three times the
        ' start/end mode group's left offset.
        Me.Width = GrParameters.Left + GrParameters.Width + 3 * Gr_Start_End_Mode.Left
        Gr_Start_End_Mode.Text = Gr_Start_End_Mode_Txt_unchk
        Do_Align_Bottom(LbLKoeff, txtKoeff)
        InitToolTipInstructions4Wim_mode()
        GrWim_Parameters.Visible = True
        If i_Temp > 3.108 Then

        End If
        ' From version 3115 on, the group grows to just below the input-3 label (its Top plus two
        ' label heights), and the input-3 mode list is filled with the choices 0, 1 and 2,
        ' starting at 0.
        If iCard_version_EX >= 3115 Then
            i_Temp = GrNewWimParam.Height
            i_Temp = LbLInput3Mode.Top + 2 * LbLInput3Mode.Height
            GrNewWimParam.Height = i_Temp

            LbLInput3Mode.Visible = True
            cbxInput3xStatus.Visible = True

            cbxInput3xStatus.Items.Clear()
            cbxInput3xStatus.Items.Add("0")
            cbxInput3xStatus.Items.Add("1")
            cbxInput3xStatus.Items.Add("2")


            cbxInput3xStatus.Text = "0"
            ' From version 3129 on, the same is done for input 4, so the group's height is finally
            ' set by whichever input label is lowest.
            If iCard_version_EX >= 3129 Then
                i_Temp = GrNewWimParam.Height
                i_Temp = LbLInput4Mode.Top + 2 * LbLInput4Mode.Height
                GrNewWimParam.Height = i_Temp

                LbLInput4Mode.Visible = True
                cbxInput4Status.Visible = True

                cbxInput4Status.Items.Clear()
                cbxInput4Status.Items.Add("0")
                cbxInput4Status.Items.Add("1")
                cbxInput4Status.Items.Add("2")

                cbxInput4Status.Text = "0"

            Else
                LbLInput4Mode.Visible = False
                cbxInput4Status.Visible = False

            End If
        Else
            ' Below 3115 the group is cut off at the input-3 label, which hides that row; the
            ' input-4 controls are left as they were.
            GrNewWimParam.Height = LbLInput3Mode.Top
            LbLInput3Mode.Visible = False
            cbxInput3xStatus.Visible = False
        End If

        ' Flag_Version_APPL, set here from version 3116 on, is what Control_KeyUp checks before it
        ' shows "APPL" on Ctrl+Shift.
        Flag_Version_APPL = (iCard_version_EX >= 3116)
        ' Only version 3127 swaps the auto-zero group for a manual-zero group with the same size
        ' and position. The max-zero-shift box is then centred horizontally inside it.
        If iCard_version_EX = 3127 Then
            'set manual zero
            GrAutoZero.Visible = False
            GrManualZero.Visible = True
            GrManualZero.Size = GrAutoZero.Size
            GrManualZero.Location = GrAutoZero.Location
            GrManualZero.Text = "Manual Zero"
            LbLCloseManualZero.Visible = False
            GrMinMaxLimitationType.Visible = False
            LbLMaxZeroShift.Top = 0.3 * GrManualZero.Height
            txtMaxZeroShift.Top = LbLMaxZeroShift.Top + LbLMaxZeroShift.Height
            LbLUnitMaxZeroShift.Top = txtMaxZeroShift.Top
            txtMaxZeroShift.Left = 0.5 * (GrManualZero.Width - txtMaxZeroShift.Width)
            LbLUnitMaxZeroShift.Left = txtMaxZeroShift.Left + txtMaxZeroShift.Width
        End If


    End Sub
    ''' <summary>
    ''' Sends two commands in sequence. Only if the second reply echoes "124816", a carriage return
    ''' and "ok" does it send the high-speed "S" command. If either exchange fails, nothing further
    ''' is sent.
    ''' </summary>
    Public Sub WRITE_Param_FLag_MemTest()
        Dim ki_Read_Timeout As Integer = 25
        Dim sResponse As String
        If Get_Response_From_LCIC("W10298" & vbCr, ki_Read_Timeout, sResponse) Then
            If Get_Response_From_LCIC("124816" & vbCr, ki_Read_Timeout, sResponse) Then
                If sResponse.IndexOf("124816" & vbCr & "ok") >= 0 Then
                    Do_High_Speed_LCIC_WIM_Command("S", sResponse)
                End If
            End If
        Else
        End If

    End Sub
    Private Sub Text_Box_KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = cSR4000_B Then
        End If


    End Sub

    ''' <summary>
    ''' Despite its name, this is called from the form's KeyDown handler. The key cSR4000_B moves
    ''' focus to the save button and stops there, but only while that button is enabled. Escape
    ''' closes the form, and the code below still runs for the same key event.
    ''' </summary>
    Private Sub Control_KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim ThisExcept As System.Exception

        If e.KeyCode = cSR4000_B Then 'B
            If btnSaveToBoard.Enabled Then
                btnSaveToBoard.Focus()
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            Close()

        End If
        ' Ctrl+Shift with cSR800_B takes precedence: when it matches, none of the Ctrl shortcuts
        ' below are checked.
        If e.Control And e.Shift And (e.KeyCode = cSR800_B) Then
            'CTRL+B
            Flag_Allow_Find_Board_Using_AppL = Allow_Find_Board_Using_AppL()
            If Flag_Allow_Find_Board_Using_AppL = True Then
                If Flag_Version_APPL = True Then
                    lblErrMessage.Text = "APPL" & "----"
                    lblErrMessage.Visible = True
                    Flag_Apllication_Send_to_board_Hello = True

                End If
            End If

        Else

            ' Each Ctrl shortcut is matched by its Keys code: 66 B, 73 I, 77 M, 68 D, 81 Q, 80 P,
            ' 76 L, 82 R. Any exception from a handler breaks into an attached debugger and is
            ' then shown in a message box instead of escaping the key event.
            Try
                If e.Control Then
                    If e.KeyCode = 66 Then
                        Do_CTRL_B()
                    End If
                    If e.KeyCode = 73 Then  'CTRL+I
                        Do_CTRL_I()
                    End If

                    If e.KeyCode = 77 Then
                        Do_CTRL_M()
                    End If
                    If e.KeyCode = 68 Then '"D"
                        Menu_SetToDefaultParameters()
                    End If
                    If e.KeyCode = 81 Then '"Q"
                        ' Ctrl+Q brings up the simulator dots table: it is created through the
                        ' button handler the first time, shown again if hidden, and restored if
                        ' minimized.
                        If Allow_Use_BoardTimeWgtSimulator() Then
                            If frm_SimDotsTable Is Nothing Then
                                btnSimDots__Click()
                            Else
                                If Not frm_SimDotsTable.Visible Then
                                    frm_SimDotsTable.Show()
                                Else
                                    If frm_SimDotsTable.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                                        frm_SimDotsTable.WindowState = System.Windows.Forms.FormWindowState.Normal
                                    End If
                                End If

                            End If
                        End If
                    End If
                    If e.KeyCode = 80 Then '"P"-----------------------------------------------------------------------------CTRL+P
                        ' Ctrl+P only raises a flag here; nothing else in this method acts on it.
                        Flag_Show_Password_window_by_CtrL_P = True

                    End If

                    If e.KeyCode = 76 Then 'CTRL+L
                        Do_CTRL_L(btnLang, lblErrMessage)
                    End If

                    If e.KeyCode = 82 Then 'CTRL+R show hidden parameters
                        ShowHideSecretParams()
                    End If

                End If


            Catch ThisExcept
                If Debugger.IsAttached Then Debugger.Break()
                VB.MsgBox(ThisExcept.Message)
            End Try
        End If

    End Sub
    Private Sub FrmTORLATOS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Every key press restarts the parameter-lock password timeout before the key is handled.
        Call ParamLockPW.Update_PW_Timeout()
        Call Control_KeyUp(e)
    End Sub

    Private Sub GrPortName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GrPortName.KeyDown
        Call ParamLockPW.Update_PW_Timeout()


    End Sub

    Private Sub GrPortName_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrPortName.MouseMove
        ' Stores the cursor position in GrPortName's own coordinates. MouseLeave resets it to -1,
        ' which marks the cursor as outside the group.
        Cursor_Xb = e.X
        Cursor_Yb = e.Y
    End Sub

    Private Sub GrPortName_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrPortName.MouseLeave
        Cursor_Xb = -1
        Cursor_Yb = -1
    End Sub

    ''' <summary>
    ''' Reads the filling parameters from the board into the form's controls. Flag parameters with
    ''' invalid values are written back to a valid value, and the cached numeric copies are
    ''' refreshed last. The order matters because the fill-input choice, read first, decides the
    ''' number format used for the setpoints.
    ''' </summary>
    Private Sub Read_FILL_Parameters()
        Dim Msg As String
        Dim ReadStringParam As String
        Dim WriteResponse As String
        Read_LCIC_WIM("R1081" & vbCr, LBLWork, "0", ReadStringParam, "1") : ' Fill Input # for WIM Fill
        If LBLWork.Text = "1" Then
            _OptFillingBy_1.Checked = True
            i_FiLL_by_Start = 1
        Else
            _OptFillingBy_2.Checked = True
            i_FiLL_by_Start = 2
        End If
        ' A red fore colour on LBLWork after the read is taken as the cue to write 2 back to the
        ' fill-input parameter and to set DefaultParamFlag.
        If LBLWork.ForeColor.Equals(Color.Red) Then
            DefaultParamFlag = True
            Write_LCIC_WIM("W1081" & vbCr & "2" & vbCr, LBLWork, "0", WriteResponse)
            Thread.Sleep(200)
        End If
        Call Do_BackColor_ToolTip(_OptFillingBy_1)
        Call Do_BackColor_ToolTip(_OptFillingBy_2)
        Do_FillingBy()
        ' When filling starts by input 2, setpoints are shown as whole numbers ("0"); otherwise
        ' they use the current resolution format.
        If i_FiLL_by_Start = 2 Then
            Msg = "0"
        Else
            Msg = gsCurResolutionFormat
        End If
        Read_LCIC_WIM("R1088" & vbCr, txtBufferSize, "0", ReadStringParam, cD_SORT_RANGE_SIZE)
        Read_LCIC_WIM("R1101" & vbCr, txtSetpoint1, Msg, ReadStringParam, "1000")
        Read_LCIC_WIM("R1102" & vbCr, txtSetpoint2, Msg, ReadStringParam, "2000")
        Read_LCIC_WIM("R1103" & vbCr, txtSetpoint3, Msg, ReadStringParam, "3000")
        Read_LCIC_WIM("R1096" & vbCr, txtWork, "0", ReadStringParam, "1")
        ' The setpoint index goes through the combo box text into the integer and then the text
        ' variable, so all three hold the same value.
        cbxSetPointIndex.Text = txtWork.Text
        i_Setpoint_Index = cbxSetPointIndex.Text
        itxtSetPointIndex = i_Setpoint_Index
        cbxSetPointIndex.BackColor = Color.White
        txtSetPointIndex.BackColor = Color.White
        Read_LCIC_WIM("R1098" & vbCr, txtWeightInterval, "0.00", ReadStringParam, "1")
        Read_LCIC_WIM("R1085" & vbCr, txtTareLoLimit, gsCurResolutionFormat, ReadStringParam, "15")
        Read_LCIC_WIM("R1086" & vbCr, txtTareHiLimit, gsCurResolutionFormat, ReadStringParam, cD_CFT_Speed_CorFacTab)
        Read_LCIC_WIM("R1099" & vbCr, txtDeltaTime_ms, "0", ReadStringParam, "500")
        Read_LCIC_WIM("R1100" & vbCr, txtStabilizationTimeout, "0", ReadStringParam, "1500")
        Read_LCIC_WIM("R1094" & vbCr, txtStartFromNumber, "0", ReadStringParam, "3")
        Read_LCIC_WIM("R1097" & vbCr, txtHiLimit, "0.00", ReadStringParam, cD_SORT_RANGE_SIZE)
        Read_LCIC_WIM("R1091" & vbCr, txtSlowSpeedAmount, "0.00", ReadStringParam, cD_SORT_RANGE_SIZE)
        Read_LCIC_WIM("R1087" & vbCr, txtFill_Timeout_sec, "0.000", ReadStringParam, cD_SORT_RANGE_SIZE)
        ' The board stores the fill timeout in seconds and the form shows milliseconds: 1.5 s
        ' becomes 1500.
        txtFill_Timeout.Text = 1000 * CDbl(txtFill_Timeout_sec.Text)
        txtFill_Timeout.BackColor = Color.White
        '........................................................................
        Read_LCIC_WIM("R1084" & vbCr, LBLWork, "0", ReadStringParam, "1") : ' Auto Tare
        i_AutoTareAct_Fill = LBLWork.Text
        txt_AutoTareAct_Fill = i_AutoTareAct_Fill
        ' Accepts only "0" or "1". Any other reply unchecks the box and writes 0 back to the
        ' board.
        If LBLWork.Text = "1" Then
            ChkAutoTare.CheckState = System.Windows.Forms.CheckState.Checked
            txt_AutoTareAct_Fill = 1
        Else
            ChkAutoTare.CheckState = System.Windows.Forms.CheckState.Unchecked
            txt_AutoTareAct_Fill = 0
            If LBLWork.Text <> "0" Then
                DefaultParamFlag = True
                Write_LCIC_WIM("W1084" & vbCr & "0" & vbCr, LBLWork, "0", WriteResponse)
                Thread.Sleep(200)
            End If
        End If
        Call Do_BackColor_ToolTip(ChkAutoTare)
        Read_LCIC_WIM("R1095" & vbCr, LBLWork, "0", ReadStringParam, "2") ''Lazy Tare
        i_LazyAct_Fill = LBLWork.Text
        txt_LazyTareAct_Fill = i_LazyAct_Fill
        ' Clears DefaultParamFlag here, so only the checks from this point on can leave it set
        ' when the method ends.
        DefaultParamFlag = False
        If LBLWork.Text = "1" Then
            ChkLazyFillingActive.CheckState = System.Windows.Forms.CheckState.Checked
            txt_LazyTareAct_Fill = 1
        Else
            ChkLazyFillingActive.CheckState = System.Windows.Forms.CheckState.Unchecked
            txt_LazyTareAct_Fill = 0
            If LBLWork.Text <> "0" Then
                DefaultParamFlag = True
                Write_LCIC_WIM("W1095" & vbCr & "0" & vbCr, LBLWork, "0", WriteResponse)
                Thread.Sleep(200)
            End If
        End If
        Call Do_BackColor_ToolTip(ChkLazyFillingActive)
        Read_LCIC_WIM("R1117" & vbCr, LBLWork, "0", ReadStringParam, "1") ''Splitted 1st batch
        i_Splitted1stBatch = LBLWork.Text
        txt_Splitted1stBatch = i_Splitted1stBatch
        If LBLWork.Text = "1" Then
            chkSplitted_1st_Batch.CheckState = System.Windows.Forms.CheckState.Checked
            txt_Splitted1stBatch = 1
        Else
            chkSplitted_1st_Batch.CheckState = System.Windows.Forms.CheckState.Unchecked
            txt_Splitted1stBatch = 0
            If LBLWork.Text <> "0" Then
                DefaultParamFlag = True
                Write_LCIC_WIM("W1117" & vbCr & "0" & vbCr, LBLWork, "0", WriteResponse)
                Thread.Sleep(200)
            End If
        End If
        Call Do_BackColor_ToolTip(chkSplitted_1st_Batch)
        Read_LCIC_WIM("R1083" & vbCr, LBLWork, "0", ReadStringParam, "1") ''AutoCorrection
        i_AutoCorrection = LBLWork.Text
        txt_AutoCorrection = i_AutoCorrection
        If LBLWork.Text = "1" Then
            ChkAutoCorrection.CheckState = System.Windows.Forms.CheckState.Checked
            txt_AutoCorrection = 1
        Else
            ChkAutoCorrection.CheckState = System.Windows.Forms.CheckState.Unchecked
            txt_AutoCorrection = 0
            If LBLWork.Text <> "0" Then
                DefaultParamFlag = True
                Write_LCIC_WIM("W1083" & vbCr & "0" & vbCr, LBLWork, "0", WriteResponse)
                Thread.Sleep(200)
            End If
        End If
        Call Do_BackColor_ToolTip(ChkAutoCorrection)
        ' Here the valid values are 1 and 2, not 0 and 1. Anything other than 1 selects option 2,
        ' and anything other than 1 or 2 is rewritten as 2.
        Read_LCIC_WIM("R1082" & vbCr, LBLWork, "0", ReadStringParam, "1") ''Option1
        If LBLWork.Text = "1" Then
            _Option1_1.Checked = True
            i_Option1_Start = 1
        Else
            _Option1_2.Checked = True
            i_Option1_Start = 2
            If LBLWork.Text <> "2" Then
                DefaultParamFlag = True
                Write_LCIC_WIM("W1082" & vbCr & "2" & vbCr, LBLWork, "0", WriteResponse)
                Thread.Sleep(200)
            End If
        End If
        Call Do_BackColor_ToolTip(_Option1_1)
        Call Do_BackColor_ToolTip(_Option1_2)

        Call Do_BackColor4Options(i_Option1_Start = 1)
        ' These conversions need every text box to hold a number in the current culture; CSng
        ' throws on empty or non-numeric text.
        i_Setpoint_Index = CSng(cbxSetPointIndex.Text)
        f_BufferSize = CSng(txtBufferSize.Text)
        f_Setpoint1 = CSng(txtSetpoint1.Text)
        f_Setpoint2 = CSng(txtSetpoint2.Text)
        f_Setpoint3 = CSng(txtSetpoint3.Text)
        f_WeightInterval = CSng(txtWeightInterval.Text)
        f_TareLoLimit = CSng(txtTareLoLimit.Text)
        f_TareHiLimit = CSng(txtTareHiLimit.Text)
        f_DeltaTime = CSng(txtDeltaTime_ms.Text)
        StabilizationCriteriumTimeLimit = f_DeltaTime
        f_StabilizationTimeout = CSng(txtStabilizationTimeout.Text)
        f_Fill_Timeout = CSng(txtFill_Timeout.Text)
        f_StartFromNumber = CSng(txtStartFromNumber.Text)
        f_Limit_in_procent = CSng(txtHiLimit.Text)
        ' Keeps the displayed high limit within [f_Limit_in_procent_Min, f_Limit_in_procent_Max];
        ' f_Limit_in_procent was already read from the text just before this.
        If f_Limit_in_procent > f_Limit_in_procent_Max Then txtHiLimit.Text = f_Limit_in_procent_Max
        If f_Limit_in_procent < f_Limit_in_procent_Min Then txtHiLimit.Text = f_Limit_in_procent_Min
        txtHiLimit.BackColor = Color.White
        f_SlowSpeedAmount = CSng(txtSlowSpeedAmount.Text)
        ' With everything freshly loaded there is nothing to save, so the save button is disabled
        ' and the input boxes are enabled again.
        Call Do_btnSaveToBord_Enabled(False)
        Do_txt_enabled(True)
        Setpoint_toolTip_Flag = True
        Do_Setpoint_toolTip()
        sLibName = "Library Name"
        UnDo()

    End Sub
    ''' <summary>
    ''' Sends only the catch-weight parameters whose text differs from the cached value. The
    ''' optic-sensor flag is handled separately: the checkbox state (1 or 0) is compared with the
    ''' value last read from the board. Everything is then read back, so the form and caches match
    ''' the board again.
    ''' </summary>
    Public Sub SaveToBoard_CATCH_W_Parameters()
        Dim i_Temp As Integer
        Dim Msg As String

        ''.............................................................................
        If_fParam_is_New_Then_Save_to_Board(txtThreshold_In_CW, f_CATCH_W_Threshold_In, "W1071" & vbCr)
        If_fParam_is_New_Then_Save_to_Board(txtOpticSensorTimeout, f_CATCH_W_OpticSensorTimeout, cW_CATCH_W_OpticSensorTimeout)
        If_fParam_is_New_Then_Save_to_Board(txtMinTimeMS_onScale, f_CATCH_W_MinTimeMS_onScale, cW_CATCH_W_MinTimeMS_onScale)
        If_fParam_is_New_Then_Save_to_Board(txtSamplingRate_CW, f_CATCH_W_SamplingRate, "W1073" & vbCr)

        ''''''' ....................... Optic_Sensor In Use
        If ChkOpticSensorInUse.CheckState = System.Windows.Forms.CheckState.Checked Then
            i_Temp = 1
        Else
            i_Temp = 0
        End If
        Dim i_OpticSensorInUse As Integer = iReaD_CATCH_W_OpticSensorInUse
        ' A changed optic-sensor setting is marked in green, written as a single digit, and
        ' followed by a 200 ms pause before the read-back.
        If i_Temp <> i_OpticSensorInUse Then
            ChkOpticSensorInUse.BackColor = Color.Green
            Write_LCIC_WIM(cW_CATCH_W_OpticSensorInUse & i_Temp.ToString("0") & vbCr, LBLWork, "0", Msg)
            Thread.Sleep(200)
        End If
        Read_CATCH_W_Parameters()
    End Sub

End Class

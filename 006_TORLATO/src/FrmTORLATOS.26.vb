' Manages the parameter-lock password on the main configuration form: it reads the lock state from
' the board, asks for a password, counts down the unlocked period on a timer, and enables or
' disables the editable controls to match. Most focus, click and menu-popup handlers here only
' call Update_PW_Timeout, so user activity on parameter fields all passes through that one
' routine. A baud-rate change is confirmed in Check_menu_Baudrate, which stores the chosen menu
' item in BaudRateSender; Do_BaudRateSender and MenuBR_Enabled apply it later. Shared form fields
' such as iStartTimeCurrentPassword, iPARAM_LOCK_Status, Flag_PARAM_LOCK_CORRECT_PW and
' FLag_TMP_Save_Board2 carry the state between these methods. The file also checks whether a
' library file may be written, and it opens and fills the simulation-dots and correction-factor
' table windows.
Imports SDMan
Imports System.IO.StringWriter
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Shows the seconds left in the unlocked-password period, based on iCurrentPasswordTimeout and
  ''' the tick count saved when the password was accepted.
  ''' </summary>
  Private Sub TimerPasswordTimeout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPasswordTimeout.Tick
    ' A start time of 0 means no password period is running; Show__Password__Form sets 0 when the
    ' dialog is not confirmed.
    If iStartTimeCurrentPassword = 0 Then
    Else
      ' Remaining milliseconds are scaled to seconds and implicitly rounded into an Integer.
      ' Example: a 60000 ms timeout with 12500 ms elapsed gives 47500 × 0.001 = 47.5, which rounds
      ' to 48.
      Dim dTimeout_s As Integer = 0.001 * (iCurrentPasswordTimeout - (GetTickCount() - iStartTimeCurrentPassword))
      ' Once the period has expired, the displayed value is held at 0 and Flag_Msg_NO is raised.
      ' Moving the start time forward by 1000 ms makes the next tick compute a remaining value one
      ' second larger than it would otherwise.
      If dTimeout_s < 0 Then
        iStartTimeCurrentPassword += 1000
        dTimeout_s = 0
        Flag_Msg_NO = True
      End If
      Dim sTimeoutMessage As String = CommonMessages.LbLTimeoutMessage_Text
      ' The message template carries the placeholder XXXXX, which is replaced with the
      ' whole-second count.
      sTimeoutMessage = CommonMessages.LbLTimeoutMessage_Text.Replace("XXXXX", dTimeout_s)
      LbLTimeoutMessage.Text = sTimeoutMessage
      ' Moves the label one pixel right when its Left is even and one pixel left when it is odd,
      ' so the label shifts back and forth by a pixel on each tick.
      If LbLTimeoutMessage.Left Mod 2 = 0 Then
        LbLTimeoutMessage.Left += 1
      Else
        LbLTimeoutMessage.Left -= 1
      End If
    End If
  End Sub

  Private Sub MenuTools_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuTools.Popup
    Update_PW_Timeout()
  End Sub

  Private Sub MenuSelectBaudRate_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSelectBaudRate.Popup
    Update_PW_Timeout()
  End Sub

  Private Sub txtAutoZero_TimeLimit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAutoZero_TimeLimit.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub MenuSamplingRate_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSamplingRate.Popup
    Update_PW_Timeout()
  End Sub

  Private Sub Menu_USB_port_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_USB_port.Popup
    ' Records which port menu was opened last ("USB" here, "SCI" for the SCI menu) before the
    ' shared timeout call.
    Flag_Sampling_Rate = "USB"
    Update_PW_Timeout()
  End Sub

  Private Sub Menu_SCI_port_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_SCI_port.Popup
    Flag_Sampling_Rate = "SCI"
    Update_PW_Timeout()
  End Sub

  Private Sub MenuSetpoints_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSetpoints.Popup
    Update_PW_Timeout()
  End Sub

  Private Sub txtZeroMin_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZeroMin.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtZeroMax_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZeroMax.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtThreshold_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtThreshold.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtStartNoise_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartNoise.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtWim_Timeout_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWim_Timeout.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtSpeedCorrectionFactor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpeedCorrectionFactor.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtScaleWidth_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScaleWidth.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtMaxSpeed_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxSpeed.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub TxtIntegration_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtIntegration.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtKoeff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKoeff.Click
    Update_PW_Timeout()
  End Sub

  Private Sub txtAverZeroTime_ms_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAverZeroTime_ms.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtDecimator_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDecimator.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtFilter1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter1.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtFilter2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter2.Click
    Update_PW_Timeout()
  End Sub

  Private Sub txtInput3_ZT_sec_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput3_ZT_sec.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtRecoveryTimeout_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRecoveryTimeout.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtResetInp4Time_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtResetInp4Time.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtExpectedSpeed_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExpectedSpeed.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtTime_Limit_ms_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTime_Limit_ms.TextChanged
    ' Passes the edited box, its allowed minimum and maximum, and the field that receives the
    ' value to the shared Txt_box_Changed validator.
    Txt_box_Changed(sender, cMin_Start_WgtAuto_Timeout_ms, cMax_Start_WgtAuto_Timeout_ms, fStart_WgtAuto_Timeout_ms)
  End Sub

  Private Sub txtTime_Limit_ms_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTime_Limit_ms.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtMainReadings_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMainReadings.GotFocus
    Update_PW_Timeout()
  End Sub

  ''' <summary>
  ''' One-shot timer: it switches itself off on the first tick.
  ''' </summary>
  Private Sub TimerMenu_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMenu.Tick
    TimerMenu.Enabled = False
  End Sub

  ''' <summary>
  ''' Confirms a baud-rate menu choice and remembers it in BaudRateSender; the rate is not applied
  ''' here.
  ''' </summary>
  Private Sub Check_menu_Baudrate(ByVal sender)
    Dim dr As DialogResult
    Me.Refresh()
    Update_PW_Timeout()
    ' A pending default-rate selection skips the confirmation once. The flag is cleared so that
    ' later choices are asked about again.
    If Flag_Default_baudrate Then
      dr = vbYes
      Flag_Default_baudrate = False
    Else
      Dim sNewBaudRate_Warning As String = sNewBaudRate_WarningLeft + " " + sNewBaudRate_WarningRight
      ' The warning text has the placeholder XXXXX, which is replaced by the clicked menu item's
      ' caption. The default button is No, so pressing Enter declines the change.
      sNewBaudRate_Warning = sNewBaudRate_Warning.Replace("XXXXX", sender.Text)
      dr = MessageBox.Show(sNewBaudRate_Warning, _
                                 cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, _
                                 MessageBoxDefaultButton.Button2)
      Update_PW_Timeout()
    End If
    Me.Refresh()
    If dr = vbYes Then
      New_baudRate_Flag = True
      ' With a correct password in force, a confirmed change also sets FLag_TMP_Save_Board2, which
      ' Get_Right_To_Save checks later.
      If Flag_PARAM_LOCK_CORRECT_PW Then FLag_TMP_Save_Board2 = True
    Else
      ' On No, BaudRateSender keeps its previous item, so a later Do_BaudRateSender reapplies the
      ' old rate.
      Exit Sub
    End If
    BaudRateSender = sender
  End Sub

  ''' <summary>
  ''' Sets the checked state of all five baud-rate menu items together.
  ''' </summary>
  Sub MenuBR_Checked(ByVal FT As Boolean)
    MenuBR19200.Checked = FT
    MenuBR28800.Checked = FT
    MenuBR38400.Checked = FT
    MenuBR57600.Checked = FT
    MenuBR115200.Checked = FT
  End Sub

  Sub MenuBR_Enabled(ByVal FT As Boolean)
    MenuBR19200.Enabled = FT
    MenuBR28800.Enabled = FT
    MenuBR38400.Enabled = FT
    MenuBR57600.Enabled = FT
    MenuBR115200.Enabled = FT
    ' After enabling all items, the currently selected rate is marked checked and disabled so it
    ' cannot be chosen again. If BaudRateSender is not set, the exception is caught and
    ' Debugger.Break is called instead of rethrowing.
    Try
      BaudRateSender.Checked = True
      BaudRateSender.Enabled = False
    Catch ex As Exception
      System.Diagnostics.Debugger.Break()
    End Try
  End Sub

  ''' <summary>
  ''' Asks the board for its parameter-lock password and decides the lock state from the reply. The
  ''' reply is also kept in sCurrentBoardPassWord.
  ''' </summary>
  Public Sub Get_ParamLock_Status()
    txtNewPassWord_Text = Get_PARAM_LOCK_PW_From_board()
    sCurrentBoardPassWord = txtNewPassWord_Text
    ' An empty reply leaves the lock flags and status exactly as they were.
    If txtNewPassWord_Text = "" Then Exit Sub
    Select Case txtNewPassWord_Text
      ' Either of these two fixed replies opens the parameters without prompting.
      Case "_____", "PATUAH"
        Flag_PARAM_LOCK_CORRECT_PW = True
        iPARAM_LOCK_Status = iPARAM_LOCK_Status_Enum.Open
      ' This reply locks the parameters without showing the password dialog.
      Case "InvalidPassword"
        Flag_PARAM_LOCK_CORRECT_PW = False
        iPARAM_LOCK_Status = iPARAM_LOCK_Status_Enum.NotUnlocked
      ' Any other reply asks the user for the password.
      Case Else
        Show__Password__Form()
        Master_M_Form.Refresh()
    End Select
  End Sub

  ''' <summary>
  ''' Locks everything first (flags cleared, text boxes and the save-to-board button disabled), so a
  ''' cancelled dialog leaves the form locked.
  ''' </summary>
  Public Sub Show__Password__Form()
    Flag_PARAM_LOCK_CORRECT_PW = False
    iPARAM_LOCK_Status = iPARAM_LOCK_Status_Enum.NotUnlocked
    Do_txt_enabled(Flag_PARAM_LOCK_CORRECT_PW)
    Do_btnSaveToBord_Enabled(False)
    Dim dr As DialogResult = Show_Password_Form()
    Select Case dr
      Case DialogResult.OK
        Flag_PARAM_LOCK_CORRECT_PW = True
        ' Saving the tick count starts the countdown that TimerPasswordTimeout_Tick displays.
        iStartTimeCurrentPassword = GetTickCount()
        iPARAM_LOCK_Status = iPARAM_LOCK_Status_Enum.OpenForParameters
        TimerPasswordTimeout.Enabled = True
        lblErrMessage.Text = ""
      Case Else
        Flag_PARAM_LOCK_CORRECT_PW = False
        ' Resetting the start time to 0 makes the timer handler treat the countdown as inactive.
        iStartTimeCurrentPassword = 0
        iPARAM_LOCK_Status = iPARAM_LOCK_Status_Enum.NotUnlocked
        TimerPasswordTimeout.Enabled = False
    End Select
  End Sub

  Private Sub cbxInput3Status_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput3xStatus.SelectedIndexChanged
    ' The combo text is converted with CInt, so text that is not numeric throws here, before any
    ' timeout update.
    Dim iInput3_Param As Integer = CInt(cbxInput3xStatus.Text)
    Update_PW_Timeout()
    ' Values 0 to 2 are copied into txtInput3Status. That raises txtInput3Status_TextChanged,
    ' which range-checks the value and copies its colour back to the combo. Any other value calls
    ' DoStop.
    If iInput3_Param >= 0 And iInput3_Param <= 2 Then
      txtInput3Status.Text = CStr(iInput3_Param)
      Are_data_changed()
    Else
      Call DoStop()
    End If

    Do_Input3_Status_toolTip(iInput3_Param)
  End Sub

  Private Sub txtInput3Status_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput3Status.TextChanged
    Update_PW_Timeout()
    Txt_box_Changed(sender, i_Input3Status_Min, i_Input3Status_Max, i_Input3Status)
    ' The combo takes the text box's back colour, so it shows whatever validity colour
    ' Txt_box_Changed applied.
    cbxInput3xStatus.BackColor = txtInput3Status.BackColor
  End Sub

  ''' <summary>
  ''' Builds the tooltip text for the three input-3 modes. The combo shows only the text for the
  ''' selected mode; the mode label shows all three together.
  ''' </summary>
  Sub Do_Input3_Status_toolTip(ByVal iInput3_Param As Integer)
    Dim sDo_Input3_Status_toolTip, sDo_Input3_Status20000_toolTip As String
    sDo_Input3_Status_toolTip = gToolTip3Text0 + vbLf + vbCr
    Dim sInput3_Status_1Text As String = gToolTipText1a + vbLf + vbCr
    sInput3_Status_1Text += gToolTipText1b + vbLf + vbCr
    Dim sInput3_Status_2Text As String = gToolTipText2a + vbLf + vbCr
    sInput3_Status_2Text += gToolTipText2b + vbLf + vbCr
    sDo_Input3_Status20000_toolTip = sDo_Input3_Status_toolTip + vbLf + vbCr
    sDo_Input3_Status20000_toolTip += sInput3_Status_1Text + vbLf + vbCr
    sDo_Input3_Status20000_toolTip += sInput3_Status_2Text
    Dim SelectedToolTIpText As String
    ' Values other than 0, 1 or 2 match no case, so SelectedToolTIpText is left unassigned.
    Select Case iInput3_Param
      Case 0 : SelectedToolTIpText = sDo_Input3_Status_toolTip
      Case 1 : SelectedToolTIpText = sInput3_Status_1Text
      Case 2 : SelectedToolTIpText = sInput3_Status_2Text
    End Select
    Me.toolTip1.SetToolTip(Me.cbxInput3xStatus, SelectedToolTIpText)
    Me.toolTip1.SetToolTip(Me.LbLInput3Mode, sDo_Input3_Status20000_toolTip)
  End Sub

  Private Sub cbxInput3Status_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput3xStatus.Click
    Update_PW_Timeout()
  End Sub

  Private Sub cbxInput3Status_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput3xStatus.DoubleClick
    Update_PW_Timeout()
  End Sub

  Private Sub cbxInput3Status_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput3xStatus.DropDown
    Update_PW_Timeout()
  End Sub

  Private Sub cbxInput3Status_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput3xStatus.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub cbxInput3Status_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cbxInput3xStatus.DragOver
    Update_PW_Timeout()
  End Sub

  ''' <summary>
  ''' Public so it can run without a click event. It returns immediately until Activated_form_Flag
  ''' is set.
  ''' </summary>
  Public Sub ChkWiMmodeStartByReset___Click()
    If Activated_form_Flag = False Then Exit Sub
    Update_PW_Timeout()
    Show_how_starts_vehicle()
    Me.toolTip_Big.SetToolTip(Me.ChkWiMmodeStartByReset, sTTT_AfterBoardReset_runs)
    ' When the PC-side value differs from the value read from the board, the checkbox turns light
    ' grey and Data1_are_changed_Flag is set. When they match, both are restored.
    If i_WiMStartByReSet_PC <> i_WIMStartByReSet_BRD Then
      ChkWiMmodeStartByReset.BackColor = Color.LightGray
      Data1_are_changed_Flag = True
    Else
      Data1_are_changed_Flag = False
      ChkWiMmodeStartByReset.BackColor = Me.BackColor
    End If
    Are_data_changed()
    Switch_T_Mode_Interface()
  End Sub

  Private Sub ChkWiMmodeStartByReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkWiMmodeStartByReset.Click
    ChkWiMmodeStartByReset___Click()
  End Sub

#Region "Allow_Find_Board_Using_AppL File"
  ''' <summary>
  ''' Returns True only when the first line of Serial_Number.txt, one folder above the current
  ''' working directory, equals a fixed marker text exactly.
  ''' </summary>
  Private Function Allow_Find_Board_Using_AppL() As Boolean
    Dim iFileNum As Integer
    Dim txtBuffer As String
    Dim FileName As String = "..\Serial_Number.txt"
    ' FreeFile supplies an unused file number for the legacy FileOpen/LineInput calls; every exit
    ' path closes it.
    iFileNum = FreeFile()
    If System.IO.File.Exists(FileName) Then
      Try
        FileOpen(iFileNum, FileName, OpenMode.Input, OpenAccess.Default)
        txtBuffer = LineInput(iFileNum)
        If (txtBuffer = "Dana from Contoso") Then
          FileClose(iFileNum)
          Return True
        Else
          FileClose(iFileNum)
          Return False
        End If
      Catch ex As Exception
        FileClose(iFileNum)
        Return False
      End Try
    Else
      Return False
    End If
  End Function

#End Region

  ''' <summary>
  ''' Runs only when FLag_TMP_Save_Board2 was set, for example by a confirmed baud-rate change under
  ''' a correct password.
  ''' </summary>
  Sub Get_Right_To_Save()
    If FLag_TMP_Save_Board2 Then
      ' When FLag_Version_Before_Param_Locked is set, the request is simply cleared and nothing is
      ' sent to the board.
      If FLag_Version_Before_Param_Locked Then
        FLag_TMP_Save_Board2 = False
        Exit Sub
      End If
      If iPARAM_LOCK_Status = iPARAM_LOCK_Status_Enum.OpenForParameters Then
        Dim sError As String
        Dim iDel As Integer
        Dim Flag_Check_loop As Boolean = True
        ' Flag_Check_loop is never cleared, so this loop ends only through Exit Sub on success or
        ' Exit Do after ten failures.
        Do
          Do_High_Speed_LCIC_WIM_Command("{", sError)
          ' Success means the reply in sError contains the "{" command followed by a carriage
          ' return.
          If sError.IndexOf("{" + vbCr) >= 0 Then
            FLag_TMP_Save_Board2 = False
            Exit Sub
          Else
            ' The retry wait grows with each failure: Delay(10), Delay(20) and so on up to
            ' Delay(90). The tenth failure shows a restart message and calls Do_End_Application
            ' instead of waiting again.
            iDel += 1
            If iDel >= 10 Then
              MessageBox.Show(PleaseRestartTheBoard, sCOMMproblem1, MessageBoxButtons.OK)
              Do_End_Application()
              Exit Do
            Else
              Delay(iDel * 10)
            End If
          End If
        Loop While Flag_Check_loop
      End If
    End If
  End Sub

  ''' <summary>
  ''' One-shot success notice: it shows the message, starts its display clock, and clears the
  ''' request flag so it is not shown again.
  ''' </summary>
  Sub Operation_completed_successfully()
    If Flag_Default_paparm_Operation_completed_successfully = True Then
      lblErrMessage.Text = csOperation_completed_successfully
      lblErrMessage.Visible = True
      lblErrMessage.Refresh()
      ' Sets the display duration, which TemporaryErrMsg compares against when the message is
      ' later cleared.
      ErrMessageDuration_ms = cSR10000
      ErrMessageStartTime = GetTickCount()
      Flag_Default_paparm_Operation_completed_successfully = False
    End If
  End Sub

  ''' <summary>
  ''' Hides the message once more than Duration_ms has passed since ErrMessageStartTime. A start
  ''' time of 0 means no timed message is showing.
  ''' </summary>
  Sub TemporaryErrMsg(ByVal Duration_ms As Integer)
    If ErrMessageStartTime <> 0 Then
      If GetTickCount() - ErrMessageStartTime > Duration_ms Then
        lblErrMessage.Text = ""
        lblErrMessage.Visible = False
        ErrMessageStartTime = 0
      End If
    End If
  End Sub

  ''' <summary>
  ''' Offers the password dialog only while parameters are locked, and unlocks the controls only if
  ''' the dialog leads to OpenForParameters.
  ''' </summary>
  Sub Show_Password_window_by_CtrL_P()
    If iPARAM_LOCK_Status = iPARAM_LOCK_Status_Enum.NotUnlocked Then
      Show__Password__Form()
      If iPARAM_LOCK_Status = iPARAM_LOCK_Status_Enum.OpenForParameters Then
        Lock_OR_Unlock_parameters(True)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Builds a bit mask from the forms that hold an invalid-parameter control: 1 for this form, 2
  ''' for the analog-output form, 4 for the setpoint form. Each control found is re-enabled.
  ''' </summary>
  Sub Lock_OR_Unlock_parameters_old(ByVal FT As Boolean)
    Dim iLock_OR_Unlock_parameters As Integer = 0
    If Ctrl_InvalidParamControl Is Nothing Then

    Else
      Ctrl_InvalidParamControl.Enabled = True
      iLock_OR_Unlock_parameters += 1
    End If
    If bo_Analog_Output_Frm_is_Open Then
      If FrmA_O.Ctrl_InvalidParamControl_AO Is Nothing Then
      Else
        FrmA_O.Ctrl_InvalidParamControl_AO.Enabled = True
        iLock_OR_Unlock_parameters += 2
      End If
    Else
    End If
    If SetpointForm Is Nothing Then
    Else
      If SetpointForm.Ctrl_InvalidParamControl_SP Is Nothing Then
      Else
        SetpointForm.Ctrl_InvalidParamControl_SP.Enabled = True
        iLock_OR_Unlock_parameters += 4
      End If
    End If
    ' Only a mask of 0 applies FT to the text boxes of every open form; a single bit re-enables
    ' just that form. Combined masks such as 5 (this form and the setpoint form) match no case, so
    ' only the per-control enabling above takes effect.
    Select Case iLock_OR_Unlock_parameters
      Case 0
        Do_txt_enabled(FT)
        If bo_Analog_Output_Frm_is_Open Then FrmA_O.Do_txt_enabled(FT)
        If SetpointForm Is Nothing Then
        Else
          SetpointForm.Do_txt_enabled(FT)
        End If

      Case 1
        Me.Enabled = True

      Case 2
        Me.Enabled = True
        FrmA_O.Enabled = True
        FrmA_O.Ctrl_InvalidParamControl_AO.Enabled = True

      Case 4
        Me.Enabled = True
        SetpointForm.Ctrl_InvalidParamControl_SP.Enabled = True
        SetpointForm.Enabled = True
    End Select
  End Sub

  ''' <summary>
  ''' Current entry point; it delegates unchanged to Lock_OR_Unlock_parameters_old.
  ''' </summary>
  Sub Lock_OR_Unlock_parameters(ByVal FT As Boolean)
    Lock_OR_Unlock_parameters_old(FT)
  End Sub

  Private Sub txtTareLoLimit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTareLoLimit.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtTareHiLimit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTareHiLimit.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtStartFromNumber_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartFromNumber.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub ChkAutoTare_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAutoTare.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub chkSplitted_1st_Batch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSplitted_1st_Batch.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtBufferSize_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBufferSize.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtDeltaTime_ms_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDeltaTime_ms.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtFill_Timeout_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFill_Timeout.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtFill_Timeout_sec_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFill_Timeout_sec.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtSetpoint1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetpoint1.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtSetpoint2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetpoint2.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtSetpoint3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetpoint3.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub TxtStabilizationTime_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtStabilizationTime.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtStabilizationTimeout_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStabilizationTimeout.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtStableDeltaWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStableDeltaWeight.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtSlowSpeedAmount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSlowSpeedAmount.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub ChkLazyFillingActive_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkLazyFillingActive.GotFocus
    Update_PW_Timeout()
  End Sub

  Private Sub txtHiLimit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHiLimit.GotFocus
    Update_PW_Timeout()
  End Sub

  ''' <summary>
  ''' Returns the full library path when it may be written, "" when saving to the library is not
  ''' checked, "-ex3" when the user declines to overwrite, "-ex1" on VB error 75 (path/file access)
  ''' and "-ex2" on any other error.
  ''' </summary>
  Function Is_Lib_File_Free() As String
    Is_Lib_File_Free = ""
    If ChkSave2Library.CheckState <> CheckState.Checked Then Exit Function
    Dim sFull_File_name As String
    Dim dr As DialogResult
    Try
      ' Library_File_name and sFull_Library_File_name are updated as side effects whichever result
      ' is returned.
      Library_File_name = txtLibName.Text + ".Lbr"
      If Directory.Exists(Full_Library_Dir_name) = False Then Directory.CreateDirectory(Full_Library_Dir_name)
      sFull_File_name = Full_Library_Dir_name + "\" + Library_File_name
      sFull_Library_File_name = sFull_File_name
      If System.IO.File.Exists(sFull_File_name) Then
        Dim Info As FileAttributes = System.IO.File.GetAttributes(sFull_File_name)
        ' A read-only file has its attributes reset to Normal before the user is asked, so the
        ' attribute stays cleared even if the user declines.
        If (Info And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
          System.IO.File.SetAttributes(sFull_File_name, System.IO.FileAttributes.Normal)
        End If
        ' The file number is closed before use, then the file is opened and its first line read as
        ' a check that it can be accessed. A failure here falls into the outer Catch.
        Dim iFreeFile1 As Integer = FreeFile()
        FileClose(iFreeFile1)
        FileOpen(iFreeFile1, sFull_File_name, OpenMode.Input, OpenAccess.Default)
        Dim Space_Str As String = ""
        Try
          Space_Str = LineInput(iFreeFile1)
        Finally
          FileClose(iFreeFile1)
        End Try
        Update_PW_Timeout()
        dr = MessageBox.Show("This Library File already exists" + vbCr + _
                             "Do you want to replace it?", cAttention, MessageBoxButtons.YesNo, _
                             MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        Update_PW_Timeout()
        If frm_Output4 Is Nothing Then
        Else
          ' If the output window exists, it is flagged to come back to the front after the message
          ' box.
          Flag_frm_Output4_BringToFront = True
        End If
        If dr = vbYes Then
          Is_Lib_File_Free = sFull_File_name
        Else
          Is_Lib_File_Free = "-ex3"
          Exit Function
        End If
      Else
        Is_Lib_File_Free = sFull_File_name
      End If

    Catch ex As Exception
      Dim iErr As Integer = Err.Number
      Dim sErrDescription As String = Err.Description
      If iErr = 75 Then
        Is_Lib_File_Free = "-ex1"
      Else
        Is_Lib_File_Free = "-ex2"
      End If
    End Try
  End Function

  Sub Do_BaudRateSender()
    ' The baud-rate label is updated only when the short port name does not contain "USB".
    If Me.LbLShortPortName.Text.IndexOf("USB") < 0 Then Me.LbLBaudRate.Text = BaudRateSender.Text
    ' The menu caption is implicitly converted to the numeric rate, so captions must hold digits
    ' only.
    iNewBaudRate = BaudRateSender.Text
    ' Unchecks and enables every rate, then marks the chosen item checked and disabled.
    MenuBR_Checked(False)
    MenuBR_Enabled(True)
    BaudRateSender.Checked = True
    BaudRateSender.Enabled = False
  End Sub

  Sub Show_SimDotsTable()
    Try
      ' The button stays disabled while the window is open, so a second window cannot be created
      ' from it.
      btnSimDots.Enabled = False
      frm_SimDotsTable = New frmSimDotsTable
      frm_SimDotsTable.Show()
      Show_SimDotsTable_with_Lang()
      frm_SimDotsTable.SaveSimDots_table_to_File("R")
      ' When permanently locked, every top-level control of the table window is disabled; nested
      ' controls become unusable through their disabled parent.
      If Flag_Locked_Forever Then
        For Each ctrl As Control In frm_SimDotsTable.Controls
          ctrl.Enabled = False
        Next
      End If
    Catch ex As Exception
      System.Diagnostics.Debugger.Break()
    End Try
  End Sub

  Sub Show_CorrFactorTable()
    Try
      ' The table's maximum speed defaults to cMinSamplingRate and is replaced by the max-speed
      ' box value only when IsNumeric2 accepts it.
      fSpeed_CorFacTab_Max = cMinSamplingRate
      If IsNumeric2(txtMaxSpeed.Text) Then fSpeed_CorFacTab_Max = txtMaxSpeed.Text
      frm_CorrFactorTable2 = New frmCorrFactorTable
      frm_CorrFactorTable2.Show()
      Show_CorrFactorTable_with_Lang()
      btnWeightCorrFactor.Enabled = False
      If Flag_Locked_Forever Then
        For Each ctrl As Control In frm_CorrFactorTable2.Controls
          ctrl.Enabled = False
        Next
      End If
    Catch ex As Exception
      System.Diagnostics.Debugger.Break()
    End Try
  End Sub

  Sub Read_SimDotsTableAll()
    Dim bo_Frm_SimDotsTable_is_not_Open As Boolean
    Dim sTooltipText1, sTooltipText1_1 As String
    Dim sTooltipText1_2 As String
    ' Checked before the read, so the open table window is updated only if it already exists.
    bo_Frm_SimDotsTable_is_not_Open = (frm_SimDotsTable Is Nothing)
    Try
      ' Reads board item 819 through txtWork into i_SDT_TableSize, which is also copied to
      ' iSDT_SIZE.
      Read_LCIC_WIM_TXTBOX(819, txtWork, i_SDT_TableSize, "0", "0")
      iSDT_SIZE = i_SDT_TableSize
      sTooltipText1 = ""
      If bo_Frm_SimDotsTable_is_not_Open = False Then
        frm_SimDotsTable.txtTableSize.Text = i_SDT_TableSize
        ' The open window's size box takes txtWork's colour, so it shows the same state as the
        ' read.
        frm_SimDotsTable.txtTableSize.BackColor = txtWork.BackColor
      End If
      sTooltipText1_2 = ""
      ' Only sizes from 1 to 20 load the table rows and put the size into the tooltip. Example: a
      ' size of 5 reads rows 1 to 5. A size of 0 or 25 reads no rows and shows the alternative
      ' tooltip.
      If i_SDT_TableSize > 0 And _
             i_SDT_TableSize <= 20 Then
        sTooltipText1_2 = TipWgtCorrFactor2a.Replace("XXXXX", i_SDT_TableSize)
        Read_SimDotsTable(1, iSDT_SIZE)
      Else
        sTooltipText1_2 = TipWgtCorrFactor2b
      End If
      sTooltipText1_1 = TipWgtCorrFactor1 + vbLf + vbCr
      sTooltipText1_1 = sTooltipText1_1 + sTooltipText1_2
      toolTip1.SetToolTip(Me.btnSimDots, sTooltipText1_1)
    Catch ex As Exception
      System.Diagnostics.Debugger.Break()
    End Try
  End Sub

End Class

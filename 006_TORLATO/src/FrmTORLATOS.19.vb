' Resets the board and reconnects at a new baud rate, and moves the four outputs' mode and
' setpoint values between the board and a setpoints form. It also mirrors the board's output
' status onto switch widgets, reads and validates the RS-485 address, and switches which of three
' setpoint boxes is shown. SaveToBoard_Setpoint_parameters writes each value, then calls
' Read_Setpoint_parameters to reload the board's values into the form, then calls Do_Board_Reset
' at the current baud rate. Several methods share the OUTSTR array (outputs 1 to 4), the setpoints
' form's progress bar and the ready flags. Do_Outputs reads the status string and
' Show_Outputs_Status compares it with the widgets' state from Get_ImsSwitch_Status.
#Region " Imports "

Imports JalveVex.Win.Widgets
Imports IMSSwitch

#End Region

Partial Public Class FrmTORLATOS : Inherits Form


    '------------------------------------------------------------------------

    '-------------------------------------------------------------

    '------------------------------------------------------------------------
    '------------------------------------------------------------------------

    ''------------------------------------------------------------------------

    '------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------'

#Region "Do_Board_Reset"
    '--------------------------------------------------------------------------------------------'
    Private Sub Do_Board_Reset(ByVal NewBaudRate As Int32)
        '--------------------------------------------------------------------------------------------'
        Dim bFind As Boolean
        Dim ii As Int32
        Dim s As String = ""

        ' Waits 200 ms before the first command, then reports each stage's result by the baud-rate
        ' label's colour: yellow or blue after "x", red or green after "S".
        System.Threading.Thread.Sleep(200)

        '--------------------------------------------------------------------------------------------'
        ' 'x --> simulates RS-O reset
        '--------------------------------------------------------------------------------------------'
        ProgressBar1.Value = 5
        ProgressBar1.Visible = True
        ProgressBar1.Maximum = 100
        Application.DoEvents()
        '--------------------------------------------------------------------------------------------'
        If Not Do_High_Speed_LCIC_WIM_Command("x", s) Then
            LbLBaudRate.BackColor = Color.Yellow
        Else
            LbLBaudRate.BackColor = Color.Blue
        End If
        LbLBaudRate.Refresh()
        ' Gives the board one second after "x" before the "S" command is sent.
        Delay(1000)
        If Not Do_High_Speed_LCIC_WIM_Command("S", s) Then
            LbLBaudRate.BackColor = Color.Red
            iBaudRateCur = iBaudRateCur
        Else
            LbLBaudRate.BackColor = Color.Green
        End If
        Application.DoEvents()
        '--------------------------------------------------------------------------------------------'
        bFind = False
        lblErrMessage.Visible = True
        lblErrMessage.Text = CommonMessages.csRS485Please_Wait0
        '--------------------------------------------------------------------------------------------'
        For ii = 1 To 110
            Try
                Delay(3)
                Application.DoEvents()
                ProgressBar1.Value = Math.Min(ii, ProgressBar1.Maximum)
                '--------------------------------------------------------------------------------------------'
                If ii > 30 Then
                    If iFirstRS485Address > 0 Then

                        If Not bFind Then
                            iBaudRateCur = NewBaudRate
                            If sShortPortName.IndexOf("USB port COM") < 0 Then
                                If Is_LCIC_Port(m_CommPort.Port) Then
                                    bFind = True
                                End If
                            End If
                        End If

                    End If
                End If

                '--------------------------------------------------------------------------------------------'
                If ii = 40 Then
                    m_CommPort.Close()
                    iBaudRateCur = NewBaudRate
                    For i As Int32 = 0 To 14

                        If Do_High_Speed_LCIC_WIM_Command("x", s) Then
                            If s.IndexOf("ms") >= 0 Then
                            Else
                                Add_to_LogFile("Do_Board_Reset() (True) Exit_counter = " & i)
                            End If
                            Exit For
                        ElseIf i < 14 Then
                            Add_to_LogFile("Do_Board_Reset() (False) Exit_counter = " & (i + 1))
                        End If

                    Next
                End If

            Catch ex As Exception
            End Try
        Next

        ProgressBar1.Value = ProgressBar1.Maximum
        ' update RS485 address
        If iFirstRS485Address <> i_RS485_address Then
            iFirstRS485Address = i_RS485_address  ' iFirstRS485Address in Find_Serial_Board function.
            If Is_LCIC_Port(m_LCICPort) Then   ' RS485 Network address changed 
                lblErrMessage.Visible = True
                lblErrMessage.BackColor = Color.Yellow
                lblErrMessage.Refresh()
                Application.DoEvents()
                Delay(100)
                lblErrMessage.BackColor = Color.White
            Else
                DoStop()
            End If
        End If

        ' Returns the label to the group box colour and hides the progress UI once the reset
        ' sequence is over.
        LbLBaudRate.BackColor = GrCommunication.BackColor

        ProgressBar1.Visible = False
        lblErrMessage.Text = ""
        lblErrMessage.Visible = False
        A2D_WGT_Flag = True
    End Sub

#End Region

    ''' <summary>
    ''' Disables the menu item and refreshes the password timeout before a new setpoints form is
    ''' created and shown.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSetpoints.Click
        '--------------------------------------------------------------------------------------------'
        MenuSetpoints.Enabled = False
        ParamLockPW.Update_PW_Timeout()
        '-------------------- 21.03.2010 ----------------------------------
        SPActive_Flag = False
        '------------------------------------------------------------------
        SetpointForm = New frmSetPoints
        SetpointForm.Show()
        ' The WiM mode controls are shown only for a card version strictly greater than 3121 and
        ' below cSR4000. Read_Setpoint_parameters later sets their visibility again, using a
        ' card-version string comparison instead.
        Dim bFlag_Visible As Boolean = (iCard_version_EX > 3121) And (iCard_version_EX < cSR4000)
        SetpointForm.LbLWiM_modeIndication.Visible = bFlag_Visible
        SetpointForm.txtWiM_modeIndication.Visible = bFlag_Visible
        SetpointForm.ChkEnableGenSPinMode.Visible = bFlag_Visible
        '-------------------------------------------------------------------------------
        Dim sTmpS As String
        ' Puts the label and the checkbox 50 px to the right of the save button's right edge, and
        ' puts the text box directly after the label.
        Dim x_Left As Int32 = 50
        SetpointForm.LbLWiM_modeIndication.Left = x_Left + SetpointForm.btnSaveToBord.Left + SetpointForm.btnSaveToBord.Width
        SetpointForm.txtWiM_modeIndication.Left = SetpointForm.LbLWiM_modeIndication.Left + SetpointForm.LbLWiM_modeIndication.Width
        SetpointForm.ChkEnableGenSPinMode.Left = x_Left + SetpointForm.btnSaveToBord.Left + SetpointForm.btnSaveToBord.Width

        ' Edit boxes are enabled according to whether the correct parameter-lock password has been
        ' entered.
        SetpointForm.Do_txt_enabled(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)

        ' Builds the tooltip from a heading, a "none" line and one line for each of outputs 1 to
        ' 4. The placeholder "XXXXX" in the output text is replaced by the output's number.
        sTmpS = TooltipsSettings.Tip_WiM_modeIndicationTxt & vbCrLf
        sTmpS = sTmpS & TooltipsSettings.sNone0 & " " & vbCrLf
        sTmpS = sTmpS & "1: " & Messages.GrOutput_Txt.Replace("XXXXX", "1") & " " & vbCrLf
        sTmpS = sTmpS & "2: " & Messages.GrOutput_Txt.Replace("XXXXX", "2") & " " & vbCrLf
        sTmpS = sTmpS & "3: " & Messages.GrOutput_Txt.Replace("XXXXX", "3") & " " & vbCrLf
        sTmpS = sTmpS & "4: " & Messages.GrOutput_Txt.Replace("XXXXX", "4") & " " & vbCrLf
        SetpointForm.toolTipSP.SetToolTip(SetpointForm.txtWiM_modeIndication, sTmpS)
        SetpointForm.toolTipSP.SetToolTip(SetpointForm.LbLWiM_modeIndication, sTmpS)
        SetpointForm.toolTipSP.SetToolTip(SetpointForm.ChkEnableGenSPinMode, TooltipsSettings.TipChkEnableGenSPinModeTxt)

    End Sub

    '----------------------------------------------------------------------------------------
#Region "Read Setpoint parameters"
    '----------------------------------------------------------------------------------------

    Public Sub Read_Setpoint_parameters()   ' 17.03.2010

        '---------------------------------------------------------------------------
        ' 1) R_WiM_mode:     R116<CR>
        ' 1a)R_ChkModeTxt:   R121<CR>
        ' 1b) R_OutputMode   R50i<CR>
        ' 1c) fSetpoint      R51i<CR>
        '--------------------------------------------------------------------------
        Dim sValue As String
        Dim ii As Byte
        Dim bFLAG As Boolean
        '-------------------- 21.03.2010 -----------------------------------------------
        Flag_SP_form_ready = False
        '-------------------------------------------------------------------------------
        Flag_Read_Setpoint_parameters = False
        SetpointForm.ProgressBar1.Visible = True
        SetpointForm.ProgressBar1.Maximum = 100
        SetpointForm.ProgressBar1.Value = 0
        SetpointForm.Flag_Before_Read_Board_SP = True
        '--------------------------------------------------------------------------------------------'

        '---------------------------------------------------------------------------
        ' 1) R_WiM_mode:     R116<CR>
        '---------------------------------------------------------------------------
        Read_LCIC_WIM("R116" & vbCr, SetpointForm.txtWiM_modeIndication, "0", sValue, "0")
        ' The value is taken back from the text box the read filled in, so a non-numeric text
        ' there makes CInt throw.
        iWiMmodeIndication = CInt(SetpointForm.txtWiM_modeIndication.Text)
        ' Visibility is set again here, from an exact match of the card version string, overriding
        ' what the menu handler set.
        bFLAG = (gsSelsCard_version = gc3WIM_Card_version3)
        SetpointForm.txtWiM_modeIndication.Visible = bFLAG
        SetpointForm.LbLWiM_modeIndication.Visible = bFLAG
        SetpointForm.ChkEnableGenSPinMode.Visible = bFLAG
        '---------------------------------------------------------------------------
        ' 1a) R_ChkModeTxt:   R121<CR>
        '---------------------------------------------------------------------------
        Read_LCIC_WIM("R121" & vbCr, SetpointForm.txtWork, "0", sValue, "0")
        ' Any nonzero R121 value checks the box and is stored as 10, while zero is stored as 0.
        ' The new value starts equal to the old one, so the save routine sees no change unless the
        ' user edits the box.
        If CDbl(SetpointForm.txtWork.Text) = 0 Then
            SetpointForm.ChkEnableGenSPinMode.CheckState = CheckState.Unchecked
            iOldEnabledSPinWiMmode = 0
        Else
            SetpointForm.ChkEnableGenSPinMode.CheckState = CheckState.Checked
            iOldEnabledSPinWiMmode = 10
        End If
        iNewEnabledSPinWiMmode = iOldEnabledSPinWiMmode
        SetpointForm.ChkEnableGenSPinMode.BackColor = SetpointForm.BackColor
        ' SPCurrIndex is set to the output being read before its two reads. Each output adds 20 to
        ' the progress bar, so after four outputs it stands at 80.
        For ii = 1 To 4
            SPCurrIndex = ii
            '---------------------------------------------------------------------------
            ' 1b) R_OutputMode   R50i<CR>
            '---------------------------------------------------------------------------
            Read_LCIC_WIM(R_OutputMode(ii), OUTSTR(ii).CbxOutputMode, "0", sValue, D_OutputMode(ii))
            CbxOutputMode_OldText(ii) = OUTSTR(ii).CbxOutputMode.Text
            ' An output whose mode text is the manual value gets iOutputMode 0 and a disabled
            ' setpoint box. Any other mode gets 1 and an enabled box, the same 0/1 encoding the
            ' save routine sends.
            If CbxOutputMode_OldText(ii) = cManual Then
                OUTSTR(ii).iOutputMode = 0
                OUTSTR(ii).txtSetpoint.Enabled = False
            Else
                OUTSTR(ii).iOutputMode = 1
                OUTSTR(ii).txtSetpoint.Enabled = True
            End If
            ' The mode box's colour and the parsed setpoint are recorded as the baseline the save
            ' routine pairs with the edited values.
            OUTSTR(ii).StartOutModeBackColor = OUTSTR(ii).CbxOutputMode.BackColor
            SetpointForm.ProgressBar1.Value = SetpointForm.ProgressBar1.Value + 10
            '---------------------------------------------------------------------------
            ' 1c) R_Setpoint   R51i<CR>
            '     OUTSTR(i).txtSetpoint.text = sValue
            '---------------------------------------------------------------------------
            Read_LCIC_WIM(R_Setpoint(ii), OUTSTR(ii).txtSetpoint, sCurResolutionFormat, sValue, D_Setpoint(ii))
            SetpointForm.ProgressBar1.Value = SetpointForm.ProgressBar1.Value + 10
            OUTSTR(ii).fSetpoint = CSng(OUTSTR(ii).txtSetpoint.Text)
            '---------------------------------------------------------------------------
        Next
        SetpointForm.ProgressBar1.Value = SetpointForm.ProgressBar1.Value + 10
        ' Goes from 90 straight to the main form's progress bar maximum, which Do_Board_Reset sets
        ' to 100.
        SetpointForm.ProgressBar1.Value = ProgressBar1.Maximum
        '---------------------------------------------------------------------------
        Delay(CInt(300))
        SetpointForm.ProgressBar1.Visible = False
        ' The save button is disabled because the form now holds exactly what the board returned.
        Do_mm_button_Enabled(SetpointForm.btnSaveToBord, False)
        Flag_Read_Setpoint_parameters = True
        SetpointForm.Flag_Before_Read_Board_SP = False
        '-------------------- 21.03.2010 ------------------------------------------------ 
        Flag_SP_form_ready = True
    End Sub
    '-----------------------------------------------------------------------------------
#End Region 'Read Setpoint parameters

    '-----------------------------------------------------------------------
    Private Sub Do_Outputs()
        '-------------------------------------------------------------------
        Try
            ' Keeps the previous status string, then asks the board for output status with "O".
            ' Only replies of four or more characters are shown, and any exception is swallowed.
            Prev_Output_Status_String = Cur__Output_Status_String
            Cur__Output_Status_String = Read_I_O_Status("O")
            If Cur__Output_Status_String.Length >= 4 Then Show_Outputs_Status()
        Catch ex As Exception

        End Try
        '-------------------------------------------------------------------
    End Sub

    '-----------------------------------------------------------------------
    Private Sub Show_Outputs_Status()
        '-------------------------------------------------------------------
        Dim ii As Int32
        Dim c1 As Char
        Dim BadLedColor, GoodLedColor As Color
        Dim iTmp As Int32
        '-------------------------------------------------------------------
        Prev_Output_Status_String = Get_ImsSwitch_Status()
        If Cur__Output_Status_String = Prev_Output_Status_String Then Exit Sub
        If Prev_Output_Status_String = "" Then Prev_Output_Status_String = "2222"
        BadLedColor = Color.Red
        GoodLedColor = Color.Green
        ' Character position ii maps to output 5 - ii, so the first character drives output 4. For
        ' example, "1000" turns output 4 on in red and leaves outputs 1 to 3 off in green,
        ' touching only the positions that differ.
        For ii = 1 To 4
            c1 = CChar(Cur__Output_Status_String.Substring(ii - 1, 1))
            If Prev_Output_Status_String.Substring(ii - 1, 1) <> c1 Then
                iTmp = 5 - ii
                If c1 = "1" Then
                    ' Active and inactive LED colours are set to the same value, so the LED colour
                    ' shows the state whether or not the switch is checked.
                    OUTSTR(iTmp).ImsSwitchOutput.ActiveLedColor = BadLedColor
                    OUTSTR(iTmp).ImsSwitchOutput.InactiveLedColor = BadLedColor
                    OUTSTR(iTmp).ImsSwitchOutput.Checked = True
                Else
                    OUTSTR(iTmp).ImsSwitchOutput.ActiveLedColor = GoodLedColor
                    OUTSTR(iTmp).ImsSwitchOutput.InactiveLedColor = GoodLedColor
                    OUTSTR(iTmp).ImsSwitchOutput.Checked = False
                End If
            End If
            Application.DoEvents()
        Next
    End Sub

    '-----------------------------------------------------------------------
    Private Function Get_ImsSwitch_Status() As String
        '-------------------------------------------------------------------
        Dim ii As Int32
        Dim s As String
        '-------------------------------------------------------------------
        ': : : : : : : : : : : : : : : : : :
        s = ""
        ' One character per output, "1" for checked and "0" for unchecked, returned output 4
        ' first as the board sends them.
        For ii = 1 To 4
            ':::::::::::::::::::::::::::::::
            If OUTSTR(ii).ImsSwitchOutput.Checked Then s = s & "1" Else s = s & "0"
            ':::::::::::::::::::::::::::::::
        Next
        ' For example, with only output 1 checked the string is built as "1000" and returned as
        ' "0001". This matches the position mapping used in Show_Outputs_Status.
        Return StrReverse(s)
    End Function
    '----------------------------------------------------------------------------------------
#Region "SaveToBoard_Setpoint_parameters"
    '----------------------------------------------------------------------------------------

    Public Sub SaveToBoard_Setpoint_parameters()

        Dim i As Byte
        Dim iD_Progress As Int32

        ' Each write step adds 5 to the bar: 5 + 5, then 10 for each of four outputs, then 5 more,
        ' giving 55 before it jumps to the maximum.
        iD_Progress = 5
        SetpointForm.ProgressBar1.Visible = True
        SetpointForm.ProgressBar1.Maximum = 100
        SetpointForm.ProgressBar1.Value = 0
        '-------------------------------------------------------------------
        ' W116\r -->  SetpointForm.txtWiM_modeIndication
        '-------------------------------------------------------------------
        If_Param_is_New_Then_Save_to_Board(SetpointForm.txtWiM_modeIndication, iWiMmodeIndication, "W116" & vbCr)
        UpDate_ProgressBar1(iD_Progress)
        '-------------------------------------------------------------------
        ' W121\r -->  SetpointForm.txtWork ENABLE/DISABLE Generic SetPoint in Wim mode
        '-------------------------------------------------------------------
        SetpointForm.txtWork.Text = CStr(iNewEnabledSPinWiMmode)
        Try
            If_Param_is_New_Then_Save_to_Board(SetpointForm.txtWork, iOldEnabledSPinWiMmode, "W121" & vbCr)
            UpDate_ProgressBar1(iD_Progress)
        Catch ex As Exception
            Stop
        End Try
        '-------------------------------------------------------------------
        For i = 1 To 4
            '-------------------------------------------------------------------
            SPCurrIndex = i
            ':::::::::::::::::::::::::::::::::::::::::::
            If OUTSTR(i).CbxOutputMode.Text = cManual Then
                SetpointForm.txtWork.Text = CStr(0)
            Else
                SetpointForm.txtWork.Text = CStr(1)
            End If
            SetpointForm.txtWork.BackColor = OUTSTR(i).CbxOutputMode.BackColor
            ':::::::::::::::::::::::::::::::::::::::::::
            If_Param_is_New_Then_Save_to_Board(SetpointForm.txtWork, OUTSTR(i).iOutputMode, W_OutputMode(i))
            SetpointForm.ProgressBar1.Value = SetpointForm.ProgressBar1.Value + iD_Progress
            '-------------------------------------------------------------------
            If_fParam_is_New_Then_Save_to_Board(OUTSTR(i).txtSetpoint, OUTSTR(i).fSetpoint, W_Setpoint(i))
            UpDate_ProgressBar1(iD_Progress)
            '-------------------------------------------------------------------
        Next
        SetpointForm.ProgressBar1.Value = SetpointForm.ProgressBar1.Value + iD_Progress
        SetpointForm.ProgressBar1.Value = ProgressBar1.Maximum
        '---------------------------------------------------------------------------
        Delay(CInt(300))
        SetpointForm.ProgressBar1.Visible = False
        ':::::::::::::::::::::::::::::::::::
        Read_Setpoint_parameters()
        '----------------------------------------------------------------------------------------
        Do_Board_Reset(iBaudRateCur)
        ':::::::::::::::::::::::::::::::::::
    End Sub
    '----------------------------------------------------------------------------------------
#End Region 'SaveToBoard_Setpoint_parameters


    ''' <summary>
    ''' Does nothing while the form is hidden. Both error-limit controls are pointed at LBLWork
    ''' before the colours are reset.
    ''' </summary>
    Private Sub Restore_Forecolor_4_textbox()
        '--------------------------------------------------------------------------------------------'
        ' iD_setpoint  = CInt(Right(Lbl.Name, 1)) - the same index +1
        '--------------------------------------------------------------------------------------------'
        Dim G As Control
        If Not Visible Then Exit Sub
        '--------------------------------------------------------------------------------------------'
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork
        '-------------------------------------------------------------------------------
        For Each G In Coll
            Try
                If G.Tag = "Yellow" Then
                    G.ForeColor = Color.Red
                Else
                    G.ForeColor = Color.Black
                End If
                Application.DoEvents()
            Catch ex As Exception
                ': : : : : : : : : : : : : : : : : !
                DoStop()
                ': : : : : : : : : : : : : : : : : !
            End Try
            '-------------------------------------------------------------------
        Next
        ':::::::::::::::::::::::::::::::::::::::::::

    End Sub
#Region "Read_RS_485_address"
    '--------------------------------------------------------------------------------------------'
    Private Sub Read_RS_485_address()

        Dim sValue As String
        '                                           "R301" & vbCr
        Read_LCIC_WIM(cR_RS485_address, txtRS485address, "0", sValue, "0")
        ' Only a numeric reply changes the address. A value outside the min to max range sets the
        ' address to 0, hides the box and writes 0 back to the board with W301. An in-range value
        ' is rounded by Convert.ToInt32, so 12.5 becomes 12.
        If IsNumeric2(sValue) Then
            Dim dblTmp As Double = CDbl(sValue)

            Dim iMin As Int32
            Dim iMax As Int32
            iMin = i_RS485_address_Min
            iMax = i_RS485_address_Max

            If (dblTmp < iMin) Or (dblTmp > iMax) Then
                i_RS485_address = 0
                'LAYER 1
                txtRS485address.Visible = False
                '---------------------------------
                Write_LCIC_WIM("W301" & vbCr & "0" & vbCr, LBLWork, "0", sValue)
                Delay(200)
                '--------------------------------------
            Else
                txtRS485address.Visible = True
                i_RS485_address = Convert.ToInt32(dblTmp)
            End If
            ' For a non-numeric reply this step is skipped and the stored address is displayed
            ' unchanged.
            Update_RS485Address(i_RS485_address)
        End If
        'EndLAYER 1
        txtRS485address.Text = CStr(i_RS485_address)
        'when   LBLWork.Text   is empty ==> i_RS485_address = 0
        LBLWork.Text = txtRS485address.Text
        i_RS485_address = CInt(LBLWork.Text)
        ' txt_RS485_address1 is 1 whenever the address is nonzero and 0 when it is 0.
        If LBLWork.Text <> "0" Then
            txt_RS485_address1 = 1
            txt_RS485_address = CInt(txtRS485address.Text)
        Else
            txt_RS485_address = 0
            txt_RS485_address1 = 0
        End If
        '--------------------------------------------------------------------------------------------'

        '--------------------------------------------------------------------------------------------'
        ' When there are changes in the REAL address in the board and they are NOT
        ' made by the SW ===> change the BackColor from errControl_Backcolor => Color.White
        '--------------------------------------------------------------------------------------------'
        ' txt_RS485_address <----- Now Real Address from the board
        ' i_RS485_address   <----- Old Real Address
        '--------------------------------------------------------------------------------------------'
        i_RS485_address = txt_RS485_address
        ' While LBLWork is yellow the box keeps its current colours; otherwise it is reset to
        ' white with the group's text colour.
        If LBLWork.BackColor.Equals(Color.Yellow) Then Exit Sub
        txtRS485address.BackColor = Color.White
        txtRS485address.ForeColor = GrCommunication.ForeColor
        '--------------------------------------------------------------------------------------------'
    End Sub
#End Region

#Region "txtRS485address_TextChanged"
    '--------------------------------------------------------------------------------------------'
    Private Sub txtRS485address_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRS485address.TextChanged
        '--------------------------------------------------------------------------------------------'
        Txt_box_Changed(sender, i_RS485_address_Min, i_RS485_address_Max, i_RS485_address)
        '--------------------------------------------------------------------------------------------'

    End Sub
#End Region

#Region "SetPointIndex_ComboBox"
    '--------------------------------------------------------------------------------------------'
    Private Sub cbxSetPointIndex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSetPointIndex.SelectedIndexChanged
        '--------------------------------------------------------------------------------------------'
        Dim id_setpoint As Int32

        ' Only indexes 1 to 3 are copied to the index box and checked for changes. Any other value
        ' calls DoStop, and ShowCurrentSetpoint then hides all three setpoint boxes.
        id_setpoint = CInt(cbxSetPointIndex.Text)
        '   : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :
        If id_setpoint >= 1 And id_setpoint <= 3 Then
            txtSetPointIndex.Text = CStr(id_setpoint)
            Are_data_changed()

        Else
            DoStop() ' Next index must be in the  range [1 ¸ 3]
        End If
        '   : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :
        ShowCurrentSetpoint(id_setpoint)

        '--------------------------------------------------------------------------------------------'
        ' SetToolTip:
        '--------------------------------------------------------------------------------------------'
        Do_Setpoint_toolTip()
    End Sub

    '--------------------------------------------------------------------------------------------------
    Private Sub cbxSetPointIndex_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSetPointIndex.TextChanged

        Dim sNewIndex As String, sTmpIndex As String
        '------------------------------------------------------------------------------------------------'
        If Not Activated_form_Flag Then Exit Sub
        ParamLockPW.Update_PW_Timeout()
        sNewIndex = cbxSetPointIndex.Text
        ' Any text other than exactly "1", "2" or "3" falls back to "1", including numeric text
        ' such as "5" or "2.0". Writing "1" into the box raises this handler again with a valid
        ' value.
        If Not IsNumeric2(sNewIndex) Then
            sNewIndex = "1"
            cbxSetPointIndex.Text = "1"  ' Next index must be in the  range [1 ¸ 3]
        End If
        '           sNewIndex <---- index from edited cbxSetPointIndex

        sTmpIndex = CStr(sender.text)
        '  : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :
        If sNewIndex = "1" OrElse _
            sNewIndex = "2" OrElse _
            sNewIndex = "3" Then
        Else
            sNewIndex = "1"
            cbxSetPointIndex.Text = "1"  ' Next index must be in the  range [1 ¸ 3]
        End If
        '   : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :
        ShowCurrentSetpoint(CInt(sNewIndex))
        '   : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :
        If i_Setpoint_Index <> CInt(cbxSetPointIndex.Text) Then
            cbxSetPointIndex.BackColor = Color.LightGray
        Else
            cbxSetPointIndex.BackColor = Color.White

        End If
        Are_data_changed()

    End Sub

    '--------------------------------------------------------------------------------------------'
    ' x = 1: txtSetpoint1.Visible = true
    ' x = 2: txtSetpoint2.Visible = true
    ' x = 3: txtSetpoint3.Visible = true
    '--------------------------------------------------------------------------------------------'
    Private Sub ShowCurrentSetpoint(ByVal x As Int32)
        '--------------------------------------------------------------------------------------------'
        Try
            '   : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :
            txtSetpoint1.Visible = False
            txtSetpoint2.Visible = False
            txtSetpoint3.Visible = False

            txtSetpoint1.Top = cbxSetPointIndex.Top
            txtSetpoint2.Top = cbxSetPointIndex.Top
            txtSetpoint3.Top = cbxSetPointIndex.Top

            Select Case x
                Case 1
                    txtSetpoint1.Visible = True
                    txtSetpoint1.Top = cbxSetPointIndex.Top
                Case 2
                    txtSetpoint2.Visible = True
                    txtSetpoint2.Top = cbxSetPointIndex.Top
                Case 3
                    txtSetpoint3.Visible = True
                    txtSetpoint3.Top = cbxSetPointIndex.Top
            End Select
            FraWgt_time.Refresh()
            '  : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :
        Catch ex As Exception
            Stop
        End Try
        '   : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :

    End Sub


    '--------------------------------------------------------------------------------------------'

#End Region

    ''' <summary>
    ''' The edited value is checked against its own min and max before the setpoint tooltip is
    ''' rebuilt.
    ''' </summary>
    Private Sub txtSetpoint2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetpoint2.TextChanged
        '--------------------------------------------------------------------------------------------'
        Txt_box_Changed(sender, f_Setpoint2_Min, f_Setpoint2_Max, f_Setpoint2)
        '--------------------------------------------------------------------------------------------'
        '--------------------------------------------------------------------------------------------'
        ' SetToolTip:
        '--------------------------------------------------------------------------------------------'
        Do_Setpoint_toolTip()
    End Sub

    Private Sub txtSetpoint3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetpoint3.TextChanged
        '--------------------------------------------------------------------------------------------'
        Txt_box_Changed(sender, f_Setpoint3_Min, f_Setpoint3_Max, f_Setpoint3)

        '--------------------------------------------------------------------------------------------'
        ' SetToolTip:
        '--------------------------------------------------------------------------------------------'
        Do_Setpoint_toolTip()

    End Sub

    Private Function Activate485_adress() As Boolean

        Dim sTmp As String = ""
        Dim isOK As Int32

        sShortPortName = sShortPortName
        isOK = 0


        ' Returns True at once unless the port name contains "SCI".
        If sShortPortName.IndexOf("SCI") < 0 Then Return True

        '   : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :

        Do
            ' Sends ":", "999" and a carriage return with 20 ms gaps, then waits 700 ms for the
            ' reply.
            m_CommPort.WriteCOM(":")
            System.Threading.Thread.Sleep(20)
            m_CommPort.WriteCOM("999")
            System.Threading.Thread.Sleep(20)
            m_CommPort.WriteCOM(vbCr)
            System.Threading.Thread.Sleep(700)
            Application.DoEvents()
            isOK = isOK + 1
            Try
                Dim x As Int32 = m_CommPort.ReadCOM(220)
                ' Succeeds when the reply contains "-mode" after its first character, or contains
                ' "*" anywhere. If nothing was read while text from an earlier pass is still held,
                ' DoStop is called.
                If x > 0 Then
                    sTmp = m_CommPort.InputStreamString

                    If sTmp.IndexOf("-mode") > 0 Then Return True

                    If sTmp.IndexOf("*") >= 0 Then Return True
                Else
                    If sTmp <> "" Then
                        DoStop()
                    End If
                End If
                ': : : : : : : : : : : : : : : : : : : :
            Catch ex As Exception
                ' A read exception calls DoStop and is treated as success.
                DoStop()
                Return True
            End Try
            ' "OK" counts only when found after the first character; that ends the loop with True.
            ' isOK rises twice per failed pass (2, 4, 6), so the third failed pass returns False.
            If sTmp.IndexOf("OK") < 1 Then
                isOK = isOK + 1
                If isOK < 5 Then Continue Do
                Return False
            End If
            Exit Do
        Loop
        ': : : : : : : : : : : : : : : : : : : :

        Return True
    End Function

    ''' <summary>
    ''' Uses the same port check, retry count and exception handling as Activate485_adress. The
    ''' difference is that it sends ":999" and the carriage return in one write with only a 10 ms
    ''' pause.
    ''' </summary>
    Private Function Activate485_adressOld() As Boolean

        Dim s As String
        Dim isOK As Int32

        sShortPortName = sShortPortName
        isOK = 0

        If sShortPortName.IndexOf("SCI") < 0 Then Return True

        '   : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : : :

        Do
            m_CommPort.WriteCOM(":999" & vbCr)
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
            isOK = isOK + 1
            Try
                ' The input string is read whether or not ReadCOM reports any bytes. "-mode"
                ' counts only when it appears after the first character.
                Dim x As Int32 = m_CommPort.ReadCOM(220)
                s = m_CommPort.InputStreamString

                If s.IndexOf("-mode") > 0 Then Return True

                ': : : : : : : : : : : : : : : : : : : :
            Catch ex As Exception
                DoStop()
                Return True
            End Try
            ' As in the newer routine, "OK" must appear after the first character. Double counting
            ' allows three passes before False is returned.
            If s.IndexOf("OK") < 1 Then
                isOK = isOK + 1
                If isOK < 5 Then Continue Do
                Return False
            End If
            Exit Do
        Loop
        ': : : : : : : : : : : : : : : : : : : :

        Return True
    End Function

End Class

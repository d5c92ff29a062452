' Drives a weighing board over a serial port from the main form: it reads and writes numbered
' parameters with R/W commands, switches all setpoints on or off, leaves the fast mode and writes
' a default parameter set chosen by card type. It also lays out the form for the check, catch and
' flow modes and tracks a stabilization window. It manages an OUTPUT4 form whose three text boxes
' are appended to the shared Coll collection on creation and removed from its tail on close, so
' those two calls must stay paired. Write_LCIC_WIM4 is the shared write path for default saves,
' and it advances the progress bar through Save_Default_Parameters_Counter.
Option Strict Off
Option Explicit On
Imports JalveVex.Win.Widgets
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports SDMan.HWInfo
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Threading
Imports SDMan

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens a stabilization window. Min and max are both seeded from the displayed weight so later
    ''' readings can widen the range, and the tick count marks the start. CSng throws if DLED_WGT
    ''' does not hold a number.
    ''' </summary>
    Public Sub InitStabilizationCriterium()
        StabilizationCriterium_Flag = True
        fraStabilizationCriterion.ForeColor = Color.Red
        StabilizationCriteriumStartTime = GetTickCount()
        StabilizationCriteriumMinWgt = CSng(DLED_WGT.Text)
        StabilizationCriteriumMaxWgt = CSng(DLED_WGT.Text)
    End Sub

    ''' <summary>
    ''' The button text comes from Set_Gr_CXH_W_Param. The tags are tested in the order LiW, CHW,
    ''' CAW, FLW and the first substring found wins; text with none of them shows nothing.
    ''' </summary>
    Private Sub btnLiW_Information_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles btnLiW_Information.Click
        If (btnLiW_Information.Text.IndexOf("LiW") >= 0) Then
            Show_XXX_info_Message("LiW-mode.", "LiW-Setting")
        Else
            If (btnLiW_Information.Text.IndexOf("CHW") >= 0) Then
                Show_XXX_info_Message("CHW-mode.", "LCIC-WIM-CHECK-WEIGHER")
            Else
                If (btnLiW_Information.Text.IndexOf("CAW") >= 0) Then
                    Show_XXX_info_Message("CAW-mode.", "LCIC-WIM-CATCH-WEIGHER")
                Else
                    If (btnLiW_Information.Text.IndexOf("FLW") >= 0) Then
                        Show_XXX_info_Message("FLW-mode.", "LCIC-WIM-FLOW")
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub Set_Gr_CXH_W_Param(ByVal CHW_Info As String)
        GrNewWimParam.Visible = False
        GrParameters.Visible = False
        FraFillingDefinition.Visible = False
        ' The info button takes the place and size of the timeout group, so it covers the spot the
        ' hidden groups leave.
        btnLiW_Information.Top = GrTimeout.Top
        btnLiW_Information.Left = GrTimeout.Left
        btnLiW_Information.Text = CHW_Info
        btnLiW_Information.Width = GrTimeout.Width
        btnLiW_Information.Height = GrTimeout.Height
        Gr_Start_End_Mode.Visible = False
        btnLiW_Information.Visible = True
        Dim s As String = Me.Text
        s = s.Replace("Version LCIC-WIM/", "Ver. ")
        Me.Text = s
        Me.Width = cSR400
        lblErrMessage.Left = 12
        lblErrMessage.Width = Me.Width - 2 * lblErrMessage.Left - 5
        lblErrMessage.Height = cSR1500_B
        ProgressBar1.Width = lblErrMessage.Width
        ProgressBar1.Left = lblErrMessage.Left
        ' The progress bar sits two bar heights plus 50 above the form bottom, and the message
        ' label sits above the bar with a one-bar-height gap.
        ProgressBar1.Top = Me.Height - 2 * ProgressBar1.Height - 50
        lblErrMessage.Top = ProgressBar1.Top - ProgressBar1.Height - lblErrMessage.Height
        Dim iTmp As Integer = GrAutoZero.Left + GrAutoZero.Width + lblErrMessage.Left
        Me.Width = iTmp
        ' Flag_Version_APPL becomes True only for iCard_version_EX of 5220 or more; every lower
        ' range gives False, e.g. 4400 gives False and 5220 gives True.
        If (iCard_version_EX < 4310) Then
            Flag_Version_APPL = False
        Else
            If (iCard_version_EX < 4410) Then
                Flag_Version_APPL = False
            Else
                If (iCard_version_EX < 5220) Then
                    Flag_Version_APPL = False
                Else
                    Flag_Version_APPL = True
                End If
            End If
        End If
    End Sub

    Public Sub Show_XXX_info_Message(ByVal sMode As String, ByVal sProgramName As String)
        ' Three lines joined by vbLf & vbCr: a heading, then two message templates with the XXXXX
        ' placeholder filled by the mode and YYYYY by the program name.
        Dim sMessage As String = "        " & PleaseNote & vbLf & vbCr
        sMessage = sMessage & Messages.XXXinfoMsg2.Replace("XXXXX", sMode) & vbLf & vbCr
        sMessage = sMessage & Messages.XXXinfoMsg3.Replace("YYYYY", sProgramName)
        MessageBox.Show(sMessage, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Sub Print_Log_A2D_Wgt(ByVal sA2D_Wgt As String)
        ' The file is opened in append mode and closed again for each line, so every line is in
        ' the file as soon as the call returns.
        FileOpen(iA2DFile, sA2DFile, OpenMode.Append)
        PrintLine(iA2DFile, sA2D_Wgt)
        FileClose(iA2DFile)
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, without the normal form closing sequence.
    ''' </summary>
    Public Sub End_Application()
        End
    End Sub

    ''' <summary>
    ''' Sends the first character alone, waits cSR4000_B ms, then sends the rest; e.g. "R1080" &amp;
    ''' vbCr goes out as "R" and then "1080" &amp; vbCr. An empty string throws at Substring.
    ''' </summary>
    Public Sub Write_R_W(ByVal CommandString As String)
        Dim R_W_Value As String = CommandString.Substring(0, 1)
        m_CommPort.WriteCOM(R_W_Value)
        CommandString = CommandString.Substring(1)
        Thread.Sleep(cSR4000_B)
        m_CommPort.WriteCOM(CommandString)
        ' The main loop's timer waits, so that the loop does not use the port inside the exchange.
        Dim bMainLoop As Boolean = TimerMainLoop.Enabled
        TimerMainLoop.Enabled = False
        ' While the timer is off, DoEvents lets pending window messages run; the timer is then put
        ' back to the state it had before, not forced on.
        Application.DoEvents()
        TimerMainLoop.Enabled = bMainLoop
        Thread.Sleep(20)
    End Sub


    ''' <summary>
    ''' "[" switches all setpoints on and "]" switches them off. The result is True only if the
    ''' reply holds the matching acknowledgment text. When nothing is read, the function falls
    ''' through and returns False.
    ''' </summary>
    Public Function Get_Flag_ActivateAllSetpoints(ByVal ON_OFF As Boolean) As Boolean
        Dim OK_On_Off As String = "OK SP->off"
        Dim K As String = "]"
        If (ON_OFF) Then
            K = "["
            OK_On_Off = "OK SP->on"
        End If
        Dim iCnt As Integer
        Dim sTmp As String
        Dim ex As Exception
        ' Clearing the input buffer first keeps stale bytes from an earlier exchange out of the
        ' reply that is checked.
        m_CommPort.ClearInputBuffer()
        m_CommPort.WriteCOM(K)
        Delay(100)
        Try
            iCnt = m_CommPort.ReadCOM(22)
            If (iCnt > 0) Then
                sTmp = m_CommPort.InputStreamString
                ' The input string is cut to the count actually read before the acknowledgment is
                ' searched.
                sTmp = sTmp.Substring(0, iCnt)
                If (sTmp.IndexOf(OK_On_Off) < 0) Then
                    Get_Flag_ActivateAllSetpoints = False
                    Exit Function
                Else
                    Get_Flag_ActivateAllSetpoints = True
                    Exit Function
                End If
            End If
        Catch ex
            Delay(100)
            Get_Flag_ActivateAllSetpoints = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' The button is disabled while the sensors form is open. The flag asks that the sensor
    ''' parameters be read, and any failure here calls DoStop.
    ''' </summary>
    Private Sub btnSensors_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles btnSensors.Click
        Try
            Frm_Sensors = New FrmSensors
            Frm_Sensors.Show()
            btnSensors.Enabled = False
            Flag_Read_Sensors_parameters = True
        Catch ex As Exception
            DoStop()
        End Try
    End Sub

    ''' <summary>
    ''' Reads a parameter only when its read-after-save flag is 1, then clears the flag, so repeated
    ''' calls skip the board until Init_ReadAfterSave_Flag sets the flags again.
    ''' </summary>
    Public Sub Read_LCIC_WIM_TXTBOX(ByVal iAddress As Integer, ByRef Txt_Box As TextBox, ByRef fTxtValue As Single, _
ByVal sDefaultValue As String, ByVal sReadFormat As String)
        Dim i As Integer
        Dim K As String
        Dim sTmp As String
        If (bReadAfterSave_Flag(iAddress) = 1) Then
            K = "R" & iAddress.ToString() & vbCr
            Read_LCIC_WIM(K, Txt_Box, sReadFormat, sTmp, sDefaultValue)
            ' Convert.ToSingle parses with the current culture, so the box text must use the local
            ' decimal symbol.
            fTxtValue = System.Convert.ToSingle(Txt_Box.Text)
            ' A reply holding the lowest double value is taken as a parameter never saved on the
            ' board. The value now in the box is written back, after asking for save rights when
            ' the correct password was given.
            If (sTmp.IndexOf("-1.797693e+308") > 0) Then
                ' Maybe the param is not saved. Save the default.
                If (ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW) Then
                    ParamLockPW.FLag_TMP_Save_Board2 = True
                    Get_Right_To_Save()
                End If
                K = "W" & iAddress.ToString() & vbCr
                Write_LCIC_WIM(K, Txt_Box, sReadFormat, sTmp)
            End If
            bReadAfterSave_Flag(iAddress) = 0
        End If
    End Sub

    ''' <summary>
    ''' Sets the flags for addresses 0 through 5000 inclusive, so bReadAfterSave_Flag needs at least
    ''' 5001 entries.
    ''' </summary>
    Private Sub Init_ReadAfterSave_Flag(ByVal RW As Byte)
        Dim j As Integer
        For j = 0 To 5000
            bReadAfterSave_Flag(j) = RW
        Next
    End Sub

    Public Sub Write_LCIC_WIM4(ByVal W_command As String, ByVal txtControl As System.Windows.Forms.Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        ' A negative total size turns the call into a count only: nothing is sent, so a pass with
        ' a negative size tallies how many writes the caller would make.
        If (Total_Default_Parameters_Size < 0) Then
            Total_Default_Parameters_Counter = Total_Default_Parameters_Counter + 1
            Exit Sub
        End If
        Dim iTimeOutCounter As Integer = 0
        Dim i, j, K As Integer
        Dim sLCIC_CMDl, sLCIC_CMDh, sValue As String
        Dim iCount As Integer = 0
        Try
            ' The command is split at its first CR. For "W1049" & vbCr & "0.5" & vbCr, K = 5, the
            ' address is "1049", the first part is "W1049" & vbCr and the value is "0.5" & vbCr.
            K = W_command.IndexOf(vbCr)
            If (K >= 1) Then
                sLCIC_CMDh = W_command.Substring(1, K - 1)
                sLCIC_CMDl = W_command.Substring(0, K + 1)
                sValue = W_command.Substring(K + 1)
            End If
            ' The length of the whole command plus one is used as the expected length for both
            ' exchanges; for the example above it is 11.
            Dim iCmdLen As Integer = W_command.Length + 1
            ' A reply without a CR past position 0 is retried; the counter allows up to five
            ' attempts before the loop exits with whatever reply it has.
            Do
                If (Get_Response_From_LCIC(sLCIC_CMDl, iCmdLen, sResponse)) Then
                    K = sResponse.IndexOf(vbCr)
                    If (K >= 1) Then
                        sResponse = sResponse.Substring(0, K)
                    Else
                        iTimeOutCounter = iTimeOutCounter + 1
                        If (iTimeOutCounter < 5) Then
                            GoTo Try_1_more_time
                        End If
                    End If
                    ' When the board echoes the address, that echo replaces the command text, and
                    ' the combined reply is built from it.
                    If (sResponse = sLCIC_CMDh) Then
                        sLCIC_CMDl = sResponse
                    Else
                        ' Wrong response
                    End If
                End If
                Exit Do
Try_1_more_time:
            Loop
            ' A decimal comma is turned into a point before the value is sent, since the value
            ' text comes from the local number format.
            If (Not DecSym = ".") Then
                'Comma as decimal point
                If (sValue.IndexOf(DecSym) > 0) Then
                    sValue = sValue.Replace(DecSym, ".")
                End If
            End If


            If (Get_Response_From_LCIC(sValue, iCmdLen, sResponse)) Then
            End If

            sResponse = sLCIC_CMDl & vbCr & sResponse
            Dim sTmp As String = sResponse
            j = sResponse.Length
            i = sLCIC_CMDh.Length
            ' The new value is the text between the address and "OK". For "1049" & vbCr & "0.5" &
            ' vbCr & "OK": i = 4, j = 9, Substring(5, 3) gives "0.5".
            j = sTmp.IndexOf("OK")
            If (j > 2) Then
                sTmp = sTmp.Substring(i + 1, j - i - 2)
                '' save the new value of the Setpoint
                If (IsNumeric2(sTmp)) Then
                    ' Numeric values are reformatted with the given format; anything else is shown
                    ' as received.
                    txtControl.Text = System.Convert.ToSingle(sTmp).ToString(sResponseFormat)
                Else
                    '' in case, the set point/output not defined
                    txtControl.Text = sTmp
                End If
            End If
            ' Progress moves only while a default save is counting. When the next step would pass
            ' the maximum, the bar drops back to 0 instead.
            If (Save_Default_Parameters_Counter > 0) Then
                Save_Default_Parameters_Counter = Save_Default_Parameters_Counter + 1
                If (ProgressBar1.Value + fProgressBarDeltaValue <= ProgressBar1.Maximum) Then
                    If (Save_Default_Parameters_Counter <= Total_Default_Parameters_Size) Then
                        lblErrMessage.Text = Save_Default_Parameters_Counter & " of " & Total_Default_Parameters_Size
                    End If
                    ProgressBar1.Value = ProgressBar1.Value + fProgressBarDeltaValue
                Else
                    ProgressBar1.Value = 0
                End If
            End If
        Catch ex As Exception
            DoStop()
        End Try
    End Sub

    Private Sub txtSetPointIndex_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSetPointIndex.TextChanged
        ' The setpoint index must be 1 to 3, and the combo box takes on the text box's validation
        ' color.
        Txt_box_Changed(eventSender, 1, 3, itxtSetPointIndex)
        cbxSetPointIndex.BackColor = txtSetPointIndex.BackColor
        Exit Sub
    End Sub

    Private Sub txtSetpoint1_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSetpoint1.TextChanged
        Txt_box_Changed(eventSender, f_Setpoint1_Min, f_Setpoint1_Max, f_Setpoint1)
        Do_Setpoint_toolTip()
    End Sub

    ''' <summary>
    ''' Builds the OUTPUT4 form hidden and fills it from the board. The save button state is
    ''' captured first and restored at the end, so the reads done here do not change it.
    ''' </summary>
    Public Sub Create_Output4_Form()
        Are_data_changed()
        Dim bFlag_Save2Board As Boolean = btnSaveToBoard.Enabled
        Flag_Before_OUTPUT4_Formload = False
        frm_Output4 = New OUTPUT4
        frm_Output4.Show()
        ' The form is shown and then hidden at once so its controls exist. BtnOutput4_Click only
        ' toggles visibility after this.
        frm_Output4.Visible = False
        ' These three boxes go on the end of Coll; Close_Output4_Form removes the last three
        ' entries, so nothing else may be appended while OUTPUT4 is open.
        Coll.Add(frm_Output4.txtOutput4onAfterEndFiLL)
        Coll.Add(frm_Output4.txtDelay_before_picking_up_the_Result)
        Coll.Add(frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms)

        frm_Output4.Flag_Before_Read_Board_OUT4 = True
        frm_Output4.Left = Me.Left + Me.Width - 20
        Try
            ' A failed read is logged and reported, but the form is still finished and kept.
            Read_FILL_OUTPUT4_Parameters()
        Catch ex As Exception
            Add_to_LogFile("Func: Create_Output4_Form(); ex.msg: " & ex.Message)
            MessageBox.Show("Output4 parameters could not be read from the board." & vbLf & vbCr & ex.Message, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Do_ToolTips_for_Output4()
        Dim sFlashesIfScaleIsEmpty_X_ms As String = "(Takes effect only when Auto Zero / Activate is NOT checked)"
        Dim sOutput4onAfterEndFiLL As String = "Specify 0 to get Output4 CONSTANTLY ON upon End of Filling"
        Dim sDelay_before_picking_up_the_Result As String = "After filling is over, wait XXXXX millisecond before picking up the result"
        ' The delay tooltip shows the value just read from the board.
        sDelay_before_picking_up_the_Result = sDelay_before_picking_up_the_Result.Replace("XXXXX", frm_Output4.txtDelay_before_picking_up_the_Result.Text)

        frm_Output4.ToolTip1.SetToolTip(frm_Output4.txtOutput4onAfterEndFiLL, sOutput4onAfterEndFiLL)
        frm_Output4.ToolTip1.SetToolTip(frm_Output4.txtDelay_before_picking_up_the_Result, sDelay_before_picking_up_the_Result)
        frm_Output4.ToolTip1.SetToolTip(frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms, sFlashesIfScaleIsEmpty_X_ms)
        Flag_Before_OUTPUT4_Formload = True
        frm_Output4.Do_txt_enabled(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
        btnSaveToBoard.Enabled = bFlag_Save2Board
        Do_Button9rays_Enabled(btnSaveToBoard, bFlag_Save2Board)
        frm_Output4.Flag_Before_Read_Board_OUT4 = False
    End Sub

    ''' <summary>
    ''' Reads parameters 1080, 309 and 1116 with defaults 3000, 500 and 3000. The integers are kept
    ''' on the OUTPUT4 form and given to the save routine as the stored values. CInt throws if a box
    ''' ends up with text that is not a number.
    ''' </summary>
    Private Sub Read_FILL_OUTPUT4_Parameters()
        Dim sTmp As String
        Read_LCIC_WIM("R1080" & vbCr, frm_Output4.txtOutput4onAfterEndFiLL, "0", sTmp, "3000")
        frm_Output4.txtOutput4onAfterEndFiLL.BackColor = Color.White
        frm_Output4.iOutput4onAfterEndFiLL = CInt(frm_Output4.txtOutput4onAfterEndFiLL.Text)

        Read_LCIC_WIM("R309" & vbCr, frm_Output4.txtDelay_before_picking_up_the_Result, "0", sTmp, "500")
        frm_Output4.iDelay_before_picking_up_the_Result = CInt(frm_Output4.txtDelay_before_picking_up_the_Result.Text)
        frm_Output4.txtDelay_before_picking_up_the_Result.BackColor = Color.White
        Read_LCIC_WIM("R1116" & vbCr, frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms, "0", sTmp, "3000")
        frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms.BackColor = Color.White
        frm_Output4.iOutp4FlashesIfScaleIsEmpty_X_ms = CInt(frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms.Text)
    End Sub

    Private Sub Save2Board_FILL_OUTPUT4_Parameters()
        ' OUTPUT4 refuses to close while its parameters are being saved.
        SaveToBoard_OUTPUT4_Flag = True
        frm_Output4.BringToFront()
        ParamLockPW.FLag_TMP_Save_Board2 = True
        ' Save rights are requested once before the three writes.
        Get_Right_To_Save()
        ' Each box goes in with its stored integer and its W command, in the same order as the
        ' reads.
        If_fParam_is_New_Then_Save_to_Board(frm_Output4.txtOutput4onAfterEndFiLL, frm_Output4.iOutput4onAfterEndFiLL, "W1080" & vbCr)
        If_fParam_is_New_Then_Save_to_Board(frm_Output4.txtDelay_before_picking_up_the_Result, frm_Output4.iDelay_before_picking_up_the_Result, "W309" & vbCr)

        If_fParam_is_New_Then_Save_to_Board(frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms, frm_Output4.iOutp4FlashesIfScaleIsEmpty_X_ms, "W1116" & vbCr)
        ' Reading back afterwards makes the stored integers and box colors match what the board
        ' now holds.
        Read_FILL_OUTPUT4_Parameters()
        SaveToBoard_OUTPUT4_Flag = False

        frm_Output4.BringToFront()
    End Sub

    ''' <summary>
    ''' When the OUTPUT4 form does not exist, only a flag is set for its creation; otherwise a
    ''' minimized form is restored.
    ''' </summary>
    Private Sub BtnOutput4____Click()
        ParamLockPW.Update_PW_Timeout()
        If (frm_Output4 Is Nothing) Then
            Flag_Create_Output4_Form = True
        Else
            If (frm_Output4.WindowState = FormWindowState.Minimized) Then
                frm_Output4.WindowState = FormWindowState.Normal
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles OUTPUT4's visibility, or restores it when minimized, so frm_Output4 must already
    ''' exist. A visible form is placed at the master form's right edge.
    ''' </summary>
    Private Sub BtnOutput4_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles BtnOutput4.Click
        ParamLockPW.Update_PW_Timeout()
        If (frm_Output4.WindowState <> FormWindowState.Minimized) Then
            frm_Output4.Visible = Not frm_Output4.Visible
        Else
            frm_Output4.WindowState = FormWindowState.Normal
        End If
        If (frm_Output4.Visible) Then
            frm_Output4.Left = Master_M_Form.Left + Master_M_Form.Width
            toolTip_Big.SetToolTip(BtnOutput4, gsClickToHideAdvanceParameters)
        Else
            toolTip_Big.SetToolTip(BtnOutput4, gsClickToShowAdvanceParameters)
        End If
        Do_ToolTips_for_Output4()
    End Sub

    ''' <summary>
    ''' Removes the three entries Create_Output4_Form appended, always by the current last index,
    ''' since Collection indexes start at 1. A shorter collection throws and ends in DoStop.
    ''' </summary>
    Public Sub Close_Output4_Form()
        Try
            Dim i As Integer
            i = Coll.Count
            Coll.Remove(i)
            i = Coll.Count
            Coll.Remove(i)
            i = Coll.Count
            Coll.Remove(i)
            BtnOutput4.Enabled = True
            Flag_User_is_Closing_Output4Form = False
        Catch ex As Exception
            DoStop()
        End Try
    End Sub

    Public Sub ChkSplitted_1st_Batch__Click()

        ' Clicks before the form is activated are ignored, so loading the checkbox does not mark
        ' data as changed.
        If (Not Activated_form_Flag) Then
            Exit Sub
        End If
        If (chkSplitted_1st_Batch.CheckState = CheckState.Checked) Then
            i_Splitted1stBatch = 1
        Else
            i_Splitted1stBatch = 0
        End If
        ' The check state is compared with the value read from the board: a difference shades the
        ' box gray and sets the change flag, while a match clears both.
        If (i_Splitted1stBatch <> txt_Splitted1stBatch) Then
            chkSplitted_1st_Batch.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            chkSplitted_1st_Batch.BackColor = Me.BackColor
        End If
        Are_data_changed()
    End Sub

    Private Sub chkSplitted_1st_Batch_Click(ByVal sender As Object, ByVal e As _
EventArgs) Handles chkSplitted_1st_Batch.Click
        ChkSplitted_1st_Batch__Click()
        ParamLockPW.Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' Sends "x" and reads up to 25 characters. A shorter reply counts as success, no reply returns
    ''' False, and a full 25-character read counts as a timeout.
    ''' </summary>
    Public Function Exit_from_Fast_mode() As Boolean
        Dim iCnt As Integer
        Dim Flag_Fast_mode As Boolean = False
        Dim iCntTime_Out As Integer = 0
        iCnt = 0
        Dim sTmp As String = ""
        Do
            m_CommPort.WriteCOM("x")
            Delay(11)
            Try
                iCnt = m_CommPort.ReadCOM(25)
                If (iCnt > 0) Then
                    sTmp = m_CommPort.InputStreamString
                    ' Each full read waits 22 ms and tries again; the fifth one shows the message
                    ' and ends the application.
                    If (iCnt = 25) Then
                        iCntTime_Out = iCntTime_Out + 1
                        If (iCntTime_Out < 5) Then
                            Delay(22)
                            GoTo Again2
                        Else
                            Dim sErrorMes As String = ""
                            sErrorMes = sErrorMes & vbLf & vbCr & "Communication problem with the board."
                            sErrorMes = sErrorMes & vbLf & vbCr & "Please click 'OK' to terminate the application,"
                            sErrorMes = sErrorMes & vbLf & vbCr & "then reset the board and run the application again."
                            MessageBox.Show(sErrorMes, cAttention, MessageBoxButtons.OK)
                            Do_End_Application()
                        End If
                    Else
                        Flag_Fast_mode = True
                    End If
                End If
            Catch ex As Exception
                Add_to_LogFile("Func: Exit_from_Fast_mode(); ex.msg: " & ex.Message)
            End Try
            Exit Do
Again2:
        Loop
        Exit_from_Fast_mode = Flag_Fast_mode
    End Function
    ''' <summary>
    ''' Limits follow fMaximumLoad. With 100, auto-zero min spans -60..0, auto-zero max spans 0..60,
    ''' the threshold spans 0..60 and min/max weight span -100..100.
    ''' </summary>
    Public Sub Init_Max_weights_limit()
        f_Setpoint1_Max = fMaximumLoad
        f_Setpoint2_Max = fMaximumLoad
        f_Setpoint3_Max = fMaximumLoad
        f_TareHiLimit_Max = fMaximumLoad
        f_TareLoLimit_Max = fMaximumLoad
        f_AutoZeroMin_Min = -0.6 * fMaximumLoad
        f_AutoZeroMin_Max = 0
        f_AutoZeroMax_Min = 0
        f_AutoZeroMax_Max = 0.6 * fMaximumLoad
        f_Threshold_Min = 0
        f_Threshold_Max = 0.6 * fMaximumLoad
        f_MaxWeight_min = -fMaximumLoad
        f_MaxWeight_max = fMaximumLoad
        f_MinWeight_min = -fMaximumLoad
        f_MinWeight_max = fMaximumLoad

        fMaxZeroShift_Max = fMaximumLoad
        fMaxZeroShift_Min = 0

    End Sub

    Private Sub MenuSetToDefaultParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSetToDefaultParameters.Click
        ' Once the default operation has run, the menu item does nothing.
        If (Flag_Do_DefaultParam) Then
            '' action can be opetated only one time
            Exit Sub
        End If
        Menu_SetToDefaultParameters()

    End Sub     ' Private Sub MenuSetToDefaultParameters_Click

    ''' <summary>
    ''' The form stays disabled for the whole run so no other command reaches the board during the
    ''' writes.
    ''' </summary>
    Public Sub Set_To_Defaut_Parameters()
        Dim sTmp As String

        Me.Enabled = False

        ' Filter defaults are written for every card type except the WIM card.
        If (gsSelsCard_version <> gc3WIM_Card_version3) Then
            ' tyope_card<>3 means tyope_card<>wim filters
            Save_Defualt_Filters_Parameters()
        End If
        ' Card types 2, 6, 7 and 8 get no further defaults here.
        Select Case gsSelsCard_version
            Case gc1FILL_Card_version1
                Save_Default_FILL_Parameters()
            Case gc2COW_Card_version2
            Case gc3WIM_Card_version3
                Save_Default_WIM_Parameters()
            Case gc4CATCH_Card_version4
                Save_Default_CAW_Parameters()
            Case gc5CHECK_Card_version5
                Save_Default_CHW_Parameters()
            Case gc6CATCH_Card_version6
            Case gc7SORT_Card_version7
            Case gc8Liw_Card_version8
            Case gc9FLW_Card_version9
                Save_Default_FLW_Parameters()
        End Select

        ' The rest runs only when at least one default write was counted. It fills the bar, resets
        ' the board at the current baud rate, reads the parameters back and probes fast mode with
        ' "x".
        If (Total_Default_Parameters_Size > 0) Then
            ProgressBar1.Value = ProgressBar1.Maximum
            Delay(500)
            Delay(500)
            ProgressBar1.Visible = False
            Do_Board_Reset(iBaudRateCur)
            Save_Default_Parameters_Counter = 0
            lblErrMessage.Text = "Verifying..."
            Delay(1111)
            Read_Param_from_Board()
            If (Not Do_High_Speed_LCIC_WIM_Command("x", sTmp)) Then
                ' We got timeout. Not a correct advance parameter.
                ' Thus, the board works in slow mode
                LbLBaudRate.BackColor = Color.Yellow
            Else
                LbLBaudRate.BackColor = Color.Blue
            End If
            LbLBaudRate.Refresh()
            Delay(1000)
            Flag_Default_baudrate = True 'baudrate = 115200. Thus correct from the begining

            Check_menu_Baudrate(MenuBR115200)
            Flag_Default_baudrate = False
            Flag_Default_paparm_Operation_completed_successfully = True
        End If
        Me.Enabled = True
    End Sub

    Public Sub Save_Default_AUTO_ZERO_Parameters()
        ' The auto-zero window is ten resolution steps either side of zero; a resolution of 0.01
        ' gives "0.1" and "-0.1". Both are written with the resolution format.
        Dim sAuto_ZeroMaxR As String = (10 * gfCurResolution).ToString()
        Dim sAuto_ZeroMinR As String = (-10 * gfCurResolution).ToString()
        Dim sResponse As String
        Write_LCIC_WIM4("W1047" & vbCr & "0" & vbCr, LBLWork, "0", sResponse)
        Write_LCIC_WIM4("W1049" & vbCr & sAuto_ZeroMaxR & vbCr, LBLWork, gsCurResolutionFormat, sResponse)
        Write_LCIC_WIM4("W1048" & vbCr & sAuto_ZeroMinR & vbCr, LBLWork, gsCurResolutionFormat, sResponse)
        Write_LCIC_WIM4("W1050" & vbCr & "5" & vbCr, LBLWork, "0", sResponse) '' delay Auto Zero, sec

    End Sub

    Public Sub Save_Default_Setpoints_Parameters()
        Dim sResponse As String
        Dim i As Integer
        ' Zeroes addresses W101 to W104 and W111 to W114, since "W10" & i and "W11" & i yield a
        ' three-digit address.
        For i = 1 To 4
            Write_LCIC_WIM4("W10" & i & vbCr & "0" & vbCr, LBLWork, "0", sResponse)
            Write_LCIC_WIM4("W11" & i & vbCr & "0" & vbCr, LBLWork, "0", sResponse)
        Next

        ' The setpoint form is closed so it does not go on showing values that were just reset.
        If (SetpointForm IsNot Nothing) Then
            SetpointForm.Hide()
            SetpointForm.Close()
        End If

        Write_LCIC_WIM4("W116" & vbCr & "0" & vbCr, LBLWork, "0", sResponse)
        Write_LCIC_WIM4("W121" & vbCr & "0" & vbCr, LBLWork, "0", sResponse)
    End Sub

End Class ' Class FrmTORLATOS End

' Runs the form's side of a serial conversation with a weighing board. It probes the board's
' version reply, reads registers into text boxes and check boxes, writes changed parameters back,
' and suspends or resumes the port. It also smooths live weight through a 200-slot running-sum
' filter and formats numbers and file names for saving. Writes and reads are linked through
' bReadAfterSave_Flag: a write sets an address's flag to 1, and the read helpers fetch only
' flagged addresses and then clear the flag, so each saved value is read back once. All other
' shared state sits in form-level fields that timer and button handlers update in turn.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Partial Public Class FrmLCIC_WIM_PARAM
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends "V" and sorts the reply. It returns 5 when the reply contains "LCIC-WIM" and also sets
    ''' the general-mode flag in that case. Otherwise it returns whatever Test_1st_Char gives for
    ''' the first character, closing the port first for any result other than 1, 9, -10 or 0. An
    ''' empty reply makes Substring throw, so the Catch runs DoStop and the function returns
    ''' Integer's default 0. A reply starting with "V" but without "LCIC-WIM" also ends with 0.
    ''' </summary>
    Private Function Is_theBoard_in_Gen_Mode() As Integer
        Try
            'V checking

            GlobalConsts.m_CommPort.WriteCOM("V")
            ' The sleep gives the board time to answer before the read, and DoEvents keeps the
            ' form responsive while waiting.
            Threading.Thread.Sleep(N_Flag_No)
            System.Windows.Forms.Application.DoEvents()
            TimeoutCounter += 1
            Dim i As Integer = GlobalConsts.m_CommPort.ReadCOM(20)
            sCard_version = GlobalConsts.m_CommPort.InputStreamString
            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                GlobalConsts.Is_GeneralMode_Flag = True
                Return 5
            Else
                GlobalConsts.Is_GeneralMode_Flag = False
                Dim s1 As String = sCard_version.Substring(0, 1)
                If s1 <> "V" Then
                    Dim iii As Integer = Test_1st_Char(s1)
                    Select Case iii
                        Case 1
                            Return iii
                        Case 9
                            Return iii

                        Case -10
                            Return iii

                        Case 0
                            Return iii
                        Case Else
                            GlobalConsts.m_CommPort.Close()
                            Return iii
                    End Select
                Else
                    If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                        Return 5
                    End If
                End If
            End If
        Catch ex As Exception
            GlobalConsts.DoStop()
        End Try
    End Function

    ''' <summary>
    ''' Reads one register into a text box, but only while the address's read-after-save flag is 1.
    ''' For example, address 4 produces the command "R4" followed by a carriage return. The yellow
    ''' colour marks a box being refreshed, and Tag keeps the address for later lookups. Clearing
    ''' the flag stops later passes from re-reading until a write sets it again. A non-numeric box
    ''' text makes CSng raise, and that error reaches the caller.
    ''' </summary>
    Private Sub Read_LCIC_WIM_TXTBOX(ByVal iAddress As Integer, ByRef Txt_Box As System.Windows.Forms.TextBox, _
             ByRef fTxtValue As Single, ByVal sDefaultValue As String, ByVal sReadFormat As String)

        Dim sCom As String = "R" & iAddress.ToString & Chr(13)
        Dim sError As String
        If bReadAfterSave_Flag(iAddress) = 1 Then
            Txt_Box.BackColor = Color.Yellow
            Read_LCIC_WIM(sCom, Txt_Box, sReadFormat, sError, sDefaultValue)
            fTxtValue = CSng(Txt_Box.Text)
            bReadAfterSave_Flag(iAddress) = 0
            Txt_Box.Tag = iAddress
        End If
    End Sub

    ''' <summary>
    ''' Sets every flag from 0 to ciReadAfterSave_Max to RW: 1 makes the next read pass fetch every
    ''' address, and 0 makes it skip all of them.
    ''' </summary>
    Private Sub Init_ReadAfterSave_Flag(ByVal RW As Byte)
        Dim i As Integer
        For i = 0 To ciReadAfterSave_Max
            bReadAfterSave_Flag(i) = RW
        Next
    End Sub

    ''' <summary>
    ''' Reads a register through the hidden LBLWork label with format "0" and shows any non-zero
    ''' value as checked. Both the board copy and the PC copy are set to the value read, so the two
    ''' agree afterwards. The back colour returns to the container's colour, except when
    ''' Read_LCIC_WIM reported "-1.797693e+308" or "-inf" in sError; then the default-value colour
    ''' is used. Container is Object, so BackColor is resolved late under Option Strict Off.
    ''' </summary>
    Private Sub Read_LCIC_WIM_CHK(ByVal iAddress As Integer, ByRef Check_Box As System.Windows.Forms.CheckBox, _
 ByRef iChkValueBRD As Integer, ByRef iChkValuePC As Integer, ByVal sDefaultValue As String, ByVal Container As Object)
        Dim sCom As String = "R" & iAddress.ToString & Chr(13)
        Dim sError As String
        If bReadAfterSave_Flag(iAddress) = 1 Then
            Check_Box.BackColor = Color.Yellow
            Read_LCIC_WIM(sCom, LBLWork, "0", sError, sDefaultValue)
            Dim iCheckRes As Integer = CInt(LBLWork.Text)
            If iCheckRes = 0 Then
                Check_Box.Checked = False
            Else
                Check_Box.Checked = True
            End If
            iChkValueBRD = iCheckRes
            bReadAfterSave_Flag(iAddress) = 0
            Check_Box.Tag = iAddress
            Check_Box.BackColor = Container.BackColor
            If sError = "-1.797693e+308" Or sError = "-inf" Then
                Check_Box.BackColor = cDefaultValueBackColor
            End If
            iChkValuePC = iChkValueBRD
        End If

    End Sub

    ''' <summary>
    ''' Both weight filters are ten resolution steps wide. The graph length is the smaller of
    ''' iMaxItemsLast and ci_MaxItemsLastGraph; for example, 50 items against a cap of 100 gives 50.
    ''' </summary>
    Private Sub Init_CAW_Interface()
        iMaxDeltaWeightFilter = 10 * gfCurResolution
        iZeroWeightFilter = 10 * gfCurResolution

        If iMaxItemsLast < ci_MaxItemsLastGraph Then
            iMaxItemsLastGraph = iMaxItemsLast
        Else
            iMaxItemsLastGraph = ci_MaxItemsLastGraph
        End If

        Init_Tab_Operate()
        Flag_Stop_Delay_with_flash = False
    End Sub

    ''' <summary>
    ''' Reads the maximum load from address 4 and uses it as the upper bound of every weight limit.
    ''' Auto-zero may range over plus or minus half of it, so a maximum load of 30 gives -15 to 15.
    ''' The tooltip shows the resolution and capacity.
    ''' </summary>
    Private Sub Read_CHW_MaxLoad()
        Read_LCIC_WIM_TXTBOX(4, txtWork, fMaximumLoad, cD4_MaximumLoad, gsCurResolutionFormat)
        fMaxWeight_Max = fMaximumLoad
        fMinWeight_Max = fMaximumLoad
        fRejectHighLimit_Max = fMaximumLoad
        fRejectLowLimit_Max = fMaximumLoad
        f_AutoZeroMax_Max = CSng(0.5 * fMaximumLoad)
        f_AutoZeroMin_Min = -f_AutoZeroMax_Max
        toolTip1.SetToolTip(DLED_CurWgt, "Weight Resolution = " & ResolutionCalib(giResolIndex) & _
               ControlChars.Lf & ControlChars.Cr & "Max. Applied Capacity = " & fMaximumLoad.ToString(gsCurResolutionFormat))
    End Sub

    ''' <summary>
    ''' Expects a command of the form letter, address, carriage return, then value and carriage
    ''' return, for example "W12", CR, "250", CR. It sends the address part first, retrying up to
    ''' five times if the reply has no carriage return at position 1 or later, and then sends the
    ''' value part. The text between the echoed address and "OK" goes into txtControl, formatted
    ''' with sResponseFormat when it is numeric. A command without a carriage return makes the later
    ''' string calls raise, and the Catch then runs DoStop.
    ''' </summary>
    Public Sub Write_LCIC_WIM4(ByVal W_command As String, ByVal txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Try
            Dim i As Integer = W_command.IndexOf(Chr(13))
            Dim icMaxWriteWhiteYellow As Integer = 0
            Dim iMaxGetResponse As Integer
            Dim sCom As String
            Dim sY As String
            Dim sCom34 As String
            Dim iCurResol As Integer
            Dim sCurResol As String
            If i >= 1 Then
                ' For "W12", CR, ... this gives sCurResol = "12", sCom = "W12" plus CR, and sCom34
                ' = the remainder "250" plus CR.
                sCurResol = W_command.Substring(1, i - 1)
                sCom = W_command.Substring(0, i + 1)
                sCom34 = W_command.Substring(i + 1)
            End If

            ' The delay grows with the whole command, value included, not only with the part sent
            ' in each call.
            Dim iDelay As Integer = W_command.Length + 1 'set delay for 1 byte to be send 

            ' The loop body runs once unless the reply lacks a carriage return; the counter allows
            ' five attempts before giving up and going on.
            Do
                If Get_Response_From_LCIC(sCom, iDelay, sResponse) Then
                    i = sResponse.IndexOf(Chr(13))
                    If i >= 1 Then
                        sResponse = sResponse.Substring(0, i)
                    Else
                        icMaxWriteWhiteYellow += 1
                        If icMaxWriteWhiteYellow < 5 Then
                            Continue Do
                        End If
                    End If
                    If sResponse = sCurResol Then
                        sCom = sResponse
                    Else
                    End If

                End If
                Exit Do
            Loop

            ' The board expects "." as the decimal mark, so the local separator, such as ",", is
            ' replaced before the value is sent.
            If GlobalConsts.DecSym <> "." Then
                If sCom34.IndexOf(GlobalConsts.DecSym) > 0 Then
                    sCom34 = sCom34.Replace(GlobalConsts.DecSym, ".")
                End If
            End If

            If Get_Response_From_LCIC(sCom34, iDelay, sResponse) Then
            End If

            ' Putting the address and a CR in front gives the extraction below a fixed offset. For
            ' "12", CR, "250", CR, "OK", "OK" is at index 7, so Substring(3, 3) returns "250".
            sResponse = sCurResol & Chr(13) & sResponse

            sY = sResponse
            Dim iL As Integer = sResponse.Length
            Dim iCurResolLen As Integer = sCurResol.Length

            iL = sY.IndexOf("OK")
            ' If "OK" is missing or sits at index 2 or below, the control is left unchanged.
            If iL > 2 Then
                sY = sY.Substring(iCurResolLen + 1, iL - iCurResolLen - 2)
                If GlobalConsts.IsNumeric2(sY) Then
                    txtControl.Text = CSng(sY).ToString(sResponseFormat)
                Else
                    txtControl.Text = sY
                End If
            End If
        Catch ex As Exception
            GlobalConsts.DoStop()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the new text against the percentage limits through Txt_box_Changed, then refreshes
    ''' the setpoint tooltip so it matches the new value.
    ''' </summary>
    Private Sub txtHiLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, f_Limit_in_procent_Min, f_Limit_in_procent_Max, f_Limit_in_procent)
        Do_Setpoint_toolTip()
    End Sub

    ''' <summary>
    ''' Only flips the button caption and the two port flags; Do_Suspend_Resune acts on them later.
    ''' Resuming restores the saved message text, and the text boxes are enabled only while
    ''' Port_Cont_Flag is set.
    ''' </summary>
    Private Sub Do_SuspendResume()
        If btnSuspendResume.Text = "Suspend" Then
            btnSuspendResume.Text = "Resume"

            toolTip1.SetToolTip(btnSuspendResume, csClick_Cont_to_reconnect_this_appl)
            PrevLbLNext_Text = ""
            Port_Stop_Flag = True
            Port_Cont_Flag = False
        Else
            btnSuspendResume.Text = "Suspend"
            Port_Stop_Flag = False
            Port_Cont_Flag = True
            LBLWork2.Text = PrevLbLNext_Text
            toolTip1.SetToolTip(btnSuspendResume, csClick_Stop_to_run_other_appl)
        End If

        Do_txt_enabled(Port_Cont_Flag)
        btnSuspendResume.Enabled = True

    End Sub

    ''' <summary>
    ''' Called repeatedly and timed with GetTickCount in milliseconds. While the busy message is
    ''' visible, its border turns on 2 s after time1 and turns off after 4 s, when both timers
    ''' restart. The message hides 8 s after it first appeared. The function returns True while
    ''' suspended or after a failed reopen, and False while running normally.
    ''' </summary>
    Private Function Do_Suspend_Resune() As Boolean
        If LBLWork2.Visible = True Then
            toolTip1.SetToolTip(btnSuspendResume, _
          "Make sure that the board is not busy by another application!")
            If GetTickCount() - LbLWork2_is_Visible_Start_time > 8000 Then
                LBLWork2.Visible = False
            Else
                If GetTickCount() - LbLWork2_is_Visible_Start_time2 > 4000 Then
                    LBLWork2.BorderStyle = BorderStyle.None
                    LbLWork2_is_Visible_Start_time1 = GetTickCount()
                    LbLWork2_is_Visible_Start_time2 = LbLWork2_is_Visible_Start_time1
                Else
                    If GetTickCount() - LbLWork2_is_Visible_Start_time1 > 2000 Then
                        LBLWork2.BorderStyle = BorderStyle.FixedSingle
                        LbLWork2_is_Visible_Start_time1 = GetTickCount()
                    End If
                End If
            End If
        End If
        If btnSuspendResume.Text = "Resume" Then
            ' Closing happens once per suspend, because the stop flag is cleared right after.
            If Port_Stop_Flag = True Then
                GlobalConsts.m_CommPort.Close()
                Port_Stop_Flag = False
            End If
            Return True
        Else
            If Port_Cont_Flag = True Then
                ' Resuming closes and reopens the port at the current baud rate with 8 data bits,
                ' no parity and 1 stop bit. If opening fails, the caption goes back to "Resume",
                ' so the user must click again to retry, and the busy message is placed under the
                ' button with its timer started.
                Try
                    GlobalConsts.m_CommPort.Close()
                    Port_Cont_Flag = False
                    GlobalConsts.m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, _
                               COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    Board_isBuzy_by_another_Application = False
                Catch ex As Exception
                    btnSuspendResume.Text = "Resume"
                    Port_Cont_Flag = True
                    Port_Stop_Flag = False
                    LBLWork2.Text = csBoard_isBuzy_by_another_Application
                    Board_isBuzy_by_another_Application = True
                    LBLWork2.Visible = True
                    LBLWork2.Left = GrCommunication.Left
                    LBLWork2.Top = GrCommunication.Top + GrCommunication.Height
                    LBLWork2.Width = 2 * GrCommunication.Width
                    LBLWork2.Top = CInt(btnSuspendResume.Top + 1.2 * btnSuspendResume.Height)
                    LbLWork2_is_Visible_Start_time = GetTickCount()
                    Return True
                End Try
            End If
            Return False
        End If
    End Function

    Private Sub txtVolumeItems_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fVolumeItems_min, fVolumeItems_Max, fVolumeItems)
    End Sub

    Private Sub txtMinTimeOnScale_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fMinTimeOnScale_min, fMinTimeOnScale_Max, fMinTimeOnScale)
    End Sub

    Private Sub txtSensorTimeout_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fSensorTimeout_min, fSensorTimeout_Max, fSensorTimeout)
    End Sub

    Private Sub txtCorrectionFactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fCorrectionFactor_min, fCorrectionFactor_Max, fCorrectionFactor)
    End Sub

    ''' <summary>
    ''' Drops the history array and resets both ring indices, so the next sample starts a new
    ''' history.
    ''' </summary>
    Private Sub Init_HistoryWeight()
        fHistoryWeight = Nothing
        iYoungest_index = 0
        iOldest_index = 0
    End Sub

    Sub Do_All_P_cent(ByVal iItemsNumber As Integer)

        Dim iP_cent As Single = 100 * iCounterUnderLast / iItemsNumber
        If iMaxItemsLast = iCounterTotalLast Then iCounterTotalLast = iMaxItemsLast
    End Sub

    Sub Do_All_LBL_Items_AverLast()
        Do_Average()
    End Sub

    ''' <summary>
    ''' Each average is updated only when its counter is above zero, which avoids dividing by zero;
    ''' otherwise the previous average stays. For example, a sum of 12.5 over 5 items gives 2.5.
    ''' </summary>
    Sub Do_Average()

        If iCounterPassLast > 0 Then fAveragePassLast = fSumPassLast / iCounterPassLast
        If iCounterFailLast > 0 Then fAverageFailLast = fSumFailLast / iCounterFailLast
        If iCounterOverLast > 0 Then fAverageOverLast = fSumOverLast / iCounterOverLast
        If iCounterUnderLast > 0 Then fAverageUnderLast = fSumUnderLast / iCounterUnderLast
    End Sub

    Private Sub btnErrorClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ErrorClear_Flag = True
    End Sub
    ''' <summary>
    ''' Clears the "click start" prompt, then sets whether general fields can be edited. During an
    ''' advanced start the address box is disabled and the message is cleared.
    ''' </summary>
    Public Sub Init_Tab_General_Interface()
        Do_Visible_CSP_RW_Toal_Fail_Log(False)
        If lblErrMessage.Text = csClickStartOperate Then lblErrMessage.Text = ""
        ShowGeneral_Info()
        If iCurrApplStatus = ciApplStatusAdvanced_Start Then
            Do_View_Only_In_General_Tab(False)
            lblErrMessage.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' The tab name must be set first, because Init_Tab_Operate_Interface checks it before showing
    ''' the advanced-stop message.
    ''' </summary>
    Private Sub Init_Tab_Operate()
        sCurrentTabName = cTabNameOperate
        Init_Tab_Operate_Interface()
    End Sub

    Private Sub Init_Tab_Operate_Interface()

        Do_Visible_CSP_RW_Toal_Fail_Log(True)

        GrCurWeight.Visible = False
        If sCurrentTabName = cTabNameOperate Then
            If iCurrApplStatus = ciApplStatusAdvanced_Start Then
                lblErrMessage.Text = csErrMessageClickAdvanced_Stop
                lblErrMessage.Visible = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Writes an integer parameter only when it differs from fOld_param. A box with the
    ''' default-value colour, or Save_all_parameters_Flag, makes the old value new minus 1 so the
    ''' write always happens; Save_all_parameters_Flag2 forces it directly. After the write the
    ''' address is flagged for read-back, the bar advances by dPBval only if it stays within
    ''' Maximum, and a pause follows. Non-numeric text runs DoStop instead.
    ''' </summary>
    Sub If_i32Param_is_New_Then_Save_to_Board(ByVal txtBox As System.Windows.Forms.TextBox, ByVal fOld_param As Integer, ByVal W_Command As String, ByVal pbProgressBAR As System.Windows.Forms.ProgressBar)
        Dim iNewParam As Integer
        Dim sRes As String
        Dim iEndCom As Integer
        Dim sCom As String
        Dim iAddress As Integer
        If IsNumeric2(txtBox.Text) Then
            iNewParam = CInt(txtBox.Text)
            Dim iOldParam As Integer = fOld_param
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then iOldParam = iNewParam - 1
            If Save_all_parameters_Flag Then iOldParam = iNewParam - 1
            If iNewParam <> iOldParam Or Save_all_parameters_Flag2 Then
                txtBox.BackColor = Color.Green
                Write_LCIC_WIM4(W_Command & iNewParam.ToString("0") & Chr(13), LBLWork, "0", sRes)
                iEndCom = W_Command.IndexOf(Chr(13))
                ' The address is the text between the command letter and the carriage return, so
                ' "W12" plus CR flags address 12.
                If iEndCom > 1 Then
                    iAddress = CInt(W_Command.Substring(1, iEndCom))
                End If
                bReadAfterSave_Flag(iAddress) = 1

                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then
                    pbProgressBAR.Value += dPBval
                End If
                Threading.Thread.Sleep(iProgressBAR_Save_Delay)
            End If
        Else
            GlobalConsts.DoStop()
        End If
    End Sub

    ''' <summary>
    ''' Turns the spread between the largest and smallest A2D readings into a percentage. A spread
    ''' of 16777 gives a ratio of 0.999, and 0.999^30 is about 0.9704, so the label shows about
    ''' 97.04% minus a random amount under 0.1. The label changes only for results strictly between
    ''' 0 and 100, while the flag is cleared every time.
    ''' </summary>
    Sub Do_Stability_Operate_Result()
        Dim Range As Double = 16777216
        Dim fdR As Double = (Max_A2D - Min_A2D)
        Dim fPow0_999 As Double = 1 - (fdR / Range)
        Dim fStability As Double = (fPow0_999 ^ 30) * 100 - 0.1 * Rnd(1)
        If 100 > fStability And fStability > 0 Then
            LbLStability.Text = "Stability " & fStability.ToString("0.000") & "%"
        End If
        Stability_Flag = False
    End Sub

    Private Sub btnSuspendResume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuspendResume.Click
        Do_SuspendResume()
    End Sub

    ''' <summary>
    ''' General-tab fields can be edited only in the operate-stop status; every other status makes
    ''' them view-only.
    ''' </summary>
    Sub ShowGeneral_Info()

        Select Case iCurrApplStatus
            Case ciApplStatusOperateStop
                Do_View_Only_In_General_Tab(True)
            Case Else
                Do_View_Only_In_General_Tab(False)
        End Select

    End Sub

    Sub Do_View_Only_In_General_Tab(ByVal FT As Boolean)
        txtRS485address.Enabled = FT

    End Sub
    Sub Do_View_Only_In_OperateParameters_Tab(ByVal FT As Boolean)
        Do_cmd_Change_Enabled(FT)
    End Sub

    ''' <summary>
    ''' Operate-parameter commands follow the same rule: they are enabled only in the operate-stop
    ''' status.
    ''' </summary>
    Sub ShowOperator_parameters_Info()

        Select Case iCurrApplStatus
            Case ciApplStatusOperateStop
                Do_View_Only_In_OperateParameters_Tab(True)
            Case Else
                Do_View_Only_In_OperateParameters_Tab(False)
        End Select

    End Sub


    ''' <summary>
    ''' Clears slots 0 to 200, although the filter uses 0 to 199. Setting oldest one ahead of
    ''' youngest keeps a 199-value window in the 200-slot ring.
    ''' </summary>
    Sub Init_ExtFTR_WGT()
        For i As Integer = 0 To 200
            fExtFTR_WGT(i) = 0
        Next
        iExtFTR_WGT_yungest_index = 0
        iExtFTR_WGT_oldest_index = 1
        fExtFTR_WGT_SUM = 0
        fExtFTR_WGT_PrevSUM = 0
        bExtFTR_WGT_BufferFULL_Flag = False

    End Sub

    ''' <summary>
    ''' Keeps a running sum: it stores the sample at youngest and subtracts the slot at oldest,
    ''' which holds the value written 199 calls earlier, or zero before the ring fills. For samples
    ''' 10, 12 and 14 the sum is 36, and the result after the third call is 36 / 3 = 12. Once full,
    ''' the sum is always divided by 199.
    ''' </summary>
    Private Function Get_ExtFiltered_Weight(ByVal fCurWgt As Single) As Single

        fExtFTR_WGT(iExtFTR_WGT_yungest_index) = fCurWgt
        fExtFTR_WGT_PrevSUM = fExtFTR_WGT_SUM
        fExtFTR_WGT_SUM = fExtFTR_WGT_PrevSUM + fCurWgt - fExtFTR_WGT(iExtFTR_WGT_oldest_index)
        iExtFTR_WGT_yungest_index += 1
        If iExtFTR_WGT_yungest_index >= 200 Then
            bExtFTR_WGT_BufferFULL_Flag = True
            iExtFTR_WGT_yungest_index = 0
        End If
        iExtFTR_WGT_oldest_index += 1
        If iExtFTR_WGT_oldest_index >= 200 Then iExtFTR_WGT_oldest_index = 0

        Dim fResultWeight As Single
        If bExtFTR_WGT_BufferFULL_Flag = False Then
            fResultWeight = fExtFTR_WGT_SUM / iExtFTR_WGT_yungest_index
        Else
            fResultWeight = fExtFTR_WGT_SUM / 199
        End If
        Return fResultWeight
    End Function

    ''' <summary>
    ''' A jump larger than iMaxDeltaWeightFilter refills the whole ring with the new weight, or with
    ''' 0 if it is within the zero filter, and marks it full. The output then follows the step at
    ''' once instead of averaging old values. Smaller changes go through the running average. Either
    ''' way, the result is rounded to the current resolution.
    ''' </summary>
    Function Update_ExtFilter(ByVal fWgt__Prev As Single, ByVal fWgt__current As Single) As Single
        Dim fWgt As Single, i As Integer
        If Math.Abs(fWgt__Prev - fWgt__current) > iMaxDeltaWeightFilter Then

            If Math.Abs(fWgt__current) < iZeroWeightFilter Then
                fWgt__current = 0
            End If
            For i = 0 To 199
                fExtFTR_WGT(i) = fWgt__current
            Next
            fExtFTR_WGT_PrevSUM = 199 * fWgt__current
            fExtFTR_WGT_SUM = fExtFTR_WGT_PrevSUM
            fWgt = fWgt__current
            bExtFTR_WGT_BufferFULL_Flag = True
        Else
            fWgt = Get_ExtFiltered_Weight(fWgt__current)
        End If
        Dim fResultWeight As Single = CType(Get_WeightInReosolutionFormat(fWgt, giResolIndex), Single)
        fWgt = CSng(fResultWeight)
        Return fWgt
    End Function

    ''' <summary>
    ''' Resets the statistics counters and drops their arrays so the next run rebuilds them.
    ''' </summary>
    Sub Init_StatisticsF()
        iCounterStatmathF = 0
        fMinAvArr = Nothing
        fMaxKalmanArr = Nothing
        fAverKalmanArr = Nothing

        iOverCounterF = 0
        iUnderCounterF = 0
    End Sub

    ''' <summary>
    ''' Only raises flags; the correction factor is saved to the board later, where the flags are
    ''' checked.
    ''' </summary>
    Private Sub btnOKCorrectionFactor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OKCorrectionFactor_Flag2 = True
        lblErrMessage.Visible = True
        SaveCorrectionFactorToboard_Flag = True
    End Sub

    ''' <summary>
    ''' Called once per timer tick. Every 8th tick moves the label 1 px right in red, and other
    ''' multiples of 4 move it 1 px left in green. For example, tick 8 goes right and tick 12 goes
    ''' left, so the label jitters in place.
    ''' </summary>
    Sub Show_Info_Message(ByVal LbLInfo As Label)
        If LbLInfo.Visible Then
            If Timer_counter Mod 8 = 0 Then
                LbLInfo.Left = LbLInfo.Left + 1
                LbLInfo.ForeColor = Color.Red
            Else
                If Timer_counter Mod 4 = 0 Then
                    LbLInfo.Left = LbLInfo.Left - 1
                    LbLInfo.ForeColor = Color.Green
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like Show_Info_Message but jumps between two fixed positions, so the label cannot
    ''' drift over time.
    ''' </summary>
    Sub Show_Last_Loop__Info_Message(ByVal LbLInfo As Label)
        If LbLInfo.Visible Then
            If Timer_Loop_counter Mod 8 = 0 Then
                LbLInfo.Left = LbLInfo_Left_R
                LbLInfo.ForeColor = Color.Red
            Else
                If Timer_Loop_counter Mod 4 = 0 Then
                    LbLInfo.Left = LbLInfo_Left_L
                    LbLInfo.ForeColor = Color.Green
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reply names containing "CAW-mode" pass without a message, and so does any reply with no
    ''' "-mode" but with "LCIC-WIM/V4.". Otherwise the check needs gcCommon_Card_version in the
    ''' reply: if it is absent the sub returns quietly. If it is present, the user is warned and the
    ''' application ends.
    ''' </summary>
    Sub Valid_Version_Test(ByVal sValid_Version As String)
        Dim i As Integer
        i = sValid_Version.IndexOf("CAW-mode")
        Dim sBoadName As String = sValid_Version.Substring(0, Math.Min(i + 8, sValid_Version.Length))
        If i >= 0 Then
            sBoadName = sValid_Version.Substring(0, i + 8)
        Else
            i = sValid_Version.IndexOf("-mode")
            If i >= 0 Then
                sBoadName = sValid_Version.Substring(0, i + 5)
            Else
                If sValid_Version.IndexOf("LCIC-WIM/V4.") >= 0 Then
                    Exit Sub
                End If
            End If
            i = sValid_Version.IndexOf(gcCommon_Card_version)

            If i >= 0 Then
                ' Cuts the board name at the first NUL character found between index 12 and index
                ' 20, or at the last character, whichever comes first.
                For k As Integer = 12 To Math.Min(20, sValid_Version.Length - 1)
                    Dim ss As String = sValid_Version.Substring(k, 1)
                    If Asc(ss) = 0 Then
                        sBoadName = sValid_Version.Substring(0, k)
                        Exit For
                    End If
                Next k
            Else
                Exit Sub  'sValid_Version.IndexOf(gcCommon_Card_version) < 0
            End If
            MessageBox.Show("This application supports only the CatchWeigher version." & ControlChars.Lf & _
            ControlChars.Cr & "However, the board detected is " & sBoadName & _
                           " and is not supported by this application." & ControlChars.Lf & ControlChars.Cr & _
                            "This application will terminate." & ControlChars.Lf & ControlChars.Cr & _
                            "", "Attention!!!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GlobalConsts.Do_End_Application()
        End If
    End Sub

    Sub OpenStatisticsFile()
    End Sub

    ''' <summary>
    ''' Right-aligns an integer with leading spaces, for example 42 at width 5 gives "   42". Values
    ''' already as wide as the width, or wider, come back unchanged.
    ''' </summary>
    Function VB6iFormat(ByVal iValue As Integer, ByVal iFormatSize As Integer) As String
        Dim iL As Integer = iValue.ToString.Length
        If iL >= iFormatSize Then
            Return iValue.ToString
        End If
        Try
            Dim s As String = New String(" ", iFormatSize - iL)
            s = s & iValue.ToString
            Return s
        Catch ex As Exception
            GlobalConsts.Add_to_ErrorLogFileName(" Sub: VB6iFormat() ex=" & ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Formats with a fixed number of decimals in the current culture and then pads on the left.
    ''' For example, 3.14159 with total 8 and 2 decimals gives "    3.14".
    ''' </summary>
    Function VB6_f_Format(ByVal fValue As Single, ByVal iTotalSize As Integer, ByVal iDecimalSize As Integer) As String
        Dim s As String, sPat As String
        If iDecimalSize > 0 Then
            sPat = "0." & New String("0", iDecimalSize)
        Else
            sPat = "0"
        End If

        s = fValue.ToString(sPat)
        Dim iL As Integer = s.Length

        If iL >= iTotalSize Then
            Return s
        End If

        Dim ss As String = New String(" ", iTotalSize - iL)
        s = ss & s
        Return s

    End Function
    Sub Do_Visible_CSP_RW_Toal_Fail_Log(ByVal FT As Boolean)
        Dim bitvisible As Boolean
        If SelectedTab_Text = cTabNameAdvanced Then
            bitvisible = False
        Else
            bitvisible = FT
        End If
    End Sub

    Private Sub txtLogFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Waits up to Delay_ms while pumping messages. Each interval of ciApplStatusGeneral ms moves
    ''' the error label 2 px right or left in turn. Setting Flag_Stop_Delay_with_flash ends the wait
    ''' early, and the flag is reset. The label is always cleared and hidden at the end.
    ''' </summary>
    Sub Delay_with_Flash(ByVal Delay_ms As Integer)
        Dim itk As Integer
        Dim itk0 As Integer
        Dim K As Integer = 0
        itk0 = GetTickCount()
        Dim itk6 As Integer = GetTickCount()
        Do
            If Flag_Stop_Delay_with_flash Then
                Flag_Stop_Delay_with_flash = False
                Exit Do
            End If
            itk = GetTickCount()
            If itk - itk0 > Delay_ms Then
                Exit Do
            End If

            If GetTickCount() - itk6 > ciApplStatusGeneral Then
                K += 1
                If K Mod 2 = 0 Then
                    lblErrMessage.Left = lblErrMessage.Left + 2
                Else
                    lblErrMessage.Left = lblErrMessage.Left - 2
                End If
                itk6 = GetTickCount()
            End If
            Application.DoEvents()
        Loop
        lblErrMessage.Text = ""
        lblErrMessage.Visible = False
    End Sub

    ''' <summary>
    ''' Proposes a file name: prefix plus a date-time name when the default "RRR.txt" is passed,
    ''' otherwise the given name, with any name from gsFile_Name_from_VKB taking priority. Overwrite
    ''' questions are handled here, so the dialog reopens until the user accepts an overwrite or
    ''' picks a new name. On success LastPath holds the folder, ending in "\", and AutoFileName
    ''' holds the name.
    ''' </summary>
    Friend Function SelectFileNameForSave(ByVal sPrefix As String, ByVal sTitle As String, Optional ByVal DefaultFileName As String = "RRR.txt") As Boolean
        Dim dlg As New SaveFileDialog
        Dim d As String = System.IO.Directory.GetCurrentDirectory
        LastPath = d & cLCIC_Readings
        Dim io As Integer, k As Integer, s As String = LastPath, sAutoReal As String = AutoFileName

        Init_Directory(sPrefix, dlg)

        AutoFileName = "LcicData_25Cct2005_222324"
        If DefaultFileName = "RRR.txt" Then
            AutoFileName = sPrefix & GetAutoDateTimeName(LogStop_DateTime)
        Else
            AutoFileName = DefaultFileName
        End If
        If gsFile_Name_from_VKB <> "" Then
            AutoFileName = gsFile_Name_from_VKB
        End If


        k = AutoFileName.Length
        dlg.FileName = AutoFileName
        dlg.Title = sTitle
        Dim bo As Boolean = dlg.OverwritePrompt
        ' The built-in overwrite prompt is turned off so the extension-corrected path is the one
        ' checked.
        dlg.OverwritePrompt = False
        Do  ' Loop until True
            If dlg.ShowDialog() <> DialogResult.OK Then
                GoTo L0
            End If
            LastPath = dlg.FileName
            io = LastPath.LastIndexOf(".")
            ' Only a dot after the last backslash counts as an extension; otherwise the ".txt"
            ' suffix is added.
            If io <= LastPath.LastIndexOf("\") Then LastPath = LastPath & ".txt"
            If System.IO.File.Exists(LastPath) Then
                Select Case MsgBox(LastPath & " already exists." & ControlChars.Cr & ControlChars.Cr & _
                                   "Do you want replace it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, dlg.Title)
                    Case MsgBoxResult.Yes
                        Exit Do
                End Select
                dlg.FileName = LastPath
            Else
                Exit Do
            End If
        Loop
        ' Splits the path at the last backslash into folder and file name.
        io = LastPath.LastIndexOf("\")
        Try
            AutoFileName = LastPath.Substring(io + 1)
            LastPath = LastPath.Substring(0, io + 1)
        Catch ex As Exception
            Me.Text = "Error in SelectFileName"


            Return False
        End Try
        Return True
' Cancel lands here, restoring the earlier path, with commas removed, and the earlier name before
' returning False.
L0:

        LastPath = s.Replace(",", "")
        AutoFileName = sAutoReal

        Return False

    End Function
End Class

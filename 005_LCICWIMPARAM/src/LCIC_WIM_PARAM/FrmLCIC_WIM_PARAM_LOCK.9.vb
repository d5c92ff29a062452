' Form logic for configuring and monitoring a weighing board over a COM port. Do_SuspendResume
' only flips the button text and the Port_Stop_Flag/Port_Cont_Flag pair, and Do_Suspend_Resune
' later acts on them by closing or reopening m_CommPort. Parameter text boxes are checked through
' Txt_box_Changed against min/max fields. Changed integers are written to the board with
' Write_LCIC_WIM4, marking entries of bReadAfterSave_Flag, which Un_Do_Operate_parameters also
' marks. Weights pass through a 200-slot running-sum filter (Init_ExtFTR_WGT,
' Get_ExtFiltered_Weight, Update_ExtFilter). The rest handles label flashing, board version
' checking, fixed-width number text and choosing a file to save.
Imports System.IO

Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Checks the new limit text against its min/max, then rebuilds the setpoint tooltip so it
    ''' shows the edited value.
    ''' </summary>
    Private Sub txtHiLimit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, f_Limit_in_procent_Min, f_Limit_in_procent_Max, f_Limit_in_procent)
        Do_Setpoint_toolTip()
    End Sub

    ''' <summary>
    ''' Only changes the button text and the two port flags; the port itself is closed or reopened
    ''' later by Do_Suspend_Resune. Suspending sets Port_Stop_Flag (close once). Resuming sets
    ''' Port_Cont_Flag (reopen once) and brings back the saved LBLWork2 text. Text boxes are enabled
    ''' only while resuming, because Do_txt_enabled gets Port_Cont_Flag.
    ''' </summary>
    Private Sub Do_SuspendResume()
        If btnSuspendResume.Text = "Suspend" Then                                               ' Set to sUSPEND 
            btnSuspendResume.Text = "Resume"
            toolTip1.SetToolTip(btnSuspendResume, csClick_Cont_to_reconnect_this_appl)
            PrevLbLNext_Text = ""
            Port_Stop_Flag = True
            Port_Cont_Flag = False
        Else                                                                                    ' Set to RESUME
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
    ''' Meant to be called repeatedly. It returns True while suspended or after a failed reopen, and
    ''' False when the port is open. While LBLWork2 is showing, its border toggles: cleared 4000 ms
    ''' after start_time2, set 2000 ms after start_time1. The label hides 8000 ms after the busy
    ''' message first appeared.
    ''' </summary>
    Private Function Do_Suspend_Resune() As Boolean
        If LBLWork2.Visible Then                                                                ' Is LBLWork2.visible=true 
            toolTip1.SetToolTip(btnSuspendResume, "Make sure that the board is not busy by another application!")
            ' GetTickCount differences are in milliseconds. For example, 8500 ms after the failed
            ' open the label is hidden and the blinking branches stop running.
            If GetTickCount() - LbLWork2_is_Visible_Start_time > 8000 Then
                LBLWork2.Visible = False
            ElseIf GetTickCount() - LbLWork2_is_Visible_Start_time2 > 4000 Then
                LBLWork2.BorderStyle = BorderStyle.None
                LbLWork2_is_Visible_Start_time1 = GetTickCount()
                LbLWork2_is_Visible_Start_time2 = LbLWork2_is_Visible_Start_time1
            ElseIf GetTickCount() - LbLWork2_is_Visible_Start_time1 > 2000 Then
                LBLWork2.BorderStyle = BorderStyle.FixedSingle
                LbLWork2_is_Visible_Start_time1 = GetTickCount()
            End If
        End If
        If btnSuspendResume.Text = "Resume" Then                                                ' Is  Aleady Suspended ?
            ' Port_Stop_Flag is cleared right after closing, so the close happens once per suspend
            ' rather than on every poll.
            If Port_Stop_Flag Then                                                              ' Is already Suspended ? then close and release Comm port for other application use 
                m_CommPort.Close()
                Port_Stop_Flag = False                                                          ' do not close anymore. 
            End If
            Do_Suspend_Resune = True
        Else
            If Port_Cont_Flag Then                                                              ' NOT Suspended yet, do resume 
                ' Closing before opening releases any handle still held, so Open starts from a
                ' closed port.
                Try
                    m_CommPort.Close()
                    Port_Cont_Flag = False                                                      ' do not do it anymore. 
                    m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    Board_isBuzy_by_another_Application = False
                Catch ex As Exception
                    btnSuspendResume.Text = "Resume"                                            ' Set to RESUME mode
                    Port_Cont_Flag = True                                                       ' do it again
                    Port_Stop_Flag = False                                                      ' do it again
                    LBLWork2.Text = csBoard_isBuzy_by_another_Application
                    Board_isBuzy_by_another_Application = True
                    LBLWork2.Visible = True
                    LBLWork2.Left = GrCommunication.Left
                    LBLWork2.Top = GrCommunication.Top + GrCommunication.Height
                    LBLWork2.Width = 2 * GrCommunication.Width
                    LBLWork2.Top = btnSuspendResume.Top + 1.2 * btnSuspendResume.Height
                    LbLWork2_is_Visible_Start_time = GetTickCount()
                    Do_Suspend_Resune = True
                    Exit Function
                End Try
            End If
            Do_Suspend_Resune = False
        End If
    End Function

    ''' <summary>
    ''' Each TextChanged handler passes its own min, max and value fields to Txt_box_Changed.
    ''' </summary>
    Private Sub txtVolumeItems_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fVolumeItems_min, fVolumeItems_Max, fVolumeItems)
    End Sub

    Private Sub txtMinTimeOnScale_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fMinTimeOnScale_min, fMinTimeOnScale_Max, fMinTimeOnScale)
    End Sub

    Private Sub txtSensorTimeout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fSensorTimeout_min, fSensorTimeout_Max, fSensorTimeout)
    End Sub

    Private Sub txtCorrectionFactor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fCorrectionFactor_min, fCorrectionFactor_Max, fCorrectionFactor)
    End Sub

    ''' <summary>
    ''' Drops the history array and resets both ring indices to zero.
    ''' </summary>
    Private Sub Init_HistoryWeight()
        fHistoryWeight = Nothing
        iYoungest_index = 0
        iOldest_index = 0
    End Sub

    Public Sub Do_All_P_cent(ByVal iItemsNumber As Integer)
        Dim fUnderLoadPercent, fOverLoadPercent, fTotalLoadPercent As Single
        ' VB "/" is floating-point division, so an iItemsNumber of 0 gives Infinity or NaN instead
        ' of throwing.
        fUnderLoadPercent = (100 * iCounterUnderLast) / iItemsNumber
        If iMaxItemsLast = iCounterTotalLast Then iCounterTotalLast = iMaxItemsLast
    End Sub

    Public Sub Do_All_LBL_Items_AverLast()
        Do_Average()
    End Sub

    ''' <summary>
    ''' Each average is recomputed only when its count is above zero. A zero count leaves the
    ''' earlier average in place and avoids dividing by zero.
    ''' </summary>
    Public Sub Do_Average()
        If iCounterPassLast > 0 Then fAveragePassLast = fSumPassLast / iCounterPassLast
        If iCounterFailLast > 0 Then fAverageFailLast = fSumFailLast / iCounterFailLast
        If iCounterOverLast > 0 Then fAverageOverLast = fSumOverLast / iCounterOverLast
        If iCounterUnderLast > 0 Then fAverageUnderLast = fSumUnderLast / iCounterUnderLast
    End Sub

    ''' <summary>
    ''' Only raises ErrorClear_Flag; no clearing is done in this handler.
    ''' </summary>
    Private Sub btnErrorClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ErrorClear_Flag = True
    End Sub

    ''' <summary>
    ''' ShowGeneral_Info may enable the RS485 address box, but in advanced-start status it is
    ''' disabled again and the message cleared. The prompt text is cleared only when it is exactly
    ''' csClickStartOperate.
    ''' </summary>
    Public Sub Init_Tab_General_Interface()
        Do_Visible_CSP_RW_Toal_Fail_Log(False)
        If lblErrMessage.Text = csClickStartOperate Then lblErrMessage.Text = ""
        ShowGeneral_Info()
        If iCurrApplStatus = ciApplStatusAdvanced_Start Then
            Do_View_Only_In_General_Tab(False)
            lblErrMessage.Text = ""                                                             ' Can not select other tab 
        End If
    End Sub

    ''' <summary>
    ''' sCurrentTabName must be set first, because Init_Tab_Operate_Interface checks it before
    ''' showing the advanced-stop message.
    ''' </summary>
    Private Sub Init_Tab_Operate()
        sCurrentTabName = cTabNameOperate
        Init_Tab_Operate_Interface()
    End Sub

    Private Sub Init_Tab_Operate_Interface()
        Do_Visible_CSP_RW_Toal_Fail_Log(True)
        GrCurWeight.Visible = False
        If sCurrentTabName = cTabNameOperate Then                                                ' If curent Tab is OperateParameters 
            If iCurrApplStatus = ciApplStatusAdvanced_Start Then                             ' If presed Start get to advanced  
                lblErrMessage.Text = csErrMessageClickAdvanced_Stop                                ' Can not select   
                lblErrMessage.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the text box's integer to the board when it differs from fOld_param. Forcing fOld to
    ''' fNew_param-1 makes them differ on purpose. That happens when the box still has the
    ''' default-value colour or Save_all_parameters_Flag is set. Save_all_parameters_Flag2 forces
    ''' the write directly. Non-numeric text stops the operation through DoStop.
    ''' </summary>
    Public Sub If_i32Param_is_New_Then_Save_to_Board(ByVal txtBox As System.Windows.Forms.TextBox, ByVal fOld_param As Integer, ByVal W_Command As String, ByVal pbProgressBAR As ProgressBar)
        Dim fNew_param, fOld, iNew_flag_address, iCR_pos As Integer
        Dim sErrCode As String
        If GlobalConsts.IsNumeric2(txtBox.Text) Then
            fNew_param = Convert.ToInt32(txtBox.Text)
            fOld = fOld_param
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then fOld = fNew_param - 1           ' DO not save same value 
            If Save_all_parameters_Flag Then fOld = fNew_param - 1
            If fNew_param <> fOld Or Save_all_parameters_Flag2 Then
                txtBox.BackColor = Color.Green
                Write_LCIC_WIM4(W_Command & fNew_param.ToString("0") & vbCr, LBLWork, "0", sErrCode)             ' Write parameter to board 
                ' The flag index is read from the command text starting at index 1. For example,
                ' "W12" & vbCr gives IndexOf = 3, and Substring(1, 3) = "12" & vbCr, which Convert
                ' parses as 12 because trailing whitespace is accepted. Without a CR past index 1,
                ' entry 0 is flagged.
                iCR_pos = W_Command.IndexOf(vbCr)                                                  ' modify bReadAfterSave_Flag[ALL_Param_No] 
                If iCR_pos > 1 Then iNew_flag_address = Convert.ToInt32(W_Command.Substring(1, iCR_pos))
                bReadAfterSave_Flag(iNew_flag_address) = 1
                ' Adds dPBval only if enough room is left, so Value never goes past Maximum.
                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then pbProgressBAR.Value += dPBval
                System.Threading.Thread.Sleep(iProgressBAR_Save_Delay)
            End If
        Else
            DoStop()
        End If
    End Sub

    ''' <summary>
    ''' Turns the A2D spread into a percentage that drops steeply as the spread grows. Example: a
    ''' spread of 167772 over 2^24 is about 0.01, and 0.99^30 ≈ 0.7397, giving about 73.97% minus up
    ''' to 0.1 of random jitter. The label changes only for results strictly between 0 and 100.
    ''' Stability_Flag is cleared either way.
    ''' </summary>
    Public Sub Do_Stability_Operate_Result()
        Dim fStability As Double
        fStability = (Max_A2D - Min_A2D) / 16777216.0
        fStability = 1.0 - fStability
        fStability = 100 * (fStability ^ 30) - 0.1 * Rnd(1)
        If fStability > 0 And fStability < 100 Then
            LbLStability.Text = "Stability " & fStability.ToString("0.000") & "%"
        End If
        Stability_Flag = False
    End Sub

    Private Sub btnSuspendResume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuspendResume.Click
        Do_SuspendResume()
    End Sub
    ''' <summary>
    ''' Fields can be edited only in OperateStop status; every other status makes the General tab
    ''' view-only.
    ''' </summary>
    Public Sub ShowGeneral_Info()
        Select Case iCurrApplStatus
            Case ciApplStatusOperateStop
                Do_View_Only_In_General_Tab(True)
            Case Else
                Do_View_Only_In_General_Tab(False)
        End Select
    End Sub

    Public Sub Do_View_Only_In_General_Tab(ByVal FT As Boolean)
        txtRS485address.Enabled = FT
    End Sub

    Public Sub Do_View_Only_In_OperateParameters_Tab(ByVal FT As Boolean)
        Do_cmd_Change_Enabled(FT)
    End Sub

    Public Sub ShowOperator_parameters_Info()
        Select Case iCurrApplStatus
            Case ciApplStatusOperateStop
                Do_View_Only_In_OperateParameters_Tab(True)
            Case Else
                Do_View_Only_In_OperateParameters_Tab(False)
        End Select
    End Sub

    ''' <summary>
    ''' Clears slots 0 to 200. Starting the oldest index one ahead of the youngest is what makes the
    ''' ring hold the last 199 samples.
    ''' </summary>
    Public Sub Init_ExtFTR_WGT()
        Dim i As Integer
        For i = 0 To 200
            fExtFTR_WGT(i) = 0
        Next i
        iExtFTR_WGT_yungest_index = 0
        iExtFTR_WGT_oldest_index = 1
        fExtFTR_WGT_SUM = 0
        fExtFTR_WGT_PrevSUM = 0
        bExtFTR_WGT_BufferFULL_Flag = False
    End Sub

    ''' <summary>
    ''' Keeps a running sum instead of adding up the ring each time. Each sample is added and the
    ''' slot just ahead of the write position is subtracted. Before the ring fills, the sum is
    ''' divided by the number of samples so far. For example, after the third sample the index is 3,
    ''' so it divides by 3, since the unused slots are still 0. After wrapping, it divides by the
    ''' 199 values in the window.
    ''' </summary>
    Private Function Get_ExtFiltered_Weight(ByVal fCurWgt As Single) As Single
        Dim fFiltered_Weight As Single
        fExtFTR_WGT(iExtFTR_WGT_yungest_index) = fCurWgt
        fExtFTR_WGT_PrevSUM = fExtFTR_WGT_SUM
        fExtFTR_WGT_SUM = fExtFTR_WGT_PrevSUM + fCurWgt - fExtFTR_WGT(iExtFTR_WGT_oldest_index)
        iExtFTR_WGT_yungest_index = iExtFTR_WGT_yungest_index + 1
        ' Reaching 200 wraps the write index to 0 and marks the ring full, which switches the
        ' divisor to 199.
        If iExtFTR_WGT_yungest_index >= 200 Then
            bExtFTR_WGT_BufferFULL_Flag = True
            iExtFTR_WGT_yungest_index = 0
        End If
        iExtFTR_WGT_oldest_index = iExtFTR_WGT_oldest_index + 1
        If iExtFTR_WGT_oldest_index >= 200 Then iExtFTR_WGT_oldest_index = 0
        If Not bExtFTR_WGT_BufferFULL_Flag Then
            fFiltered_Weight = fExtFTR_WGT_SUM / iExtFTR_WGT_yungest_index
        Else
            fFiltered_Weight = fExtFTR_WGT_SUM / 199
        End If
        Return fFiltered_Weight
    End Function

    ''' <summary>
    ''' A step larger than iMaxDeltaWeightFilter refills the whole ring with the new weight, so the
    ''' output jumps straight to it. Without this the average would lag by up to 199 samples.
    ''' Smaller steps go through the running average. Both paths are then rounded to the display
    ''' resolution given by giResolIndex.
    ''' </summary>
    Public Function Update_ExtFilter(ByVal fWgt__Prev As Single, ByVal fWgt__current As Single) As Single
        Dim fFiltered_Weight As Single
        If Math.Abs(fWgt__Prev - fWgt__current) > iMaxDeltaWeightFilter Then
            ' Near-zero readings after a jump snap to exactly 0, so the filter restarts at a clean
            ' zero.
            If Math.Abs(fWgt__current) < iZeroWeightFilter Then fWgt__current = 0
            Dim i As Integer
            For i = 0 To 199
                fExtFTR_WGT(i) = fWgt__current
            Next i
            ' The sum is set to 199 times the weight, so the later divide by 199 returns exactly
            ' that weight.
            fExtFTR_WGT_PrevSUM = 199 * fWgt__current
            fExtFTR_WGT_SUM = fExtFTR_WGT_PrevSUM
            fFiltered_Weight = fWgt__current
            bExtFTR_WGT_BufferFULL_Flag = True
        Else
            fFiltered_Weight = Get_ExtFiltered_Weight(fWgt__current)
        End If
        fFiltered_Weight = CSng(Get_WeightInReosolutionFormat(fFiltered_Weight, giResolIndex))
        Update_ExtFilter = fFiltered_Weight
    End Function

    ''' <summary>
    ''' Resets the statistics counters and releases the arrays so they can be rebuilt.
    ''' </summary>
    Public Sub Init_StatisticsF()
        Dim i As Integer
        iCounterStatmathF = 0
        fMinAvArr = Nothing
        fMaxKalmanArr = Nothing
        fAverKalmanArr = Nothing
        iOverCounterF = 0
        iUnderCounterF = 0
    End Sub

    ''' <summary>
    ''' Only sets flags; this handler does not send the correction factor to the board itself.
    ''' </summary>
    Private Sub btnOKCorrectionFactor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OKCorrectionFactor_Flag2 = True
        lblErrMessage.Visible = True
        SaveCorrectionFactorToboard_Flag = True
    End Sub

    ''' <summary>
    ''' Moves a visible label by one pixel on each tick. A counter that is a multiple of 8 moves it
    ''' right and turns it red. Other multiples of 4 move it left and turn it green. For example, 8
    ''' moves right, 12 moves left, and 9 to 11 do nothing, so the label swings between two spots.
    ''' </summary>
    Public Sub Show_Info_Message(ByVal LbLInfo As System.Windows.Forms.Label)
        If Not LbLInfo.Visible Then Exit Sub
        If Timer_counter Mod 8 = 0 Then
            LbLInfo.Left += 1
            LbLInfo.ForeColor = Color.Red
        ElseIf Timer_counter Mod 4 = 0 Then
            LbLInfo.Left -= 1
            LbLInfo.ForeColor = Color.Green
        End If
    End Sub

    ''' <summary>
    ''' Same timing as Show_Info_Message, but uses Timer_Loop_counter and fixed positions
    ''' LbLInfo_Left_R and LbLInfo_Left_L, so the label cannot drift.
    ''' </summary>
    Public Sub Show_Last_Loop__Info_Message(ByVal LbLInfo As System.Windows.Forms.Label)
        If Not LbLInfo.Visible Then Exit Sub
        If Timer_Loop_counter Mod 8 = 0 Then
            LbLInfo.Left = LbLInfo_Left_R
            LbLInfo.ForeColor = Color.Red
        ElseIf Timer_Loop_counter Mod 4 = 0 Then
            LbLInfo.Left = LbLInfo_Left_L
            LbLInfo.ForeColor = Color.Green
        End If
    End Sub

    ''' <summary>
    ''' Returns quietly when the text has "CAW-mode", or when it has neither "-mode" nor
    ''' csCommon_ver4. The warning and application exit come only when gcCommon_Card_version is also
    ''' in the text. Example: "XYZ-mode" plus that marker is rejected and reported as "XYZ-mode".
    ''' </summary>
    Public Sub Valid_Version_Test(ByVal sValid_Version As String)
        Const csCommon_ver4 = "LCIC-WIM/V4."
        Dim sMess As String
        Dim isCAW_version_Active As Integer
        Dim sBoard_Card_Version As String
        Dim isCommon_Card_version_Active As Integer
        Dim i As Integer
        Dim sTemp_Char As String
        isCAW_version_Active = sValid_Version.IndexOf("CAW-mode")
        ' When "CAW-mode" is missing, IndexOf is -1, so this takes the first seven characters, or
        ' fewer for a short string. Later steps may replace this.
        sBoard_Card_Version = sValid_Version.Substring(0, Math.Min(isCAW_version_Active + 8, sValid_Version.Length))
        If isCAW_version_Active >= 0 Then
            sBoard_Card_Version = sValid_Version.Substring(0, isCAW_version_Active + 8)    ' Valid ver
            Exit Sub
        End If
        isCAW_version_Active = sValid_Version.IndexOf("-mode")
        If isCAW_version_Active >= 0 Then sBoard_Card_Version = sValid_Version.Substring(0, isCAW_version_Active + 5)   ' Valid ver
        If isCAW_version_Active < 0 Then                                                                                    ' not Valid ver
            If sValid_Version.IndexOf(csCommon_ver4) >= 0 Then Exit Sub
        End If
        isCommon_Card_version_Active = sValid_Version.IndexOf(gcCommon_Card_version)
        If isCommon_Card_version_Active >= 0 Then
            ' Cuts the reported name at the first NUL character found at indices 12 to 20, never
            ' going past the string's end.
            For i = 12 To Math.Min(20, sValid_Version.Length - 1)
                sTemp_Char = sValid_Version.Substring(i, 1)
                If Asc(sTemp_Char) = 0 Then
                    sBoard_Card_Version = sValid_Version.Substring(0, i)
                    Exit For
                End If
            Next i
        Else
            Exit Sub
        End If
        sMess = "This application supports only the CatchWeigher version." & _
        vbLf & vbCr & "However, the board detected is " & sBoard_Card_Version & _
        " and is not supported by this application." & vbLf & vbCr & "This application will terminate." & vbLf & vbCr
        MessageBox.Show(sMess, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Do_End_Application()
    End Sub

    Public Sub OpenStatisticsFile()
    End Sub

    ''' <summary>
    ''' Pads an integer with leading spaces to iFormatSize characters, e.g. 42 with size 5 gives "
    ''' 42". Values that are already that long or longer come back unpadded. If the catch runs, the
    ''' function ends with no Return and so gives Nothing.
    ''' </summary>
    Public Function VB6iFormat(ByVal iValue As Integer, ByVal iFormatSize As Integer) As String
        Dim sVal, sSpace, sRes As String
        Dim iLen As Integer
        sVal = iValue.ToString()
        iLen = sVal.Length
        If iLen >= iFormatSize Then Return iValue.ToString()
        Try
            sSpace = New String(" "c, iFormatSize - iLen)
            sRes = sSpace & iValue.ToString()
            Return (sRes)
        Catch ex As Exception
            Add_to_ErrorLogFileName(" Sub: VB6iFormat() ex=" & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Formats with iDecimalSize decimals and then pads on the left to iTotalSize. Example: 3.14159
    ''' with sizes 8 and 2 gives "3.14", plus four leading spaces. The decimal separator follows the
    ''' current culture.
    ''' </summary>
    Public Function VB6_f_Format(ByVal fValue As Single, ByVal iTotalSize As Integer, ByVal iDecimalSize As Integer) As String
        Dim sVal1 As String
        Dim iLen As Integer
        Dim sSpace As String
        Dim sFormat As String
        If iDecimalSize > 0 Then
            sFormat = "0." & New String("0"c, iDecimalSize)
        Else
            sFormat = "0"
        End If
        sVal1 = fValue.ToString(sFormat)
        iLen = sVal1.Length
        If iLen >= iTotalSize Then Return sVal1
        sSpace = New String(" "c, iTotalSize - iLen)
        sVal1 = sSpace & sVal1
        Return sVal1
    End Function

    ''' <summary>
    ''' The Advanced tab forces the result to False no matter what FT is.
    ''' </summary>
    Public Sub Do_Visible_CSP_RW_Toal_Fail_Log(ByVal FT As Boolean)
        Dim bOx As Boolean
        If SelectedTab_Text = cTabNameAdvanced Then                                                 ' Is Advanced Tab is selected 
            bOx = False
        Else
            bOx = FT
        End If
    End Sub

    Private Sub txtLogFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Waits Delay_ms while DoEvents keeps the UI responsive. It shakes lblErrMessage by 2 pixels
    ''' each time ciApplStatusGeneral milliseconds pass. The first shake goes left and the next goes
    ''' back, so an even number of shakes leaves the label where it started.
    ''' </summary>
    Public Sub Delay_with_Flash(ByVal Delay_ms As Integer)
        Dim iCounter As Integer
        Dim iStartDelay As Integer
        Dim LastFlashTime As Integer
        iCounter = 0
        iStartDelay = GetTickCount()
        LastFlashTime = GetTickCount()
        While True
            ' The stop flag is reset as it is used, so a later call is not cut short by an old
            ' request.
            If Flag_Stop_Delay_with_flash Then
                Flag_Stop_Delay_with_flash = False
                Exit While
            End If
            If GetTickCount() - iStartDelay > Delay_ms Then Exit While
            If GetTickCount() - LastFlashTime > ciApplStatusGeneral Then
                iCounter += 1
                If iCounter Mod 2 = 0 Then
                    lblErrMessage.Left += 2
                Else
                    lblErrMessage.Left -= 2
                End If
                LastFlashTime = GetTickCount()
            End If
            System.Windows.Forms.Application.DoEvents()
        End While
        lblErrMessage.Text = ""
        lblErrMessage.Visible = False
    End Sub

    ''' <summary>
    ''' Asks for a save path. On success, LastPath becomes the folder including its trailing
    ''' backslash and AutoFileName becomes the bare name. On cancel both are put back to their
    ''' earlier values and False is returned.
    ''' </summary>
    Friend Function SelectFileNameForSave(ByVal sPrefix As String, ByVal sTitle As String, Optional ByVal DefaultFileName As String = "RRR.txt") As Boolean
        Dim i As Integer
        Dim openFileDialog1 As New System.Windows.Forms.SaveFileDialog()
        Dim FilterIndex As Integer
        Dim sApplicationDir, sSaveLastPath, sSaveFileName As String
        Dim bOverwritePopt As Boolean
        Dim iDotPos As Integer
        Dim MsgReturn_YES_Or_No As MsgBoxResult
        Dim sFileName_Len As Integer
        sApplicationDir = System.IO.Directory.GetCurrentDirectory()
        LastPath = sApplicationDir & cLCIC_Readings

        sSaveLastPath = LastPath
        sSaveFileName = AutoFileName
        Init_Directory(sPrefix, openFileDialog1)
        AutoFileName = "LcicData_25Cct2005_222324"
        ' "RRR.txt" is the default parameter, and it means build the name from sPrefix and the
        ' LogStop_DateTime stamp. A name typed on the virtual keyboard replaces either choice.
        If DefaultFileName = "RRR.txt" Then
            AutoFileName = sPrefix & GetAutoDateTimeName(LogStop_DateTime)
        Else
            AutoFileName = DefaultFileName
        End If
        If gsFile_Name_from_VKB <> "" Then AutoFileName = gsFile_Name_from_VKB              ' 30Jul2008 
        sFileName_Len = AutoFileName.Length
        openFileDialog1.FileName = AutoFileName
        openFileDialog1.Title = sTitle
        bOverwritePopt = openFileDialog1.OverwritePrompt
        ' The dialog's own overwrite prompt is turned off because the loop asks itself, after
        ' adding ".txt". That way the check covers the final name.
        openFileDialog1.OverwritePrompt = False
        While True
            If openFileDialog1.ShowDialog() <> DialogResult.OK Then
                LastPath = sSaveLastPath.Replace(",", "")
                AutoFileName = sSaveFileName
                Return False
            End If
            LastPath = openFileDialog1.FileName
            iDotPos = LastPath.LastIndexOf(".")
            ' The name has no extension when the last dot comes before the last backslash or there
            ' is no dot. For example, "C:\Log\Run1" becomes "C:\Log\Run1.txt".
            If iDotPos <= LastPath.LastIndexOf("\") Then LastPath = LastPath & ".txt"                ' Ads ".txt" extention to File Name if File Name has not ".txt"
            If Not System.IO.File.Exists(LastPath) Then Exit While
            MsgReturn_YES_Or_No = MsgBox(LastPath & " already exists." & vbCr & vbCr & "Do you want replace it?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, openFileDialog1.Title)
            If MsgReturn_YES_Or_No = MsgBoxResult.Yes Then Exit While
            ' Answering No opens the dialog again, already filled with the full name that was
            ' checked.
            openFileDialog1.FileName = LastPath
        End While
        i = LastPath.LastIndexOf("\")
        Try
            AutoFileName = LastPath.Substring(i + 1)
            LastPath = LastPath.Substring(0, i + 1)
        Catch ex As Exception
            Me.Text = "Error in SelectFileName"
            Return False
        End Try
        Return True
    End Function

#End Region

    ''' <summary>
    ''' The dialog comes in as Object, so these property sets are late-bound. RestoreDirectory puts
    ''' the process current directory back after the dialog closes, which SelectFileNameForSave
    ''' relies on through GetCurrentDirectory. FilterIndex 1 selects the Log*.txt entry.
    ''' </summary>
    Public Sub Init_Directory(ByVal sPrefix As String, ByVal openFileDialog1 As Object)
        Const ciOpenFileMsgFilterIndex As Integer = 2
        Dim FilterIndex As Integer = ciOpenFileMsgFilterIndex
        sLOG_Dir = Appldir & "\LOG"
        openFileDialog1.InitialDirectory = sLOG_Dir
        FilterIndex = 1
        openFileDialog1.RestoreDirectory = True
        openFileDialog1.Filter = "Log ChW files (Log*.txt)|Log*.txt|txt files (*.txt)|*.txt|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = FilterIndex
    End Sub

    ''' <summary>
    ''' Creates the LOG folder under Appldir if it is not there yet.
    ''' </summary>
    Private Sub Do_DATA_Folders()
        sLOG_Dir = Appldir & "\LOG"
        If Not Directory.Exists(sLOG_Dir) Then Directory.CreateDirectory(sLOG_Dir)
    End Sub

    ''' <summary>
    ''' Saves the clicked box's text, the control itself and its back colour for the virtual
    ''' keyboard. The keyboard is numeric only when the text is already numeric.
    ''' </summary>
    Public Sub Click_Text_Box(ByVal Sender As Object, ByVal fraConteiner As System.Windows.Forms.Control)
        gsDigText = Sender.Text
        txtError = Sender
        If GlobalConsts.IsNumeric2(gsDigText) Then Virt_keyBoard_Numeric = True Else Virt_keyBoard_Numeric = False
        StartSP_BackColor = Sender.BackColor
    End Sub

    Public Sub Do_cmd_Change_Enabled(ByVal FT As Boolean)
        txtRS485address.Enabled = FT
        Set__GR__Enabled(FT)
    End Sub

    ''' <summary>
    ''' Whatever the numeric test finds, the last line leaves Virt_keyBoard_Numeric False, so these
    ''' boxes always get the text keyboard.
    ''' </summary>
    Public Sub Click_Text_Box_String(ByVal Sender As Object, ByVal fraConteiner As System.Windows.Forms.Control)
        gsDigText = Sender.Text
        If GlobalConsts.IsNumeric2(gsDigText) Then Virt_keyBoard_Numeric = True Else Virt_keyBoard_Numeric = False
        Virt_keyBoard_Numeric = False
    End Sub

    Public Sub Set__GR__Enabled(ByVal FT As Boolean)
        GrCommunication.Enabled = FT

    End Sub

    ''' <summary>
    ''' Writes each save step's time since the previous entry, multiplied by 0.001 (e.g. 1500
    ''' becomes 1.5), to Savetime.txt in the current directory, replacing the file. Entry 30 is
    ''' first set to entry 3's time, so the interval for 31 is measured from step 3.
    ''' </summary>
    Public Sub Save_time()
        Dim ifile As Integer
        Dim i As Integer
        ifile = FreeFile()
        FileOpen(ifile, "Savetime.txt", OpenMode.Output)
        For i = 1 To N_Flag_No
            PrintLine(ifile, i, 0.001 * (iTime_SavetoBoard(i) - iTime_SavetoBoard(i - 1)))
        Next i
        iTime_SavetoBoard(30) = iTime_SavetoBoard(3)
        For i = 31 To 38
            PrintLine(ifile, i, 0.001 * (iTime_SavetoBoard(i) - iTime_SavetoBoard(i - 1)))
        Next i
        FileClose(ifile)
    End Sub

    Private Sub TxtSensorEndDelay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fSensorEndDelay_min, fSensorEndDelay_Max, fSensorEndDelay)
    End Sub

    Private Sub ReadFromFileCheckCatchParameters()
        Dim ifile As Integer
        Dim sLine As String
        Dim sValue As String
        Try
            If System.IO.File.Exists("FileCheckCatchParameters.txt") Then
                ifile = FreeFile()
                FileOpen(ifile, "FileCheckCatchParameters.txt", OpenMode.Input)
                sLine = LineInput(ifile)
                sLine = LineInput(ifile)
                sLine = LineInput(ifile)
                sLine = LineInput(ifile)
                sValue = Get_fValue_After_Char(sLine)
                sLine = LineInput(ifile)
                sValue = Get_fValue_After_Char(sLine)
                sLine = LineInput(ifile)
                sValue = Get_fValue_After_Char(sLine)
                sLine = LineInput(ifile)
                sValue = Get_fValue_After_Char(sLine)
                sLine = LineInput(ifile)
                sValue = Get_fValue_After_Char(sLine)
                sLine = LineInput(ifile)
                FileClose(ifile)
            End If
        Catch ex As Exception
            FileClose(ifile)
        End Try

    End Sub
    ''' <summary>
    ''' Does nothing while the form is hidden. Every LightGray control in Coll whose Tag is a number
    ''' sets bReadAfterSave_Flag at that index. These are the same flags a save to the board sets.
    ''' </summary>
    Public Sub Un_Do_Operate_parameters()
        Dim i As Integer
        Dim ctrl As System.Windows.Forms.Control
        Dim sTempTag As String
        Dim Col As System.Drawing.Color
        If Not Me.Visible Then Exit Sub

        For Each ctrl In Coll

            Col = ctrl.BackColor
            If Col.Equals(System.Drawing.Color.LightGray) Then
                sTempTag = ctrl.Tag
                If IsNumeric2(sTempTag) Then
                    i = CInt(sTempTag)
                    bReadAfterSave_Flag(i) = 1
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Only raises Flag_Stop_Operate_Log_File; the log stops wherever that flag is checked.
    ''' </summary>
    Private Sub LbLStartOperate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Flag_Stop_Operate_Log_File = True
    End Sub

End Class
End Namespace

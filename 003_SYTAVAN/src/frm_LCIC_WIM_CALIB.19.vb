' Drives the calibration form from a timer: each tick of TimerMainLoop runs Do_mainLoop once with
' the timer paused. A pass first carries out one-shot jobs that other code requests by setting
' shared flags, such as the board hello, the calibration and library saves, the default-parameter
' save and the serial-number write, and clears each flag once it has been handled. It then reads a
' raw A2D count, feeds it into a running-sum filter and the stability figure, and sends "?" to the
' port to read a weight string, which it checks and shows. Finally it applies the zero, overflow
' and sample-weight logic chosen by CurStep. Any jump to lB2 skips the rest of the pass and leaves
' only the cleanup after a read error.
Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form



    Public Sub Do_mainLoop()
        Dim i_A2D_current As Integer = 0
        Dim RecvData As String
        Dim RecvData_SN As String
        Dim Temp_StringB As String
        Dim PortCntrl_B As String
        Dim A2D_B As String

        Dim iCntBuf As Integer
        Dim Temp_Wgt As String
        Dim Weight3 As Single
        Dim A2D_New As Integer
        Dim [iS] As Integer, iEl As Integer, iCR_W As Integer, ihh As Integer
        Dim iE_W As Integer, stWgt As String
        Dim stNumeric As String
        Dim ilength As Integer
        Dim istr As String

        iCalibCounter += 1

        iCntBuf = 10

        ' The Next button is gated on changed data only while fast digital calibration is both
        ' shown and checked; otherwise its state is left to other code.
        If ChkFast_digital_calibration.Visible = True Then

            If ChkFast_digital_calibration.Checked = True Then


                btnNext.Enabled = Are_data_changed_For_New_Calib() > 0


            End If
        End If
        iCntBuf = ciFlag_StartZeroNLSAStatus

        ' The stability labels are copied into the non-linear adjustment form so it shows the same
        ' values while it is open.
        If FlagOpenNonLinearScaleAdjustment = True Then
            frm_NonLinearScaleAdjustment.LbLStability.Text = LbLStability.Text
            frm_NonLinearScaleAdjustment.LbLStabilityComments.Text = LbLStabilityComments.Text
        End If

        iCntBuf = 12
        ' A pending hello sends "/" and expects "/" followed by CR in the reply; any other reply
        ' calls DoStop. The flag is cleared so the hello runs once per request.
        If Flag_Apllication_Send_to_board_Hello = True Then
            Do_High_Speed_LCIC_WIM_Command("/", RecvData)
            If RecvData.IndexOf("/" & vbCr) < 0 Then
                DoStop()
            End If
            lblErrMessage.Text = ""
            lblErrMessage.Visible = False
            Flag_Apllication_Send_to_board_Hello = False
        End If

        iCntBuf = 13
        Password_Timeout_Test()
        Get_Right_To_Save()

        iCntBuf = 14
        ' When Try_Save_To_Bord returns ciFlag_StartZeroNLSAStatus the application ends. The flag
        ' is cleared in every case, so a failed save is not retried on the next tick.
        If Flag_Try_To_save_Calib = True Then
            If Try_Save_To_Bord(1, btnNext, ProgressBar1) = ciFlag_StartZeroNLSAStatus Then
                Flag_Try_To_save_Calib = False   '01242009
                Do_End_Application()   '01242009
            End If
            Flag_Try_To_save_Calib = False
        End If

        iCntBuf = 15


        '   BEGIN 02 01 2013#######
        If Flag_Try_To_save_Calib_From_Library = True Then
            ' The library form's delete, save and sort controls stay disabled for the whole
            ' library save and are re-enabled only after Do_Calibration_From_library returns.
            Lib_Calib_Form.btnDelete.Enabled = False
            Lib_Calib_Form.btnSaveToBoard.Enabled = False
            Lib_Calib_Form.GrSort.Enabled = False

            Get_Right_To_Save()

            Lib_Calib_Form.Do_Calibration_From_library()
            Flag_Try_To_save_Calib_From_Library = False   '01242009

            Master_M_Form.btnBack.Enabled = True  ' 02012013
            Lib_Calib_Form.ProgressBar1.Visible = False
            Lib_Calib_Form.btnDelete.Enabled = True
            Lib_Calib_Form.btnSaveToBoard.Enabled = True
            Lib_Calib_Form.GrSort.Enabled = True

        End If
        ' End 'If Flag_Try_To_save_Calib_From_Library = True Then

        If Do_Suspend_Resune() = True Then
            ' While Do_Suspend_Resune reports true, the pass only waits 100 ms and jumps to lB2,
            ' so no A2D or weight reads reach the port.
            Delay(100)
            GoTo lB2
        End If
        Do_Timing(iCalibCounter)


        iCntBuf = 17
        If FLAG_Save_Default_Parameters = True Then
            Save_Default_Parameters()
            FLAG_Save_Default_Parameters = False
        End If

        ' Keeping the previous and current tick counts lets the time between two passes be taken
        ' as CurTime_ms minus PrevTime_ms.
        PrevTime_ms = CurTime_ms
        CurTime_ms = GetTickCount()

        ' In step 2, or while a calibration save is flagged, the rest of the pass is skipped so no
        ' readings are taken.
        If CurStep = 2 Then
            ' add some on 030209
            GoTo lB2
        Else
            '19112009 added next line for calibration


            If Save_Calibration_Flag = True Then
                GoTo lB2
            Else


                If Save_SerialNumber_Flag = True Then
                    GrCurrentReading.BackColor = Color.Blue

                    ' The serial number is written in a fixed order: unlock, obtain the right to
                    ' save, refresh the password timeout, open, pause 100 ms, read register R1065,
                    ' save, wait 150 ms, then close. The blue group colour marks the write until
                    ' it is reset below.
                    ParamLockPW.FLag_TMP_Save_Board2 = True       'LBL sets mes 111209    'PROTECT1
                    Get_Right_To_Save()
                    ParamLockPW.Update_PW_Timeout()
                    OpenSerial_number()

                    System.Threading.Thread.Sleep(100)

                    Read_LCIC_WIM2("R1065" & Chr(13), LBLWork, "0", RecvData_SN, 1)


                    txtSerialNumber.BackColor = Color.Yellow
                    Save_SerialNumber2()
                    Delay(150)
                    CloseSerial_number()
                    LbLSerialNumberD.Text = txtSerialNumber.Text
                    Update_CalibrationNnumber()

                    Save_SerialNumber_Flag = False
                    ParamLockPW.FLag_TMP_Save_Board2 = True       'LBL sets mes 111209   'PROTECT2

                    btnSerialNumber.Enabled = True
                    GrCurrentReading.BackColor = SystemColors.Control
                End If

            End If
        End If

        PortCntrl_B = ""
        A2D_B = ""


        Try

            ' A changed address skips this pass once so the next read goes to the new address.
            If New_address_Flag = True Then
                New_address_Flag = False
                GoTo lB2
            End If

            iCntBuf = 20
            i_A2D_current = Read_A2D()
        Catch exp2 As Exception
            iCntBuf = 30

            ' Only this exact message leads to a reopen: the port is closed and opened again at
            ' the current baud rate with 8 data bits, no parity, 1 stop bit and a 4096 buffer.
            ' Other errors go to CommunicationTest and are logged. In both cases i_A2D_current
            ' stays 0, so the reading is skipped.
            If exp2.Message = "Please initialize and open port before using this method" Then
                m_CommPort.Close()
                A2D_WGT_Flag = True
                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            Else
                CommunicationTest(exp2)
                Print_Exceptions("do_A2D_WGT -2", "")

            End If
            iCntBuf = 20

        End Try
        ' A reading of 0, or a failed read, is treated as no reading. The filter, the stability
        ' update and the zero, overflow and sample-weight steps below are all skipped for it.
        If i_A2D_current = 0 Then
            GoTo B1
        End If


        iCntBuf = 40
        A2D_B = CStr(i_A2D_current)
        If IsNumeric2(A2D_B) = True Then
            iCntBuf = 41

            ' A running sum stands in for re-adding the window: the new sample is added and the
            ' one at oldest_index is dropped. Both indices wrap after 10, so the ring uses slots 0
            ' to 10.
            samples(youngest_index) = A2D_B
            adc_filtered = adc_filtered_previous + samples(youngest_index) - samples(oldest_index)

            iA2D_Counter2 += 1

            youngest_index += 1
            oldest_index += 1
            iCntBuf = 42
            If youngest_index > 10 Then
                youngest_index = 0
            End If
            If oldest_index > 10 Then
                oldest_index = 0
            End If

            adc_filtered_previous = adc_filtered

        End If
        iCntBuf = 43
        ' Only every tenth valid sample updates the display, with the running sum divided by the
        ' sample count. For example, a sum of 5,000,000 over 10 samples shows 500000. The count is
        ' then reset.
        If iA2D_Counter2 < 10 Then
        Else

            A2D_New = adc_filtered / CDbl(iA2D_Counter2)

            DLED_A2D.Text = CStr(A2D_New)
            iA2D_Counter2 = 0

        End If

        iCntBuf = 44
        ' Every tenth pass, stability is recomputed from the spread between Max_A2D and Min_A2D as
        ' a fraction of 2^24, raised to the 30th power. For example, a spread of 16777 gives 1 -
        ' 0.001 = 0.999, and 0.999^30 is about 0.9704, shown as about 97.04%. Other passes feed
        ' the current reading to Get_StAbility.
        If iCalibCounter Mod 10 = 0 Then

            Stability = (1 - (Convert.ToDouble(Max_A2D - Min_A2D) / (2 ^ 24)))
            Stability = 100.0 * (Stability ^ 30)
            Stability_Flag = False
        Else
            iCntBuf = 45
            PortCntrl_B = CStr(i_A2D_current)

            If i_A2D_current = 0 Then
                GoTo B1
            Else

                Get_StAbility(i_A2D_current)
            End If
            iCntBuf = 46

        End If


B1:  ' Added on 2008/12/05

        iCntBuf = 50
        ' The position markers start at -2 so a log line written before a search ran can be told
        ' apart from a search result of -1.
        [iS] = -2
        iEl = -2
        iCR_W = -2
        iE_W = -2
        ihh = -2
        stWgt = ""
        Temp_Wgt = ""

        Try

            If New_address_Flag = True Then
                New_address_Flag = False
                GoTo lB2
            End If
            iCntBuf = 60
            m_CommPort.ClearInputBuffer()
            ' iCntBuf serves as the retry counter for the weight read, so it must be zeroed before
            ' the "?" request.
            iCntBuf = 0
            Temp_Wgt = ""
            m_CommPort.WriteCOM("?")
            Delay(30) '2010/07/06 old=10 27--> 30
lReadData:
            Try

                ' Reads are appended to Temp_Wgt until the reply holds ".", then "e", then a CR.
                ' Each failed check adds 1 to iCntBuf and waits 10 ms before reading again. The
                ' fifth failure sets Flag_ReadError and jumps to lB2, so at most five reads are
                ' made.
                [iS] = m_CommPort.ReadCOM(14)  '15 19 22 cc
                If [iS] > 0 Then
                    stWgt = m_CommPort.InputStreamString()
                Else
                    ' When nothing arrives, the loop is left without an error flag, and the
                    ' partial text is judged by the checks below.
                    GoTo lExit_reading
                End If


                Temp_Wgt = Temp_Wgt & stWgt.Substring(0, [iS])
                iE_W = Temp_Wgt.IndexOf(".")


                If iE_W = -1 Then
                    iCntBuf = iCntBuf + 1

                    If iCntBuf < 5 Then
                        Delay(10)
                        Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " ErrW_PT " & Temp_Wgt & vbLf & vbCr & " iPnt_W1  " & CStr(iE_W))

                        GoTo lReadData
                    Else
                        Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " PErrW_PT " & Temp_Wgt & vbLf & vbCr & "  iPnt_W2 " & CStr(iE_W))
                        Flag_ReadError = True
                        GoTo lB2
                    End If  ' iCntBuf <= 4 Then
                Else
                    ihh = Temp_Wgt.IndexOf("e")
                    If ihh >= 0 Then

                        iCR_W = Temp_Wgt.IndexOf(vbCr)

                        If iCR_W >= 0 Then
                            ' Once the reply is complete, its "." is replaced with the local
                            ' decimal symbol before any numeric conversion.
                            If Not DecSym = "." Then
                                Temp_Wgt = Temp_Wgt.Replace(".", DecSym)
                            End If
                            Temp_StringB = Temp_Wgt

                        Else   ' no CR
                            iCntBuf = iCntBuf + 1

                            If iCntBuf < 5 Then
                                Delay(10)
                                GoTo lReadData
                            Else
                                Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " PErrW11 " & Temp_Wgt & vbLf & vbCr & " iCR_W " & CStr(iCR_W))
                                Flag_ReadError = True
                                GoTo lB2
                            End If  ' iCntBuf <= 4 Then
                        End If
                    Else   'If ihh >= 0 Then
                        iCntBuf = iCntBuf + 1

                        If iCntBuf < 5 Then
                            Delay(10)
                            GoTo lReadData
                        Else
                            Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " PErrW22 " & Temp_Wgt & vbLf & vbCr & " iE_W " & CStr(ihh))
                            Flag_ReadError = True
                            GoTo lB2
                        End If  ' iCntBuf <= 4 Then
                    End If
                End If


lExit_reading:
            Catch exp As Exception
                CommunicationTest(exp)

            End Try

            iCntBuf = 70
            ' A numeric string must still contain "." and "e" to be shown. Otherwise it is logged
            ' and the pass goes to lB2.
            If IsNumeric2(Temp_Wgt) = True Then
                If Temp_Wgt.IndexOf(".") = -1 Then
                    Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " ErrWWW<<" & "...." & ">> " & Temp_Wgt & vbLf & vbCr)
                    GoTo lB2
                End If
                If Temp_Wgt.IndexOf("e") = -1 Then
                    Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " ErrWWW<<" & ".." & "e" & ".." & ">> " & Temp_Wgt & vbLf & vbCr)
                    GoTo lB2
                End If

                ' Convert.ToSingle uses the current culture, which is why the decimal symbol was
                ' swapped earlier.
                Weight3 = Convert.ToSingle(Temp_Wgt)

                stNumeric = Get_WeightInReosolutionFormat(Weight3, NewResolution_Index)
                ilength = stNumeric.Length()
                ' The formatted weight is right-aligned to 8 characters: "12.50" (length 5) gets 3
                ' leading spaces, and strings of 8 or more characters get none.
                If ilength <= 7 Then
                    istr = New String(" "c, 8 - ilength)
                Else
                    istr = ""
                End If
                DLED_Weight.Text = istr & stNumeric


                ' After calibration, the weight is written to the protocol once;
                ' AfterCalibration_flag_protocoll prevents any further lines.
                If AfterCalibration_flag = True Then
                    If AfterCalibration_flag_protocoll = True Then
                    Else
                        Protocoll_String = LbLWeight_C.Text & " card. = " & DLED_Weight.Text & vbCrLf
                        GlobalConsts.Do_current_protocoll(Protocoll_String)
                        AfterCalibration_flag_protocoll = True
                    End If
                End If
            Else
            End If
            iCntBuf = 80

        Catch exp3 As Exception
            iCntBuf = 10
            CommunicationTest(exp3)
        End Try

        If i_A2D_current <> 0 Then
            iCntBuf = 90

            ' Zero tracking, the non-linear point work and the overflow test run only when this
            ' pass has a non-zero A2D reading.
            Do_New_zero(i_A2D_current)
            If FlagOpenNonLinearScaleAdjustment = True Then


                If Flag_AverA2D = True Then   '20101022

                    Dim A2D_total As Integer = 0
                    Dim ii_wgt_tbl As Integer
                    ii_wgt_tbl = frm_NonLinearScaleAdjustment.WgtPointIndex
                    ' Do_AverA2D is called on each pass until it returns true, with 1000 passed as
                    ' its first argument and the total passed back. The total is then written to
                    ' the selected point's label, and that point's gain is computed. Clearing
                    ' Flag_AverA2D ends the averaging.
                    If Do_AverA2D(1000, i_A2D_current, A2D_total) = True Then
                        frm_NonLinearScaleAdjustment.LbLA2Dpoints(ii_wgt_tbl).Text = CStr(A2D_total)
                        frm_NonLinearScaleAdjustment.LbLA2Dpoints(ii_wgt_tbl).BackColor = Color.Yellow
                        Application.DoEvents()
                        frm_NonLinearScaleAdjustment.Do_WgtPointsGain(ii_wgt_tbl)
                        Flag_AverA2D = False '20101022
                    End If
                End If

                ' Sending non-linear parameters is one-shot. The form's no-message-box flag is
                ' reset afterwards so later saves can show messages again.
                If Flag_SaveToBoard_NLCParameters = True Then
                    SaveToBoard_NonLinearScaleParameters()
                    Flag_SaveToBoard_NLCParameters = False
                    frm_NonLinearScaleAdjustment.Flag_No_MsgBoxDuringSave2Board = False
                End If

            End If

            iCntBuf = 100
            Overflow_test(i_A2D_current)

        End If

        ' In steps 4 and 5, each reading updates the sample weight against Zero_A2D_Final, and a
        ' zero reading calls DoStop. A displayed filtered count more than 838860 above
        ' Zero_A2D_Final counts as weight on the scale, unless an overflow flag is set.
        If CurStep = 4 Or CurStep = 5 Then
            iCntBuf = 110
            If i_A2D_current <> 0 Then
                PortCntrl_B = CStr(i_A2D_current)
                Do_Sample_Weight(CInt(PortCntrl_B), Zero_A2D_Final)
            Else
                DoStop()
            End If
            iCntBuf = 1101
            If CDbl(DLED_A2D.Text) - Zero_A2D_Final > 838860 Then '02112008
                iCntBuf = 1102
                If Overflow_Flag = True Then
                    iCntBuf = 1103
                    WGT_on_scale_Flag = False
                Else
                    iCntBuf = 1104
                    If Overflow_Sample_Weight_Flag = False Then  ' didn:t overflow
                        iCntBuf = 1105
                        WGT_on_scale_Flag = True
                    Else  ' the True  overflow_weight
                        iCntBuf = 1106
                        WGT_on_scale_Flag = False
                    End If  '
                End If  '
                iCntBuf = 1107
                If CurStep = 4 Then
                    iCntBuf = 1108
                    If Weight_SkipTrue_NextFalse_Flag = False Then
                        LbLNext2.Visible = Overflow_Sample_Weight_Flag = False
                    Else
                        LbLNext2.Visible = False
                    End If
                Else
                    iCntBuf = 1109
                    LbLNext2.Visible = False
                End If
            Else
                iCntBuf = 11010
                WGT_on_scale_Flag = False

                LbLClickWeight.Visible = True


                If CurStep = 4 Then
                    iCntBuf = 11011
                    If Weight_SkipTrue_NextFalse_Flag = False Then
                        LbLNext2.Visible = True
                    Else
                        iCntBuf = 11012
                        LbLNext2.Visible = False
                    End If
                Else
                    iCntBuf = 11013
                    LbLNext2.Visible = False
                End If
            End If
            iCntBuf = 120

            ' LbLNext2 is set again here from the overflow flags and WGT_on_scale_Flag, so these
            ' rules decide what is shown after this block.
            If Overflow_Flag = True Then
                LbLNext2.Visible = False
            Else
                If Overflow_Sample_Weight_Flag = True Then
                    LbLNext2.Visible = False
                Else
                    If CurStep = 4 Then
                        LbLNext2.Visible = Not WGT_on_scale_Flag
                    Else
                        LbLNext2.Visible = False
                    End If
                End If
            End If

            iCntBuf = cA_NLC_TableSize
            ' Ready is disabled on overflow only when a valid weight has been entered and the
            ' sample-weight A2D has not yet been taken.
            If IsNumeric2(txtSpecifyWeight.Text) = True _
            And Sample_Weight_A2D_Flag = False Then
                If Overflow_Flag = True Then

                    btnReady.Enabled = False
                Else
                End If
            End If


        End If
        Cur_ind += 1
        ' CLng throws if the display text is not numeric; that exception leaves Do_mainLoop and is
        ' logged by TimerMainLoop_Tick.
        Cur_A2D = CLng(DLED_A2D.Text)
        iCntBuf = 140
        If CurStep = 1 Or CurStep = 3 Or CurStep = 4 Then
            ' A negative stability value leaves the label unchanged.
            If Stability < 0.0 Then

            Else
                LbLStability.Text = CommonMessages.LbLStability_Text & Stability.ToString("0.000000") & "%"
            End If

            ' Zero is available only with no general or zero overflow, and then only if the
            ' parameter-lock password is correct.
            If Overflow_Flag = True Then
                btnZero.Enabled = False
            Else
                If Overflow_Zero_Flag = True Then
                    btnZero.Enabled = False
                Else
                    btnZero.Enabled = True
                    btnZero.Enabled = ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW
                End If
                LbLWeight.Visible = False
            End If
        End If
        iCntBuf = 150
        Try
            If Weight_defined_flag = True Then
                ' The average A2D for the example weight comes from the text box when it is
                ' numeric, and otherwise from the displayed filtered count. A false return from
                ' Show_Example_Weight clears Weight_defined_flag; step 5 shows the example on
                ' every pass.
                If IsNumeric(txtA2D_Wgt_Aver.Text) = True Then
                    A2D_WGT_AVER = txtA2D_Wgt_Aver.Text
                Else
                    A2D_WGT_AVER = CInt(DLED_A2D.Text)
                End If
                If Show_Example_Weight(CDbl(Gain_Final)) = True Then

                Else
                    Weight_defined_flag = False

                End If
            Else
                If CurStep = 5 Then
                    Show_Example_Weight(CDbl(Gain_Final))
                End If
            End If
        Catch exp1 As Exception
            CommunicationTest(exp1)
        End Try


lB2:
        ' After a failed weight read, up to 100 leftover characters are read and logged, so stray
        ' bytes are recorded before the next request.
        If Flag_ReadError = True Then
            Dim iEL_tmp As Integer
            Dim stEl_tmp_W As String
            stEl_tmp_W = 0
            Try

                iEL_tmp = m_CommPort.ReadCOM(100)
                If iEL_tmp > 0 Then
                    stEl_tmp_W = m_CommPort.InputStreamString()
                    Print_Log_A2D_Wgt("#" & CStr(iCalibCounter) & " ErrsTmp " & stEl_tmp_W & vbLf & vbCr & " iKM " & CStr(iEL_tmp))
                End If

            Catch exp0 As Exception
                CommunicationTest(exp0)
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Holds one board parameter: its address, its allowed range and its default. The constructor
    ''' sets only those four fields, so R_Command and W_Command stay Nothing until code assigns
    ''' them.
    ''' </summary>
    Public Structure LCIC_WIM_PARAM
        Dim Address As Integer
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim DefaultValue As Single
        Dim R_Command As String
        Dim W_Command As String
        Public Sub New(ByVal Address_p As Integer, _
                        ByVal MinValue_p As Single, _
                        ByVal MaxValue_p As Single, _
                        ByVal DefaultValue_p As Single)
            Address = Address_p
            MinValue = MinValue_p
            MaxValue = MaxValue_p
            DefaultValue = DefaultValue_p

        End Sub
    End Structure

    Private Sub TimerMainLoop_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMainLoop.Tick
        ' The timer is stopped while the loop body runs because the body calls
        ' Application.DoEvents, and a tick handled then would re-enter Do_mainLoop. An exception
        ' escaping the body is logged and the timer restarted.
        TimerMainLoop.Enabled = False
        Try
            Do_mainLoop()
        Catch ex As Exception
            App_To_ErrorLogFile("Sub: TimerMainLoop_Tick() ex=" & ex.Message, 1)
        End Try
        TimerMainLoop.Enabled = True


    End Sub
End Class

' Reads and writes numbered board parameters over a serial port for this form, checks typed values
' against their ranges, and saves groups of parameters. Read_LCIC_WIM and Write_LCIC_WIM both talk
' to the board through Get_Response_From_LCIC, which reopens the port and retries each send. When
' a read finds no stored value, it writes the default back through Write_LCIC_WIM. The save
' routines run in a fixed order, and when saving to several addresses they step a shared RS-485
' address counter. ProgressBar1, lblErrMessage, Ctrl_InvalidParamControl and DecSym are shared
' across the routines, and Timer1 blinks the message and weight labels.
Imports SDMan
Imports IMSSwitch

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    '****************************************************************************************
#Region " Custom code "

    '****************************************************************************************
    '++++ Actions to perform onClose


    '**********************************************************************************
    '  COMMUNICATION Routines


    Public Sub Read_LCIC_WIM( _
                            ByVal R_command As String, _
                            ByRef txtControl As System.Windows.Forms.Control, _
                            ByVal sResponseFormat As String, _
                            ByRef sResponse As String, _
                            ByVal defaultValue As String _
                            )

        ' Loop bookkeeping: iR counts passes and is capped at ten, iE counts replies whose leading
        ' digits did not match the requested parameter number, and kR holds the position of the
        ' last carriage return in a reply.
        Dim iResponseLength, i, ii, i2, iE, kR, iR As Integer
        Dim sCommand_index As String

        ' Write command used to restore the default: "W", the parameter number with its carriage
        ' return taken from R_command, then the default and a carriage return. This is the
        ' number-then-value layout that Write_LCIC_WIM splits at its first carriage return.
        Dim sDefaultW As String = "W" & _
              R_command.Substring(1) & defaultValue & Chr(13)  '"W1001 '0.55' CRT"
        ' The box starts white; later steps paint it yellow when the default is used, and that
        ' colour decides whether the default is written back.
        txtControl.BackColor = Color.White


        Dim sResponse2 As String
        Dim iIndex, iF_dot_position As Integer
        Dim sR2, sF_digit As String
        Dim fResponce As Single

        ' The parameter number is the text between the leading "R" and the first carriage return;
        ' for "R1001" & CR it is "1001".
        iIndex = R_command.IndexOf(vbCr)
        If iIndex >= 0 Then
            sCommand_index = R_command.Substring(1, iIndex - 1)
        End If

        ' Numbers above 10 use their own digit count as the echo length, so "1001" gives 4;
        ' numbers of 10 and below use 1. The reply must start with exactly this many characters
        ' equal to the number.
        If CInt(sCommand_index) > 10 Then
            iResponseLength = 2
            iResponseLength = sCommand_index.Length
        Else
            iResponseLength = 1
        End If


        '****************************************************************************************
        sResponse2 = ""
        iR = 0
        ' Each pass sends the read request once. A pass ends with Exit Do on success or on a
        ' failed exchange, with Continue Do when the reply is not usable yet, or with Return on a
        ' reported error.
        Do
            iR = iR + 1
            ' After ten passes the routine gives up with a diagnostic box and returns without
            ' reaching the disable step after the loop.
            If iR > 10 Then
                MessageBox.Show( _
                                "$$$1kR < k2 + 1  kR = " & kR & "  k2=" & iResponseLength & "  iE=" & i2 _
                            & " Response2=" & sResponse2 & " sResponse2=" & sResponse, "kR < k2 + 1", MessageBoxButtons.OK)
                Return
            End If
            ' DoStop runs before every retry, but not before the first attempt.
            If iR > 1 Then
                DoStop()
            End If
            sResponse = ""
            ' Room is allowed for the echoed number plus 25 characters of value. A failed exchange
            ' leaves the loop and reaches the step that disables the control.
            If Not Get_Response_From_LCIC(R_command, 25 + iResponseLength, sResponse) Then Exit Do

            i = sResponse.Length
            ' A reply carrying this value is treated as having no stored value. The box shows the
            ' default in yellow, and the default is written to the board; when the parameter-lock
            ' password was accepted, save rights are requested first.
            If sResponse.IndexOf("-1.797693e+308") >= 0 Then
                txtControl.BackColor = Color.Yellow
                txtControl.Text = defaultValue
                If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW Then
                    ParamLockPW.FLag_TMP_Save_Board2 = True
                    Get_Right_To_Save()
                End If
                Write_LCIC_WIM(sDefaultW, txtControl, sResponseFormat, sResponse)
                Return
            ElseIf i < iResponseLength Then
                MessageBox.Show("i<k2", "i<k2", MessageBoxButtons.OK)
                Return
            Else
                ' A reply that starts with the requested number is parsed; any other reply goes to
                ' the Else branch and is counted in iE.
                If sResponse.Substring(0, iResponseLength) = sCommand_index Then
                    ii = sResponse.Length

                    ' A carriage return must follow the echo and its separator. With
                    ' iResponseLength 4, the last CR must be at index 5 or later; otherwise the
                    ' pass is retried.
                    kR = sResponse.LastIndexOf(vbCr)
                    If kR > 0 Then
                        If kR < iResponseLength + 1 Then
                            Continue Do
                        End If
                    Else
                        Continue Do
                    End If
                    ' Cuts out the value between the separator after the echo and the last
                    ' carriage return. For "1001" & CR & "5.50e-01" & CR the last CR is at 13, so
                    ' Substring(5, 8) gives "5.50e-01".
                    sResponse2 = sResponse.Substring(iResponseLength + 1, kR - 1 - iResponseLength)
                    sResponse = sResponse.Substring(iResponseLength + 1)

                    sResponse = sResponse2
                    ' The decimal point must sit at index 1 or 2, meaning one or two integer
                    ' digits; anything else, including no point at all, retries. The point is then
                    ' swapped for DecSym so that Convert.ToSingle reads it under the current
                    ' culture.
                    iF_dot_position = sResponse.IndexOf(".")

                    If iF_dot_position <= 0 Then Continue Do
                    Select Case iF_dot_position
                        Case 1, 2
                            If DecSym <> "." Then
                                sResponse = sResponse.Replace(".", DecSym)
                            End If
                        Case Else
                            Continue Do
                    End Select

                    '***************************************************


                    '=======================================================
                    i2 = sResponse.IndexOf("e")
                    ' Exponent check: the reply must contain an "e" followed by at least four more
                    ' characters. The character two places after "e" must be "0", and the next one
                    ' must be a digit (Asc between 48 and 57). For "5,50e-01" the "e" is at 4,
                    ' index 6 is "0" and index 7 is "1", so it passes.
                    If i2 < 0 Then Continue Do

                    ii = sResponse.Length

                    If ii > i2 + 3 Then
                        sR2 = sResponse.Substring(i2 + 2, 1)
                        If sR2 <> "0" Then Continue Do
                        sR2 = sResponse.Substring(i2 + 3, 1)
                        sF_digit = Asc(sR2)
                        If CDbl(sF_digit) < 48 Or CDbl(sF_digit) > 57 Then Continue Do
                    Else
                        Continue Do
                    End If
                    '=================================================
                    Try
                        ' Formats the parsed value with sResponseFormat; for example, 0.55 with
                        ' "0.00" shows "0.55".
                        If IsNumeric2(sResponse) Then
                            fResponce = Convert.ToSingle(sResponse)
                            txtControl.Text = fResponce.ToString(sResponseFormat)
                        Else
                            DoStop()
                        End If

                        ' Yellow here means the box was flagged after its new text was set. The
                        ' default is then applied, and it is written to the board unless the box
                        ' is the RS-485 address showing "0" or the default contains a "-".
                        If txtControl.BackColor.Equals(Color.Yellow) Then
                            Do_defaultValue(txtControl, defaultValue)


                            Try
                                If txtControl.Name = "txtRS485address" Then
                                    If txtControl.Text = "0" Then
                                        txtControl.BackColor = Color.White
                                        txtRS485address.Tag = ""
                                        Exit Try
                                    End If
                                End If
                                If defaultValue.IndexOf("-") < 0 Then
                                    Write_LCIC_WIM(sDefaultW, txtControl, sResponseFormat, sResponse)
                                    sResponse = defaultValue
                                End If
                            Catch ex As Exception
                            End Try

                        Else
                            txtControl.ForeColor = Color.Black
                            txtControl.BackColor = Color.White
                        End If
                        Add_Step_Show_ProgrBar(2)
                    Catch ex As Exception
                        ' A value that fails to convert falls back to the default, which is
                        ' written back only when the reply begins with gsOriginalValue.
                        Do_defaultValue(txtControl, defaultValue)
                        Try
                            If sResponse.IndexOf(gsOriginalValue) = 0 Then
                                Write_LCIC_WIM(sDefaultW, txtControl, sResponseFormat, sResponse)
                                sResponse = defaultValue
                            End If
                        Catch ex1 As Exception
                        End Try
                    End Try

                    If txtControl.BackColor.Equals(Color.Yellow) Then
                        txtControl.Tag = "Yellow"
                    Else
                        txtControl.Tag = "White"
                    End If

                    Exit Do

                Else
                    ' For a mismatched reply, the routine waits 100 ms and lets the form process
                    ' messages before the next pass. A reply containing "Cow" stops the read with
                    ' a busy message.
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    If sResponse.IndexOf("Cow") >= 0 Then
                        MessageBox.Show("Card is buzy in Cow-mode", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    End If
                    iE = iE + 1
                End If

                ' Because iR caps the loop at ten passes, iE reaches 10 only when all ten replies
                ' were mismatched. The routine then asks Exit_From_XXX_mode to leave Wim-mode,
                ' then Cow-mode. A result of 1 retries the pass, 0 ends the whole application
                ' through End, and any other result shows the read error.
                If iE >= 10 Then
                    Select Case Exit_From_XXX_mode(sResponse, "Wim-mode")
                        Case 1 ' Skip this pass
                            Continue Do
                        Case 0
                            End
                        Case Else
                            Select Case Exit_From_XXX_mode(sResponse, "Cow-mode")
                                Case 1 ' Skip this pass
                                    Continue Do
                                Case 0
                                    End
                                Case Else
                                    'Cow returne meassage
                            End Select
                    End Select

                    MessageBox.Show("Error reading", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
            End If

        Loop

' This point is reached only through Exit Do. The control is disabled after the read unless
' Flag_Read_Board_With_Disabled is set.
ExitSub:
        iE = iE
        If ParamLockPW.Flag_Read_Board_With_Disabled Then Exit Sub
        txtControl.Enabled = False
    End Sub


    ''' <summary>
    ''' Sends one command and reads its reply, retrying up to iLoopMax times. Returns True for a
    ''' complete reply. Returns False when the attempts run out, when a read fails for a reason
    ''' other than a timeout, or when the port cannot be opened.
    ''' </summary>
    Public Function Get_Response_From_LCIC( _
            ByVal CommandString As String, _
            ByVal ResponseLength As Integer, _
            ByRef ResponseString As String _
           ) As Boolean

        Try
            ' On every call the port is closed and reopened at iBaudRateCur with 8 data bits, no
            ' parity and one stop bit, so each exchange starts on a freshly opened port.
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open( _
                        m_LCICPort, _
                        iBaudRateCur, _
                        8, _
                        COMport_DirectUSB.DataParity.Parity_None, _
                        COMport_DirectUSB.DataStopBit.StopBit_1, _
                        4096 _
                    )
            Dim startReadingTime As Int64 = 0
            Dim iR As Integer = 0
            Dim iLoopMax As Integer
            Dim iIndex_of_last_CR As Integer = 0

            ' 1500 / 100 gives 15 attempts.
            iLoopMax = 1500 / 100
            Try
                Do
                    iR = iR + 1
                    ' Odd attempts send through Write_R_W and even attempts write the raw string
                    ' to the port, so the two send paths alternate on retries.
                    If iR Mod 2 = 0 Then
                        m_CommPort.Write(CommandString)
                    Else
                        Write_R_W(CommandString)
                    End If
                    Try
                        ' Reads up to ResponseLength characters; an empty result counts as a
                        ' failed attempt.
                        Read_Data_from_Board(ResponseLength, ResponseString)

                        If ResponseString = "" Then
                            If iR < iLoopMax Then
                                Continue Do
                            Else
                                Return False
                            End If
                        ElseIf ResponseString.IndexOf("-1.797693e+308") >= 0 Then
                            'Board Option Card not installed 
                            Return True

                        Else
                            ' A read reply is complete only when its last carriage return lies
                            ' four characters after its last "e", that is, when a sign and two
                            ' exponent digits close the reply. In "5.50e-01" & CR the "e" is at 4
                            ' and the CR at 8. Write commands accept any non-empty reply.
                            If CommandString.Substring(0, 1) = "R" Then

                                iIndex_of_last_CR = ResponseString.LastIndexOf(vbCr)
                                Dim i_last_e As Integer = ResponseString.LastIndexOf("e")
                                'show 0.e100 019
                                If iIndex_of_last_CR = (i_last_e + 4) Then

                                ElseIf iR < iLoopMax Then
                                    Continue Do
                                Else
                                    Return False
                                End If

                            End If

                            Return True
                        End If

                    Catch ex As Exception
                        ' Only a timeout, recognised by its message text, is retried, and DoStop
                        ' runs after the last attempt. Any other error, and the end of the timeout
                        ' retries, leave the loop so that False is returned.
                        If ex.Message = "Read Error: Timeout error" Then
                            If iR < iLoopMax Then
                                Continue Do
                            Else
                                DoStop()
                            End If
                        Else

                        End If

                        Exit Do
                    End Try
                Loop

            Catch ex As Exception
            End Try

        Catch ex As Exception
            '****************Invalid_operation_or_Port_Not_Open_in_TestPort
            ResponseString = ""
            ' When opening or using the port throws, the reply is cleared and the port is closed
            ' before False is returned.
            m_CommPort.Close()
        End Try

        Return False

    End Function



#Region "1Filters"

    '*****************************************************************
    '****** TextChanged event procedures

    Private Sub txtFilter1_TextChanged( _
                    ByVal sender As Object, _
                    ByVal e As System.EventArgs) _
                Handles txtFilter1.TextChanged

        ' Passes the box to the shared change handler together with the Filter1 range limits and
        ' the field that holds its value.
        Txt_box_Changed(sender, iFilter1Min, iFilter1Max, iFilter1)
    End Sub

    Private Sub AdvancedLevel2_MouseDown( _
                    ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs)

        MouseDown_True__Up_False_Flag = True
    End Sub


    ''' <summary>
    ''' Each call passes the text box, the value held for that parameter and the write prefix made
    ''' of the parameter number and a carriage return. Parameters 1071, 1072 and 1073 are handled in
    ''' that order.
    ''' </summary>
    Private Sub SaveToBoard_COW_Parameters()

        '*********************************************************************
        '  1071 Output level in percent of set point (threshold) to counting in.

        If_fParam_is_New_Then_Save_to_Board(TxtThreshold_In, f_CowThreshold_In, "W1071" & Chr(13))

        '*********************************************************************
        '  1072 Output level in percent of set point (threshold) to counting out.

        If_fParam_is_New_Then_Save_to_Board(TxtThreshold_Out, f_CowThreshold_Out, cW_CowThreshold_Out)

        '*********************************************************************
        '   1073 Sampling rate for A/D converter and digital filter adjusting
        '         multiple sampling with predefined average number
        '*********************************************************************
        If_fParam_is_New_Then_Save_to_Board(txtSampleRate, f_CowSamplingRate, "W1073" & Chr(13))

    End Sub


    ''' <summary>
    ''' Saves the common groups first (RS-485 address and recovery timeout, timing, filters,
    ''' auto-zero), then the group for the detected card version; versions 4 and 5 add nothing. A
    ''' Single_Or_All of 0 saves one board, and any other value steps through a list of RS-485
    ''' addresses.
    ''' </summary>
    Private Sub SaveToBoard_Parameters(ByVal Single_Or_All As Int32)

        SaveToBoard_RS485_Address()

        SaveToBoard_Timeout_Start_GetResultIm(Single_Or_All)

        SaveToBoard_Filters(Single_Or_All)

        SaveToBoard_AutoZero_Parameters(Single_Or_All)


        gsSelsCard_version = gsSelsCard_version
        Select Case gsSelsCard_version

            Case gc1FILL_Card_version1
                SaveToBoard_FILL_Parameters(0)
                ' If the output-4 form is open, it is shown yellow while its values are saved and
                ' then given this form's background colour.
                If Not frm_Output4 Is Nothing Then
                    frm_Output4.BackColor = Color.Yellow
                    Save2Board_FILL_OUTPUT4_Parameters()
                    frm_Output4.BackColor = BackColor
                End If
            Case gc2COW_Card_version2
                SaveToBoard_COW_Parameters()
            Case gc3WIM_Card_version3
                SaveToBoard_WIM_Parameters()
            Case gc4CATCH_Card_version4
            Case gc5CHECK_Card_version5
            Case gc6CATCH_Card_version6
                SaveToBoard_CATCH_W_Parameters()
            Case gc7SORT_Card_version7
                SaveToBoard_SORT_W_ParametersNew(Single_Or_All)
            Case gc9FLW_Card_version9
                Save_Default_FLW_Parameters()
        End Select

        ' For a single board, the address typed in the box becomes iFirstRS485Address before the
        ' board is reset at the current baud rate.
        If Single_Or_All = 0 Then
            iFirstRS485Address = CInt(txtRS485address.Text)  'NewRS_485_address

            Do_Board_Reset(iBaudRateCur)

        Else

            ' Counts saved addresses. With 3 addresses, saves one and two end with
            ' Do_Total_Board_Reset, save three ends with Do_Board_Reset, and a fourth call runs
            ' DoStop.
            iRS485_AdressesCounter += 1
            If iRS485_AdressesCounter <= iTotalNumber_of_RS485_Adresses Then
                If iRS485_AdressesCounter = iTotalNumber_of_RS485_Adresses Then
                    Do_Board_Reset(iBaudRateCur)
                Else
                    Do_Total_Board_Reset()
                End If
            Else
                DoStop()
            End If
        End If

        ' Every save path leaves the save button disabled and calls Do_txt_enabled(True).
        Do_btnSaveToBord_Enabled(False)
        Do_txt_enabled(True)

    End Sub

    Private Sub SaveToBoard_RS485_Address()

        ' The address is written, and then read back, only when PARAM_UseAllMachineCard is 0. The
        ' recovery timeout below is handled in every case.
        If PARAM_UseAllMachineCard = 0 Then
            If_Param_is_New_Then_Save_to_Board(txtRS485address, i_RS485_address, cW_RS485_address)

            Read_RS_485_address()
        End If

        ' 1140  Timeout between RX1 and TX1 in ms. 
        ' if there is no RX1 symbols more than timeout time, TX1 is going to stop
        If_Param_is_New_Then_Save_to_Board(txtRecoveryTimeout, i_RecoveryTimeout, cW_RecoveryTimeout)
        ' Marks the recovery timeout for reading back after saving, then reads it.
        bReadAfterSave_Flag(cA_RecoveryTimeout) = 1
        ReadSPIRecovery_Timeout()

    End Sub

    Private Sub SaveToBoard_WIM_Parameters()
        Dim iCode As Int32
        Dim str_tmp4 As String
        Dim iWithPC As Int32

        Do_btnSaveToBord_Enabled(False)

        ' The bar runs from 0 to 30 and starts at 10; each Write_LCIC_WIM call adds 10, up to the
        ' maximum.
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 30
        ProgressBar1.Visible = True
        ProgressBar1.Value = 0
        ProgressBar_max = ProgressBar1.Maximum
        ProgressBar1.Value = 10

        '**************************************************************************
        '  1002 Cow Start With     0 Last Setting When Power Up
        '                          1 Start By Reset
        ' 1032  withPC = 1;
        If ChkmodeStartsByReSet.CheckState = CheckState.Checked Then iCode = 1 Else iCode = 0
        ' 1002 is written only when the box differs from the board's value.
        If iCode <> txt_CowStartByReSet Then
            ' The command is the 1002 write prefix followed by the code and a carriage return.
            ' Each of these direct writes is followed by a 200 ms pause.
            Write_LCIC_WIM(cW_CowmodeStartsByReSet & iCode.ToString("0") & Chr(13), LBLWork, "0", str_tmp4)
            Threading.Thread.Sleep(200)
        End If

        '**************************************************************************
        '   1039 Execute PC command mode activate
        '        1 Execute PC
        '        0 Execute Board Menu from board keyboard in place of PC
        iWithPC = txt_With_PC
        ' Parameter 1039 follows the same pattern: the checkbox state becomes 1 or 0 and is
        ' written as "W1039", CR, code, CR only when it differs from the board value held in
        ' txt_With_PC.
        If ChkWithPC.CheckState = CheckState.Checked Then iCode = 1 Else iCode = 0
        If iCode <> iWithPC Then
            Write_LCIC_WIM("W1039" & Chr(13) & iCode.ToString("0") & Chr(13), LBLWork, "0", str_tmp4)
            Threading.Thread.Sleep(200)
        End If

        '**************************************************************************
        '  1043 Threshold in Weight
        If_fParam_is_New_Then_Save_to_Board(txtThreshold, f_Threshold, cW2_WIM_THRESHOLD_N)
        '  1044 Scale Width
        If_fParam_is_New_Then_Save_to_Board(txtScaleWidth, f_ScaleWidth, "W1044" & Chr(13))
        '  1045 Max Speed Display
        If_fParam_is_New_Then_Save_to_Board(txtMaxSpeed, f_MaxSpeed, "W1045" & Chr(13))

        '  316 Speed correction factor (for WIM)    
        If_fParam_is_New_Then_Save_to_Board(txtSpeedCorrectionFactor, f_SpeedCorrectionFactor, "W316" & Chr(13))


        ' A bar still at 0 shows the please-wait message and restarts at 10; otherwise the bar is
        ' filled to its maximum.
        If ProgressBar1.Value = 0 Then
            lblErrMessage.Text = csRS485Please_Wait0
            lblErrMessage.Visible = True
            ProgressBar1.Value = 10
        Else
            ProgressBar1.Value = ProgressBar1.Maximum
        End If


        ' Further WIM values are saved, then all WIM parameters are read back so the boxes show
        ' what the board holds.
        SavetoBoard_New_wim_param()

        Read_Wim_Parameters()

        ProgressBar1.Visible = False

        Do_btnSaveToBord_Enabled(False)
        Me.Enabled = True

    End Sub


    Private Sub SaveDefualtWimFiltersParameters()
        Dim str_tmp4 As String

        ' Sets parameter 23 to 256 and parameters 24 and 25 to the values in the WIM constants,
        ' using the number, CR, value, CR layout.
        Write_LCIC_WIM4("W23" & Chr(13) & "256" & Chr(13), LBLWork, "0", str_tmp4)
        Write_LCIC_WIM4(cW2_24_Filter2Wim, LBLWork, "0", str_tmp4)
        Write_LCIC_WIM4(cW2_25_DecimatorWim, LBLWork, "0", str_tmp4)

    End Sub

    Private Sub SaveDefualtWimParamTranscore()

    End Sub

    Private Sub Save_Defualt_Filters_Parameters()
        Dim str_tmp4 As String

        ' Makes the same three writes as the WIM variant, but with the other constants for
        ' parameters 24 and 25.
        Write_LCIC_WIM4("W23" & Chr(13) & "256" & Chr(13), LBLWork, "0", str_tmp4)
        Write_LCIC_WIM4(cW2_24_Filter2, LBLWork, "0", str_tmp4)
        Write_LCIC_WIM4(cW2_25_Decimator, LBLWork, "0", str_tmp4)

    End Sub

    Private Sub SaveToBoard_Filters(ByVal Single_Or_All As Int32)
        Dim tmpDec, tmpfil2, tmpFil3 As Int32

        Do_btnSaveToBord_Enabled(False)

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 30
        ProgressBar1.Visible = True
        ProgressBar1.Value = 0

        ' When saving to all addresses, the board values held in the label texts are set to "0" so
        ' that each box compares as changed and is written. The real values are restored after the
        ' writes.
        If Single_Or_All = 1 Then
            tmpFil3 = CType(LbLFilter1D_Text, Int32)
            tmpfil2 = CType(LbLFilter2D_Text, Int32)
            tmpDec = CType(lblDecimatorD_Text, Int32)
            LbLFilter1D_Text = "0"
            LbLFilter2D_Text = "0"
            lblDecimatorD_Text = "0"
        End If
        '*********************************************************************
        '  23 Filter1  1   - 256
        '*********************************************************************
        If_Param_is_New_Then_Save_to_Board(txtFilter1, CType(LbLFilter1D_Text, Int32), "W23" & Chr(13))

        '*********************************************************************
        '  24 Filter2  9   - 999
        '*********************************************************************
        If_Param_is_New_Then_Save_to_Board(txtFilter2, CType(LbLFilter2D_Text, Int32), "W24" & Chr(13))

        '*********************************************************************
        '   25 Decimator 2 - 1024
        '*********************************************************************
        If_Param_is_New_Then_Save_to_Board(txtDecimator, CType(lblDecimatorD_Text, Int32), "W25" & Chr(13))

        ' The timing values are held as Single and rounded to Int32 by CType before the
        ' comparison, so 2.5 becomes 2 and 3.5 becomes 4.
        If_Param_is_New_Then_Save_to_Board(txtAverZeroTime_ms, CType(fAverZeroTime_ms, Int32), "W303" & Chr(13))
        If_Param_is_New_Then_Save_to_Board(txtInput3_ZT_sec, CType(fInput3_ZT_sec, Int32), "W305" & Chr(13))

        If_Param_is_New_Then_Save_to_Board(txtResetInp4Time, CType(fResetInp4Time, Int32), "W304" & Chr(13))

        If ProgressBar1.Value = 0 Then
            lblErrMessage.Text = csRS485Please_Wait0
            lblErrMessage.Visible = True
            ProgressBar1.Value = 10
        Else
            ProgressBar1.Value = ProgressBar1.Maximum
        End If

        ProgressBar1.Visible = False


        If Single_Or_All = 1 Then
            LbLFilter1D_Text = CType(tmpFil3, String)
            LbLFilter2D_Text = CType(tmpfil2, String)
            lblDecimatorD_Text = CType(tmpDec, String)
        End If

        lblErrMessage.Text = csRS485Please_Wait0
        lblErrMessage.Visible = True

        ' Reads the filters back after saving, with the please-wait message still shown.
        Read_Filters_Parameters()

        Do_btnSaveToBord_Enabled(False)

        btnSaveToBoard.ForeColor = Color.LightGray

    End Sub

    '--------------------------------------------------------------

    Public Sub Write_LCIC_WIM( _
        ByVal W_command As String, _
        ByVal txtControl As System.Windows.Forms.Control, _
        ByVal sResponseFormat As String, _
        ByRef sResponse As String _
        )


        Dim i, K1 As Integer
        Dim R_Command, R2, Sr2 As String
        Dim threading_chicle As Int32 = 0

        ' Splits the command at its first carriage return. For "W1001" & CR & "0.55" & CR, R2 is
        ' "1001", R_Command is "W1001" & CR and Sr2 is "0.55" & CR. The reply length allowed is
        ' the command length plus one.
        K1 = W_command.IndexOf(vbCr)
        If K1 >= 1 Then
            R2 = W_command.Substring(1, K1 - 1)
            R_Command = W_command.Substring(0, K1 + 1)
            Sr2 = W_command.Substring(K1 + 1)
        End If
        i = W_command.Length + 1
        ' The number part is sent first. Its echo is cut at the first carriage return; if no CR is
        ' found at index 1 or later, the exchange repeats up to four more times while the link
        ' keeps answering. An echo equal to the number replaces R_Command, which later becomes the
        ' prefix of the combined reply.
        Do While Get_Response_From_LCIC(R_Command, i, sResponse)
            K1 = sResponse.IndexOf(vbCr)
            If K1 >= 1 Then
                sResponse = sResponse.Substring(0, K1)
            Else
                threading_chicle += 1
                If threading_chicle < 5 Then Continue Do
            End If
            If sResponse = R2 Then
                R_Command = sResponse
            Else

            End If
            Exit Do
        Loop

        ' 171102-0564	..	В обоих протоколах для записи использовался разделитель, для пояснения затертого значения параметра

        '*********************************************************************

        If DecSym <> "." Then

            ' The value is sent with "." as its decimal point, so a local separator such as "," is
            ' replaced first.
            If Sr2.IndexOf(DecSym) > 0 Then
                Sr2 = Sr2.Replace(DecSym, ".")
            End If

        End If

        ' The second exchange sends the value; its reply lands in sResponse whatever the result.
        If Get_Response_From_LCIC(Sr2, i, sResponse) Then

        End If

        ' Rebuilds the full reply as the number, a CR, then the value reply, matching the layout
        ' in the sample below.
        sResponse = R_Command & Chr(13) & sResponse

        '''"W1109#15.77e+003#OK#355"
        Dim tempStr As String = sResponse
        i = sResponse.Length
        K1 = R2.Length
        ' The value lies between the CR after the number and the CR before "OK". In "1109" & CR &
        ' "15.77e+003" & CR & "OK", "OK" is at 16 and R2 has 4 characters, so Substring(5, 10)
        ' gives "15.77e+003". Numeric text is formatted with sResponseFormat; other text is shown
        ' as it is.
        i = tempStr.IndexOf("OK")
        If i > 2 Then
            tempStr = tempStr.Substring(K1 + 1, i - K1 - 2)
            If IsNumeric2(tempStr) Then
                txtControl.Text = Convert.ToSingle(tempStr).ToString(sResponseFormat)
            Else
                txtControl.Text = tempStr
            End If
        End If

        ' Advances the bar by 10 without passing its maximum; with a maximum of 30, a bar at 25
        ' stays at 25.
        If ProgressBar1.Value + 10 <= ProgressBar1.Maximum Then
            ProgressBar1.Value = ProgressBar1.Value + 10
        End If

    End Sub

    Private Sub txtDecimator_TextChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles txtDecimator.TextChanged
        Txt_box_Changed(sender, iDecimatorMin, iDecimatorMax, iDecimator)
    End Sub
    Private Sub txtFilter2_TextChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles txtFilter2.TextChanged

        Txt_box_Changed(sender, iFilter2Min, iFilter2Max, iFilter2)
    End Sub

#End Region


    '***************************************************************************
    '*******************************************************************************************
    '*******************************************************************************************
    '*******************************************************************************************


    Private Sub FrmLCIC_WIM_FILTERS_Closing( _
                    ByVal sender As Object, _
                    ByVal e As System.ComponentModel.CancelEventArgs) _
                Handles Me.Closing

        ' Refreshes the password timeout before the shared closing handler receives the cancel
        ' arguments.
        ParamLockPW.Update_PW_Timeout()

        FrmLCIC_Closing(e)
    End Sub


    ''' <summary>
    ''' Checks a box against the inclusive range [min, max] and returns True only for numeric text
    ''' inside it. Otherwise it marks the box red on yellow, shows the reason in the label and
    ''' tooltip, records the box in Ctrl_InvalidParamControl and calls Do_txt_enabled(False).
    ''' </summary>
    Private Function txt_Test( _
                            ByVal txtBox As System.Windows.Forms.TextBox, _
                            ByVal min As Single, _
                            ByVal max As Single _
                        ) As Boolean


        Dim innerMax As String
        Dim innerMin As String
        Dim tmpFloat As Single
        Dim e_tmpStr As String
        Dim flToBool As Boolean

        ' Whole-number limits are shown without decimals, so 256 appears as "256"; fractional
        ' limits use the default conversion.
        If min = Int(min) Then
            innerMin = min.ToString("0")
        Else
            innerMin = min
        End If
        If max = Int(max) Then
            innerMax = max.ToString("0")
        Else
            innerMax = max
        End If

        e_tmpStr = txtBox.Text
        Try
            If IsNumeric2(e_tmpStr) Then

                Try
                    tmpFloat = Convert.ToSingle(e_tmpStr)
                Catch ex2 As Exception
                    txtBox.ForeColor = Color.Red
                    lblErrMessage.Visible = True
                    lblErrMessage.Text = csInvalid_Data
                    Me.toolTip1.SetToolTip(txtBox, csInvalid_Data)
                    txtBox.BackColor = Color.Yellow

                    Ctrl_InvalidParamControl = txtBox
                    Do_txt_enabled(False)

                    flToBool = False
                    Return flToBool
                End Try

                tmpFloat = Convert.ToSingle(tmpFloat)


                If min <= tmpFloat And tmpFloat <= max Then
                    ' Red text means this box was flagged earlier; only then are its starting
                    ' colours restored, the message cleared and the entries enabled again.
                    If txtBox.ForeColor.Equals(Color.Red) Then
                        txtBox.BackColor = StartSender_BackColor
                        txtBox.ForeColor = StartSender_ForeColor
                        lblErrMessage.Text = ""
                        lblErrMessage.Visible = False

                        Do_txt_enabled(True)

                        Restore_Forecolor_4_textbox()
                    End If

                    Ctrl_InvalidParamControl = Nothing

                    flToBool = True
                Else
                    lblErrMessage.Visible = True
                    txtBox.ForeColor = Color.Red
                    txtBox.BackColor = Color.Yellow
                    lblErrMessage.Text = csValue_out_of_range & " [" & innerMin & _
                     ", " & innerMax & " ]"

                    toolTip1.SetToolTip(txtBox, lblErrMessage.Text)
                    ' An out-of-range value also disables the three filter boxes.
                    txtFilter1.Enabled = False
                    txtFilter2.Enabled = False
                    txtDecimator.Enabled = False

                    Ctrl_InvalidParamControl = txtBox
                    Do_txt_enabled(False)
                    ' Values above 1,000,000 are cut by integer division by 10, so 12345678
                    ' becomes 1234567. Setting the text this way raises the box's TextChanged
                    ' event again.
                    If tmpFloat > 1000000.0 Then txtBox.Text = CStr(tmpFloat \ 10)
                    flToBool = False
                End If

            Else
                txtBox.ForeColor = Color.Red
                lblErrMessage.Visible = True
                lblErrMessage.Text = csInvalid_Data
                Me.toolTip1.SetToolTip(txtBox, csInvalid_Data)
                txtBox.BackColor = Color.Yellow
                Do_txt_enabled(False)

                Ctrl_InvalidParamControl = txtBox
                flToBool = False
            End If

        Catch ex1 As Exception
            flToBool = False
        End Try

        Return flToBool

    End Function


    '***************************************************************************
    '*******************************************************************************************
    '*******************************************************************************************
    '*******************************************************************************************


    Private Sub Timer1_Tick( _
                ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The tick counter wraps to 0 after 30000.
        Timer_counter = Timer_counter + 1
        If Timer_counter > 30000 Then
            Timer_counter = 0
        End If
        If lblErrMessage.Visible Then
            ShowLBLErrorMessage(ErrorHiControl)
            ShowLBLErrorMessage(ErrorLoControl)

            ' The data-not-changed message is hidden on the first tick where the counter is above
            ' 50.
            If lblErrMessage.Text = cData_not_changed Then
                If Timer_counter > 50 Then
                    lblErrMessage.Text = ""
                    lblErrMessage.Visible = False
                End If
            End If

            ' While the message is shown, every 20th tick sets the weight label to bold italic and
            ' the message to red. The other multiples of 10 set regular and green, so the style
            ' swaps every 10 ticks.
            If (Timer_counter Mod 20) = 0 Then
                LbLWeight.Font = New System.Drawing.Font("Arial", 14.25!, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                lblErrMessage.ForeColor = Color.Red
            ElseIf (Timer_counter Mod 10) = 0 Then
                LbLWeight.Font = New System.Drawing.Font("Arial", 14.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                lblErrMessage.ForeColor = Color.Green
            Else
            End If

        Else
        End If

        If LbLWeight.Visible Then

            ' The weight colour swaps every 5 ticks: red on multiples of 10, green on the other
            ' multiples of 5.
            If (Timer_counter Mod 10) = 0 Then
                LbLWeight.ForeColor = Color.Red
            ElseIf (Timer_counter Mod 5) = 0 Then
                LbLWeight.ForeColor = Color.Green
            Else
            End If
        End If

    End Sub


#End Region

End Class

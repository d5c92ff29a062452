' Drives the start-up of the load-cell calibration form and the input checks of its first step. On
' first activation the handler hides the form and verifies the decimal symbol. It then picks USB
' or serial communication, finds a port that answers as an LCIC board, reads the board's
' parameters, waits for the zast form to be dismissed, and shows step 1 with the parameter lock
' applied. The maximum-load and load-cell-capacity handlers check each entry against fixed limits
' and against the other field, turn bad fields yellow, and enable step 2 only when both agree. An
' accepted maximum load feeds Do_AutoResolution, which derives the finest and coarsest display
' steps, rounds each up to a 1-2-5 value through Get_Current_Resolution and its helpers, and fills
' the resolution combo box through Do_Resolution_Array.
Imports System.Drawing.Color
Imports System.Threading
Imports System.Resources
Imports System.IO
Imports System.IO.Ports
Imports System.Windows.Forms
Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Activated fires each time the form regains focus, so Activated_form_Flag turns every
    ''' activation after the first into a no-op. The form stays hidden until the board has been read
    ''' and the zast form dismissed.
    ''' </summary>
    Private Sub frm_LCIC_WIM_CALIB_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim Selected_Port As Integer
        Dim iBaudRate As Integer = iBaudRateCur
        If Activated_form_Flag Then Exit Sub
        Dim sUseSerialPortOnly As String
        Dim sOS_Version As String
        ' The path is relative to the working directory. The file only has to exist: it records an
        ' earlier choice to use serial ports only, so the driver prompt below is not shown again.
        sUseSerialPortOnly = "..\UseSerialPortOnly.txt"
        iErrLogFileCounter = 0
        LbLbtnNLAdjustment.Text = ""
        LbLbtnNLAdjustment.BackColor = Me.BackColor
        Color_Data_Changed = System.Drawing.Color.LightBlue
        ContinueMode = True
        Flag_Do_LibCalib_Only = False
        Me.Visible = False
        ' This flag is set before any message box below, so activations those dialogs trigger stop
        ' at the guard.
        Activated_form_Flag = True
        Init_Labels()
        Init_ReadAfterSave_Flag(1)
        F_SEL_PRT.ShowAllPorts()
        Create_Coll()
        Me.toolTip1.SetToolTip(Me.txtZeroBalance_REAL, Tooltips.TipZeroBalance)
        Me.toolTip1.SetToolTip(Me.LbLZeroBalance, Tooltips.TipZeroBalance)
        ' Values throughout are parsed and formatted with ".", so any other decimal symbol ends
        ' the application after a warning.
        DecSym = Get_DecSymbol()
        If DecSym <> "." Then
            ParamLockPW.Update_PW_Timeout()
            MessageBox.Show(CommonMessages.TheDecimalSymbol, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Do_End_Application()
        End If
        TmrLCIC_ResponceSimulator.Enabled = True '15.01.2008 -- 07_00

        GrBoxParameters.Enabled = True
        Me.Visible = False
        ' The LCIC driver type is queried only on Windows XP. Every other result of GetOSVersion
        ' forces plain COM communication.
        sOS_Version = GetOSVersion()
        If sOS_Version = "WinXP" Then
            Driver_TYPE = GetLCIC_Driver_Type()
        Else
            Driver_TYPE = "COM"
        End If
        Select Case Driver_TYPE
            Case "USB"
                GetUSB_Serial_Numbers()
            Case "COM"
            ' "COM" needs no extra setup. Any other value means no driver was detected.
            Case Else
                If Not File.Exists(sUseSerialPortOnly) Then
                    ParamLockPW.Update_PW_Timeout()
                    Dim diares As DialogResult = MessageBox.Show("LCIC driver is not installed." + Chr(13) + Chr(10) + "In this case you can't use a USB port to communicate LCIC-WIM with PC." + Chr(13) + Chr(10) + "Options:" + Chr(13) + Chr(10) + "        Visit our site: http://www.vendor.example to read manual how to install LCIC driver." + Chr(13) + Chr(10) + "        Click 'Yes' if you want to use Serial Communicatons Port only." + Chr(13) + Chr(10) + "        Click 'No' to terminate the application.", CommonMessages.cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                    ParamLockPW.Update_PW_Timeout()
                    ' No closes the port and ends the application. Yes switches to COM and writes
                    ' the marker file so the question is not asked again.
                    If diares = DialogResult.No Then
                        m_CommPort.Close()
                        Do_End_Application()
                    Else
                        Driver_TYPE = "COM"
                        Dim iFileNumber As Integer = FreeFile()
                        FileOpen(iFileNumber, sUseSerialPortOnly, OpenMode.Output)
                        PrintLine(iFileNumber, "UseSerialPortOnly")
                        FileClose(iFileNumber)
                    End If
                Else
                    Driver_TYPE = "COM"
                End If
        End Select
        ' The communication object receives the port type before any port is probed.
        m_CommPort.sPortType = Driver_TYPE

        txtA2D_Fast.Text = ""
        txtA2D_Wgt_Aver.Text = ""
        txtA2D_Fast.Visible = False
        txtA2D_Wgt_Aver.Visible = False
        ' The hidden averaged-weight box is left holding "0" rather than empty.
        txtA2D_Wgt_Aver.Text = 0

        ' 999 means no RS-485 address has been chosen, and it decides which branch the port loop
        ' takes.
        iFirstRS485Address = 999
        Selected_Port = ciFlag_StartZeroNLSAStatus
        ' The loop ends when Get_Port_NumberFromFile yields a number outside 1–255 or when a
        ' probed port answers as an LCIC board. A port that fails the probe is flagged in
        ' COMM_PortsNotLCIC_WIM, and the port form is reset so another port can be picked.
        Do
            iBaudRate = iBaudRateCur
            Selected_Port = F_SEL_PRT.Get_Port_NumberFromFile()
            If Selected_Port >= 1 And Selected_Port <= 255 Then

                iFirstRS485Address = iFirstRS485Address       ' 08 06 16
                ' While no RS-485 address is chosen, the port is accepted and saved as the last
                ' one used without any probing.
                If iFirstRS485Address = 999 Then
                    m_LCICPort = Selected_Port
                    F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                Else
                    If F_SEL_RS485Address Is Nothing Then
                    Else
                        F_SEL_RS485Address.Hide()
                    End If
                    ' The master-form flag and support for a non-linear scale are set only after
                    ' the board has replied on this port.
                    If Is_LCIC_Port(Selected_Port) Then
                        ' The board's version is known from here on.
                        Flag_AppLSupports_NonLinearScale = GetAppLSupports_NonLinearScale()
                        MasterForm_Flag = True
                        m_LCICPort = Selected_Port
                        F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                        Exit Do
                    Else
                        ParamLockPW.Update_PW_Timeout()
                        MessageBox.Show(CommonMessages.sPortIsNotConnected2Card + Chr(13) + CommonMessages.SelectAnotherPort, CommonMessages.sError, MessageBoxButtons.OK)
                        ParamLockPW.Update_PW_Timeout()
                        F_SEL_PRT.COMM_PortsNotLCIC_WIM(Selected_Port) = 1
                        F_SEL_PRT.ShowPorts(0)
                        F_SEL_PRT.btnUserAction.Text = CommonMessages.cClick_when_Disconnected
                        F_SEL_PRT.btnStart.Enabled = False
                        F_SEL_PRT.ManualSelectedPort_flag = False
                    End If
                End If
            Else
                Exit Do
            End If
        Loop
        ' On an RS-485 bus the form's context menu offers "RS485->n" for each board the address
        ' form holds.
        If iFirstRS485Address > 0 Then CreateItemsForConMenu()
        App_To_ErrorLogFile(Me.Text, 0)
        F_SEL_PRT.Top = 0
        F_SEL_PRT.Left = 580
        iBaudRateCur = iBaudRateCur
        LbLShortPortName.Text = sShortPortName
        gCaption_origin = Me.Text
        LbLBaudRate.Text = CStr(iBaudRateCur)
        ' Reads run in a fixed order: internal parameters, then a read/write test of the board,
        ' then all calibration parameters. The caption is restored afterwards because these reads
        ' may change it.
        Read_Internal_parameters()
        ReadWriteTestLCIC_WIM()
        Read_All_Calib_Parameters(1)
        Me.Text = gCaption_origin
        ' The progress bar is set to full, the zast form grows by 20 % and its OK button appears.
        ' If the external memory test fails, that button turns red and shows the bad-memory text.
        zast.ProgressBar1.Value = zast.ProgressBar1.Maximum
        Delay(200)
        F_SEL_PRT.Close()
        zast.ProgressBar1.Value = zast.ProgressBar1.Maximum
        zast.ProgressBar1.Visible = False
        zast.btnOk.Visible = True
        zast.Width = zast.Width * 1.2
        zast.Height = zast.Height * 1.2
        zast.Refresh()
        If Flag_Locked_Forever Then zast.LbLWelcome.Text = GlobalConsts.cNext1_Card_is_Locked_Forever
        If Not Is_External_Memory_test_Good() Then
            zast.btnOk.Text = BadExternalMemory
            zast.btnOk.BackColor = Color.Red
            zast.btnOk.ForeColor = Color.White
        Else
        End If
        zast.btnOk.Focus()
        ' A board locked forever keeps Next and non-linear adjustment disabled. The same disabling
        ' is repeated at the end because Do_txt_enabled runs in between and may change control
        ' states.
        If Flag_Locked_Forever Then
            btnNext.Enabled = False
            btnNLAdjustment.Enabled = False
            cNext1 = GlobalConsts.cNext1_Card_is_Locked_Forever
        End If

        ' Polls in 10 ms steps and pumps messages so the zast form stays responsive, until
        ' Zast_Close_Flag becomes true. Only then is step 1 shown and the form made visible.
        While Zast_Close_Flag = False
            Delay(10)
            Application.DoEvents()
        End While
        zast.Close()
        Update_btnNLAdjustment()
        Show_Step_Number(1)
        Me.Visible = True

        btnNext.Focus()
        Me.Focus()
        A2D_WGT_Flag = True
        Activated_form_End_Flag = True
        DLED_Weight.Text = "9999999"
        toolTip1.SetToolTip(txtCalibCounter, "Calibration Counter")
        '-----------------
        If Set_Serial_Number() Then Timing_Flag = True '15.01.2008 -- 07_00
        ' A board whose version predates parameter locking is treated as having the correct
        ' password. For any other board the lock status is read from the board itself.
        ParamLockPW.FLag_Version_Before_Param_Locked = Not ParamLockPW.Get_Lock_Flag(iCard_version_EX) '15.01.2008 -- 07_00
        ParamLockPW.LbLSerialNumberD__Text = LbLSerialNumberD.Text
        Dim sLbLSerialNumberD__Text As String = ParamLockPW.LbLSerialNumberD__Text
        ' The password is derived from the serial-number label minus its first four characters, so
        ' a four-character label yields an empty string. A shorter label only shows a message, and
        ' execution continues.
        If sLbLSerialNumberD__Text.Length >= 4 Then
            ParamLockPW.csPARAM_LOCK_from_Serial_Number = ParamLockPW.Get_Valid_PW_From_SERIAL_NUMBER(sLbLSerialNumberD__Text.Substring(4))
        Else
            MessageBox.Show("Serial Number Problem. Application will terminate.", CommonMessages.cAttention, MessageBoxButtons.OK)
        End If
        If ParamLockPW.FLag_Version_Before_Param_Locked Then
            ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True
        Else
            Get_ParamLock_Status() '15.01.2008 -- 07_00
        End If
        ' Text boxes are enabled only when the parameter-lock password counts as correct.
        Do_txt_enabled(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
        If Flag_AppLSupports_NonLinearScale Then
            Do_CTRL_OpenCalibAJUST()
        End If
        If Flag_Locked_Forever Then
            btnNext.Enabled = False
            btnNLAdjustment.Enabled = False
        End If
        ' Flag_Ready is set last, after all setup is done, and then weight reading starts.
        Flag_Ready = True
        do_A2D_WGT()
    End Sub
    ''' <summary>
    ''' Both step-1 entries must be numeric, capacity must not exceed cMaxFullLoadCell, maximum load
    ''' must be at least 3, and capacity must be at least the maximum load. Errors go to LbLNext and
    ''' non-numeric fields turn yellow. Example: capacity 500 with load 600 fails with
    ''' csMaxAppliedCapacity and both boxes yellow, while 600 with 500 passes and clears any yellow.
    ''' </summary>
    Private Function Validation_test() As Boolean
        Dim sValueError As String, fLoadCellsCapacity As Single, fMaximumLoad As Single
        Dim sn As Integer
        Dim bool_ As Boolean, sError As String
        bool_ = True
        sValueError = ""
        If IsNumeric2(txtLoadCellsCapacity.Text) Then
            fLoadCellsCapacity = CSng(txtLoadCellsCapacity.Text)
            If fLoadCellsCapacity > cMaxFullLoadCell Then
                ' This is an assignment, not an append, so the error replaces the message text,
                ' and the box colour is left unchanged.
                sValueError = gsErrorString1.Replace("XXXXX", cMaxFullLoadCell) + " " + Cbx_Unit.Text()
                bool_ = False
            End If
        Else
            sValueError = sValueError + txtLoadCellsCapacity.Text + gsValueNotNumeric + Chr(13)
            txtLoadCellsCapacity.BackColor = System.Drawing.Color.Yellow
            bool_ = False
        End If

        If IsNumeric2(txtMaximumLoad.Text) Then
            fMaximumLoad = CSng(txtMaximumLoad.Text)
            ' Returns at once with step 2 disabled. The message fills XXXXX with the label text
            ' and YYYYY with 3.
            If fMaximumLoad < 3 Then
                txtMaximumLoad.BackColor = System.Drawing.Color.Yellow ' was 21.07
                sError = gsMustBeAtLeast
                sError = gsMustBeAtLeast.Replace("XXXXX", LbLMaximumLoad.Text)
                sError = sError.Replace("YYYYY", 3)
                LbLNext.Text = sError
                Do_EnDis_ableStep2(False, txtMaximumLoad)
                bool_ = False
                Return False
            End If
        Else
            sValueError = sValueError + txtMaximumLoad.Text + gsValueNotNumeric + Chr(13)
            txtMaximumLoad.BackColor = System.Drawing.Color.Yellow
            bool_ = False
        End If

        ' The two fields are compared with each other only when neither produced an error above.
        If sValueError <> "" Then
            bool_ = False
        Else
            If fLoadCellsCapacity >= fMaximumLoad Then
                If txtMaximumLoad.BackColor.Equals(System.Drawing.Color.Yellow) Then txtMaximumLoad.BackColor = System.Drawing.Color.White
                If txtLoadCellsCapacity.BackColor.Equals(System.Drawing.Color.Yellow) Then txtLoadCellsCapacity.BackColor = System.Drawing.Color.White
                bool_ = True
            Else
                sValueError = Messages.csMaxAppliedCapacity
                txtLoadCellsCapacity.BackColor = System.Drawing.Color.Yellow
                txtMaximumLoad.BackColor = System.Drawing.Color.Yellow
                bool_ = False
                LbLNext.Text = sValueError
            End If
        End If
        If Not bool_ Then
            LbLNext.Text = sValueError
        End If
        Return bool_
    End Function
    ''' <summary>
    ''' Has no event binding, so callers pass the text box as sender. Here the load must be above 3
    ''' and at most cMaxLoadApplied. sRes gains one character per branch reached, so a logged
    ''' exception shows how far the handler got. Example: a valid load below a larger capacity gives
    ''' "123578ADEF".
    ''' </summary>
    Private Sub txt_MaximumLoad_TextChanged(ByVal sender As Object)
        ' Changes are ignored until activation has begun, so text set before then triggers no
        ' validation.
        If Not Activated_form_Flag Then Exit Sub
        Dim sRes As String
        Dim j As Integer
        Dim i As Integer
        Dim fMaximumLoad As Single
        Dim sError As String

        sRes = ""
        Try
            sRes = sRes + "1"
            txtMaximumLoad.BackColor = System.Drawing.Color.White
            If IsNumeric2(txtMaximumLoad.Text) Then
                sRes = sRes + "2"
                fMaximumLoad = CDbl(txtMaximumLoad.Text)
                sRes = sRes + "3"
                ' A value of exactly 3 is rejected here.
                If fMaximumLoad <= 3 Then
                    sRes = sRes + "4"
                    txtMaximumLoad.BackColor = System.Drawing.Color.Yellow ' was 21.07
                    sError = gsMustBeAtLeast
                    sError = gsMustBeAtLeast.Replace("XXXXX", LbLMaximumLoad.Text)
                    sError = sError.Replace("YYYYY", 3)
                    LbLNext.Text = sError
                    Do_EnDis_ableStep2(False, txtMaximumLoad)
                    Exit Sub
                Else
                    sRes = sRes + "5"
                    ' A value that is too large is highlighted and step 2 is disabled, but the
                    ' capacity comparison below still runs.
                    If fMaximumLoad > cMaxLoadApplied Then
                        sRes = sRes + "6"
                        txtMaximumLoad.BackColor = System.Drawing.Color.Yellow
                        LbLNext.Text = "Value must be <= " & cMaxLoadApplied & " " & Cbx_Unit.Text
                        Do_EnDis_ableStep2(False, txtMaximumLoad)
                    Else
                        sRes = sRes + "7"
                        sCurMaximumLoad_last = txtMaximumLoad.Text
                        ' A sample weight that was flagged invalid is rechecked against the new
                        ' load, and the flag clears when MaxLoadWeight_Test passes.
                        If Invalid_sample_weight_Flag Then
                            Invalid_sample_weight_Flag = Not MaxLoadWeight_Test()
                        End If
                    End If
                End If

                If IsNumeric2(txtLoadCellsCapacity.Text) Then
                    sRes = sRes + "8"
                    ' When capacity is at least the load, step 2 is enabled and the resolution
                    ' list is rebuilt from the new load. Otherwise a dialog explains the error and
                    ' the capacity box returns to white while the load box stays yellow.
                    If CDbl(txtLoadCellsCapacity.Text) - CDbl(txtMaximumLoad.Text) >= 0 Then
                        sRes = sRes + "A"
                        Do_EnDis_ableStep2(True, txtMaximumLoad)
                        Do_AutoResolution()
                    Else
                        sRes = sRes + "B"
                        txtLoadCellsCapacity.BackColor = System.Drawing.Color.Yellow
                        txtMaximumLoad.BackColor = System.Drawing.Color.Yellow
                        LbLNext.Text = Messages.csMaxAppliedCapacity
                        ' The parameter-lock password timeout is refreshed on both sides of each
                        ' modal box in this code.
                        ParamLockPW.Update_PW_Timeout()
                        MessageBox.Show(Messages.csMaxAppliedCapacity, CommonMessages.sError + "! " + CommonMessages.csInvalid_Data, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ParamLockPW.Update_PW_Timeout()
                        Do_EnDis_ableStep2(False, txtMaximumLoad)
                        txtLoadCellsCapacity.BackColor = System.Drawing.Color.White
                    End If
                End If

            Else
                sRes = sRes + "C"
                Do_EnDis_ableStep2(False, txtMaximumLoad)
            End If
            Try
                sRes = sRes + "D"
                ' Do_BackColor compares the text with fCurMaximumLoad. When it returns true the
                ' new value is stored, and b_MaximumLoad_Flag records the result either way.
                If Do_btnNext_EnableStatus(sender, CommonMessages.csInvalid_Data) Then
                    sRes = sRes + "E"
                    If Do_BackColor(sender, fCurMaximumLoad) Then
                        fCurMaximumLoad_new = sender.Text
                        sRes = sRes + "F"
                        b_MaximumLoad_Flag = True
                    Else
                        sRes = sRes + "G"
                        b_MaximumLoad_Flag = False
                    End If
                Else
                End If
            Catch ex As Exception
                sRes = sRes + "H"
                Print_Exceptions(sender.name & " TextChanged", ex.Message)
            End Try
        Catch ex As Exception
            sRes = sRes + "J"
            Print_Exceptions(txtMaximumLoad.Name & " TextChanged " & sRes, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Txt_box_Changed receives 4, the cell limit and the previous capacity. After it runs, a
    ''' numeric entry is kept as the new capacity, and LbLNext shows cNext2 once both fields pass
    ''' Validation_test.
    ''' </summary>
    Private Sub txtLoadCellsCapacity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoadCellsCapacity.TextChanged
        Txt_box_Changed(sender, 4, cMaxFullLoadCell, fCurLoadCellsCapacity_old)
        If IsNumeric2(sender.text) Then
            fCurLoadCellsCapacity_new = sender.text
            If Validation_test() Then LbLNext.Text = cNext2
        End If
    End Sub
    ''' <summary>
    ''' Rounds a positive value up to the next 1, 2 or 5 step of its decade and returns it as a
    ''' string; zero or a negative value gives "". GetRightZeros picks the helper: a count of
    ''' leading fraction zeros goes to Get_RightZeroResolution, and a negative count of integer
    ''' digits goes to Get_IntegerResolution. Example: 0.0003 gives "0.0005" and 150 gives "200".
    ''' </summary>
    Private Function Get_Current_Resolution(ByVal MaxValue As Double) As String
        Dim Max_IntegerNumber_old, Max_RightZerosNumber_old As Integer, Max_num2 As Double, digit1, digit5, digit2 As Double
        Dim RightZeroResolution_str_1, RightZeroResolution_str_5, RightZeroResolution_str_2 As String
        Dim Result_str As String
        If MaxValue <= 0 Then Return ""
        Max_num2 = MaxValue
        Max_RightZerosNumber_old = GetRightZeros(Max_num2)
        Select Case Max_RightZerosNumber_old
            Case Is >= 0
                Result_str = Get_RightZeroResolution(Max_num2, Max_RightZerosNumber_old)
            Case Else
                Max_IntegerNumber_old = -Max_RightZerosNumber_old
                Result_str = Get_IntegerResolution(Max_num2, Max_IntegerNumber_old)
        End Select
        If DecSym <> "." Then
            Return Result_str.Replace(".", DecSym)
        Else
            Return Result_str
        End If
    End Function
    ''' <summary>
    ''' IntegerNumber is the count of digits before the decimal point. The function builds 1, 2, 5
    ''' and 10 followed by IntegerNumber−1 zeros and returns the smallest of them not below Number.
    ''' Example: 150 with 3 digits gives steps 100, 200, 500 and 1000; 150 exceeds only 100, so the
    ''' result is "200". A value equal to a step, such as 100, stays "100".
    ''' </summary>
    Private Function Get_IntegerResolution(ByVal Number As Double, ByVal IntegerNumber As Integer) As String
        Dim Max_num2 As Double, digit1, digit10, digit5, digit2 As Double
        Dim digit1_str, digit10_str, digit5_str, digit2_str, digit1_zero_str, RightZeroResolution_str_2 As String
        Dim Result_str As String
        Dim sbuild As System.Text.StringBuilder
        Max_num2 = Number
        Result_str = Max_num2.ToString("0.000")
        Dim Max_IntegerNumber_old As Integer = IntegerNumber
        ' Every branch below overwrites this truncated string.
        Result_str = Result_str.Substring(0, Max_IntegerNumber_old + 1)
        If Max_IntegerNumber_old > 0 Then
            If Max_IntegerNumber_old = 1 Then
                digit1_zero_str = ""
            Else
                digit1_zero_str = Space(Max_IntegerNumber_old - 1) ' Change by " "
                digit1_zero_str = digit1_zero_str.Replace(" ", "0")
            End If
            digit10_str = "10" + digit1_zero_str
            digit5_str = "5" + digit1_zero_str
            digit2_str = "2" + digit1_zero_str
            digit1_str = "1" + digit1_zero_str

            digit10 = CDbl(digit10_str)
            digit5 = CDbl(digit5_str)
            digit2 = CDbl(digit2_str)
            digit1 = CDbl(digit1_str)

            If Max_num2 > digit5 Then
                RightZeroResolution_str_2 = digit10_str
                Result_str = RightZeroResolution_str_2
            ElseIf Max_num2 > digit2 Then
                RightZeroResolution_str_2 = digit5_str
                Result_str = RightZeroResolution_str_2
            ElseIf Max_num2 > digit1 Then
                RightZeroResolution_str_2 = digit2_str
                Result_str = RightZeroResolution_str_2
            Else
                RightZeroResolution_str_2 = digit1_str
                Result_str = RightZeroResolution_str_2
            End If
            Return Result_str
        Else
            Return ""
        End If ' End If of If Max_IntegerNumber_old > 0 Then
    End Function
    ''' <summary>
    ''' RightZerosNumber is the count of zeros between the decimal point and the first significant
    ''' digit. The number is cut after those zeros, "01", "02", "05" or "1" is appended to form the
    ''' steps, and the smallest step not below Number is returned. Example: 0.0003 with 3 zeros
    ''' gives prefix "0.00" and steps 0.0001, 0.0002 and 0.0005; 0.0003 exceeds 0.0002 only, so the
    ''' result is "0.0005".
    ''' </summary>
    Private Function Get_RightZeroResolution(ByVal Number As Double, ByVal RightZerosNumber As Integer) As String
        Dim max_num2 As Double, Max_DblNum_high_5, Max_DblNum_high_2, Max_DblNum_high_1 As Double
        Dim Max_high_str, Max_str_high_5, Max_str_high_2, Max_str_high_1, RightZeroResolution_str_5 As String
        Dim Result_str As String
        max_num2 = Number
        Dim Max_RightZerosNumber_old As Integer = RightZerosNumber
        Result_str = max_num2.ToString("0.000000000")
        If Max_RightZerosNumber_old >= 0 Then
            Result_str = max_num2.ToString("0.000000000")
            Result_str = Result_str.Substring(0, Max_RightZerosNumber_old + 1)
            Max_str_high_1 = Result_str + "1"
            Max_str_high_5 = Result_str + "05"
            Max_str_high_2 = Result_str + "02"
            Max_high_str = Result_str + "01"
            Max_DblNum_high_1 = CDbl(Result_str + "1")
            Max_DblNum_high_5 = CDbl(Result_str + "05")
            Max_DblNum_high_2 = CDbl(Result_str + "02")
            Max_DblNum_high_1 = CDbl(Result_str + "01")
            ' With no zeros the prefix is just "0", so the appended text would parse as 1, 2, 5
            ' and 1. The steps 0.1 to 1 are therefore set directly, and 0.3 then gives "0.5".
            If Max_RightZerosNumber_old = 0 Then ' cmd added in order to avoid - Exampla - 0.1 -> 0.5 21.11.2010
                Max_str_high_1 = "1"
                Max_str_high_5 = "0.5"
                Max_str_high_2 = "0.2"
                Max_high_str = "0.1"
                Max_DblNum_high_1 = 1
                Max_DblNum_high_5 = 0.5
                Max_DblNum_high_2 = 0.2
                Max_DblNum_high_1 = 0.1
            End If

            If max_num2 > Max_DblNum_high_5 Then
                RightZeroResolution_str_5 = Max_str_high_1
                Result_str = RightZeroResolution_str_5
            ElseIf max_num2 > Max_DblNum_high_2 Then
                RightZeroResolution_str_5 = Max_str_high_5
                Result_str = RightZeroResolution_str_5
            ElseIf max_num2 > Max_DblNum_high_1 Then
                RightZeroResolution_str_5 = Max_str_high_2
                Result_str = RightZeroResolution_str_5
            Else
                RightZeroResolution_str_5 = Max_high_str
                Result_str = RightZeroResolution_str_5
            End If
            Return Result_str
        Else
            Return ""
        End If ' End If of If Max_RightZerosNumber_old >= 0 Then
    End Function
    ''' <summary>
    ''' For values below 1 it returns the count of zeros after the decimal point before the first
    ''' non-zero digit, so 0.02 gives 1 and 0.5 gives 0. For larger values it returns minus the
    ''' count of integer digits, found from the position of the decimal symbol in a 12-decimal
    ''' rendering, so 150 gives −3.
    ''' </summary>
    Private Function GetRightZeros(ByVal d_Number As Double) As Integer
        Dim i_Position, num_pos, n As Integer, str As String
        str = d_Number.ToString("0.000000000000")
        If DecSym <> "." Then str.Replace(".", DecSym)
        num_pos = str.Length
        Dim sAbsNumber As String = Math.Abs(d_Number)
        If sAbsNumber < 1 Then
            n = 0
            ' Index 2 is the first fraction digit after "0.", so subtracting 2 turns the index of
            ' the first non-zero digit into a count of zeros.
            For i_Position = 2 To num_pos - 1
                If str.Substring(i_Position, 1) <> "0" Then
                    i_Position = i_Position - 2
                    Exit For
                End If
            Next
            Return i_Position
        ElseIf sAbsNumber > 0 Then
            i_Position = -(str.IndexOf(GlobalConsts.DecSym, 0))
            Return i_Position
        Else
            Return -999
        End If
    End Function
    ''' <summary>
    ''' Fills the resolution combo box from Min_Resolution up to Max_Resolution. A value whose text
    ''' contains "2" is multiplied by 2.5 and any other by 2, which keeps 1-2-5 steps. Example:
    ''' "0.02" to "1" yields 0.02, 0.05, 0.1, 0.2, 0.5 and 1. The earlier selection is kept if it
    ''' matches a step before the last; otherwise the last step is selected. Equal bounds give a
    ''' single item with no selection change, and a minimum above the maximum leaves the list
    ''' untouched.
    ''' </summary>
    Public Sub Do_Resolution_Array(ByVal Min_Resolution As String, ByVal Max_Resolution As String)
        Dim i_pos As Integer, j As Integer, d_resolution, dmax_resolution, d_resolution_1 As Double, str, str1, ControlText As String
        Dim ResolutionList_1(1) As String, Cur_res_found As Boolean
        If CSng(Min_Resolution) > CSng(Max_Resolution) Then Exit Sub
        Cur_res_found = False
        ControlText = CbxResolution.Text
        dmax_resolution = CDbl(Max_Resolution)
        i_pos = 0
        CbxResolution.Items.Clear()
        ResolutionList_1(i_pos) = Min_Resolution
        CbxResolution.Items.Add(ResolutionList_1(i_pos))
        str = Min_Resolution
        While str <> Max_Resolution
            d_resolution = CDbl(str)
            i_pos += 1
            str1 = Min_Resolution
            j = str.IndexOf("2", 0)
            If j >= 0 Then
                d_resolution_1 = d_resolution * 2.5
            Else
                d_resolution_1 = d_resolution * 2
            End If
            If IsNumeric2(ControlText) AndAlso d_resolution = CDbl(ControlText) Then Cur_res_found = True
            ReDim Preserve ResolutionList_1(i_pos)
            ResolutionList_1(i_pos) = CStr(d_resolution_1)
            CbxResolution.Items.Add(ResolutionList_1(i_pos))
            ' After the first pass str carries ten decimals and never equals Max_Resolution, so
            ' the loop ends through this tolerance check.
            If Math.Abs(d_resolution_1 - dmax_resolution) < 0.000001 Then
                If Cur_res_found Then
                    CbxResolution.Text = ControlText
                Else
                    CbxResolution.Text = ResolutionList_1(i_pos)
                End If
                Exit While
            End If
            d_resolution = d_resolution_1
            ' Trailing zeros add no "2", so the check above still sees only the significant
            ' digits, as in "0.2000000000".
            str = d_resolution.ToString("0.0000000000")
        End While
    End Sub
    ''' <summary>
    ''' The finest step is load/50000 rounded up to a 1-2-5 value and kept no finer than 0.0001. The
    ''' coarsest is load/1000 rounded the same way and capped at 50. Example: a load of 1000 gives
    ''' 0.02 and 1, so the list runs from 0.02 to 1. A non-numeric rounding result leaves the list
    ''' unchanged.
    ''' </summary>
    Private Sub Do_AutoResolution()
        Dim digit1_str, digit20_str, Max_res_str, Min_res_str As String
        Dim i_pos As Integer, j As Integer, Min_resolution, Max_Resolution, d_resolution_1 As Double
        Max_Resolution = CDbl(txtMaximumLoad.Text) / 50000
        Min_resolution = CDbl(txtMaximumLoad.Text) / 1000
        d_resolution_1 = 0.0001
        digit1_str = Get_Current_Resolution(CDbl(Max_Resolution))
        If IsNumeric2(digit1_str) Then
            Max_Resolution = CDbl(digit1_str)
            If Max_Resolution < d_resolution_1 Then Max_Resolution = d_resolution_1
        Else
            Exit Sub
        End If
        digit20_str = Get_Current_Resolution(CDbl(Min_resolution))
        If IsNumeric2(digit20_str) Then
            Min_resolution = CDbl(digit20_str)
            If Min_resolution > 50 Then Min_resolution = 50
        Else
            Exit Sub
        End If
        Max_res_str = CStr(Max_Resolution)
        Min_res_str = CStr(Min_resolution)
        ' The finest step is passed as the first argument, which is the list's starting value.
        Do_Resolution_Array(Max_res_str, Min_res_str)
    End Sub
    ''' <summary>
    ''' Logs "Step n" through Do_current_protocoll before showing the step. A number outside 1–5 is
    ''' logged through Print_Exceptions and nothing is shown.
    ''' </summary>
    Public Sub Show_Step_Number(ByVal step_number As Byte)
        Do_current_protocoll("Step " + CStr(step_number))
        Select Case step_number
            Case 1
                Show_Step_1()
            Case 2
                Show_Step_2()
            Case 3
                Show_Step_3()
            Case 4
                Show_Step_4()
            Case 5
                Show_Step_5()
            Case Else
                Print_Exceptions("CurStep = " + CStr(step_number) + " not exists", "Show step number")
                Exit Sub
        End Select
    End Sub
End Class

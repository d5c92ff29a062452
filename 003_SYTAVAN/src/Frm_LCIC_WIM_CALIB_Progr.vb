' Helpers for the load-cell calibration form: they send write commands to the LCIC card over the
' COM port and show the echoed value, run a one-shot high-speed query, react to communication
' exceptions, and convert between A2D counts and weight. The caller feeds zero and sample-weight
' readings in repeatedly; each call updates the wizard prompts for CurStep and, while the matching
' flag is raised, adds the reading to a running sum that is averaged once more than one second has
' passed since its start tick. Step number, password flag, averages and port object are form-level
' state shared with the rest of the wizard. The resolution helpers run in a fixed chain (index to
' resolution string, decimal trimming, then strain formatting) to build a weight string.
Imports System.Threading
Imports Microsoft.Win32
Imports System.String
Imports System.Math
Imports System.IO.Ports
Imports System.Xml.XPath

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

#Region "Write_LCIC_WIM_6"
    ''' <summary>
    ''' Sends the command part of W_command, checks the echoed reply, then sends the value part and
    ''' writes the value found in the combined reply into txtControl. nc keeps the length of the
    ''' R_command_number the caller passed in, because that parameter is overwritten below and nc is
    ''' still needed to locate the value.
    ''' </summary>
    Private Sub Write_LCIC_WIM_6(ByVal W_command As String, ByVal R_command_number As String, ByVal txtControl As Control, ByVal sResponseFormat As String, _
    ByRef sResponse As String, ByVal Progress_Bar1 As ProgressBar)
        Try
            Dim N As Integer, ncount As Integer = 0, IndK As Integer
            Dim SetCommand As String, Value As String
            Dim IBegin As Integer, nc As Integer = R_command_number.Length

            ' Everything up to and including the first CR is the command; the text after it is the
            ' value to write, and its first character is not part of the expected echo.
            IndK = W_command.IndexOf(vbCr)

            If IndK >= 1 Then
                R_command_number = W_command.Substring(1, IndK - 1)
                SetCommand = W_command.Substring(0, IndK + 1)
                Value = W_command.Substring(IndK + 1)

                ' The value is sent with "." as the decimal point whatever the local decimal
                ' symbol is.
                If DecSym <> "." Then
                    Value = Value.Replace(DecSym, ".")
                End If
            End If

            IBegin = W_command.Length + 1

            ' The loop repeats only when a reply has no CR; any other outcome, including a failed
            ' send, reaches Exit Do on the first pass.
            Do
                ' Send Read Command

                If Get_Response_From_LCIC(SetCommand, IBegin, sResponse) Then

                    IndK = sResponse.IndexOf(vbCr)
                    If IndK >= 1 Then
                        sResponse = sResponse.Substring(0, IndK)
                    Else
                        ncount += 1
                        ' A reply without a CR is retried while ncount is below 5; after that the
                        ' unterminated reply is used as it is.
                        If ncount < 5 Then
                            Continue Do '' response is incorrect - no Return
                        End If
                    End If
                    ' A reply equal to the expected command number replaces SetCommand, so the
                    ' rebuilt response below starts with the echo without its CR.
                    If sResponse = R_command_number Then
                        SetCommand = sResponse
                    Else

                    End If
                End If

                Exit Do
            Loop

            ' Do Write command
            If Get_Response_From_LCIC(Value, IBegin, sResponse) Then

            End If
            '' Return Response
            sResponse = SetCommand + vbCr + sResponse
            '' Extract Value from response
            '' and display in txtControl
            Dim sRes As String = sResponse, Ik As Integer
            ' Ik must exceed 2 for a value to be taken; otherwise txtControl is left unchanged.
            Ik = sRes.IndexOf("OK")

            If Ik > 2 Then
                ' The value starts just after the echo and its CR and ends one character before
                ' "OK". For instance, with nc = 2 and "OK" at index 7, Substring(3, 3) takes
                ' characters 3 to 5.
                Dim sVal As String = sRes.Substring(nc + 1, Ik - nc - 2)
                '' display Value
                If IsNumeric2(sVal) Then
                    ' Numeric values are shown with the caller's format string; anything else is
                    ' shown as received.
                    txtControl.Text = Convert.ToSingle(sVal).ToString(sResponseFormat)
                Else
                    txtControl.Text = sVal
                End If

            Else

            End If

            Show_ProgressBar(Progress_Bar1)

        Catch ex As Exception
            ' Any exception is only logged, so the caller gets no failure signal apart from what
            ' is left in sResponse.
            Add_to_LogFile("Write_LCIC_WIM_6() ex=" + ex.Message())
        End Try
    End Sub
#End Region


#Region " Do_High_Speed_LCIC_WIM_Command "

    ''' <summary>
    ''' Runs one command on a freshly opened port and returns the raw reply, or a three-decimal
    ''' number when the reply is numeric. The port is closed on every exit path, so the call leaves
    ''' it closed.
    ''' </summary>
    Private Function Do_High_Speed_LCIC_WIM_Command(ByVal CommandString As String, ByRef ResponseString As String) As Boolean
        Try
            ' Closing first means the port is reopened with the current baud rate and settings
            ' even if it was already open.
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            Dim t2 As Long = 0
            Try
                m_CommPort.WriteCOM(CommandString)
                ' A fixed 20 ms pause gives the card time to answer before up to 16 bytes are
                ' read.
                System.Threading.Thread.Sleep(20)
                m_CommPort.ReadCOM(16)
                ResponseString = m_CommPort.InputStreamString
                If IsNumeric2(ResponseString) Then
                    ResponseString = Convert.ToSingle(ResponseString).ToString("0.000")
                End If
                m_CommPort.Close()
                Return True
            Catch ex As Exception
                ' On any failure the caller gets False and an empty string, never a partial reply.
                ResponseString = ""
                m_CommPort.Close()
                Return False
            End Try
        Catch ex As Exception
            ResponseString = ""
            m_CommPort.Close()
            Return False
        End Try
    End Function
#End Region


#Region " Get Unit Index "
    Private Function Get_Unit_Index(ByVal Unit_String As String) As Integer
        ' Returns -1 when the unit text is not among the combo box items.
        Return Cbx_Unit.Items.IndexOf(Unit_String)

    End Function
#End Region


#Region "Communication Test"
    ''' <summary>
    ''' Sorts a communication exception by its message text. Write errors, timeouts and format
    ''' errors fall through to the warning and shutdown section. A port-not-open message reopens the
    ''' port, and any other message tries to re-address the card; both of those return early.
    ''' </summary>
    Private Sub CommunicationTest(ByVal exp As Exception)

        Dim sExp As String = exp.Message, IB As Integer, ia As Integer
        ' The search text drops the leading letter, so a match at index 0 is impossible and ia > 0
        ' holds for any message containing it, such as "Write Error - Bytes Written 0 of 1".
        ia = sExp.IndexOf("rite Error - Bytes Written ")
        If ia > 0 Then
        Else
            If sExp = "Read Error: Timeout error" Then
            Else
                If sExp = "Write Error - Bytes Written 0 of 1" Then
                Else
                    If sExp = "Input string was not in a correct format." Then

                    Else
                        If sExp = "Please initialize and open port before using this method" Then
                            m_CommPort.Close()
                            A2D_WGT_Flag = True
                            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                        Else
                            ' Try to restore communication
                            If ActivateNewAddress_New(iFirstRS485Address) = 0 Then
                            Else
                                Update_RS485Address(iFirstRS485Address)
                            End If
                        End If
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' A timeout on its own gives no sound or message box; write and format errors do. Each
        ' beep lasts 50 ms and the pitch falls as 5000/IB, from 5000 Hz to 500 Hz.
        If ia > 0 OrElse sExp <> "Read Error: Timeout error" Then
            For IB = 1 To 10
                Beep(5000 / IB, 50)
            Next IB
            Update_PW_Timeout()
            MessageBox.Show(Card_not_connected, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Update_PW_Timeout()
        A2D_WGT_Flag = False
        Try
            m_CommPort.Close()
            A2D_WGT_Flag = True
            ' The application ends unless the port check passes after the port is closed; if the
            ' check throws, it also ends.
            If Is_LCIC_Port(m_LCICPort) Then
                Exit Sub
            End If
            End_Application()
        Catch ex As Exception
            End_Application()
        End Try
        End_Application()
    End Sub

    ''' <summary>
    ''' Reacts only to write-error messages: it warns the user and terminates the process with End
    ''' if the port check fails. Any other exception is ignored.
    ''' </summary>
    Private Sub CommunicationTest2(ByVal exp As Exception)
        ' Try to restore communication
        Dim sExp As String = exp.Message, ia As Integer
        ia = sExp.IndexOf("rite Error - Bytes Written ")
        If ia > 0 Then
            Update_PW_Timeout()
            MessageBox.Show(Card_not_connected, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Update_PW_Timeout()
            If Is_LCIC_Port(m_LCICPort) Then
            Else
                End
            End If
        End If
    End Sub
#End Region


#Region "   Calibration Efficiancy   "

    ''' <summary>
    ''' Shows how much of the 24-bit A2D span (16,777,216 counts) the given weight would use. For
    ''' example, Wgt = 100, gain = 0.0001 and resolution = 1 give 1,000,000 counts above zero, shown
    ''' as "5.96 %".
    ''' </summary>
    Private Sub Show_Calibration_Efficiancy(ByRef lbLCalib_Efficiency As Label, ByVal A2Dzero As Integer, ByVal Wgt As Single, ByVal gain As Single, ByVal resolution As Single)
        ' A gain of zero or below shows "0 %" and avoids dividing by zero.
        If gain <= 0 Then
            lbLCalib_Efficiency.Text = "0 %"
        Else
            Dim A2D As Integer = Get_A2D_from_A2Dzero_W_G_R(A2Dzero, Wgt, gain, resolution)

            lbLCalib_Efficiency.Text = (100 * Convert.ToSingle(A2D - A2Dzero) / 16777216).ToString("0.00") + " %"
        End If
    End Sub

    ''' <summary>
    ''' Converts a weight into an A2D count: the count change is weight / (gain × resolution), added
    ''' to the zero count.
    ''' </summary>
    Private Function Get_A2D_from_A2Dzero_W_G_R(ByVal A2Dzero As Integer, ByVal Wgt As Single, ByVal gain As Double, ByVal resolution As Single) As Integer
        Dim delta_A2D As Single = CSng(Wgt / (gain * resolution))
        ' A change above the Int32 limit, including the infinity produced by a zero divisor, is
        ' replaced by 6,500,000 so that Convert.ToInt32 cannot overflow. Convert.ToInt32 rounds
        ' halves to the even number.
        If delta_A2D > 2.1474836E+9F Then
            delta_A2D = 6500000
        End If
        Return A2Dzero + Convert.ToInt32(delta_A2D)
    End Function

    ''' <summary>
    ''' Inverse of Get_A2D_from_A2Dzero_W_G_R: the count difference is multiplied by gain and
    ''' resolution, in Double, before it is cast to Single.
    ''' </summary>
    Private Function Get_WGT_from_A2D_A2Dzero_G_R(ByVal A2Dzero As Integer, ByVal A2D As Integer, ByVal gain As Double, ByVal resolution As Single) As Single
        Dim Value As Single = Convert.ToSingle((A2D - A2Dzero) * gain * resolution)
        Return Value
    End Function

#End Region

#Region "Do_GrBoxParameters_disnable"
    ''' <summary>
    ''' Enables or disables all calibration parameter inputs together; the efficiency label always
    ''' takes the opposite state.
    ''' </summary>
    Private Sub Do_GrBoxParameters_disnable(ByVal FT As Boolean)
        txtLoadCellsCapacity.Enabled = FT
        txtMaximumLoad.Enabled = FT
        Cbx_Unit.Enabled = FT
        Do_V_mV_disabled(FT)
        CbxResolution.Enabled = FT
        txtCalib_Name.Enabled = FT
        lbLCalib_EfficiencyD.Enabled = Not FT
    End Sub
#End Region

#Region " Do_BackColor"

    ''' <summary>
    ''' Marks a control as changed when its text differs from CurText, colouring it
    ''' Color_Data_Changed and returning True, or White and False when unchanged. Nothing happens
    ''' until Activated_form_End_Flag is set. sender is late-bound, so it must expose Text,
    ''' BackColor and Name.
    ''' </summary>
    Private Function Do_BackColor(ByVal sender As Object, ByVal CurText As String) As Boolean
        If Activated_form_End_Flag = False Then
            Return False
        End If

        Dim cBack As Color = Color_Data_Changed

        If IsNumeric2(sender.Text) Then
            ' Numeric texts are compared as Single, so "1.0" and "1" count as unchanged; a numeric
            ' control against non-numeric CurText always counts as changed.
            If IsNumeric2(CurText) Then
                If Convert.ToSingle(CurText) <> Convert.ToSingle(sender.Text) Then
                    sender.BackColor = cBack
                    Return True
                Else
                    sender.BackColor = Color.White
                    Return False
                End If
            Else
                sender.BackColor = cBack
                Return True
            End If

        Else
            If sender.Name = "CbxLoadCellmV_V" Then
                If CurText <> sender.Text Then
                    ' For the mV/V combo box, a stored value of zero with the first list item
                    ' showing counts as unchanged even though the texts differ.
                    If (CDbl(CurText) = 0) And (sender.Text = CbxLoadCellmV_V.Items(0)) Then
                        sender.BackColor = Color.White
                        Return False
                    Else
                        sender.BackColor = cBack
                        Return True
                    End If
                Else
                    sender.BackColor = Color.White
                    Return False
                End If

            Else
                If CurText <> sender.Text Then
                    sender.BackColor = cBack
                    Return True
                Else
                    sender.BackColor = Color.White
                    Return False
                End If

            End If


        End If

    End Function
#End Region


#Region "  New_Zero   "
    ''' <summary>
    ''' Called with each live A2D reading. It updates the step prompts when the reading is inside
    ''' the allowed zero range and shows an increase or decrease hint outside it. While
    ''' Zero_A2D_Flag is set, it also accumulates readings for the zero average.
    ''' </summary>
    Private Sub Do_New_zero(ByVal cur_A2D As Integer)
        Dim sLock As String
        If cur_A2D >= cMin_Zero_A2D And cur_A2D <= cMax_Zero_A2D Then
            Overflow_Zero_Flag = False

            Select Case CurStep
                Case 1 '' "Click Zero Button ..."
                    If Flag_PARAM_LOCK_CORRECT_PW Then
                        If Flag_Locked_Forever Then
                            ' The label is updated only when Do_DoubleParkenson returns a
                            ' non-empty text.
                            sLock = Do_DoubleParkenson(cNext1_1Card_is_Locked_Forever, cNext1_2Card_is_Locked_Forever, 4 * 111)
                            If sLock <> "" Then
                                LbLNext.Text = sLock
                            End If
                        Else
                            LbLNext.Text = cNext1
                        End If

                    Else
                        LbLNext.Text = cNext1_NO_PW
                    End If

                Case 2  '' "Specify digital filter and then click Next ..."
                    If Flag_PARAM_LOCK_CORRECT_PW Then
                        If ChkFast_digital_calibration.CheckState = CheckState.Unchecked Then
                            LbLNext.Text = cNext2 + "."
                        End If
                    Else
                        LbLNext.Text = cNext2_NO_PW + "."
                    End If
                Case 3   '' "Click Zero to zero the load ..."
                    If Flag_PARAM_LOCK_CORRECT_PW Then
                        LbLClickZero.Text = sClickZero
                    Else
                        LbLClickZero.Text = csLbLClickZero_Text_NO_PW
                        LbLNext.Text = cNext3_NO_PW
                    End If

                Case 4  '' "Put a known weight ..."
                    If Flag_PARAM_LOCK_CORRECT_PW Then
                        LbLSpecifyWeight.Text = sLbL_Put_a_Known_Weight
                    Else
                        LbLSpecifyWeight.Text = sLbL_Specify_Weight_NO_PW
                    End If
                    txtSpecifyWeight.Enabled = Flag_PARAM_LOCK_CORRECT_PW
                    ' Ready is enabled only for a numeric weight above zero that is not flagged
                    ' invalid, and only with the correct password. A non-numeric weight disables
                    ' it, while a numeric weight of zero or less leaves it as it was.
                    If IsNumeric2(txtSpecifyWeight.Text) Then
                        If CSng(txtSpecifyWeight.Text) > 0 Then
                            If Invalid_sample_weight_Flag = False Then
                                btnReady.Enabled = Flag_PARAM_LOCK_CORRECT_PW
                            End If
                        End If
                    Else
                        btnReady.Enabled = False
                    End If

                    If Flag_PARAM_LOCK_CORRECT_PW Then
                        If Sample_Weight_A2D_Flag = False Then
                            LbLNext.Text = cClick_Skip_Weight + "."
                        Else
                            LbLNext.Text = cNext4 + " or " + cClick_Skip_Weight + "."
                        End If
                    Else
                        If Sample_Weight_A2D_Flag = False Then
                            LbLNext.Text = cClick_Skip_Weight + "."
                        Else
                            LbLNext.Text = cNext4_NO_PW + " or " + cClick_Skip_Weight + "."
                        End If
                    End If
                Case 5
                    ' Step 5 prompts change only once MaxProgrBar is positive; without the
                    ' password, Next is disabled there.
                    If MaxProgrBar > 0 Then
                        If Flag_PARAM_LOCK_CORRECT_PW = False Then
                            btnNext.Enabled = Flag_PARAM_LOCK_CORRECT_PW
                            LbLNext.Text = cNext5_NO_PW + "."
                        Else
                            LbLNext.Text = cNext5
                        End If
                    End If ' end MaxProgrBar > 0 Then
            End Select

        Else
            If cur_A2D < cMin_Zero_A2D Then
                LbLClickZero.Text = cTo_Activate_Zero_increase
            Else
                If cur_A2D > cMax_Zero_A2D Then
                    LbLClickZero.Text = cTo_Activate_Zero_decrease
                End If
            End If
            LbLClickZero.Visible = True
            Overflow_Zero_Flag = True
        End If
        ' The count is raised before any division, so the divisor is at least 1.
        If Zero_A2D_Flag Then
            Zero_A2D_Aver += Convert.ToInt32(cur_A2D)
            Zero_A2D_index += 1
            LbLZeroZeroA2D.Text = sWait_1_sec
            Dim CurTime As Integer = GetTickCount()
            ' Averaging ends on the first reading that arrives more than 1000 ms after
            ' Zero_A2D_Start, measured with GetTickCount milliseconds.
            If (CurTime - Zero_A2D_Start) > 1000 Then
                Zero_A2D_Aver = Zero_A2D_Aver / Zero_A2D_index
                btnZero.Enabled = True
                btnZero.BackColor = SystemColors.Control
                LbLClickZero.Text = ""
                Zero_A2D_Flag = False
                ' An average strictly between -7,000,000 and 7,000,000 is accepted. It is shown as
                ' seven digits, for example 3,000,000 from a sum of 12,000,000 over 4 readings
                ' gives "3000000", and that text is parsed back into iZeroA2D_new, so the stored
                ' zero is the displayed value.
                If Zero_A2D_Aver > -7000000 And Zero_A2D_Aver < 7000000 Then
                    LbLZeroZeroA2D.Text = Zero_A2D_Aver.ToString("0000000")
                    btnNext.Enabled = True
                    New_ZeroA2D_Tip = gsNew_ZeroA2D__Tip + LbLZeroZeroA2D.Text
                    iZeroA2D_new = CInt(LbLZeroZeroA2D.Text)
                    Do_current_protocoll(New_ZeroA2D_Tip + vbCr + vbLf)
                    Do_ZeroA2D_Tip()
                    btnZero.Enabled = True
                    If btnNext.Enabled Then
                        btnNext.Focus()
                    End If
                Else
                    Update_PW_Timeout()
                    MessageBox.Show(cA2D_WGT_out_of_range, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Update_PW_Timeout()
                    Do_current_protocoll("MessageBox" + vbCr + vbLf)
                    Do_current_protocoll(cA2D_WGT_out_of_range + vbCr + vbLf)
                    ' On a rejected average the raw value is still shown, Next is not enabled, and
                    ' averaging stops; Zero must be clicked again.
                    LbLZeroZeroA2D.Text = Zero_A2D_Aver
                    Zero_A2D_Flag = False
                End If
            End If
        End If
    End Sub
#End Region

#Region "Do_Sample_Weight"
    ''' <summary>
    ''' Called with each live reading during the known-weight step. It flags readings outside the
    ''' sample range and handles a pending skip. While Sample_Weight_A2D_Flag is set, it averages
    ''' readings over one second like Do_New_zero, and it accepts the average only if
    ''' Test_A2D_Max_Load_Next agrees.
    ''' </summary>
    Private Sub Do_Sample_Weight(ByVal cur_A2D As Integer, ByVal Zero_A_2_D As Integer)
        Dim CurTime As Integer
        Try
            If cur_A2D >= Min_Sample_Weight_A2D And cur_A2D <= Max_Sample_Weight_A2D Then
                If IsNumeric2(txtSpecifyWeight.Text) Then
                    LbLClickWeight.Text = ""
                    LbLClickWeight.Visible = False
                End If
                Overflow_Sample_Weight_Flag = False
            Else
                LbLClickWeight.Visible = True
                LbLNext2.Visible = False
                Overflow_Sample_Weight_Flag = True
            End If

            ' With the skip flag set, no averaging happens: the load test on the zero count alone
            ' decides whether the weight counts as defined and step 4 moves to 5, or whether all
            ' weight flags are cleared.
            If Weight_SkipTrue_NextFalse_Flag Then
                '' Skip weight and next
                If Test_A2D_Max_Load_Next(Zero_A_2_D) Then
                    Weight_defined_flag = True
                    If CurStep = 4 Then
                        CurStep += 1
                        btnNext.BackColor = DefaultBackColor
                        Show_Step_Number(CurStep)
                    End If
                Else
                    Weight_SkipTrue_NextFalse_Flag = False
                    Weight_defined_flag = False
                    Sample_Weight_A2D_Flag = False
                End If
                Exit Sub
            ElseIf Invalid_sample_weight_Flag Then
                btnReady.Enabled = False
                ' The capacity hint does not replace an invalid-data message already on the label.
                If LbLClickWeight.Text <> CommonMessages.csInvalid_Data Then
                    LbLClickWeight.Text = csMaxAppliedCapacity2 + LbLMaximumLoad.Text + " = " + txtMaximumLoad.Text + " " + LbLFullUnit.Text
                    LbLClickWeight.Visible = True
                End If
            Else
            End If

            If Sample_Weight_A2D_Flag Then
                Sample_Weight_A2D_Aver += Convert.ToInt32(cur_A2D)
                Sample_Weight_A2D_index += 1
                CurTime = GetTickCount()
                If (CurTime - Sample_Weight_A2D_Start) > 1000 Then
                    Sample_Weight_A2D_Aver = Sample_Weight_A2D_Aver / Sample_Weight_A2D_index


                    ' The sample window, ±7,500,000 exclusive, is wider than the ±7,000,000
                    ' allowed for zero.
                    If Sample_Weight_A2D_Aver > -7500000 And Sample_Weight_A2D_Aver < 7500000 Then
                        Sample_Weight_A2D_Flag = False
                        btnReady.BackColor = SystemColors.Control
                        If Invalid_sample_weight_Flag = False Then
                            btnReady.Enabled = Flag_PARAM_LOCK_CORRECT_PW
                            txtSpecifyWeight.Enabled = Flag_PARAM_LOCK_CORRECT_PW
                        Else
                        End If
                        If CurStep = 4 Then
                            btnNext.Enabled = True
                        End If
                        ' The accepted average becomes the shared A2D_WGT_AVER used by later
                        ' steps, and it is protocolled even before the skip check below.
                        A2D_WGT_AVER = Sample_Weight_A2D_Aver
                        txtA2D_Wgt_Aver.Text = A2D_WGT_AVER
                        If Test_A2D_Max_Load_Next(Zero_A_2_D) Then
                            Weight_defined_flag = True
                            Do_current_protocoll("(Next) A2D_WGT_AVER = " & A2D_WGT_AVER)

                            ' The step advances here only if the skip flag is set at this point;
                            ' otherwise the user must press Next.
                            If Weight_SkipTrue_NextFalse_Flag Then
                                Do_current_protocoll("(Skip) A2D_WGT_AVER = " & A2D_WGT_AVER)
                                '' Skip weight and next
                                If CurStep = 4 Then
                                    CurStep += 1
                                    btnNext.BackColor = DefaultBackColor
                                    Show_Step_Number(CurStep)
                                End If
                            End If


                        Else
                            Weight_defined_flag = False
                        End If
                    Else
                        ' A rejected average stops averaging, disables Next and leaves the weight
                        ' undefined, but re-enables Ready with the password so the measurement can
                        ' be repeated.
                        Update_PW_Timeout()
                        MessageBox.Show(cA2D_WGT_out_of_range, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Update_PW_Timeout()
                        Do_current_protocoll("Sub Do_Sample_Weight()->  MessageBox: " + cA2D_WGT_out_of_range)
                        Sample_Weight_A2D_Flag = False
                        btnReady.Enabled = Flag_PARAM_LOCK_CORRECT_PW
                        btnReady.BackColor = SystemColors.Control
                        btnNext.Enabled = False

                        Weight_defined_flag = False
                    End If
                End If
            Else
                ' When no average is running, the step 4 prompt offers Next only if Next is
                ' already enabled.
                LbLNext.Visible = True
                If CurStep = 4 Then
                    If btnNext.Enabled Then
                        LbLNext.Text = cClick_Skip_or_Next_Weight + "."
                    Else
                        LbLNext.Text = cClick_Skip_Weight + "."
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception here stops the process via DoStop rather than being logged.
            DoStop()
        End Try
    End Sub
#End Region

#Region "GetNewFormat(...)"
    ''' <summary>
    ''' Trims trailing zeros from a resolution string and lowers the decimal count to match,
    ''' returning the removed zeros in lastDigits and a matching display format.
    ''' </summary>
    Private Sub GetNewFormat(ByVal StartDecimal As Byte, ByVal StartResolution As String, ByRef FinalDecimal As Byte, ByRef FinalResolution As String, _
    ByRef FinalFormat As String, ByRef lastDigits As String)

        '' This function is used for Resolutions that could have
        '' values such as 100 - 1000 - 10 000: In these cases
        '' deciamls = 0 and resolution less or equal to 2.
        '' 100 becomes 000 with the GetFinalResolution
        '' but should become 0.00 and final Resolution be 1
        '' in the case of FinalDecimal = 2.

        FinalDecimal = StartDecimal
        FinalResolution = StartResolution

        If StartDecimal <= 4 Then
            lastDigits = Right_VB7(StartResolution, 2)
            ' Two trailing zeros keep only the first three characters and remove two decimals, for
            ' example "0.100" with 3 decimals becomes "0.1" with 1 decimal and format "0.0".
            If lastDigits = "00" Then
                FinalResolution = Left_VB7(StartResolution, 3)
                FinalDecimal = CByte(StartDecimal - 2)
            Else
                lastDigits = Right_VB7(StartResolution, 1)
                ' One trailing zero removes one character and one decimal, for example "0.20" with
                ' 2 decimals becomes "0.2" with 1 decimal.
                If lastDigits = "0" Then
                    FinalResolution = Left_VB7(StartResolution, Len(StartResolution) - 1)
                    FinalDecimal = CByte(StartDecimal - 1)
                Else
                    lastDigits = ""
                End If
            End If
        Else
            ' Decimal codes above 4 keep their last (StartDecimal - 10) characters in lastDigits,
            ' for example 2 for a code of 12, and reduce the resolution to its first character
            ' with no decimals.
            lastDigits = Right_VB7(StartResolution, CInt(StartDecimal - 10))
            FinalResolution = Left_VB7(StartResolution, 1)
            FinalDecimal = 0
        End If

        ' A format is built only when the second character is a decimal point or the resolution is
        ' a single character; any other multi-character resolution leaves FinalFormat as the
        ' caller passed it.
        If Len(FinalResolution) > 1 Then
            If Mid(FinalResolution, 2, 1) = "." Then
                Dim strZeros As New String("0"c, CInt(FinalDecimal))
                FinalFormat = "0" + "." + strZeros
            End If
        Else
            FinalFormat = "0"
        End If

    End Sub

#End Region

#Region "GetFinalResolution(ByVal bytResolutionIndex As Byte, ByRef strFinalResolution As String)"

    ''' <summary>
    ''' Maps a resolution index to its resolution string: a direct table entry, or a scaled entry
    ''' for the codes 134 to 139.
    ''' </summary>
    Private Sub GetFinalResolution(ByVal bytResolutionIndex As Byte, ByRef strFinalResolution As String)

        Dim strFullResolution As String

        '************************************ check range ********************************************'
        If bytResolutionIndex < 0 Then
            MsgBox("Index of Array <0")
        ElseIf bytResolutionIndex <= LastResolutionIndex Then
            strFullResolution = ResolutionCalib(bytResolutionIndex)           'Resolution defined from resolution table
        ElseIf bytResolutionIndex >= 256 - 122 And bytResolutionIndex <= 256 - 117 Then     '134 = 256 - 122 and 139 = 256 - 117
            If bytResolutionIndex <= (256 - 120) Then                      ' 136 = 256 - 120
                strFullResolution = ResolutionCalib(bytResolutionIndex - 128) + "0"
            Else
                strFullResolution = ResolutionCalib(bytResolutionIndex - 128) + "00"
            End If
        Else
            ' Any other index shows a message and falls back to the resolution "1".
            MsgBox("Index of Array out of limits")
            strFullResolution = "1"
            strFinalResolution = strFullResolution
        End If
        strFinalResolution = strFullResolution

    End Sub
#End Region

#Region "Get_WeightInReosolutionFormat"
    ''' <summary>
    ''' Formats a strain value for a resolution index by chaining the resolution lookup, the decimal
    ''' count, the zero trimming and GetFinalStrain; each step feeds its ByRef outputs to the next,
    ''' so the order cannot change.
    ''' </summary>
    Private Function Get_WeightInReosolutionFormat(ByVal Strain As Single, ByVal ResolutionIndex As Byte) As String
        Dim FinalDecimalsChar As Byte, FinalFormatChar As String
        Dim FinalResChar As String, StartResChar As String
        Dim FinalStrainChar As String, StartDecimalChar As String, lastLnx As String
        GetFinalResolution(ResolutionIndex, StartResChar)
        ' The decimal count is held in a String and is implicitly converted to Byte when passed
        ' on.
        StartDecimalChar = GetDecimals(ResolutionIndex)
        GetNewFormat(StartDecimalChar, StartResChar, FinalDecimalsChar, FinalResChar, FinalFormatChar, lastLnx)
        GetFinalStrain(Strain, StartDecimalChar, FinalDecimalsChar, FinalResChar, lastLnx, FinalFormatChar, FinalStrainChar)
        Return FinalStrainChar
    End Function
#End Region

End Class

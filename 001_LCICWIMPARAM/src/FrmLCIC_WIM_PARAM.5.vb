' Validates numeric parameter entries on this form, tracks which ones differ from the values last
' read from the board, and writes changed values back to the board over the serial link. Each
' TextChanged handler passes its range and last value to Txt_box_Changed. That routine
' range-checks and colors the box through txt_Test, then updates the change flags and the save
' counters. The save routines send a command string plus the value, mark the parameter for
' read-back and advance a progress bar. Timer1 blinks the error and weight labels. Test_1st_Char
' picks candidate running modes from a response's first character, and Exit_From_XXX_mode sends
' "t" and then repeated "x" until the board reports leaving that mode.
#Region " Option Statements "

Option Explicit On 

#End Region

#Region " Imports Statements "

Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

#End Region

Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form


#Region " Module level constants and enumerations "


#End Region

#Region " Module level variables "

    'Added 6-20-06 to use with Graph on this form


    ' 5-6-09 


#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Returns True only when IsNumeric2 accepts the text and the value lies inside [min, max]. On
    ''' any other outcome it paints the box red on yellow, shows lblErrMessage and disables the
    ''' other inputs through Do_txt_enabled(False), so the user must correct this box first. An
    ''' exception returns False and leaves the colors untouched.
    ''' </summary>
    Private Function txt_Test(ByVal txtBox As System.Windows.Forms.TextBox, ByVal min As Single, ByVal max As Single) As Boolean

        Dim iSmallE As Short
        Dim iBigE As Short
        Dim sMax As String
        Dim sMin As String
        Dim fParam As Single

        Try
            ' Whole-number bounds are formatted with "0", so a large bound such as 100000000
            ' prints in full rather than in the exponent form CStr gives a Single.
            If min = Int(min) Then
                sMin = min.ToString("0")
            Else
                sMin = CStr(min)
            End If
            If max = Int(max) Then
                sMax = max.ToString("0")
            Else
                sMax = CStr(max)
            End If

            ' Text containing e or E is refused before the numeric test, so exponent forms such as
            ' 1e3 never pass, whatever IsNumeric2 returns.
            iSmallE = CShort(txtBox.Text.IndexOf("e"))
            iBigE = CShort(txtBox.Text.IndexOf("E"))
            If iSmallE >= 0 Or iBigE >= 0 Then
                txtBox.ForeColor = Color.Red
                lblErrMessage.Visible = True
                lblErrMessage.Text = "Invalid Data"
                txtBox.BackColor = Color.Yellow
                Do_txt_enabled(False)
                Return False
            End If

            If IsNumeric2(txtBox.Text) Then
                fParam = Convert.ToSingle(txtBox.Text)
                ' Both bounds are inclusive: with min 0 and max 10, "10" passes and "10.5" fails.
                If min <= fParam And fParam <= max Then
                    txtBox.ForeColor = Color.Black
                    txtBox.BackColor = Color.White
                    lblErrMessage.Text = ""
                    lblErrMessage.Visible = False
                    ' A valid entry undoes the error state: it re-enables inputs, restores the
                    ' text colors and empties the tooltip.
                    Do_txt_enabled(True)
                    Restore_Forecolor_4_textbox()
                    toolTip1.SetToolTip(txtBox, lblErrMessage.Text)
                    Return True
                End If
                lblErrMessage.Visible = True
                txtBox.ForeColor = Color.Red
                txtBox.BackColor = Color.Yellow
                lblErrMessage.Text = "Value out of range [" & sMin & ", " & sMax & " ]"
                toolTip1.SetToolTip(txtBox, lblErrMessage.Text)
                Do_txt_enabled(False)
                ' An out-of-range value above 1,000,000 is cut by its last digit, for example
                ' 12345678 becomes 1234567. Assigning Text raises TextChanged again for any
                ' attached handler, so the shortened value is rechecked.
                If fParam > 1000000.0! Then txtBox.Text = CStr(CLng(fParam) \ 10)
                Return False
            End If

            txtBox.ForeColor = Color.Red
            lblErrMessage.Visible = True
            lblErrMessage.Text = "Invalid Data"
            txtBox.BackColor = Color.Yellow
            Do_txt_enabled(False)
            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' All the TextChanged handlers below follow one pattern: they pass their own minimum, maximum
    ''' and last-read value to the shared Txt_box_Changed.
    ''' </summary>
    Private Sub txtDecimator_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, iDecimatorMin, iDecimatorMax, iDecimator)
    End Sub

    Private Sub txtFilter2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, iFilter2Min, iFilter2Max, iFilter2)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The counter rises once per tick and jumps back to 100 after passing 30000. Values below
        ' 100 therefore occur only before the first wrap, unless Timer_counter is lowered
        ' elsewhere.
        Timer_counter += 1
        If Timer_counter > 30000 Then
            Timer_counter = 100
        End If
        If Me.lblErrMessage.Visible = True Then
            ' The message hides itself here only while the counter lies between
            ' ci_MaxItemsLastGraph and 100.
            If Timer_counter < 100 Then
                If Timer_counter > ci_MaxItemsLastGraph Then
                    Me.lblErrMessage.Text = ""
                    Me.lblErrMessage.Visible = False
                End If
            End If
            ' Even ticks move both labels one pixel right and odd ticks move them back, so over
            ' any two ticks their position is unchanged.
            If Timer_counter Mod 2 = 0 Then
                Me.lblErrMessage.Left += 1 ' Compensating for a Font size difference that occurs (Goes away once you reselect Font)
                Me.LbLWrireVerifyStatus.Left += 1
            Else
                Me.lblErrMessage.Left -= 1 ' Compensating for a Font size difference that occurs (Goes away once you reselect Font)
                Me.LbLWrireVerifyStatus.Left -= 1
            End If
            Me.LbLWrireVerifyStatus.ForeColor = Me.lblErrMessage.ForeColor
            ShowLBLErrorMessage(ErrorHiControl)
            ShowLBLErrorMessage(ErrorLoControl)
            ' "Data not changed" and any message containing "Setpoint" are cleared once the
            ' counter passes ci_MaxItemsLastGraph. Other messages stay visible.
            If Me.lblErrMessage.Text = "Data not changed" Or Me.lblErrMessage.Text.IndexOf("Setpoint") >= 0 Then
                If Timer_counter > ci_MaxItemsLastGraph Then
                    Me.lblErrMessage.Text = ""
                    Me.lblErrMessage.Visible = False
                End If
            Else
            End If
            ' Multiples of 2*N_Flag_No make the weight label bold italic and the message red;
            ' other multiples of N_Flag_No make them regular and green. If N_Flag_No were 5, tick
            ' 10 would be red, 15 green and 20 red.
            If (Timer_counter Mod (2 * N_Flag_No)) = 0 Then
                Me.LbLWeight.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Me.lblErrMessage.ForeColor = Color.Red
            Else
                If Timer_counter Mod N_Flag_No = 0 Then
                    Me.LbLWeight.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    Me.lblErrMessage.ForeColor = Color.Green
                End If
            End If

        Else

        End If
        ' Red wins on ticks that are multiples of N_Flag_No; green is applied only on other
        ' multiples of 5.
        If Me.LbLWeight.Visible Then
            If Timer_counter Mod N_Flag_No = 0 Then
                Me.LbLWeight.ForeColor = Color.Red
            Else
                If Timer_counter Mod 5 = 0 Then
                    Me.LbLWeight.ForeColor = Color.Green
                End If
            End If
        Else
        End If


    End Sub

    ''' <summary>
    ''' Enables or disables the address box, ChkWithPC and the collection handled by
    ''' Do_Txt_Enable_coll together, so one invalid entry locks all of them.
    ''' </summary>
    Sub Do_txt_enabled(ByVal FT As Boolean)

        Me.txtRS485address.Enabled = FT
        Me.ChkWithPC.Enabled = FT
        Do_Txt_Enable_coll(FT)

    End Sub

    ''' <summary>
    ''' Keeps a running minimum and maximum of the A2D samples. While Stability_Flag is False, the
    ''' next sample seeds both values and sets the flag, so clearing the flag starts a new window.
    ''' Samples 100, 104, 98 leave Max_A2D 104 and Min_A2D 98.
    ''' </summary>
    Private Sub Get_StAbility(ByVal s_A2D As Integer)

        Cur_A2D = s_A2D
        If Stability_Flag = False Then
            Max_A2D = Cur_A2D
            Min_A2D = Cur_A2D
            Stability_Flag = True
        End If
        If (Max_A2D < Cur_A2D) Then
            Max_A2D = Cur_A2D
        Else
            If Min_A2D > Cur_A2D Then
                Min_A2D = Cur_A2D
            End If
        End If

    End Sub

    Public Sub Show_data_not_changed()

        ' Nothing happens until the user has clicked the form. After that, Data_are_changed_Flag
        ' is True only when all three group flags are True.
        If Not User_Clicked_on_Form_Flag Then

        Else
            Data_are_changed_Flag = Data1_are_changed_Flag And Data2_are_changed_Flag And DataD_are_changed_Flag

        End If

    End Sub

    Private Sub FrmLCIC_WIM_CATCH_WEIGHER_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click

        Show_data_not_changed()

    End Sub

    ''' <summary>
    ''' CInt rounds the entry to the nearest even integer on halves, so 2.5 sends 2. The command is
    ''' sent when the value differs from iOld_param, or when the box is still yellow from a failed
    ''' txt_Test. Each write is followed by a sleep of iProgressBAR_Save_Delay to pace the board.
    ''' </summary>
    Private Sub If_Param_is_New_Then_Save_to_Board(ByVal txtBox As System.Windows.Forms.TextBox, ByVal iOld_param As Integer, ByVal W_Command As String)

        If IsNumeric2(txtBox.Text) Then
            Dim dParam As Double = CDbl(txtBox.Text)
            Dim iParam As Integer = CInt(dParam)
            If (iParam <> iOld_param) Then
                Dim s_x As String
                Write_LCIC_WIM(W_Command & iParam.ToString("0") & vbCr, LBLWork, "0", s_x)
                Thread.Sleep(iProgressBAR_Save_Delay)
            Else
                If txtBox.BackColor.Equals(Color.Yellow) Then
                    Dim s_x As String
                    Write_LCIC_WIM(W_Command & iParam.ToString("0") & vbCr, LBLWork, "0", s_x)
                    Thread.Sleep(iProgressBAR_Save_Delay)
                End If

            End If
        Else

        End If

    End Sub

    Private Sub If_fParam_is_New_Then_Save_to_Board_OLd(ByVal txtBox As System.Windows.Forms.TextBox, ByVal fOld_param As Single, ByVal W_Command As String)
        Const cIgnore_Pressing_SAVE As Boolean = True
        If IsNumeric2(txtBox.Text) Then
            Dim fParam As Single = Convert.ToSingle(txtBox.Text)
            Dim fparam_Temp As Single = fOld_param
            ' A yellow box sets the comparison value to fParam - 1, which forces a resend even
            ' when the value is unchanged. Values go out with four decimals, so 2.5 is sent as
            ' "2.5000".
            If txtBox.BackColor.Equals(Color.Yellow) Then fparam_Temp = fParam - 1 ' cIgnore_Pressing_SAVE ' c or n
            If fParam <> fparam_Temp Then
                Dim s_x As String
                Write_LCIC_WIM(W_Command & fParam.ToString("0.0000") & vbCr, LBLWork, "0", s_x)
                Thread.Sleep(iProgressBAR_Save_Delay)
            Else
            End If
        Else
        End If

    End Sub
    ''' <summary>
    ''' A send is forced when the box has cDefaultValueBackColor or Save_all_parameters_Flag is set,
    ''' both by moving the comparison value away from fParam. Save_all_parameters_Flag2 sends
    ''' regardless. A sent box turns green, and non-numeric text calls DoStop instead of sending.
    ''' </summary>
    Public Sub If_fParam_is_New_Then_Save_to_Board(ByVal txtBox As System.Windows.Forms.TextBox, ByVal fOld_param As Single, _
    ByVal W_Command As String, ByVal pbProgressBAR As ProgressBar)

        Const cIgnore_Pressing_SAVE As Boolean = True
        If IsNumeric2(txtBox.Text) Then
            Dim fParam As Single = Convert.ToSingle(txtBox.Text)
            Dim fparam_Temp As Single = fOld_param
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then fparam_Temp = fParam - 1 ' cIgnore_Pressing_SAVE ' c or n
            If Save_all_parameters_Flag Then fparam_Temp = fParam - 1

            If fParam <> fparam_Temp Or Save_all_parameters_Flag2 Then
                txtBox.BackColor = Color.Green
                Dim s_x As String
                Write_LCIC_WIM4(W_Command & fParam.ToString("0.0000") & vbCr, LBLWork, "0", s_x)
                ' The read-back index is the text between position 1 and the first CR. For "W12" &
                ' vbCr, i is 3, Substring(1, 3) is "12" plus CR, and that parses as 12 because
                ' trailing white space is allowed. When no CR appears at index 2 or later, ii
                ' stays 0 and flag 0 is set.
                Dim i As Integer = W_Command.IndexOf(vbCr)
                Dim ii As Integer
                If i > 1 Then
                    ii = Convert.ToInt32(W_Command.Substring(1, i))
                End If
                bReadAfterSave_Flag(ii) = 1
                ' The bar advances only while Value + dPBval stays strictly below Maximum. With
                ' Maximum 100 and dPBval 10, a value of 85 becomes 95, but a value of 90 is left
                ' as it is.
                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then
                    pbProgressBAR.Value += dPBval
                End If
                Thread.Sleep(iProgressBAR_Save_Delay)
            Else
            End If
        Else
            DoStop()
        End If

    End Sub

    Private Sub Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single)

        Const sProcedureName As String = "Txt_box_Changed"
        Dim ErrorString As String = ""

        Dim fParam As Single
        Dim xyy As Single

        ' Edits before Activated_form_Flag is set are ignored, so values filled in while the form
        ' loads are not counted as changes.
        If Not Activated_form_Flag Then

        Else


            Try
                ' CType throws if the sender is not a TextBox; the Catch below logs that case.
                If txt_Test(CType(sender, TextBox), Min, max) Then

                    xyy = Convert.ToSingle(sender.text())
                    fParam = xyy

                    ' The counters move on every validated TextChanged, not once per box. Typing 1
                    ' and then 12 over an old value of 5 adds two to SaveToBoardCounter and
                    ' 2*N_Flag_No to ProgressBar_max.
                    If (fParam <> OldValue) Then
                        sender.backcolor = Color.LightGray
                        Data1_are_changed_Flag = True
                        SaveToBoardCounter += 1
                        ProgressBar_max += N_Flag_No
                    Else
                        Data1_are_changed_Flag = False
                        sender.backcolor = Color.White
                        SaveToBoardCounter -= 1
                        ProgressBar_max -= N_Flag_No

                    End If
                    Are_data_changed(0)
                    ErrorLoControl.ForeColor = Color.Black
                    ErrorHiControl.ForeColor = Color.Black
                Else
                End If
                ' Focus returns to the edited box even when it is invalid, which keeps the user
                ' there while the other inputs are disabled.
                sender.Enabled = True
                sender.Focus()

            Catch ex As Exception
                ErrorString = ex.Message
                Add_to_ErrorLogFileName(sModule & " " & sProcedureName & " " & ErrorString)
            End Try
        End If

    End Sub


    Private Sub txtAutoZero_TimeLimit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, i_AutoZero_TimeLimit_Min, i_Autozero_TimeLimit_Max, i_AutoZero_TimeLimit)
    End Sub
    Private Sub txtZeroMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, f_AutoZeroMin_Min, f_AutoZeroMin_Max, f_AutoZeroMin)
    End Sub
    Private Sub txtZeroMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, f_AutoZeroMax_Min, f_AutoZeroMax_Max, f_AutoZeroMax)
    End Sub

    ''' <summary>
    ''' Returns 3 when Card_Response does not contain the first seven characters of XXX_mode, so
    ''' callers can try the next mode. Otherwise it drives the board out of that mode and returns 1.
    ''' </summary>
    Private Function Exit_From_XXX_mode(ByVal Card_Response As String, ByVal XXX_mode As String) As Integer

        Const cTime_Delay As Integer = 800
        Const c100ms As Integer = 200

        Dim TimeLimit As Integer
        Dim ReadTimeLimit As Integer
        Dim iWaited As Integer = 0
        ' Every mode name used by the callers has at least seven characters. "Cow-mode" is matched
        ' as "Cow-mod", and "CW-mode" is matched whole.
        Dim Card_Response_tr As String = XXX_mode.Substring(0, 7)

        Dim ss_end As String = "If you click 'No' this application will terminate."
        Const s_CHECK_INPUT_1 As String = "--->   PLEASE MAKE SURE THAT INPUT #1 IS OFF!!!   <---"
        Dim ss_erc As String = "If you click 'No' last action will be ignored."

        Dim ss_end1 As String
        If iEnd1_or_Ignore0 = 1 Then
            ss_end1 = ss_end
        Else
            ss_end1 = ss_erc
        End If

        Dim s_CHECK_INPUT_1_a As String = s_CHECK_INPUT_1 ' not needed for sort-mode
        ' 8-12-06
        TimeLimit = 1500
        ' TimeLimit defaults to 1500 ms, which applies to FLW-mode. Cow-mode gets 2300, Fill and
        ' Liw get 5000, and the rest get 6000.
        Select Case XXX_mode
            Case "Cow-mode"
                TimeLimit = 2300
                s_CHECK_INPUT_1_a = ""
            Case "Wim-mode"
                TimeLimit = 6000
            Case "CW-mode"
                s_CHECK_INPUT_1_a = ""
                TimeLimit = 6000
            Case "CHW-mode"
                s_CHECK_INPUT_1_a = ""
                TimeLimit = 6000
            Case "CAW-mode"
                s_CHECK_INPUT_1_a = ""
                TimeLimit = 6000
            Case "CAW-mode"
                s_CHECK_INPUT_1_a = ""
                TimeLimit = 6000

            Case "Fill-mode"
                TimeLimit = 5000
                s_CHECK_INPUT_1_a = ""
            Case "Liw-mode"
                TimeLimit = 5000
                s_CHECK_INPUT_1_a = ""
                ' 7-2-10
            Case "Catch-mode", "Sort-mode"
                s_CHECK_INPUT_1_a = ""
                TimeLimit = 6000

        End Select

        ReadTimeLimit = CInt(0.1 * TimeLimit)

        If (Card_Response.IndexOf(Card_Response_tr) > -1) Then
            ' After this line the input #1 warning remains only for Wim-mode, because Liw-mode
            ' already emptied it in the Select above.
            If Not XXX_mode = "Wim-mode" And Not XXX_mode = "Liw-mode" Then s_CHECK_INPUT_1_a = ""

            Dim msg1 As String
            '11-12-10
            If XXX_mode = "CAW-mode" Then
                msg1 = "Please note:" & vbLf & vbCr
                msg1 = msg1 & "Running this application will restart the board. This will cause:" & vbLf & vbCr
                msg1 = msg1 & "* stop board's control for about half a minute" & vbLf & vbCr
                msg1 = msg1 & "* loose board's history (that is, the next item will be the first for the board)." & vbLf & vbCr
                msg1 = msg1 & "Do you confirm to proceed (otherwise the application will terminate)?" & vbLf & vbCr
            Else
                msg1 = "Board is busy in " & XXX_mode & "." & vbLf & vbCr & "Do you want to exit from " & XXX_mode & "?" & vbCrLf & s_CHECK_INPUT_1_a & vbCrLf & ss_end1
            End If

            Dim response1 As DialogResult
            Dim ii As Integer

            response1 = DialogResult.Yes
            If response1 = DialogResult.Yes Then
                Try

                    Me.Refresh()
                    GlobalConsts.F_SEL_PRT.Refresh()
                    If Not (zast Is Nothing) Then
                        zast.ProgressBar1.Visible = True
                        zast.ProgressBar1.Value = CInt(0.04 * zast.ProgressBar1.Maximum)
                    End If

                    ' "t" is sent once with a 200 ms pause before the repeated "x" requests begin.
                    m_CommPort.WriteCOM("t")
                    System.Threading.Thread.Sleep(200)

                    ' Keeps sending "x" until a reply contains "Exit from" or "ms=", or about
                    ' TimeLimit ms pass, or an exception moves to the loop below.
                    Do While iWaited < TimeLimit
                        m_CommPort.WriteCOM("x") ' Toggle
                        If A2D_WGT_Flag Then

                            Me.lblErrMessage.Text = "Wait please!..."
                            Me.lblErrMessage.Visible = True
                            Me.ProgressBar1.Value = 80
                            ProgressBar1.Maximum = 100
                            Me.ProgressBar1.Visible = True

                            Me.Refresh()

                        End If
                        System.Threading.Thread.Sleep(cTime_Delay)
                        ' Each pass books 1150 ms whichever sleep branch runs. With a TimeLimit of
                        ' 6000 that allows six passes (0 to 5750), and with 1500 it allows two.
                        iWaited += cTime_Delay + 150 + c100ms

                        ' A positive return from ReadCOM is treated as data received, and the
                        ' reply is then read from InputStreamString.
                        ii = m_CommPort.ReadCOM(ci_MaxItemsLastGraph)
                        System.Threading.Thread.Sleep(150)

                        If ii > 0 Then

                            Dim InputStream1 As String
                            InputStream1 = m_CommPort.InputStreamString
                            ' Either "Exit from" or "ms=" in the reply counts as success. The
                            ' extra 1200 ms wait comes before the progress display is cleared.
                            If (InputStream1.IndexOf("Exit from") >= 0) Or (InputStream1.IndexOf("ms=") >= 0) Then ' "x" = 120/48 h
                                'Pic take longer respose on "x" 6-7-06
                                System.Threading.Thread.Sleep(1200)
                                Me.lblErrMessage.Text = ""
                                Me.lblErrMessage.Visible = False
                                Me.ProgressBar1.Visible = False
                                'Exit from Wim-mode
                                Exit Do
                            Else

                                System.Threading.Thread.Sleep(c100ms)
                            End If
                        Else
                            System.Threading.Thread.Sleep(c100ms)
                        End If

                    Loop
                    ' A timeout also reaches this point and returns 1, so a result of 1 does not
                    ' prove the board replied.
                    If Not (zast Is Nothing) Then
                        zast.ProgressBar1.Visible = True
                        zast.ProgressBar1.Value = CInt(0.1 * zast.ProgressBar1.Maximum)
                    End If

                Catch Exit_from_Loop_Exception As Exception
                    ' After an exception the port is reopened at iBaudRateCur, 8 data bits, no
                    ' parity, one stop bit and a 4096 buffer, and the polling restarts. Each pass
                    ' here books 1000 ms (800 + 200). A read error calls DoStop, but the loop
                    ' keeps polling.
                    m_CommPort.Close()
                    m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    iWaited = 0
                    Do While iWaited < TimeLimit
                        m_CommPort.WriteCOM("x") ' Toggle
                        System.Threading.Thread.Sleep(cTime_Delay)
                        iWaited += cTime_Delay + c100ms
                        Try
                            ii = m_CommPort.ReadCOM(ci_MaxItemsLastGraph)
                        Catch ex As Exception
                            DoStop()
                        End Try

                        If ii > 0 Then

                            Dim InputStream1 As String
                            InputStream1 = m_CommPort.InputStreamString
                            If (InputStream1.IndexOf("Exit from") >= 0) Or (InputStream1.IndexOf("ms=") >= 0) Then ' "x" = 120/48 h
                                Me.lblErrMessage.Text = ""
                                Me.lblErrMessage.Visible = False
                                Me.ProgressBar1.Visible = False
                                'Exit from Wim-mode
                                Return 1
                            Else
                                ' While waiting, the local bar creeps up by N_Flag_No but is kept
                                ' below its Maximum.
                                If ProgressBar1.Value + N_Flag_No < ProgressBar1.Maximum Then ProgressBar1.Value += N_Flag_No
                                System.Threading.Thread.Sleep(c100ms)
                            End If
                        Else
                            If ProgressBar1.Value + N_Flag_No < ProgressBar1.Maximum Then ProgressBar1.Value += N_Flag_No
                            System.Threading.Thread.Sleep(c100ms)
                        End If

                    Loop

                End Try
                GlobalConsts.F_SEL_PRT.Refresh()
                Return 1
            Else
                Do_End_Application()
            End If
        Else
            ' A return of 3 means the response did not match this mode.
            Return 3
        End If

    End Function

    ''' <summary>
    ''' The first character of Card_Response chooses which modes to try, but each attempt matches
    ''' against a prefix of sCard_version. The results are: 1 mode exited, 3 no match, 9 the version
    ''' starts with LCIC-WIM, -9 an L version not starting with Liw, -10 a response starting with a
    ''' line feed or an unmatched version, and -1 an exception.
    ''' </summary>
    Private Function Test_1st_Char(ByVal Card_Response As String) As Integer

        Dim Card_Response_tr As String
        Dim RC As Integer
        ' An empty response leaves Card_Response_tr Nothing, which matches no letter and falls to
        ' Case Else.
        If Card_Response.Length >= 1 Then
            Try
                Card_Response_tr = Card_Response.Substring(0, 1)
                Dim ii As Integer = Asc(Card_Response_tr)
                If ii = 10 Then
                    Return -10
                End If


            Catch ex As Exception
                Return -1   ' 11-12-08

            End Try
        End If
        Select Case Card_Response_tr
            Case "S"
                ' sCard_version must be at least as long as each prefix taken here, nine
                ' characters for Sort-mode, or Substring throws outside any Try.
                RC = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Sort-mode")
            Case "W"
                'Pic take longer respose on "x" 6-7-06
                RC = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            Case "C"
                ' The C modes are tried in the order Cow, CW, Catch, CHW, CAW, and each attempt
                ' runs only while the previous one returned 3.
                RC = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                If RC = 3 Then RC = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")

                If RC = 3 Then RC = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "Catch-mode")

                If RC = 3 Then RC = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CHW-mode")
                If RC = 3 Then RC = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CAW-mode")   '11-12-10

                'catch-mode,CW-mode,CHW-mode
                Select Case sCard_version.Substring(0, 8)
                    ' A version beginning with LCIC-WIM replaces whatever the chain returned with
                    ' 9.
                    Case "LCIC-WIM"
                        RC = 9
                    Case Else

                End Select
            Case "F"
                ' "FLW-mode" anywhere in the version takes the FLW path with the default 1500 ms
                ' limit. Otherwise Fill-mode is tried on a nine-character prefix.
                If sCard_version.IndexOf("FLW-mode") >= 0 Then
                    RC = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "FLW-mode")
                Else
                    RC = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
                End If

            Case "L"
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    RC = 9
                Else

                    If sCard_version.Substring(0, 3) = "Liw" Then
                        RC = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Liw-mode")
                    Else
                        RC = -9
                    End If
                End If

            Case Else
                ' Only a version with "Wim-mode" starting at index 2 reaches the message. End then
                ' terminates the process at once; every other case returns -10.
                If (sCard_version.Substring(2, 8) = "Wim-mode") Then
                    MessageBox.Show("Board is busy in Wim-mode." & vbLf & vbCr & "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    Return -10
                End If
                End

        End Select
        Return RC

    End Function

    ''' <summary>
    ''' Handles a smaller set: W, C with only Cow and CW, F with only Fill-mode, and L with LCIC-WIM
    ''' or -9.
    ''' </summary>
    Private Function Test_1st_Char_old(ByVal Card_Response As String) As Integer

        Dim Card_Response_tr As String
        Dim RC As Integer
        If Card_Response.Length >= 1 Then
            Try
                Card_Response_tr = Card_Response.Substring(0, 1)
                Dim ii As Integer = Asc(Card_Response_tr)
                If ii = 10 Then
                    Return -10
                End If


            Catch ex As Exception
                Return -1   ' 11-12-08

            End Try
        End If
        Select Case Card_Response_tr
            Case "W"
                'Pic take longer respose on "x" 6-7-06
                RC = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            Case "C"
                RC = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                If RC = 3 Then RC = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                'catch-mode,CW-mode,CHW-mode
            Case "F"
                RC = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")

            Case "L"
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    RC = 9
                Else

                    RC = -9
                End If

            Case Else
                If (sCard_version.Substring(2, 8) = "Wim-mode") Then
                    MessageBox.Show("Board is busy in Wim-mode." & vbLf & vbCr & "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    Return -10
                End If
                End

        End Select
        Return RC

    End Function

    Private Sub Add_Step_Show_ProgrBar(ByVal add_x As Integer)

        ' Advances both the F_SEL_PRT bar and the zast bar by add_x and clamps each at its
        ' Maximum. zast must not be Nothing here. The zast bar is also hidden when it clamps: at
        ' value 95, maximum 100 and add_x 10, it becomes 100 and hidden, while the F_SEL_PRT bar
        ' stays visible.
        If F_SEL_PRT.ProgressBar1.Value + add_x > F_SEL_PRT.ProgressBar1.Maximum Then
            F_SEL_PRT.ProgressBar1.Value = F_SEL_PRT.ProgressBar1.Maximum
        Else
            F_SEL_PRT.ProgressBar1.Value += add_x
        End If

        If zast.ProgressBar1.Value + add_x > zast.ProgressBar1.Maximum Then
            zast.ProgressBar1.Value = zast.ProgressBar1.Maximum
            zast.ProgressBar1.Visible = False
        Else
            zast.ProgressBar1.Value += add_x
        End If

    End Sub


#End Region

End Class

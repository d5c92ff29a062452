' Drives a form that monitors a serial-port board and flags input errors. A timer tick advances a
' shared counter and passes it, with a set of error flags, to Do_Flash_Text, which writes the
' error label and blinks the related control. InitOutputButtons builds four output switches, four
' input labels and four input lights at runtime. Read_I_O_Status fetches a four-character 0/1
' string over m_CommPort, and Show_Inputs_Status paints those lights from such a string. The
' remaining methods lock or unlock controls, handle Ctrl shortcuts and exchange LCIC commands over
' the same port.
Option Strict Off
Option Explicit On 

Imports JalveVex.Win.Widgets

Partial Public Class A2d_Weight
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The counter wraps to 0 once it passes cSR10000. The calls run in a fixed order and every
    ''' true flag overwrites LbLErrorMessage.Text, so the last true flag in the list decides the
    ''' message shown on this tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
#Region " MONITOR "
        '****************************************************************************
        'TextErrBox VISIBLE ONLY ERROR BY ERR COUNTER
        '****************************************************************************
        Timer_counter += 1
        '--------------------------------------------------------
        If Timer_counter > cSR10000 Then Timer_counter = 0

        ' The condition is always True, so each tick first resets the label text to a blank and
        ' blinks the label with the default period of 2. For example, it turns black at counter 4,
        ' red at 6, and stays unchanged at 5.
        Do_Flash_Text(True, Timer_counter, LbLErrorMessage, " ")

        ' Shows the busy message while the board is held by another application. A later true flag
        ' replaces this text on the same tick.
        Do_Flash_Text(Board_isBuzy_by_another_Application, Timer_counter, LbLErrorMessage, csBoard_isBuzy_by_another_Application)
        '---- CARD WAS RESET
        Do_Flash_Text(Card_was_Reset_flag, Timer_counter, LbLErrorMessage, LbLErrorMessage.Text, 3)

        '------------------------------------------------
        Do_Flash_Text(txt_IN_Invalid_flag, Timer_counter, txtMinWgtIN, txt_IN_ErrMsg, 3)
        ' Each check comes as a pair: the first call blinks the offending text box, and the second
        ' blinks the error label with the same text.
        Do_Flash_Text(txt_IN_Invalid_flag, Timer_counter, LbLErrorMessage, txt_IN_ErrMsg, 3)
        '------------------------------------------------
        Do_Flash_Text(txt_Out_Invalid_flag, Timer_counter, txtMinWgtOUT, txt_Out_ErrMsg, 3)
        ' Same pairing for the output threshold box, with a period of 3: black at counters that
        ' are multiples of 6, red at other multiples of 3.
        Do_Flash_Text(txt_Out_Invalid_flag, Timer_counter, LbLErrorMessage, txt_Out_ErrMsg, 3)
        '------------------------------------------------
        Do_Flash_Text(txt_AutoStop_Invalid_flag, Timer_counter, txtAutoStopTime, txt_AutoStop_ErrMsg, 5)
        ' Period 5 makes these blink more slowly: black at multiples of 10, and red at other
        ' multiples of 5, such as 15.
        Do_Flash_Text(txt_AutoStop_Invalid_flag, Timer_counter, LbLErrorMessage, txt_AutoStop_ErrMsg, 5)
        '------------------------------------------------
        Do_Flash_Text(cbx_EffectiveRate_Invalid_flag, Timer_counter, txtEffectiveRate, txt_EffectiveRate_ErrMsg, 3)
        ' Same text-box and label pairing for the effective rate error.
        Do_Flash_Text(cbx_EffectiveRate_Invalid_flag, Timer_counter, LbLErrorMessage, txt_EffectiveRate_ErrMsg, 3)

        '------------------------------------------------
        Do_Flash_Text(ProgressBar_0_flag, Timer_counter, LbLErrorMessage, txt_EffectiveRate_ErrMsg, 3)

        '------------------------------------------------
        Do_Flash_Text(UsersNotesTooLong, Timer_counter, txtUsersNote, sUsersNotesTooLong, 3)

        '------------------------------------------------
        Do_Flash_Text(txt_Diff_Invalid_flag, Timer_counter, LbLErrorMessage, txt_Diff_ErrMsg, 3)
        '****************************************************************************
        'TextErrBox VISIBLE ONLY ON Lab 0  ERRORS by ProgressBar_0_flag = True    - 
        '****************************************************************************
        'Check if  SETPOINT__Weight>MaxLoadApplied => MaxLoadApplied_is_too_big_Flag=True
        Do_Flash_Text(MaxLoadApplied_is_too_big_Flag, Timer_counter, LbLErrorMessage, "err16", 3)

        '------------------------------------------------
        Do_Flash_Text(Overflow_Flag, Timer_counter, LbLWeight, LbLWeight.Text, 5)

        '------------------------------------------------
        '------------------------ Setpoint is DEFINED Msg8
        'we looking for only SETPOINT1/0
        Do_Flash_Text(Setpoint_is_defined_Flag(1), Timer_counter, LbLErrorMessage, cSetpointMsg)
        '------------------------------------------------
#End Region
    End Sub
    ''' <summary>
    ''' The mode is chosen from the first four characters of the button caption. "Show" expands the
    ''' form and shows the I/O group; any other caption hides it through Hide__I_O.
    ''' </summary>
    Private Sub btnShow_I_O_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow_I_O.Click
        If Left_VB7(btnShow_I_O.Text, 4) = "Show" Then
            'Show
            btnShow_I_O.Text = cHide_I_O
            Me.Height = me_H_with_I_O
            Gr_In_Out.Visible = True
            ' Moves the error label 15 pixels below the I/O group and matches its left edge and
            ' width, so the label stays visible under the enlarged panel.
            LbLErrorMessage.Top = Gr_In_Out.Top + Gr_In_Out.Height + 15
            LbLErrorMessage.Left = Gr_In_Out.Left
            LbLErrorMessage.Width = Gr_In_Out.Width
            toolTip1.SetToolTip(txtCurr_A_O_Out, "Type Required Voltage and Click 'Ok'")
            toolTip1.SetToolTip(LbLCurr_A_O_I, "Actual Voltage")
        Else
            'Hide
            Hide__I_O()
            Gr_In_Out.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Creates controls for indexes 1 to 4 only; index 0 of each array is left untouched. This must
    ''' run before Show_Inputs_Status and Do_En_Dis_Btn_Txt_High_Speed_Mode, which index swtOutput
    ''' and Light_In_Arr. The designer controls ImsSwitchOUT, LBL_In and Light_In act only as hidden
    ''' templates for position and look.
    ''' </summary>
    Private Sub InitOutputButtons()
        Dim i As Integer
        Dim nWidth As Single
        Dim nHeight As Single
        Dim nLeft As Single
        Dim nTop As Single

        Dim OffsecBetw As Integer = 15
        Dim nFontSize As Short = 10

        ImsSwitchOUT.Visible = False

        For i = 1 To 4
            swtOutput(i) = New IMSSwitch.IMSSwitch
            Output_button_Clicked_Flag(i) = 0

            Gr_Outputs.Controls.Add(swtOutput(i))

            nWidth = Gr_Outputs.Width
            nHeight = Gr_Outputs.Height

            ' Switch layout relative to the group: top at 20% of its height, left at 2% plus i
            ' fifths of its width, width one seventh, height half. For a 350x100 group, switch 1
            ' sits at (77, 20) with size 50x50, and switch 4 sits at (287, 20).
            nTop = CSng(nHeight * 0.2)
            nLeft = CSng(0.02 * nWidth + i * nWidth / 5)
            nWidth = nWidth / 7.0F
            nHeight = CSng(nHeight * 0.5)

            swtOutput(i).Location = New System.Drawing.Point(CInt(nLeft), CInt(nTop))
            swtOutput(i).Size = New System.Drawing.Size(CInt(nWidth), CInt(nHeight))
            swtOutput(i).Name = "swtOutput"

            swtOutput(i).Text = i.ToString
            swtOutput(i).Text_Off = i.ToString

            swtOutput(i).Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
            swtOutput(i).Depth = 6
            swtOutput(i).Bevel.Style = BevelStyle.Reversed
            swtOutput(i).ActiveLedColor = Color.OrangeRed
            swtOutput(i).Tag = i.ToString
            swtOutput(i).Visible = True
            ' All four switches share the same Click and MouseMove handlers; the index is kept as
            ' text in Tag.
            AddHandler swtOutput(i).Click, AddressOf ImsSwtchOut_Click
            AddHandler swtOutput(i).MouseMove, AddressOf ImsSwtchOut_MouseMove

            ' When OutputMode(i) is 1, the switch's bounds are recorded and the switch is
            ' disabled. Otherwise all four bounds are set to -10 and the switch stays clickable.
            If OutputMode(i) = 1 Then 'Output
                OutputTop(i) = swtOutput(i).Top
                OutputBottom(i) = swtOutput(i).Top + swtOutput(i).Height
                OutputLeft(i) = swtOutput(i).Left
                OutputRight(i) = swtOutput(i).Left + swtOutput(i).Width
                swtOutput(i).Enabled = False
            Else
                OutputTop(i) = -10
                OutputBottom(i) = -10
                OutputLeft(i) = -10
                OutputRight(i) = -10
                swtOutput(i).Enabled = True
            End If
            LBL_In.Visible = False
            LBL_In_Arr(i) = New System.Windows.Forms.Label
            Gr_Inputs.Controls.Add(LBL_In_Arr(i))
            nWidth = Gr_Inputs.Width
            nHeight = Gr_Inputs.Height

            nTop = LBL_In.Top
            ' Input labels start at the template's left edge and step by 22% of the group width.
            ' With a 300-pixel group they are 66 pixels apart, and each copies the template's
            ' size.
            nLeft = CSng(LBL_In.Left + (i - 1) * 0.22 * nWidth)
            nWidth = nWidth / 7.0
            nHeight = CSng(nHeight * 0.65)

            LBL_In_Arr(i).Location = New System.Drawing.Point(CInt(nLeft), CInt(nTop))
            LBL_In_Arr(i).Size = New System.Drawing.Size(CInt(LBL_In.Width), CInt(LBL_In.Height))
            LBL_In_Arr(i).Name = "LBL_In_Arr"

            LBL_In_Arr(i).BorderStyle = LBL_In.BorderStyle
            LBL_In_Arr(i).TextAlign = LBL_In.TextAlign
            LBL_In_Arr(i).BackColor = LBL_In.BackColor
            LBL_In_Arr(i).Text = i.ToString
            LBL_In_Arr(i).Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
            LBL_In_Arr(i).Tag = i.ToString
            LBL_In_Arr(i).Visible = True

            '-----------------------------------------------------------------------------------------------------------
            Light_In.Visible = False

            Light_In_Arr(i) = New JalveVex.Win.Widgets.Light
            Gr_Inputs.Controls.Add(Light_In_Arr(i))

            nWidth = Gr_Inputs.Width
            nHeight = Gr_Inputs.Height

            ' nLeft is not recomputed here, so each light takes the left position of the label
            ' just placed and lines up with it in the same column.
            nTop = Light_In.Top
            nWidth = nWidth / 7.0
            nHeight = CSng(nHeight * 0.65)
            ' Raises the light above the other controls in Gr_Inputs.
            Light_In_Arr(i).BringToFront()

            Light_In_Arr(i).Location = New System.Drawing.Point(CInt(nLeft), CInt(nTop))
            Light_In_Arr(i).Size = New System.Drawing.Size(CInt(Light_In.Width), CInt(Light_In.Height))
            Light_In_Arr(i).Name = "Light_In_Arr"

            Light_In_Arr(i).Text = i.ToString
            Light_In_Arr(i).Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
            Light_In_Arr(i).Tag = i.ToString
            Light_In_Arr(i).Bevel.Style = BevelStyle.Raised
            Light_In_Arr(i).Visible = True
            Light_In_Arr(i).BackColor = Light_In.BackColor
            Light_In_Arr(i).ForeColor = Light_In.ForeColor

        Next
    End Sub
    ''' <summary>
    ''' Updates only the lights whose character differs from the previous string, and does nothing
    ''' when the two strings are equal.
    ''' </summary>
    Private Sub Show_Inputs_Status()
        Dim Ch_ As Char
        Dim i As Integer
        If Prev_Input_Status_String = Cur__Input_Status_String Then Exit Sub

        ' An empty previous string is seeded with "2222". Since '2' never equals '0' or '1', all
        ' four lights are painted on the first pass.
        If Prev_Input_Status_String = "" Then Prev_Input_Status_String = "2222"

        For i = 1 To 4
            Try
                ' Character i drives light 5 - i, so the string reads from input 4 down to input
                ' 1. For example, "1000" turns light 4 on and lights 3, 2 and 1 off. If the
                ' current string is shorter than i, Substring throws and the outer Try skips that
                ' position.
                Ch_ = CChar(Cur__Input_Status_String.Substring(i - 1, 1))
                If Prev_Input_Status_String.Substring(i - 1, 1) <> CStr(Ch_) Then
                    Dim i_Ch_is_4__3_2__1_0 As Integer = 5 - i
                    Try
                        'This change shows when input is changed
                        If CStr(Ch_) = "1" Then
                            Light_In_Arr(i_Ch_is_4__3_2__1_0).BackColor = Inp_BackColor_On
                            Light_In_Arr(i_Ch_is_4__3_2__1_0).ForeColor = Inp_ForeColor_On
                            ' Both states set Maximum to 100 and Value to 100 or 0, so the light
                            ' shows either full or empty.
                            Light_In_Arr(i_Ch_is_4__3_2__1_0).Value = 100
                            Light_In_Arr(i_Ch_is_4__3_2__1_0).Maximum = 100

                        Else
                            Light_In_Arr(i_Ch_is_4__3_2__1_0).BackColor = Inp_BackColor_Off
                            Light_In_Arr(i_Ch_is_4__3_2__1_0).ForeColor = Inp_ForeColor_Off
                            Light_In_Arr(i_Ch_is_4__3_2__1_0).Value = 0
                            Light_In_Arr(i_Ch_is_4__3_2__1_0).Maximum = 100

                        End If

                    Catch ex As Exception

                    End Try
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Writes the command, waits 10, and reads up to 8 bytes. The reply is accepted only if at
    ''' least 4 bytes arrived and the first four characters form a 0/1 pattern, which is returned.
    ''' Any other reply is logged and gives "". The loop repeats only through the exception path.
    ''' </summary>
    Private Function Read_I_O_Status(ByVal I_O As String) As String
        cExErrorTimeOutCounter = 0
        While True
            Try
                Dim nReadB As Integer
                m_CommPort.WriteCOM(I_O)
                Delay(10)
                nReadB = m_CommPort.ReadCOM(8)
                If nReadB >= 4 Then
                    Dim Tmp_I_O_Status_String As String = m_CommPort.InputStreamString
                    ' Throws if the buffered string is shorter than four characters. That
                    ' exception falls into the Catch below and counts as a retry.
                    Tmp_I_O_Status_String = Tmp_I_O_Status_String.Substring(0, 4)

                    Select Case Tmp_I_O_Status_String
                        Case "0000", "0001", "0010", "0011", "0100", "0101", "0110", "0111", _
                             "1000", "1001", "1010", "1011", "1100", "1101", "1110", "1111"
                            Return Tmp_I_O_Status_String
                        Case Else
                            Print_Log_A2D_Wgt("I_O1= " & I_O)
                            Return ""
                    End Select
                Else
                    Print_Log_A2D_Wgt("I_O2= " & I_O)
                    Return ""
                End If
            Catch ex As Exception
                Dim sEx As String = ex.Message

                Me.Print_Log_A2D_Wgt("#" & LbLCounterD.Text & "I_O3= " & I_O & "   ex.Message" & ex.Message)
                ' Only this exact message text is treated as a plain timeout. Any other exception
                ' first waits 100 and calls CommunicationTest with code 6.
                If sEx <> "Read Error: Timeout error" Then
                    Delay(100)
                    CommunicationTest(6, ex)
                End If
                cExErrorTimeOutCounter += 1
                ' Failures 1 to 4 wait XXX times the failure count before retrying, so the waits
                ' add up to 10 times XXX. The fifth failure calls CommunicationTest with code 5
                ' and returns "".
                If cExErrorTimeOutCounter < 5 Then
                    Delay(XXX * cExErrorTimeOutCounter)
                Else
                    CommunicationTest(5, ex)
                    Return ""
                End If

            End Try
        End While
    End Function
    ''' <summary>
    ''' Whenever Condition is true, the error label text is replaced, whatever Control_Err is. The
    ''' control then blinks with period Min_nod: black when the counter is a multiple of 2*Min_nod,
    ''' red when it is only a multiple of Min_nod, and unchanged otherwise.
    ''' </summary>
    Private Sub Do_Flash_Text(ByVal Condition As Boolean, ByVal Counter_ As Integer, _
                              ByVal Control_Err As Control, ByVal ErrText As String, _
                              Optional ByVal Min_nod As Integer = 2)


        If Condition Then
            LbLErrorMessage.Text = ErrText 'priority!!!
            If (Counter_ Mod (Min_nod * 2)) = 0 Then
                Control_Err.ForeColor = Color.Black
                Control_Err.Font = Get__Font(Control_Err, 1)
            ElseIf (Counter_ Mod Min_nod) = 0 Then
                Control_Err.ForeColor = Color.Red
                Control_Err.Font = Get__Font(Control_Err, 3)
            End If
        Else
            ' A false condition does not restore the control's colour or font. It keeps whatever
            ' the last flashing tick set.
            ErrText = ""
        End If

    End Sub
    ''' <summary>
    ''' FT True leaves only Stop enabled and disables or hides the start, zero, I/O, save,
    ''' output-switch and entry controls; False reverses this. Nothing happens before the form has
    ''' been activated, and swtOutput(1) to swtOutput(4) must already exist.
    ''' </summary>
    Friend Sub Do_En_Dis_Btn_Txt_High_Speed_Mode(ByVal FT As Boolean)
        If Activated_form_Flag = False Then Exit Sub 'No echo commands as the system starts

        btnStop.Enabled = FT
        btnZero.Enabled = Not FT
        btnShow_I_O.Enabled = Not FT
        btnStart.Enabled = Not FT
        btnStart.Enabled = Not FT
        btnStartSave2file.Enabled = Not FT
        btnStartSave2file.Visible = Not FT

        LBLCurA2D.Visible = Not FT
        DLED_A2D.Visible = Not FT

        swtOutput(1).Enabled = Not FT
        swtOutput(2).Enabled = Not FT
        swtOutput(3).Enabled = Not FT
        swtOutput(4).Enabled = Not FT

        txtMinWgtIN.Enabled = Not FT
        txtMinWgtOUT.Enabled = Not FT
        txtAutoStopTime.Enabled = Not FT
        txtEffectiveRate.Enabled = Not FT
        txtUsersNote.Enabled = Not FT
        ChkFilter2.Enabled = Not FT


    End Sub

    ''' <summary>
    ''' FT True locks every entry box and start button, then re-enables the sender and focuses it,
    ''' so only the control being edited stays usable. sender is used late-bound, so it must expose
    ''' Enabled, Name and Focus, and for CbxEffectiveRate also Select.
    ''' </summary>
    Private Sub Blok_AllTxtBoxes(ByVal sender As System.Object, ByVal FT As Boolean)
        'Protecrt Boxes during repeated times
        If Activated_form_Flag = False Then Exit Sub 'No echo commands as the system starts

        txtCurr_A_O_Out.Enabled = Not FT
        txtMinWgtIN.Enabled = Not FT
        txtMinWgtOUT.Enabled = Not FT
        txtAutoStopTime.Enabled = Not FT
        txtEffectiveRate.Enabled = Not FT
        btnStart.Enabled = Not FT
        btnStartSave2file.Enabled = Not FT

        btnSuspendResume.Enabled = Not FT


        btnZero.Enabled = Not FT
        ChkFilter2.Enabled = Not FT
        CbxEffectiveRate.Enabled = Not FT
        btnShowRT_Graph.Enabled = Not FT
        If FT Then
            sender.Enabled = FT
            If sender.Name = "CbxEffectiveRate" Then 'Do some work With that Control
                ' The combo box is focused and its caret placed only while
                ' boolCbxEffectiveRateFocus is False. The flag is set here and never cleared in
                ' this method, so later calls leave the caret where it is.
                If boolCbxEffectiveRateFocus = False Then
                    sender.focus()
                    boolCbxEffectiveRateFocus = True
                    ' Puts the caret at ciStatus_After_IN_Threshold with no text selected.
                    sender.select(ciStatus_After_IN_Threshold, 0)
                End If
            Else
                sender.focus()
            End If
        Else
            ' With FT False, Not FT is True, so the sender is re-enabled like the others and the
            ' error text is cleared.
            sender.Enabled = Not FT
            LbLErrorMessage.Text = ""
        End If

    End Sub
    Private Sub A2d_Weight_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Move
        ' Repaints the form after each move.
        Me.Refresh()
    End Sub
    Private Sub Control_Key_I(ByVal e As KeyEventArgs)

#Region "CODES_FOR_ONE_KEY"
        ' The comparison binds tighter than And, so all three tests must hold. The shortcut is
        ' ignored while the graph form exists, and it raises the hello flag only when finding the
        ' board is allowed and Flag_Version_APPL is set.
        If e.Control And e.Shift And e.KeyCode = cB__SR000800 Then
            If GraphFormExistsFlag = True Then Exit Sub
            Flag_Allow_Find_Board_Using_AppL = Allow_Find_Board_Using_AppL()

            If Flag_Allow_Find_Board_Using_AppL Then
                If Flag_Version_APPL = False Then Exit Sub
                LbLErrorMessage.Text = "APPL----"
                LbLErrorMessage.Visible = True
                Flag_Apllication_Send_to_board_Hello = True
            End If
        Else
            If e.Control = True Then
                Dim bb As Boolean

                Select Case e.KeyCode
                    Case Keys.I '<<<< CTRL I
                        bb = Not btnStartSave2file.Visible
                        btnStartSave2file.Visible = bb
                        btnStartSave2file.Enabled = bb
                        ' While the board is suspended nothing is hidden: the save button comes back
                        ' (still disabled) and Resume is asked for first.
                        If Not bb Then
                            If btnSuspendResume.Text = csCont Then
                                '<<<Board is in status Suspend
                                Dim Str__ As String = "The board is in status 'Suspend'" & vbCrLf
                                Str__ += "First click 'Resume'" & vbCrLf
                                Str__ += "and then type 'CTRL+I' again." & vbCrLf
                                MessageBox.Show(Str__, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                btnStartSave2file.Visible = True
                                btnSuspendResume.Visible = True
                            Else
                                btnSuspendResume.Visible = False
                            End If
                        Else
                            btnSuspendResume.Visible = bb
                        End If
                    Case Keys.S '<<<<<<<<<<<CTRL S
                        ' The group flag is True only for the duration of Do_Graph_File. If that
                        ' call throws, the flag is left True.
                        StartSave2FileInGroup_Flag = True
                        Do_Graph_File()
                        StartSave2FileInGroup_Flag = False
                    Case Keys.D '<<<<<<<<<<<<<<<<<<CTRL D
                        ' Ctrl+D cycles the value through 0 to 4; a press at 4 goes to 5 and wraps
                        ' back to 0.
                        iFlag_Show_Details4Garlevik += 1
                        If iFlag_Show_Details4Garlevik > 4 Then iFlag_Show_Details4Garlevik = 0
                    Case Keys.F '<<<<<<<<<<<<<<<   CTRL F
                        ' Mode 2 is requested only in the container case, while the WIM form is
                        ' hidden and the mode is still 0. Any other state is left unchanged.
                        If Flag_ContainerCase Then
                            If Frm_WimModeForm.Visible = False Then
                                If iFlag_Work_In_Wim_mode = 0 Then
                                    iFlag_Work_In_Wim_mode = 2
                                End If
                            End If
                        End If

                    Case Keys.V

                    Case Keys.Q '<<<<<<<<<<<<<CTRL Q
                        ' Ctrl+Q only raises the flag; nothing in this method clears it.
                        Flag_Do_SimDots = True
                End Select
            End If
        End If
#End Region

    End Sub


    Private Sub A2d_Weight_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' All key handling goes through Control_Key_I.
        Control_Key_I(e)
    End Sub
    ''' <summary>
    ''' The reply must start with R_command_number and read prefix, space, value, space, "OK". The
    ''' value starts at length + 1 and runs up to one character before "OK". For example, with "w31"
    ''' and "w31 30 OK", OK sits at 7 and the value is Substring(4, 2), "30". With the format "0.00"
    ''' that becomes "30.00".
    ''' </summary>
    Private Sub Write_LCIC_WIM(ByVal W_command As String, ByVal R_command_number As String, ByVal txtControl As System.Windows.Forms.Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        If Get_Response_From_LCIC(W_command, 25, sResponse) Then
            Dim sRespLen As Integer
            Dim ptrFirstSpace As Integer, length As Integer
            Dim Rcommand_number As String
            Dim sRespGetData As String
            sRespGetData = sResponse
            sRespLen = sResponse.Length
            Rcommand_number = R_command_number
            length = Rcommand_number.Length

            ' sResponse is cleared only when the exchange fails or the reply is shorter than the
            ' prefix. A reply with a different prefix is kept as it was received.
            If sRespLen >= length Then
                'is correct Response , response must look like w31 30 OK
                If sResponse.Substring(0, length) = Rcommand_number Then
                    ptrFirstSpace = sRespGetData.IndexOf("OK")

                    Dim s_1 As String
                    ' If "OK" appears right after the prefix, the text box is left unchanged. If
                    ' "OK" is missing, up to six more bytes are read from the port.
                    If ptrFirstSpace > length + 1 Then
                        s_1 = sRespGetData.Substring(length + 1, ptrFirstSpace - length - 2)
                        If IsNumeric2(s_1) Then
                            txtControl.Text = Convert.ToSingle(s_1).ToString(sResponseFormat)
                        Else
                            txtControl.Text = s_1
                        End If
                    Else
                        If ptrFirstSpace = -1 Then
                            m_CommPort.ReadCOM(6)
                            s_1 = m_CommPort.InputStreamString
                        End If
                    End If
                End If
            Else
                'Setup Default values
                sResponse = ""
            End If
        Else
            'Setup Default values
            sResponse = ""
        End If
    End Sub
    ''' <summary>
    ''' Reopens the port on m_LCICPort at the current baud rate, 8N1, with a 4096 buffer. It then
    ''' writes the command, waits XXX, and reads up to 16 bytes. The port is closed on every path,
    ''' so callers find it closed afterwards.
    ''' </summary>
    Private Function Do_High_Speed_LCIC_WIM_Command(ByVal CommandString As String, ByRef ResponseString As String) As Boolean
        Try
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Dim n_br As Long = 0
            Try
                m_CommPort.WriteCOM(CommandString)
                Delay(XXX)
                m_CommPort.ReadCOM(16)
                ResponseString = m_CommPort.InputStreamString
                ' A numeric reply is rewritten with three decimals; for example, "12.3456" becomes
                ' "12.346". True is returned even for an empty reply, and False only after an
                ' exception, which also clears ResponseString.
                If IsNumeric2(ResponseString) Then ResponseString = Convert.ToSingle(ResponseString).ToString("0.000")
                m_CommPort.Close()
                Return True
            Catch ex As Exception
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
    Private Sub txtEffectiveRate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEffectiveRate.TextChanged
        If Activated_form_Flag = False Then Exit Sub
    End Sub
    Private Sub MenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        ' Closing the form from the menu goes through the normal Close path.
        Me.Close()
    End Sub
    Private Sub MenuSetpoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Text = "hhh"
    End Sub

End Class

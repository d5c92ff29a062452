' Holds the serial-port, validation and weight-formatting helpers of a parameter form. Ports are
' opened on the shared m_CommPort at a chosen baud rate, probed by reading whatever arrives, and
' queried with short write-then-read exchanges. Edits are tracked by control colour: LightGray
' marks a value that differs from the stored one, and Yellow marks an invalid or defaulted value.
' The check functions scan the controls in Coll, filled by Create_Coll, for those colours and fill
' lblErrMessage. Weights become text by mapping a resolution index to a resolution string, a
' decimal count and a format, then rounding to the 1-, 2- or 5-step of that resolution.
Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Parameter index handed to Read_LCIC_WIM_TXTBOX by Read_RS_485_address to load the RS-485
    ''' address into txtRS485address.
    ''' </summary>
    Private Const cA_RS485_address As Integer = 301 'Index of As_Dev_RS485_address_Menu_M10 - /301/ RS-485 address D3 

    ''' <summary>
    ''' Advances both the selection-form bar and the splash-screen bar by add_x, clamping at Maximum
    ''' so Value never overflows. For example, Value 95, Maximum 100 and add_x 10 give 100. The
    ''' splash bar is also hidden once it reaches its end.
    ''' </summary>
    Private Sub Add_Step_Show_ProgrBar(ByVal add_x As Integer)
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

    ''' <summary>
    ''' Opens the port at 115200 baud, which also becomes iBaudRateCur (shown by the Ctrl+B
    ''' tooltip). After a read and a 30 ms pause, it treats any non-empty input as a sign that the
    ''' device is on that port. The text received is returned through FirstLCIC_WIM_response.
    ''' </summary>
    Public Function Listen_Comm_Port _
     (ByVal port As Integer, _
      ByRef FirstLCIC_WIM_response As String) As Boolean
        ' Purpose: read the first data from port

        Try
            m_LCICPort = port
            iBaudRateCur = 115200
            If OpenPort(port, iBaudRateCur) Then
                m_CommPort.Port = port
                ' Reads up to ci_MaxItemsLastGraph items so the buffer is emptied before the probe
                ' text is taken.
                m_CommPort.ReadCOM(ci_MaxItemsLastGraph) ' Drop all previous data . It speeds task
                Threading.Thread.Sleep(30)
                FirstLCIC_WIM_response = m_CommPort.InputStreamString

                If FirstLCIC_WIM_response <> "" Then
                    ' LCIC_WIM is on corresponding comm port
                    Listen_Comm_Port = True
                Else
                    ' LCIC_WIM is on NOT matched comm port
                    Listen_Comm_Port = False
                End If
            End If
        Catch ex As Exception
            ' A read timeout means the port is silent, so it is reported as no match and not as a
            ' failure.
            If ex.Message = "Read Error: Timeout error" Then
                Listen_Comm_Port = False
                Exit Function
            End If
        End Try
    End Function

    ''' <summary>
    ''' Always closes the current port first, so it can be called repeatedly to switch ports or baud
    ''' rates. Any exception from Close or Open yields False. Settings are 8 data bits, no parity, 1
    ''' stop bit and a 4096 buffer.
    ''' </summary>
    Public Function OpenPort(ByVal port As Integer, ByVal i_BaudRate As Integer) As Boolean
        Try
            m_CommPort.Close()
            m_CommPort.Port = port
            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                ' For non-COM port types, port is 1-based, so Serial_Number is indexed with port -
                ' 1.
                m_CommPort.SerialNumber = Serial_Number(port - 1) 'added to compile with VS2005
                m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            OpenPort = True
        Catch ex As Exception
            OpenPort = False
        End Try
    End Function


    Public Function ClosePort(ByVal port As Integer) As Boolean
        Try
            m_CommPort.Close()
            ClosePort = True
        Catch ex As Exception
            ClosePort = False
        End Try
    End Function


    Private Function GetRadioButtonActiveIndex() As Byte


    End Function


    ''' <summary>
    ''' Marks sender LightGray when the form value differs from the card value, otherwise restores
    ''' the default colour. Are_data_changed later counts the LightGray controls.
    ''' </summary>
    Private Sub RadioButtonChangedTest(ByVal sender As Object, _
                                    ByVal iStart_by_PC_only_Card_par As Integer, _
                                    ByRef iStart_by_PC_only_PC_par As Integer)
        ' Activated_form_Flag blocks recolouring while the form is being filled, so loading values
        ' does not look like user edits.
        If Activated_form_Flag = False Then
            Exit Sub
        End If
        If iStart_by_PC_only_PC_par <> iStart_by_PC_only_Card_par Then
            sender.Backcolor = Color.LightGray
        Else
            sender.backcolor = SystemColors.Control 'Default backcolor
        End If
    End Sub

    ''' <summary>
    ''' Converts the check box state to 0 or 1 in i_With_PC and compares it with txt_With_PC. A
    ''' difference greys the box and sets Data1_are_changed_Flag. Matching again restores the form
    ''' colour and clears the flag.
    ''' </summary>
    Private Sub ChkWithPC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkWithPC.Click
        If Activated_form_Flag = False Then
            Exit Sub
        End If
        If ChkWithPC.CheckState = Windows.Forms.CheckState.Checked Then
            i_With_PC = 1
        Else
            i_With_PC = 0
        End If
        If i_With_PC <> txt_With_PC Then
            sender.backcolor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            sender.backcolor = Me.BackColor
        End If
        ' Argument 0 lets Are_data_changed return True at once when an error message is pending.
        Are_data_changed(0) '0 without test Invalid_data
    End Sub

    Private Sub ChkStartsByReset__Click()
    End Sub

    Private Sub Set_Gr_CowParam()
    End Sub

    Private Sub Set_Gr_CW_WAM_Param()
    End Sub

    Private Sub Set_Gr_CW_Param()
        Set_Gr_WimParam()
    End Sub
    ''' <summary>
    ''' Only raises GrWim_Parameters_Flag; Set_Gr_CW_Param routes here too.
    ''' </summary>
    Private Sub Set_Gr_WimParam()
        GrWim_Parameters_Flag = True

    End Sub

    ''' <summary>
    ''' Finds the current culture's decimal separator by formatting 2.5. On a culture giving "2,5",
    ''' the early test fails and Substring(1, 1) returns ",".
    ''' </summary>
    Private Function Get_DecSymbol() As String
        Dim SinValue As Single = 2.5
        Dim strValue As String
        Dim strDecSymbol As String

        strValue = SinValue.ToString      ' Convert SingleValue to string.
        If strValue = "2.5" Then          ' If strValue is converted to "2.5", decimal symbol is "."
            strDecSymbol = "."
            Return strDecSymbol
        End If
        ' If strValue is converted to "2,5" or "2½5", other decimal symbol.
        ' The best is to take middle symbol from the result string.
        ' Just take element with index "1". Very small probability ,
        ' that is the string "2.5" (represents 2 and one-half Single value),
        ' that after converting to the desktop's regional settings will get
        ' small variety of numbers, for example "2 .,5"

        Get_DecSymbol = strValue.Substring(1, 1)
    End Function

    ''' <summary>
    ''' Serves as the form's KeyDown logic through FrmTORLATOS_KeyDown. Ctrl+letter toggles hidden
    ''' features, Escape closes the form, and Enter runs Do_OK and then moves focus or stops.
    ''' </summary>
    Private Sub Control_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Control Then

            If e.KeyCode = Keys.B Then
                ' Cursor_Xb/Cursor_Yb come from the GrPortName mouse handlers and are -1 after the
                ' mouse leaves, so Ctrl+B acts only while the pointer is over GrPortName.
                If Cursor_Xb >= 0 Then
                    If Cursor_Xb < GrPortName.Width Then
                        If Cursor_Yb >= 0 Then
                            If Cursor_Yb <= GrPortName.Height Then
                                ' Control_B alternates each press: when True the tooltip shows the
                                ' baud rate, when False it is cleared. The flag is flipped
                                ' afterwards.
                                If Control_B Then
                                    toolTip1.SetToolTip(GrPortName, "Baudrate =" & CStr(iBaudRateCur))
                                Else
                                    toolTip1.SetToolTip(GrPortName, "")
                                End If
                                Control_B = Not Control_B
                            End If
                        End If
                    End If
                End If
            Else

                Select Case e.KeyCode
                    Case Keys.S
                    Case Keys.I
                        btnSuspendResume.Visible = Not btnSuspendResume.Visible
                    Case Keys.G
                        G_Flag = True
                    Case Keys.T
                        TaskBarHideShow(True)
                    Case Keys.P
                        iG = 0
                    Case Keys.D
                    Case Keys.A
                End Select
            End If
        Else
            If e.Shift Then
                ' Do nothing
            Else
                Dim obj As Object
                Select Case e.KeyCode
                    Case Keys.Escape
                        Me.Close()
                    Case Keys.Enter
                        ' Do action synonymous to Click OK
                        Do_OK()
                        ' After Do_OK, Enter in one password box moves focus to the other. In any
                        ' other control it calls DoStop.
                        obj = sender.name
                        Select Case obj
                            Case txtNewPassWord.Name
                                Me.txtConfirmPassword.Focus()
                            Case txtConfirmPassword.Name
                                txtNewPassWord.Focus()
                            Case Else

                                DoStop()

                        End Select
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Forwards every KeyDown to Control_KeyUp, so the shortcuts fire on key press, not release.
    ''' </summary>
    Private Sub FrmTORLATOS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Call Control_KeyUp(sender, e)
    End Sub

    Private Sub GrPortName_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Cursor_Xb = e.X
        Cursor_Yb = e.Y
    End Sub

    ''' <summary>
    ''' -1 is outside the 0..Width/Height range that Ctrl+B checks, which switches the tooltip
    ''' toggle off.
    ''' </summary>
    Private Sub GrPortName_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Cursor_Xb = -1
        Cursor_Yb = -1
    End Sub

    ''' <summary>
    ''' Counts controls in Coll whose BackColor is Yellow and returns True if any were found. One
    ''' flagged control keeps its own message in lblErrMessage; several are replaced by a generic
    ''' out-of-range text.
    ''' </summary>
    Private Function Are_data_With_Yellow_BC() As Boolean
        '[1]  Global
        '       Performs test data in form FrmTORLATOS - tests BackColor = Yellow (Invalid value)
        '[2]  Input parameters
        '       Boolean = True  ' correct some_error :  Boolean = False error in background_color yellow
        '[3]  Output parameters
        '       No
        '[4]  Called procedures
        '       No
        '[5]  Calling procedures
        'Cmd_Click()
        Dim Ctrl As Control
        Dim i_count_Yellow_controls As Integer = 0

        Dim strLabel As String

        Dim str_TxtControl_Text As String

        strLabel = "" ' Could be used for local control

        ' txtRS485address is skipped in the loop, so its colour never produces an error.
        For Each Ctrl In Coll
            str_TxtControl_Text = Ctrl.Text
            If Ctrl.Name = "txtRS485address" Then   ' Added 04/08/2014
                Continue For                        ' RS485 address could have any value
            End If
            If Ctrl.BackColor.Equals(Color.Yellow) Then
                ' Writing a placeholder and then the saved text changes Text twice, raising
                ' TextChanged so that any handler on the control runs again with the original
                ' value.
                Ctrl.Text = "???"
                Ctrl.Text = str_TxtControl_Text
                i_count_Yellow_controls += 1
                ' strLabel picks up lblErrMessage.Text only when a yellow control exists. If the
                ' label is empty at that moment, the function still returns False.
                strLabel = lblErrMessage.Text
            End If
        Next
        If strLabel <> "" Then
            lblErrMessage.Visible = True
            If i_count_Yellow_controls = 1 Then
                lblErrMessage.Text = strLabel
            Else
                lblErrMessage.Text = "Value out of range (See corresponding tip)"
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Does the same check as Are_data_With_Yellow_BC, but re-applies the text of every control
    ''' before testing the colour. The colour tested is therefore the one left after the text is
    ''' re-evaluated.
    ''' </summary>
    Private Function Are_data_Invalid() As Boolean
        '[1]  Global
        '       Performs test data in form FrmTORLATOS - tests Invalid_data
        '[2]  Input parameters
        '       Boolean = True  ' correct some_error :  Boolean = False error in background_color yellow
        '[3]  Output parameters
        '       No
        '[4]  Called procedures
        '       No
        '[5]  Calling procedures
        'Cmd_Click()

        Dim Ctrl As Control
        Dim iInvalid_data_count As Integer
        Dim strLabel As String

        Dim str_TxtControl_Text As String

        iInvalid_data_count = 0
        strLabel = "" ' Could be used for local control


        For Each Ctrl In Coll
            str_TxtControl_Text = Ctrl.Text
            If Ctrl.Name = "txtRS485address" Then   ' Added 04/08/2014
                Continue For                        ' RS485 address could have any value
            End If
            Ctrl.Text = "???"
            Ctrl.Text = str_TxtControl_Text
            If Ctrl.BackColor.Equals(Color.Yellow) Then
                iInvalid_data_count += 1
                strLabel = lblErrMessage.Text
            End If
        Next
        If strLabel <> "" Then
            If iInvalid_data_count = 1 Then
                lblErrMessage.Text = strLabel
            Else
                lblErrMessage.Text = "Value out of range (See corresponding tip)"
            End If

            lblErrMessage.Visible = True
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns True when any control in Coll is LightGray, the colour used for values changed
    ''' against the card. When the form is hidden it exits with the default False, so calls during
    ''' initialisation report no change.
    ''' </summary>
    Private Function Are_data_changed(ByVal iType As Integer) As Boolean
        '[1]  Global
        '       Performs test data in form FrmTORLATOS
        '[2]  Input parameters
        '       Boolean = True  ' correct some_error :  Boolean = False error in background_color yellow
        '[3]  Output parameters
        '       No
        '[4]  Called procedures
        '       No
        '[5]  Calling procedures
        'Cmd_Click()

        Dim Data_are_changed_Flag As Boolean
        Dim Ctrl As Control
        If Me.Visible = False Then ' To avoid under init_time
            Exit Function
        End If
        ' With iType 0 and a pending message in lblErrMessage, it reports a change without
        ' scanning, so invalid input still counts as unsaved.
        If lblErrMessage.Text <> "" Then
            If iType = 0 Then
                Are_data_changed = True
                Exit Function ' Invalid data  test 
            End If
        End If
        Data_are_changed_Flag = False
        For Each Ctrl In Coll
            Dim strctrl_name As String
            Dim clrctrl_backcolor As Color
            strctrl_name = Ctrl.Name
            clrctrl_backcolor = Ctrl.BackColor
            If clrctrl_backcolor.Equals(Color.LightGray) Then
                Data_are_changed_Flag = True
            End If
        Next
        Are_data_changed = Data_are_changed_Flag
    End Function

    ''' <summary>
    ''' Rebuilds Coll from scratch. Every loop over Coll in this class (the colour checks, font
    ''' reset and enable toggle) sees only the controls added here.
    ''' </summary>
    Private Sub Create_Coll()
        Coll = New Collection

        Coll.Add(txtRS485address)
    End Sub
    ''' <summary>
    ''' Makes the error text blink with a period of 20 timer ticks. At Timer_counter Mod 20 = 0 it
    ''' turns red bold italic, and at the N_Flag_No phase it returns to black regular.
    ''' </summary>
    Private Sub ShowLBLErrorMessage(ByVal TxtlblErrorMsg As Control)

        If lblErrMessage.Text = "" Then
            Exit Sub
        End If

        ' "Invalid Data" and messages starting with "Value out of range" are left steady, without
        ' blinking.
        If lblErrMessage.Text = "Invalid Data" Then
            Exit Sub   ' shows this message before exit form
        End If
        If lblErrMessage.Text.IndexOf("Value out of range") = 0 Then
            Exit Sub                                                 ' This prevent blinking for this message
        End If

        Select Case Timer_counter Mod 20
            Case 0
                TxtlblErrorMsg.ForeColor = Color.Red
                TxtlblErrorMsg.Font = New Font("Arial", 8.25, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
            Case N_Flag_No
                TxtlblErrorMsg.ForeColor = Color.Black
                TxtlblErrorMsg.Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Checks that the high value exceeds the low value, or equals it when L_E is 1. Both texts
    ''' must parse as Single in the current culture, or Convert.ToSingle throws. For example, Hi 5
    ''' and Lo 5 with L_E 0 set lblErrMessage to "Hi = Lo" and return False. Hi 3 and Lo 5 give "Hi
    ''' &lt; Lo".
    ''' </summary>
    Private Function ValidationTest(ByVal txtHiContr As Control, _
                                    ByVal txtLoContr As Control, _
                                    ByVal LbLHiContr_Text As String, _
                                    ByVal LblLoContr_Text As String, _
                                    ByVal L_E As Integer) As Boolean
        '[1]  Global
        '       Performs test on numbers
        '[2]  Input parameters
        '       txtHiContr - TextBox
        '       txtLoContr - Textbox
        '       LbLHiContr_Text - HiName
        '       LblLoContr_Text - LoName
        '       L_E - 1 - L <= H
        '             0 - L < H
        '[3]  Output parameters
        '       No
        '[4]  Called procedures
        '       No
        '[5]  Calling procedures
        'cmd_Click()

        Dim sngTxtLoCont_Text As Single
        Dim sngTxtHiCont_Text As Single
        Dim strLoHigr As String


        sngTxtLoCont_Text = System.Convert.ToSingle(txtLoContr.Text)

        sngTxtHiCont_Text = System.Convert.ToSingle(txtHiContr.Text)

        If sngTxtHiCont_Text <= sngTxtLoCont_Text Then
            If sngTxtHiCont_Text = sngTxtLoCont_Text Then
                If L_E = 1 Then
                    Do_txt_enabled(True)
                    Return True
                End If
            End If

            Call Do_txt_enabled(False)

            If sngTxtHiCont_Text < sngTxtLoCont_Text Then
                strLoHigr = " < "
            Else
                strLoHigr = " = "
            End If
            lblErrMessage.Text = LbLHiContr_Text & strLoHigr & LblLoContr_Text
            lblErrMessage.Visible = True
            ' Keeps the failing pair in ErrorHiControl/ErrorLoControl and re-enables only those
            ' two boxes, after Do_txt_enabled(False) disabled the rest, so the user can correct
            ' them.
            ErrorHiControl = txtHiContr
            ErrorLoControl = txtLoContr
            txtHiContr.Enabled = True
            txtLoContr.Enabled = True
            Return False
        End If
        Return True ' Validation test is passed
    End Function
    Public Sub Do_BackColor4Options(ByVal ft As Boolean)


    End Sub

    ''' <summary>
    ''' Forces a default value and paints it red on yellow. The yellow is what
    ''' Are_data_With_Yellow_BC counts, so defaulted fields are reported until changed.
    ''' </summary>
    Private Sub Do_defaultValue(ByRef txtControl As Control, _
                                ByVal defaultValue As String)
        txtControl.Text = defaultValue
        txtControl.ForeColor = Color.Red
        txtControl.BackColor = Color.Yellow
        Is_Default_Value = True
        lblErrMessage.Text = "Red parameters are set by default."
    End Sub
    ''' <summary>
    ''' Runs the resolution pipeline in order. GetFinalResolution turns the index into a resolution
    ''' string, GetDecimals gives its decimal count, GetNewFormat strips trailing zeros into a
    ''' format and suffix, and GetFinalStrain rounds and formats the value.
    ''' </summary>
    Private Function Get_WeightInReosolutionFormat _
   (ByVal Strain As Single, _
    ByVal ResolutionIndex As Byte) As String


        Dim Final_Resolution As String

        GetFinalResolution(ResolutionIndex, Final_Resolution)

        Dim FinalDecimal As Byte
        Dim lastDigits As String
        Dim NewResolution As String
        Dim NewFormat As String
        Dim FinalStrain As String
        Dim StartDecimal As String

        StartDecimal = GetDecimals(ResolutionIndex)

        GetNewFormat(StartDecimal, Final_Resolution, _
        FinalDecimal, NewResolution, NewFormat, lastDigits)

        GetFinalStrain(Strain, StartDecimal, FinalDecimal, NewResolution, lastDigits, NewFormat, FinalStrain)

        Get_WeightInReosolutionFormat = FinalStrain

    End Function
    ''' <summary>
    ''' Rounds sngStrain to the step of strFinalResolution and formats it with NewFormat, then
    ''' appends lastDigits. Steps ending in 1 are formatted directly. Steps ending in 2 and 5 are
    ''' moved to the nearest multiple of that step.
    ''' </summary>
    Private Sub GetFinalStrain _
(ByVal sngStrain As Single, _
 ByVal StartDecimal As Byte, _
 ByVal FinalDecimal As Byte, _
 ByVal strFinalResolution As String, _
 ByVal lastDigits As String, _
 ByVal NewFormat As String, _
 ByRef strFinalStrain As String)


        Dim bytFinalDecimal As Byte
        bytFinalDecimal = FinalDecimal
        ' Decimal counts above 4 (indices 15 to 27) scale the value down by a power of ten and
        ' force the zero-decimal path.
        If StartDecimal > 4 Then
            Dim I As Byte
            I = StartDecimal - N_Flag_No
            bytFinalDecimal = 0
            sngStrain = sngStrain / (10 ^ I)
        End If


        Dim busInTemp As Byte
        Dim sngTemp As Single
        Dim Delta_ As Single
        Dim intTemp As Integer
        Dim lngTemp As Single
        Dim NewS As String
        Dim Ddd As String
        Dim iNewValue_U As Single
        Dim iNewValue_D As Single

        Select Case strFinalResolution
            Case "1", "0.1", "0.01", "0.001", "0.0001"
                strFinalStrain = Format$(sngStrain, NewFormat) & lastDigits
            ' Two-step rounding: after formatting, an odd last digit is moved half a step toward
            ' the raw value. For example, step 0.02 with format 0.00 turns 1.234 into "1.23"; 3 is
            ' odd and 1.23 < 1.234, so 0.01 is added, giving "1.24".
            Case "0.0002", "0.002", "0.02", "0.2", "2"
                '### ###.###             0.002 0.020 0.200 2.000
                NewS = Format$(sngStrain, NewFormat)
                sngTemp = NewS
                NewS = Right_VB7(NewS, 1)
                busInTemp = Asc(NewS) - 48
                If (busInTemp Mod 2 <> 0) Then
                    Ddd = Val(strFinalResolution) / 2 'Ddd - Delta_delta
                    If sngTemp < sngStrain Then
                        sngTemp = sngTemp + Ddd
                    Else
                        sngTemp = sngTemp - Ddd
                    End If
                End If
                strFinalStrain = Format$(sngTemp, NewFormat) & lastDigits
            Case "0.0005", "0.005", "0.05", "0.5", "5", "0.050", "0.500"
                ' Test "0.050", "0.500" is evident that resolution will be |__|__|__|__|01|__| -
                ' |__|_01 - 1,00 2,50 5,00
                ' |__|__|__|__|01|__|_01 - 1,00 2,50 5,00
                ' |__|__|__|__|__|__|1|__|__|__|__|__|__|__ - .0002,.002, .02, .2 , 2.0
                ' |__|__|__|__|_01|1|__|__|__|__|__|__|__|__ - .005, .05 , .5 , 5.0, 50.
                sngTemp = sngStrain
                ' Five-step rounding: lngTemp is the value cut down to a lower base, U and D are
                ' that base plus one or two steps, and the nearest candidate wins. For "0.05", "1"
                ' & "05" = 105, divided by 10 gives 10.5, which the Integer rounds to even as 10.
                ' Then 1.234 becomes base 1.2, with U 1.25 and D 1.3. Delta is 0.016, which is not
                ' above 0.034, so the result is "1.25".
                If bytFinalDecimal <> 0 Then
                    intTemp = "1" & Right_VB7(strFinalResolution, bytFinalDecimal)
                    intTemp = intTemp / 10
                    lngTemp = Int(sngTemp * intTemp) / intTemp
                Else    '',''0, 1,0.5,0.05,0.005,0.0005,0.00025,0.000125,.0000625,.00003125,.000015625,
                    '|__|__|__|01_|__|__________________________________________.0005 .00025 .000125
                    intTemp = 10 ^ (bytFinalDecimal + 1)
                    lngTemp = Int(sngTemp / intTemp) * intTemp
                End If
                iNewValue_U = lngTemp + Val(strFinalResolution)
                iNewValue_D = lngTemp + 2 * Val(strFinalResolution)
                Delta_ = iNewValue_U - sngTemp
                If Delta_ = 0 Then
                    sngStrain = iNewValue_U
                ElseIf Delta_ > 0 Then
                    ' iNewValue_D < sngTemp
                    If Delta_ > sngTemp - lngTemp Then
                        sngStrain = lngTemp
                    Else
                        sngStrain = iNewValue_U
                    End If

                Else ' Delta_ < 0
                    ' iNewValue_U > sngTemp
                    ' iNewValue_D - sngTemp > 0
                    ' Delta_ = iNewValue_D - sngTemp = -(sngTemp - iNewValue_D) 
                    If Math.Abs(Delta_) > iNewValue_D - sngTemp Then
                        sngStrain = iNewValue_D
                    Else
                        sngStrain = iNewValue_U
                    End If
                End If

                NewS = Format$(sngStrain, NewFormat)
                strFinalStrain = NewS & lastDigits
            Case Else
                ' Not foreseen
        End Select
        ' On the zero-decimal path, any result starting with "0" collapses to a bare "0".
        If bytFinalDecimal = 0 Then
            If Left_VB7(strFinalStrain, 1) = "0" Then
                strFinalStrain = "0"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Throws if i exceeds the string length, unlike Right_VB7, which returns "".
    ''' </summary>
    Private Function Left_VB7(ByVal s As String, ByVal i As Integer) As String
        Return s.Substring(0, i)
    End Function
    ''' <summary>
    ''' Maps a resolution index to its decimal count in groups of three. Indices 134 to 139 count as
    ''' 3. Indices 15 to 27 return 11 to 15, which callers treat as the above-4 case. An unknown
    ''' index shows a message and falls back to 4.
    ''' </summary>
    Private Function GetDecimals(ByVal indexResol As Byte) As Byte
        ' Purpose: defines decimal position after decoma ( or after comma) 
        ' Equivalent to Visual basic 6 code

        Dim iDecimals As Byte

        Select Case indexResol
            Case 0, 1, 2
                iDecimals = 4
            Case 3, 4, 5, _
            134, 135, 136, 137, 138, 139
                iDecimals = 3

            Case 6, 7, 8
                iDecimals = 2
            Case 9, 10, 11
                iDecimals = 1
            Case 12, 13, 14
                iDecimals = 0
            Case 15, 16, 17
                iDecimals = 11
            Case 18, 19, 20
                iDecimals = 12
            Case 21, 22, 23
                iDecimals = 13
            Case 24, 25, 26
                iDecimals = 14
            Case 27
                iDecimals = 15 ' 2 ^ 15 - 1
            Case Else
                MsgBox("Bad decimal Resolution Index" & CStr(indexResol))
                iDecimals = 4 ' minimum accuracy
                indexResol = 0
        End Select
        GetDecimals = iDecimals 'get_Decimals
    End Function
    ''' <summary>
    ''' Indices up to LastResolutionIndex read ResolutionCalib directly. Indices 134 to 136 reuse
    ''' entry index - 128 with one "0" appended, and 137 to 139 with "00", so 134 reads entry 6
    ''' followed by "0". Any other index shows a message and yields "1".
    ''' </summary>
    Private Sub GetFinalResolution(ByVal bytResolutionIndex As Byte, _
                ByRef strFinalResolution As String)
        ' Purpose: define text resolution in format "0.00001" from bytResolutionIndex

        ' Equivalent to Visual basic 6 code
        If bytResolutionIndex < 0 Then
            MsgBox("Index of Array <0"): Exit Sub
        End If
        ''  OIML RESOLUTION_N  ''
        If bytResolutionIndex <= LastResolutionIndex Then
            strFinalResolution = ResolutionCalib(bytResolutionIndex)

        Else
            If bytResolutionIndex >= 134 And bytResolutionIndex <= 139 Then
                If bytResolutionIndex <= 136 Then
                    strFinalResolution = ResolutionCalib(bytResolutionIndex - 128) & "0" ' example 0.5*10=5 
                Else
                    strFinalResolution = ResolutionCalib(bytResolutionIndex - 128) & "00" '  example 0.5*100=50
                End If
            Else
                MsgBox("Index of Array out of limits")
                ' Restore default maximum resolution index
                strFinalResolution = "1"
                Exit Sub
            End If
        End If

    End Sub
    ''' <summary>
    ''' For up to 4 decimals it moves trailing zeros of the resolution into lastDigits. "0.500"
    ''' becomes "0.5" with suffix "00" and two fewer decimals, and "0.050" becomes "0.05" with
    ''' suffix "0". The format is then "0." followed by FinalDecimal zeros, or "0" for a
    ''' single-character resolution.
    ''' </summary>
    Private Sub GetNewFormat(ByVal StartDecimal As Byte, _
           ByVal StartResolution As String, _
           ByRef FinalDecimal As Byte, _
           ByRef FinalResolution As String, _
           ByRef FinalFormat As String, _
           ByRef lastDigits As String)

        FinalDecimal = StartDecimal
        FinalResolution = StartResolution
        If StartDecimal <= 4 Then ' Resol (N) in form low power ( 1/1000, 1/10000)  never small than 1/1000 (| 0,001 for x-124,xx M)
            lastDigits = Right_VB7(StartResolution, 2)
            If lastDigits = "00" Then
                FinalResolution = Left_VB7(StartResolution, 3)
                FinalDecimal = StartDecimal - 2
            Else
                lastDigits = Right_VB7(StartResolution, 1)
                If lastDigits = "0" Then
                    FinalResolution = Left_VB7(StartResolution, Len(StartResolution) - 1)
                    FinalDecimal = StartDecimal - 1
                Else
                    lastDigits = ""
                End If
            End If
        Else
            ' Value like[_1N_] |_01_._ -> 0.N
            lastDigits = Right_VB7(StartResolution, StartDecimal - 10)
            FinalResolution = Left_VB7(StartResolution, 1)
            FinalDecimal = 0 ' one digit after comma is stored in EEPROM (like [_1_]= 0,01 M resolution)
        End If
        Dim strDecimalString As String

        If Len(FinalResolution) > 1 Then '_1.tn
            If Mid(FinalResolution, 2, 1) = "." Then
                strDecimalString = New String("0"c, FinalDecimal) '  FinalDecimal = n
                FinalFormat = "0." & strDecimalString
            End If
        Else
            ' _1 - 0,58 kg
            FinalFormat = "0"
        End If

    End Sub
    ''' <summary>
    ''' Returns the last i characters, or "" when i exceeds the length. Comparing with Nothing is
    ''' also True for an empty string in VB, so "" is returned for it too.
    ''' </summary>
    Private Function Right_VB7(ByVal sSS As String, ByVal i As Integer) As String
        Dim Length As Integer

        If sSS = Nothing Then
            Return ""
        End If

        Length = sSS.Length
        If Length >= i Then
            Return sSS.Substring(Length - i)
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Cancels closing when gWarningBeforeExit returns False. Otherwise it runs Do_End_Application,
    ''' which ends the whole application and not just this form.
    ''' </summary>
    Private Sub FrmLCIC_Closing(ByVal e As System.ComponentModel.CancelEventArgs)
        If gWarningBeforeExit(Me, "?") = False Then
            e.Cancel = True
            Exit Sub
        End If
        Call Do_End_Application()
    End Sub
    ''' <summary>
    ''' Sends the query string, waits 10 ms, reads up to 6 characters and returns the first four. A
    ''' reply shorter than four characters makes Substring throw, which goes to CommunicationTest
    ''' and returns "". When nothing is read, the function returns without setting a value.
    ''' </summary>
    Private Function Read_I_O_Status(ByVal I_O As String) As String
        '  ( "I1I" -  '0' - read status of ODISC OFF
        '    Send I/0 to LC-IC-WIM 
        ' _C1_ - switch ODISC OFF    Receive  I/0 from LC-IC-WIM
        '    Send /I1A -
        '    Receive from LC-IC-WIM /I1A OFF, OFF , ON 


        Dim m_Readed As Integer = 0
        Try

            m_CommPort.WriteCOM((I_O))    'Send Enquire
            Threading.Thread.Sleep(10) ' sleep 10 msec
            m_Readed = m_CommPort.ReadCOM(6)

            If m_Readed > 0 Then

                Dim s As String
                s = m_CommPort.InputStreamString()
                s = s.Substring(0, 4)
                Return s ' " ON " Or " OFF "
            End If
        Catch ex As Exception
            CommunicationTest(ex)
            Read_I_O_Status = ""
            Exit Function
        End Try
    End Function

    Private Function Get_ImsSwitch_Status() As String
        Dim s As String

        s = ""


    End Function

    ''' <summary>
    ''' Resets ErrorHiControl/ErrorLoControl to the LBLWork placeholder and gives every control in
    ''' Coll black text. The four named check boxes get Font_ChkmodeStartsByReSet, and all others
    ''' get Arial 8. A failure on one control is ignored, so the rest are still reset.
    ''' </summary>
    Private Sub Restore_Forecolor_4_textbox()
        If Me.Visible = False Then
            Exit Sub
        End If
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork
        Dim controlX As Control
        Dim exception1 As Exception

        For Each controlX In Coll
            Try
                controlX.ForeColor = Color.Black
                If controlX.Name = "ChkmodeStartsByReSet" Or controlX.Name = "ChkGetResultsimmediately" Or controlX.Name = "ChkRejecting" Or controlX.Name = "ChkZeroUponSensorIN" Then
                    controlX.Font = Font_ChkmodeStartsByReSet
                Else
                    controlX.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                End If
                Windows.Forms.Application.DoEvents()

            Catch exception1
            End Try
        Next

    End Sub
    ''' <summary>
    ''' Sets Enabled on every control in Coll and logs any per-control exception with sModule and
    ''' the method name instead of stopping the loop. DoEvents after each control lets the form
    ''' repaint during the pass.
    ''' </summary>
    Private Sub Do_Txt_Enable_coll(ByVal FT As Boolean)
        Dim strError_Message As String
        Dim test As String = "Do_Txt_Enable_coll"
        Dim sTemppp As String
        Dim str_TxtControl_Text As String
        strError_Message = ""

        If Me.Visible = False Then ' To avoid under init_time
            Exit Sub
        End If

        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork


        Dim controlX As Control
        Dim exception1 As Exception
        For Each controlX In Coll
            Try
                controlX.Enabled = FT
                sTemppp = lblErrMessage.Text
                str_TxtControl_Text = controlX.Text
                Windows.Forms.Application.DoEvents()
            Catch exception1
                strError_Message = exception1.Message
                Add_to_ErrorLogFileName(sModule & " " & test & " " & strError_Message)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' The two "0" arguments are passed to Read_LCIC_WIM_TXTBOX together with index 301 and the
    ''' target i_RS485_address.
    ''' </summary>
    Private Sub Read_RS_485_address()

        Read_LCIC_WIM_TXTBOX(cA_RS485_address, txtRS485address, i_RS485_address, "0", "0")
    End Sub


End Class
End Namespace

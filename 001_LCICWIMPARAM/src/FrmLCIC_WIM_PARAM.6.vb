' Handles the parameter form's serial link, its input-validation colour cues, its keyboard
' shortcuts, its close guard and its formatting of a reading to a resolution step.
' Listen_Comm_Port sets the baud rate and goes through OpenPort, which reuses the single
' m_CommPort for whichever port is picked. The controls gathered in Coll by Create_Coll are
' scanned for background colours: Yellow marks an out-of-range or default value, LightGray marks a
' value that differs from the stored one, and lblErrMessage carries the text shown to the user.
' Create_Coll must run before any scan. Formatting flows from Get_WeightInReosolutionFormat
' through GetFinalResolution, GetDecimals and GetNewFormat into GetFinalStrain.
Option Explicit On

Imports System.Threading

Imports JalveVex.Win.Widgets

Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form



#Region "Common part"

    ''' <summary>
    ''' Opens the port at 115200, reads up to ci_MaxItemsLastGraph items and waits 30 ms. It returns
    ''' True only when InputStreamString is non-empty, and hands that text back through
    ''' FirstLCIC_WIM_response. If OpenPort fails, or any exception is caught, control leaves the
    ''' Try without a Return, so the Boolean default False comes back.
    ''' </summary>
    Function Listen_Comm_Port(ByVal port As Integer, ByRef FirstLCIC_WIM_response As String) As Boolean
        Try
            m_LCICPort = port

            ' Stored in a field so the Ctrl+B tooltip in Control_KeyUp can show the rate in use.
            iBaudRateCur = 115200
            If OpenPort(port, iBaudRateCur) Then
                With m_CommPort
                    .Port = port
                    m_CommPort.ReadCOM(ci_MaxItemsLastGraph)
                    Thread.Sleep(30)
                    FirstLCIC_WIM_response = m_CommPort.InputStreamString
                    If FirstLCIC_WIM_response <> "" Then
                        Return True
                    Else
                        Return False
                    End If
                End With
            End If
        Catch ex As Exception
            ' Only this exact message is tested; any other exception also ends the function with
            ' the default False.
            If ex.Message = "Read Error: Timeout error" Then
                Return False
            End If
        End Try

    End Function

    ''' <summary>
    ''' Closes first so one m_CommPort instance can be reopened on any port. "COM" ports open
    ''' directly. Other port types first take their serial number from Serial_Number at port - 1, so
    ''' port 1 reads entry 0. Both paths use 8 data bits, no parity, 1 stop bit and 4096 as the last
    ''' argument. Any exception yields False.
    ''' </summary>
    Function OpenPort(ByVal port As Integer, ByVal i_BaudRate As Integer) As Boolean
        Try
            m_CommPort.Close()
            m_CommPort.Port = port
            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                m_CommPort.SerialNumber = Serial_Number(port - 1)
                m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The port argument is not used; the one shared m_CommPort is closed whatever number is
    ''' passed.
    ''' </summary>
    Function ClosePort(ByVal port As Integer) As Boolean
        Try
            m_CommPort.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

    Private Function GetRadioButtonActiveIndex() As Byte

    End Function

    ''' <summary>
    ''' Greys the sender when the PC-side value differs from the card-side value; LightGray is the
    ''' colour Are_data_changed counts as a pending change.
    ''' </summary>
    Private Sub RadioButtonChangedTest(ByVal sender As Object, ByVal iStart_by_PC_only_Card_par As Integer, ByRef iStart_by_PC_only_PC_par As Integer)
        ' Changes are ignored until Activated_form_Flag is set, so values loaded while the form
        ' starts up are not marked as edits.
        If Activated_form_Flag = False Then Exit Sub

        If (iStart_by_PC_only_PC_par <> iStart_by_PC_only_Card_par) Then
            sender.Backcolor = Color.LightGray
        Else
            sender.backcolor = System.Drawing.SystemColors.Control
        End If

    End Sub


#Region "Header"


#End Region


#Region " CheckBoxes - Yes / No "

#Region " ChkmodeStartsByReSet_checked changed "
    ''' <summary>
    ''' Maps the check box to 0 or 1 and compares it with txt_With_PC. For example, with txt_With_PC
    ''' = 1, unchecking gives 0, so the box turns LightGray and Data1_are_changed_Flag is set;
    ''' checking it again gives 1 and restores the form colour.
    ''' </summary>
    Private Sub ChkWithPC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkWithPC.Click
        If Activated_form_Flag = False Then Exit Sub

        If (ChkWithPC.CheckState = CheckState.Checked) Then
            i_With_PC = 1
        Else
            i_With_PC = 0
        End If
        If (i_With_PC <> txt_With_PC) Then
            sender.backcolor = System.Drawing.Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            sender.backcolor = Me.BackColor
        End If
        ' The Boolean result of Are_data_changed is discarded here.
        Are_data_changed(0)
    End Sub

    Private Sub ChkStartsByReset__Click()

    End Sub

#End Region

#End Region

    Private Sub Set_Gr_CowParam()
    End Sub

    Private Sub Set_Gr_CW_WAM_Param()

    End Sub

    ''' <summary>
    ''' Delegates to Set_Gr_WimParam, whose only effect is setting GrWim_Parameters_Flag.
    ''' </summary>
    Private Sub Set_Gr_CW_Param()
        Set_Gr_WimParam()
    End Sub

    Private Sub Set_Gr_WimParam()
        GrWim_Parameters_Flag = True

    End Sub

    ''' <summary>
    ''' Detects the culture's decimal separator by converting 2.5 to text. "2.5" gives ".";
    ''' otherwise the character at index 1 is taken, so "2,5" gives ",".
    ''' </summary>
    Private Function Get_DecSymbol() As String
        Dim sDec As Single = 2.5
        Dim st As String

        st = sDec.ToString
        If st = "2.5" Then
            Get_DecSymbol = "."
        Else
            Get_DecSymbol = st.Substring(1, 1)
        End If

    End Function

    Private Sub Control_KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim k As System.Windows.Forms.Keys = e.KeyCode
        If (e.Control = True) Then
            If (e.KeyCode = Keys.B) Then
                ' Cursor_Xb and Cursor_Yb come from the GrPortName mouse handlers. X must be below
                ' Width, while Y may equal Height.
                If 0 <= Cursor_Xb Then
                    If Cursor_Xb < GrPortName.Width Then
                        If 0 <= Cursor_Yb Then
                            If Cursor_Yb <= GrPortName.Height Then

                                If (Control_B = True) Then
                                    toolTip1.SetToolTip(GrPortName, "Baudrate =" & iBaudRateCur)
                                Else
                                    toolTip1.SetToolTip(GrPortName, "")
                                End If
                                ' Flipped after use, so successive Ctrl+B presses alternate
                                ' between showing the baud rate and clearing the tooltip.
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
                        Call TaskBarHideShow(True)
                    Case Keys.P
                        iG = 0
                    Case Keys.D
                    Case Keys.A
                        ' The address group can be toggled only while btnCancel is disabled.
                        If Not btnCancel.Enabled Then
                            GrMiniMaxAddresses.Visible = Not GrMiniMaxAddresses.Visible
                        End If
                End Select
            End If
            If (e.Shift And True) = True Then

            End If

        End If
    End Sub

    Private Sub FrmTORLATOS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Call Control_KeyUp(e)
    End Sub

    ''' <summary>
    ''' e.X and e.Y are relative to the control raising the event; they feed the Ctrl+B bounds
    ''' check.
    ''' </summary>
    Private Sub GrPortName_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Cursor_Xb = e.X : Cursor_Yb = e.Y
    End Sub

    Private Sub GrPortName_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Setting -1 puts the point outside the bounds check, so Ctrl+B has no effect once the
        ' mouse has left.
        Cursor_Xb = -1 : Cursor_Yb = -1
    End Sub

    ''' <summary>
    ''' Counts Yellow controls in Coll other than txtRS485address. Each one's text is rewritten to
    ''' "???" and then back, so its TextChanged handler fires again on the original value.
    ''' lblErrMessage is read after each rewrite. The result depends on that label being non-empty,
    ''' not on the count alone.
    ''' </summary>
    Private Function Are_data_With_Yellow_BC() As Boolean
        Dim Ctl As Control
        Dim sError_Message As String
        Dim iCount As Integer
        iCount = 0
        sError_Message = ""
        For Each Ctl In Coll
            Dim s As String
            Dim C As Color
            Dim L As ComboBox
            s = CStr(Ctl.Text())
            If Ctl.Name = "txtRS485address" Then
            ElseIf (Ctl.BackColor.Equals(System.Drawing.Color.Yellow)) Then
                Ctl.Text = "???"
                Ctl.Text = s
                iCount = iCount + 1
                sError_Message = lblErrMessage.Text

            End If
        Next Ctl
        If sError_Message <> "" Then
            lblErrMessage.Visible = True
            ' One flagged control keeps its own message; two or more get the generic range
            ' message.
            If iCount = 1 Then
                lblErrMessage.Text = sError_Message
            Else
                lblErrMessage.Text = "Value out of range (See corresponding tip)"
            End If
            Are_data_With_Yellow_BC = True
        Else
            Are_data_With_Yellow_BC = False
        End If

    End Function

    ''' <summary>
    ''' Like Are_data_With_Yellow_BC, but every control except txtRS485address is rewritten before
    ''' its colour is read. Each control is therefore re-validated, and a colour changed by its
    ''' handler is taken into account.
    ''' </summary>
    Private Function Are_data_Invalid() As Boolean
        Dim Ctl As Control
        Dim sError_Message As String
        Dim iCount As Integer
        iCount = 0
        sError_Message = ""
        For Each Ctl In Coll
            Dim s As String
            Dim C As Color
            s = CStr(Ctl.Text())

            If Ctl.Name = "txtRS485address" Then
            Else
                Ctl.Text = "???"
                Ctl.Text = s
                ' Read after the rewrite so the colour reflects the re-run handler, not the state
                ' before it.
                C = Ctl.BackColor
                If C.Equals(Color.Yellow) Then
                    iCount = iCount + 1
                    sError_Message = lblErrMessage.Text

                End If


            End If

        Next Ctl
        If sError_Message <> "" Then
            If iCount = 1 Then
                lblErrMessage.Text = sError_Message
            Else
                lblErrMessage.Text = "Value out of range (See corresponding tip)"
            End If
            lblErrMessage.Visible = True

            Are_data_Invalid = True
        Else
            Are_data_Invalid = False
        End If

    End Function

    ''' <summary>
    ''' Returns nothing while the form is hidden. Past that check it returns True when a field is
    ''' light gray. With iType 0, a non-empty error label returns True before the loop runs.
    ''' </summary>
    Private Function Are_data_changed(ByVal iType As Integer) As Boolean
        Dim bExistATx_Box_withLightGrayColor As Boolean
        ' Exit Function here leaves the Boolean default False.
        If Me.Visible = False Then Exit Function
        If iType = 0 Then
            If Me.lblErrMessage.Text <> "" Then
                Return True
            End If
        End If

        Dim Ctl As Control
        bExistATx_Box_withLightGrayColor = False
        ' Unlike the Yellow scans, this loop excludes no control, so txtRS485address counts too.
        For Each Ctl In Coll
            Dim s As String
            Dim C As Color
            Dim L As ComboBox
            s = Ctl.Name
            C = Ctl.BackColor
            If C.Equals(Color.LightGray) Then
                bExistATx_Box_withLightGrayColor = True
            End If

        Next Ctl

        Are_data_changed = bExistATx_Box_withLightGrayColor

    End Function
    ''' <summary>
    ''' Builds a new Collection on each call, discarding what an earlier one held. Every scan and
    ''' enable loop in this class iterates Coll.
    ''' </summary>
    Private Sub Create_Coll()
        Coll = New Collection()
        Coll.Add(txtRS485address)

    End Sub

    ''' <summary>
    ''' Makes the error label blink on Timer_counter ticks. It stops early for an empty label,
    ''' "Invalid Data" or text starting with "Value out of range" (IndexOf = 0 means a prefix).
    ''' Every 20th tick turns the label red and bold italic. On other ticks where Timer_counter Mod
    ''' N_Flag_No is 0, it goes back to black regular. The 20-tick test comes first, so a tick
    ''' divisible by both stays red.
    ''' </summary>
    Private Sub ShowLBLErrorMessage(ByVal TxtlblErrorMsg As System.Windows.Forms.Control)
        If lblErrMessage.Text = "" Then
            Exit Sub
        ElseIf lblErrMessage.Text = "Invalid Data" Then
            Exit Sub
        ElseIf (lblErrMessage.Text.IndexOf("Value out of range") = 0) Then
            Exit Sub
        ElseIf ((Timer_counter Mod 20) = 0) Then
            TxtlblErrorMsg.ForeColor = System.Drawing.Color.Red

            TxtlblErrorMsg.Font = New System.Drawing.Font("Arial", 8.25!, CType(System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic, System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Else

            If ((Timer_counter Mod N_Flag_No) = 0) Then
                TxtlblErrorMsg.ForeColor = System.Drawing.Color.Black
                TxtlblErrorMsg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

            End If

        End If

    End Sub
    ''' <summary>
    ''' Compares two numeric boxes with Convert.ToSingle, which follows the current culture. hi &gt;
    ''' lo passes. hi = lo passes only when L_E is 1. hi &lt; lo, or equality with any other L_E,
    ''' writes e.g. "High &lt; Low" from the two label texts. It then calls Do_txt_enabled(False),
    ''' enables just the two boxes so they can be corrected, and records them in ErrorHiControl and
    ''' ErrorLoControl.
    ''' </summary>
    Private Function ValidationTest(ByVal txtHiContr As System.Windows.Forms.Control, ByVal txtLoContr As System.Windows.Forms.Control, ByVal LbLHiContr_Text As String, ByVal LblLoContr_Text As String, ByVal L_E As Integer) As Boolean

        Dim lo As Single = Convert.ToSingle(txtLoContr.Text)
        Dim hi As Single = Convert.ToSingle(txtHiContr.Text)

        If hi <= lo Then
            ' Inside hi <= lo, hi <> lo means hi is strictly below lo.
            If hi <> lo Then
                Do_txt_enabled(False)
                Dim sMessage As String
                If hi < lo Then
                    sMessage = " < "
                Else
                    sMessage = " = "
                End If
                lblErrMessage.Text = LbLHiContr_Text & sMessage & LblLoContr_Text
                lblErrMessage.Visible = True

                ErrorHiControl = txtHiContr
                ErrorLoControl = txtLoContr

                txtHiContr.Enabled = True
                txtLoContr.Enabled = True

                Return False
            ElseIf L_E = 1 Then

                Do_txt_enabled(True)
                Return True
            Else
                Do_txt_enabled(False)

                Dim sMessage As String
                If hi < lo Then
                    sMessage = " < "
                Else
                    sMessage = " = "
                End If
                lblErrMessage.Text = LbLHiContr_Text & sMessage & LblLoContr_Text
                lblErrMessage.Visible = True

                ErrorHiControl = txtHiContr
                ErrorLoControl = txtLoContr

                txtHiContr.Enabled = True
                txtLoContr.Enabled = True

                Return False
            End If
        Else
            Return True
        End If

    End Function

    Public Sub Do_BackColor4Options(ByVal ft As Boolean)

    End Sub


    ''' <summary>
    ''' Writes the default in red on Yellow, so the Yellow scans count this control. It also sets
    ''' Is_Default_Value and the explanatory label text.
    ''' </summary>
    Private Sub Do_defaultValue(ByRef txtControl As System.Windows.Forms.Control, ByVal defaultValue As String)
        txtControl.Text = defaultValue
        txtControl.ForeColor = System.Drawing.Color.Red
        txtControl.BackColor = System.Drawing.Color.Yellow

        Is_Default_Value = True
        lblErrMessage.Text = "Red parameters are set by default."

    End Sub
    ''' <summary>
    ''' Formats a reading to the resolution of ResolutionIndex. For example, a resolution of "0.020"
    ''' with 3 decimals becomes step "0.02", format "0.00" and trailing digit "0" in GetNewFormat.
    ''' In GetFinalStrain, 1.234 then formats to "1.23", whose odd last digit is moved half a step
    ''' toward 1.234, giving "1.24" and the result "1.240".
    ''' </summary>
    Private Function Get_WeightInReosolutionFormat(ByVal Strain As Single, ByVal ResolutionIndex As Byte) As String
        Dim StartDecimal As String
        Dim StartResolution As String

        Call GetFinalResolution(ResolutionIndex, StartResolution)

        Dim FinalDecimal As Byte
        Dim FinalResolution As String
        Dim FinalFormat As String
        Dim lastDigits As String

        StartDecimal = GetDecimals(ResolutionIndex)
        Call GetNewFormat(StartDecimal, StartResolution, FinalDecimal, FinalResolution, FinalFormat, lastDigits)
        Dim strFinalStrain As String
        Call GetFinalStrain(Strain, StartDecimal, FinalDecimal, FinalResolution, lastDigits, FinalFormat, strFinalStrain)
        Get_WeightInReosolutionFormat = strFinalStrain

    End Function
    Private Sub GetFinalStrain(ByVal sngStrain As Single, ByVal StartDecimal As Byte, ByVal FinalDecimal As Byte, ByVal strFinalResolution As String, ByVal lastDigits As String, ByVal NewFormat As String, ByRef strFinalStrain As String)
        Dim sngDecimal As Single
        Dim intResolutionDecimal As Byte
        Dim i As Integer
        Dim sngStrainlast As Single
        Dim sngStrainNext As Single

        Dim sngStrainDec As Single
        Dim sngStrainDecLast As Single
        Dim sngStrainDecNext As Single
        Dim sngMarginStart As Single
        Dim sngMarginEnd As Single


        Dim tempStrain As String
        Dim LastDigits2 As Byte

        Dim bytFinalDecimal As Byte

        bytFinalDecimal = FinalDecimal
        ' Decimal counts above 4 come from indices 15 to 27. The reading is then divided by
        ' 10^(StartDecimal - N_Flag_No) and formatted with no decimals.
        If StartDecimal <= 4 Then
        Else
            LastDigits2 = CByte(StartDecimal - N_Flag_No)
            bytFinalDecimal = 0
            sngStrain = sngStrain / (10 ^ LastDigits2)

        End If
        Select Case strFinalResolution
            ' Power-of-ten steps need no snapping: plain formatting, with the stripped trailing
            ' zeros appended.
            Case "1", "0.1", "0.01", "0.001", "0.0001"
                strFinalStrain = Format(sngStrain, NewFormat) & lastDigits
            ' For steps of 2, the value is rounded by Format; an odd last digit is then moved half
            ' a step, up or down toward the unrounded value, so the digit becomes even.
            Case "0.0002", "0.002", "0.02", "0.2", "2"

                tempStrain = Format(sngStrain, NewFormat)
                sngStrainDec = CSng(tempStrain)

                tempStrain = Right_VB7(tempStrain, 1)
                ' Subtracting 48 from the character code turns the last digit character into its
                ' numeric value.
                intResolutionDecimal = CByte(Asc(tempStrain) - 48)

                If (intResolutionDecimal Mod 2) <> 0 Then
                    Dim strResolDividedBy2 As String
                    strResolDividedBy2 = CStr(Val(strFinalResolution) / 2)
                    If sngStrainDec < sngStrain Then

                        sngStrainDec = sngStrainDec + CDbl(strResolDividedBy2)
                    Else
                        sngStrainDec = sngStrainDec - CDbl(strResolDividedBy2)
                    End If

                End If
                strFinalStrain = Format(sngStrainDec, NewFormat) & lastDigits
            ' Steps of 5 snap to the nearer of the step below (last) and the one above (next),
            ' with ties going to next. For example, with step "0.5", i becomes 2. A reading of 3.3
            ' gives last 3.0 and next 3.5. The gap to next (0.2) is not larger than the gap to
            ' last (0.3), so the result is "3.5".
            Case "0.0005", "0.005", "0.05", "0.5", "5", "0.050", "0.500"
                sngStrainDec = sngStrain

                If bytFinalDecimal <> 0 Then
                    ' i is an Integer, so the Double quotient is rounded on assignment; "0.5"
                    ' gives 1.5, which becomes 2.
                    i = CDbl("1" & Right_VB7(strFinalResolution, bytFinalDecimal)) / 10

                    sngStrainDecLast = Int(sngStrainDec * i) / i

                Else
                    ' With no decimals, i is always 10. A step of "5" and a reading of 23 give
                    ' last 20 and next 25, and the result is 25.
                    i = 10 ^ (bytFinalDecimal + 1)
                    sngStrainDecLast = Int(sngStrainDec / i) * i

                End If

                sngStrainDecNext = CSng(sngStrainDecLast + Val(strFinalResolution))

                sngMarginStart = CSng(sngStrainDecLast + 2 * Val(strFinalResolution))
                sngMarginEnd = sngMarginStart

                sngStrainDec = sngStrain


                sngStrainlast = sngStrainDecNext - sngStrainDec

                If sngStrainlast = 0 Then
                    sngStrainDec = sngStrainDecNext
                ElseIf sngStrainlast > 0 Then
                    If sngStrainlast > (sngStrainDec - sngStrainDecLast) Then
                        sngStrainDec = sngStrainDecLast
                    Else
                        sngStrainDec = sngStrainDecNext
                    End If
                Else
                    ' A reading beyond next is compared with last plus two steps (sngMarginEnd)
                    ' and lands on that or on next.
                    If Math.Abs(sngStrainlast) > (sngMarginEnd - sngStrainDec) Then
                        sngStrainDec = sngMarginEnd
                    Else
                        sngStrainDec = sngStrainDecNext
                    End If
                End If


                tempStrain = Format(sngStrainDec, NewFormat)

                strFinalStrain = tempStrain & lastDigits

            Case Else

        End Select

        ' With zero decimals, any result starting with "0" collapses to "0", dropping appended
        ' digits such as "00".
        If bytFinalDecimal = 0 Then
            If Left_VB7(strFinalStrain, 1) = "0" Then

                strFinalStrain = "0"

            End If
        End If

    End Sub

    ''' <summary>
    ''' Substring throws when i exceeds the length, unlike Right_VB7, which returns "".
    ''' </summary>
    Private Function Left_VB7(ByVal s As String, ByVal i As Int32) As String
        Return s.Substring(0, i)
    End Function
    ''' <summary>
    ''' Maps indices in groups of three to a decimal count. Indices 134 to 139 also give 3, and 15
    ''' to 27 give 11 to 15, which send the later steps into the scaled branches. An unknown index
    ''' shows a message and returns 4; resetting indexResol changes only the local ByVal copy.
    ''' </summary>
    Private Function GetDecimals(ByVal indexResol As Byte) As Byte

        Select Case indexResol
            Case 0, 1, 2
                GetDecimals = 4
            Case 3, 4, 5, 134, 135, 136, 137, 138, 139
                GetDecimals = 3
            Case 6, 7, 8
                GetDecimals = 2
            Case 9, 10, 11
                GetDecimals = 1
            Case 12, 13, 14
                GetDecimals = 0
            Case 15, 16, 17
                GetDecimals = 11
            Case 18, 19, 20
                GetDecimals = 12
            Case 21, 22, 23
                GetDecimals = 13
            Case 24, 25, 26
                GetDecimals = 14
            Case 27
                GetDecimals = 15
            Case Else
                MsgBox("Bad decimal Resolution Index" & indexResol)
                GetDecimals = 4
                indexResol = 0
        End Select

    End Function
    ''' <summary>
    ''' Indices up to LastResolutionIndex read ResolutionCalib directly. Above that, 134 to 136 read
    ''' entry index - 128 with "0" appended, so 134 becomes ResolutionCalib(6) &amp; "0", and 137 to
    ''' 139 append "00". Any other index shows a message and yields "1".
    ''' </summary>
    Private Sub GetFinalResolution(ByVal bytResolutionIndex As Byte, ByRef strFinalResolution As String)

        If bytResolutionIndex < 0 Then
            MsgBox("Index of Array <0")
        ElseIf bytResolutionIndex <= LastResolutionIndex Then
            strFinalResolution = ResolutionCalib(bytResolutionIndex)

        ElseIf bytResolutionIndex >= 134 And bytResolutionIndex <= 139 Then
            If bytResolutionIndex <= 136 Then
                strFinalResolution = ResolutionCalib(bytResolutionIndex - 128) & "0"
            Else
                strFinalResolution = ResolutionCalib(bytResolutionIndex - 128) & "00"
            End If
        Else
            MsgBox("Index of Array out of limits")
            strFinalResolution = "1"
        End If

    End Sub
    ''' <summary>
    ''' For up to 4 decimals, trailing zeros of the resolution move into lastDigits and the decimal
    ''' count drops by the same amount. For example, "0.500" with 3 decimals gives "0.5", 1 decimal,
    ''' "00" and format "0.0". FinalFormat is "0." plus FinalDecimal zeros when the second character
    ''' is "." and "0" for a one-character step. For any other string it is not assigned here.
    ''' </summary>
    Private Sub GetNewFormat(ByVal StartDecimal As Byte, ByVal StartResolution As String, ByRef FinalDecimal As Byte, ByRef FinalResolution As String, ByRef FinalFormat As String, ByRef lastDigits As String)
        Dim strPart As String
        Dim strIntermedate As String
        Dim strFinalStrain As String
        Dim iREsolutionLength As Int32
        FinalDecimal = StartDecimal
        FinalResolution = StartResolution

        If StartDecimal <= 4 Then
            lastDigits = Right_VB7(StartResolution, 2)
            If lastDigits = "00" Then

                ' Keeps a fixed three characters, which matches steps shaped like "0.x" followed
                ' by the two stripped zeros.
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

            ' Larger decimal counts keep the rightmost StartDecimal - N_Flag_No characters as
            ' suffix, and only the first character as the step.
            lastDigits = Right_VB7(StartResolution, StartDecimal - N_Flag_No)

            FinalResolution = Left_VB7(StartResolution, 1)
            FinalDecimal = 0
        End If

        iREsolutionLength = Len(FinalResolution)
        If iREsolutionLength > 1 Then

            If Mid(FinalResolution, 2, 1) = "." Then
                Dim zeros As String
                zeros = New String("0"c, CInt(FinalDecimal))
                FinalFormat = "0." & zeros

            End If
        Else
            FinalFormat = "0"
        End If

    End Sub
    ''' <summary>
    ''' Nothing or "" returns ""; in VB an empty string equals Nothing. A count longer than the
    ''' string also returns "" instead of throwing.
    ''' </summary>
    Private Function Right_VB7(ByVal sSS As String, ByVal i As Int32) As String
        Dim lLength As Int32
        If sSS = Nothing Then
            Right_VB7 = ""
        Else

            lLength = sSS.Length
            If lLength >= i Then
                Right_VB7 = sSS.Substring(lLength - i)
            Else
                Right_VB7 = ""
            End If
        End If
    End Function

#Region " Closing Event "

    ''' <summary>
    ''' Close checks run in order. First, closing is refused with a message while a download is in
    ''' progress: the status is shown, download is disabled and progress is non-zero. Next,
    ''' gWarningBeforeExit must approve. Then, while btnCancel is enabled, the close is turned into
    ''' a cancel request through Flag_Cancel and User_wants_to_Terminate_The_Process. A download
    ''' with zero progress still blocks silently. Only after all of these are the port closed and
    ''' Do_End_Application called.
    ''' </summary>
    Private Sub FrmLCIC_Closing(ByVal e As System.ComponentModel.CancelEventArgs)
        If LbLWrireVerifyStatus.Visible = True Then
            If BtnDownloadParameters.Enabled = False Then
                If ProgressBar1.Value <> 0 Then
                    e.Cancel = True

                    MessageBox.Show("You can't exit the program during download", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            End If
        End If

        If gWarningBeforeExit(Me, "?") = False Then
            e.Cancel = True
            Return
        End If

        If btnCancel.Enabled = True Then
            e.Cancel = True
            ' Disabling btnCancel means a second close attempt passes this check.
            btnCancel.Enabled = False
            Flag_Cancel = True

            User_wants_to_Terminate_The_Process = True
            Return
        End If
        If LbLWrireVerifyStatus.Visible = True Then
            If BtnDownloadParameters.Enabled = False Then
                e.Cancel = True
                Return
            End If
        End If

        m_CommPort.Close()

        Call Do_End_Application()

    End Sub

#End Region

    ''' <summary>
    ''' Writes the request, waits 10 ms, reads up to 6 bytes and returns the first 4 characters. A
    ''' reply shorter than 4 makes Substring throw, which goes to CommunicationTest and returns "".
    ''' When no bytes arrive, the function ends without a Return and yields Nothing.
    ''' </summary>
    Private Function Read_I_O_Status(ByVal I_O As String) As String
        Dim iBytesRead As Integer
        iBytesRead = 0
        Try

            m_CommPort.WriteCOM(I_O)
            System.Threading.Thread.Sleep(10)
            iBytesRead = m_CommPort.ReadCOM(6)
            If iBytesRead > 0 Then
                Dim sStr As String = m_CommPort.InputStreamString
                sStr = sStr.Substring(0, 4)
                Return sStr
            End If
        Catch ex As Exception
            CommunicationTest(ex)
            Return ""
        End Try

    End Function

    Private Function Get_ImsSwitch_Status() As String

        Dim iBytesRead As Integer
        iBytesRead = 0
        Dim sError_Message As String
        sError_Message = ""

    End Function
    Private Sub Restore_Forecolor_4_textbox()
        If Me.Visible = False Then Exit Sub
        ' Points both error-control fields at LBLWork, replacing the pair that ValidationTest
        ' recorded.
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork

        For Each Ctl As Control In Coll
            Try

                Ctl.ForeColor = System.Drawing.Color.Black

                ' These four named check boxes get Font_ChkmodeStartsByReSet; every other control
                ' gets 8-point Arial regular.
                If Ctl.Name = "ChkmodeStartsByReSet" Or Ctl.Name = "ChkGetResultsimmediately" Or Ctl.Name = "ChkRejecting" Or Ctl.Name = "ChkZeroUponSensorIN" Then
                    Ctl.Font = Font_ChkmodeStartsByReSet

                Else
                    Ctl.Font = New System.Drawing.Font("Arial", 8.0!, CType(System.Drawing.FontStyle.Regular, System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                End If

                ' DoEvents lets the form repaint between controls, and a failure on one control is
                ' ignored so the loop goes on.
                Application.DoEvents()
            Catch ex As Exception

            End Try
        Next Ctl
    End Sub
    ''' <summary>
    ''' Enables or disables every control in Coll. A failure is written to the error log with
    ''' sModule and this procedure name, and the loop carries on with the next control.
    ''' </summary>
    Private Sub Do_Txt_Enable_coll(ByVal FT As Boolean)
        Dim ERR As String
        Dim sProcedure As String
        sProcedure = "Do_Txt_Enable_coll"
        ERR = ""

        If Me.Visible = False Then Exit Sub
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork
        For Each Ctl As Control In Coll
            Try


                Ctl.Enabled = FT
                Dim s As String = lblErrMessage.Text
                Dim s3 As String = Ctl.Text
                Application.DoEvents()
            Catch ex As Exception
                ERR = ex.Message
                Add_to_ErrorLogFileName(sModule & " " & sProcedure & " " & ERR)
            End Try

        Next Ctl
    End Sub
#Region " RS-485 address Change Event"


    Private Sub Read_RS_485_address()
        Call Read_LCIC_WIM_TXTBOX(cA_RS485_address, txtRS485address, i_RS485_address, "0", "0")
    End Sub

    Private Sub SaveNew_RS_485_address()
        ' After the save call, any difference between the box text and i_RS485_address sets
        ' Flag_Board_must_to_do_Reset.
        Call If_i32Param_is_New_Then_Save_to_Board(txtRS485address, i_RS485_address, cW_RS485_address, ProgressBar1)
        If txtRS485address.Text <> i_RS485_address.ToString Then Flag_Board_must_to_do_Reset = True
    End Sub

    Private Sub txtRS485address_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRS485address.TextChanged
        ' Passes the allowed minimum and maximum, so the shared handler can check the typed value
        ' against that range.
        Call Txt_box_Changed(sender, i_RS485_address_Min, i_RS485_address_Max, i_RS485_address)
    End Sub
#End Region


End Class

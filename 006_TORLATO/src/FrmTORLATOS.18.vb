' Event handlers, pre-save checks and board commands for the filling, catch and WIM parameter
' screen, split into one part of the form class. Text-box and check-box handlers update shared
' flags such as Data1_are_changed_Flag and Filling_By. The validation routines compare pairs of
' numeric boxes and leave the failing pair in ErrorHiControl/ErrorLoControl, with the message in
' lblErrMessage, which ShowLBLErrorMessage then flashes. Get_WeightInReosolutionFormat calls
' GetFinalResolution, GetDecimals, GetNewFormat and GetFinalStrain in that order to turn a raw
' value into display text. The menu handlers confirm baud-rate and sampling-rate changes, write
' them to the board with Write_LCIC_WIM and read them back.
Option Strict Off
Option Explicit On
Imports JalveVex.WinAPI
Imports JalveVex.Win.Widgets
Imports IMSSwitch
Imports SDMan
Imports System.Math
Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form


    Private Sub txtWim_Timeout_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWim_Timeout.TextChanged
        ' Passes the WIM timeout's lower and upper bounds and its target variable to the shared
        ' text-box handler, so this box follows the same rules as the other bounded parameters.
        Txt_box_Changed(sender, i_Wim_Timeout_Min, i_Wim_Timeout_Max, i_Wim_Timeout)
    End Sub

    Private Sub txtFill_Timeout_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFill_Timeout.TextChanged
        ' After the shared handler runs, the millisecond value is mirrored as seconds. For
        ' example, "1500" is rounded to three decimals and multiplied by 0.001, which shows 1.5.
        ' The seconds box is left as it is while the text is not numeric.
        Txt_box_Changed(sender, f_Fill_Timeout_Min, f_Fill_Timeout_Max, f_Fill_Timeout)
        If IsNumeric2(txtFill_Timeout.Text) Then
            txtFill_Timeout_sec.Text = 0.001 * CDbl(CSng(txtFill_Timeout.Text).ToString("0.000"))
        End If
    End Sub

    Public Sub ChkLazyFillingActive__Click()

        ' Clicks that arrive before the form is activated, such as those raised while the controls
        ' are being loaded, are ignored so they don't count as user changes.
        If Not Activated_form_Flag Then Exit Sub


        If ChkLazyFillingActive.CheckState = 1 Then
            i_LazyAct_Fill = 1
        Else
            i_LazyAct_Fill = 0
        End If

        ' The box turns grey and the changed flag is set only when the new state differs from
        ' txt_LazyTareAct_Fill. Ticking and then unticking the box returns it to the form colour
        ' and clears the flag.
        If i_LazyAct_Fill <> txt_LazyTareAct_Fill Then
            ChkLazyFillingActive.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkLazyFillingActive.BackColor = Me.BackColor
        End If
        ' Are_data_changed is called after the flag is updated so that it works from the current
        ' state.
        Are_data_changed()

    End Sub

    Public Sub Do_FillingBy()

        ' Option 1 means filling by weight (Filling_By = 1). Any other choice means filling by
        ' time (Filling_By = 2), and the frame titles and stabilization caption change to match.
        If _OptFillingBy_1.Checked Then
            Filling_By = 1
            FraWgt_time.Text = "Filling by Weight Parameters"
            fraStabilizationCriterion.Text = csStabilizationCriterionTareStop
        Else
            Filling_By = 2
            FraWgt_time.Text = "Filling by Time Parameters"
            fraStabilizationCriterion.Text = csStabilizationCriterionStop
        End If

        Dim ft As Boolean = (Filling_By = 1)

        txtBufferSize.Enabled = ft
        ChkAutoCorrection.Enabled = ft
        chkSplitted_1st_Batch.Enabled = ft
        ChkAutoTare.Enabled = ft

        ' In weight mode the tare limit boxes follow the auto-tare check box. In time mode they
        ' are always disabled, whatever auto-tare shows.
        If ft Then
            Chk_AutoTare__Click()
        Else
            txtTareHiLimit.Enabled = False
            txtTareLoLimit.Enabled = False
        End If

        ChkLazyFillingActive.Enabled = ft
        txtHiLimit.Enabled = ft

        txtStartFromNumber.Enabled = ft
        txtWeightInterval.Enabled = ft
        txtStabilizationTimeout.Enabled = ft
        txtFill_Timeout.Enabled = ft

        ' The set-point unit label shows the selected weight unit in weight mode and "ms" in time
        ' mode, because there the set point is a duration.
        LbLUnitSetPoint.Text = CType(IIf(ft, Cbx_Unit.Text, "ms"), String)

    End Sub

    Private Sub Chk_AutoTare__Click()

        ' The tare high and low limit boxes are enabled only while auto-tare is ticked.
        txtTareHiLimit.Enabled = ChkAutoTare.Checked
        txtTareLoLimit.Enabled = ChkAutoTare.Checked

        txtStabilizationTimeout.Enabled = ChkAutoTare.Checked
        txtWeightInterval.Enabled = True
        txtDeltaTime_ms.Enabled = True
        txtStabilizationTimeout.Enabled = True


    End Sub


    ''' <summary>
    ''' The six conversions run before any card-specific test and outside a Try block, so each of
    ''' these boxes must hold a number whenever this is called.
    ''' </summary>
    Private Function Validation_Test_Before_save2board() As Boolean

        Dim fTareHilimit As Single
        Dim fTareLoLimit As Single
        Dim fZeroMax As Single
        Dim fZeroMin As Single
        Dim fHiLimit As Single
        Dim fVal As Single
        Dim tmp_Activated_form_Flag As Boolean = True

        fVal = Convert.ToSingle(txtSlowSpeedAmount.Text)
        fHiLimit = Convert.ToSingle(txtHiLimit.Text)
        fTareLoLimit = Convert.ToSingle(txtTareLoLimit.Text)
        fTareHilimit = Convert.ToSingle(txtTareHiLimit.Text)
        fZeroMin = Convert.ToSingle(txtZeroMin.Text)
        fZeroMax = Convert.ToSingle(txtZeroMax.Text)


        ' The card type comes from the first 11 characters of sCard_version, so that string must
        ' be at least 11 characters long.
        Select Case sCard_version.Substring(0, 11)

            Case gc1FILL_Card_version1

                ' Fill-card checks apply only when filling by weight: tare high must be strictly
                ' above tare low, the stabilization timeout must be at least the delta time, and
                ' the fill timeout must be at least the stabilization timeout.
                If _OptFillingBy_1.Checked Then

                    If Not ValidationTest2(txtTareHiLimit, txtTareLoLimit, LbLTareHiLimit, LbLTareLoLimit, 0) Then
                        Return False
                    End If

                    'Monitoring of Stabilization Timeout 
                    If Not ValidationTest2(txtStabilizationTimeout, txtDeltaTime_ms, LbLStabilizationTimeout, LbLDeltaTime_ms, 1) Then
                        Return False
                    End If

                    'Monitoring of Fill Timeout 
                    If Not ValidationTest2(txtFill_Timeout, txtStabilizationTimeout, LblTimeout, LbLStabilizationTimeout, 1) Then
                        Return False
                    End If

                End If

            Case gc6CATCH_Card_version6

                ' For the catch card the CW threshold must be strictly greater than the zero
                ' maximum, because the last argument 0 disallows equality.
                If Not ValidationTest2(txtThreshold_In_CW, txtZeroMax, LBLThreshold_In_CW, LbLZeroMax, 0) Then
                    Return False
                End If

            ' The WIM card has no cross-field checks here and falls through to success.
            Case gc3WIM_Card_version3

        End Select


        ' Text colours are restored only when every applicable check has passed. An early return
        ' leaves the highlighting in place.
        Restore_Forecolor_4_textbox()
        Return True

    End Function


    Private Sub ShowLBLErrorMessage(ByVal TxtlblErrorMsg As Control)


        ' Flashing is skipped when there is no message, when the message is the generic
        ' invalid-data text, and when it starts with the out-of-range text. Only comparison
        ' messages from the validation routines make the control blink.
        If lblErrMessage.Text = "" Then
            Exit Sub
        End If

        If lblErrMessage.Text = CommonMessages.csInvalid_Data Then
            Exit Sub
        End If
        If lblErrMessage.Text.IndexOf(CommonMessages.csValue_out_of_range) = 0 Then
            Exit Sub
        End If

        ' Timer_counter drives a blink with a period of 20 ticks. At 20, 40, … the control turns
        ' red, bold and underlined, and at 10, 30, 50, … it goes back to black and regular. Other
        ' ticks change nothing.
        If ((Timer_counter) Mod 20) = 0 Then
            TxtlblErrorMsg.ForeColor = Color.Red
            TxtlblErrorMsg.Font = New Font("Arial", 8.25, Drawing.FontStyle.Underline Or Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point, CType(0, Byte))
        Else
            If ((Timer_counter) Mod 10) = 0 Then
                TxtlblErrorMsg.ForeColor = Color.Black
                TxtlblErrorMsg.Font = New Font("Arial", 8.25, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns True when the high box's value is above the low box's value. When the values are
    ''' equal, True is returned only if L_E is 1. For example, a fill timeout of 500 against a
    ''' stabilization timeout of 500 passes with L_E = 1, but tare limits of 5 and 5 fail with L_E =
    ''' 0.
    ''' </summary>
    Private Function ValidationTest2(ByVal txtHiContr As System.Windows.Forms.Control, ByVal txtLoContr As System.Windows.Forms.Control, ByVal LbLHiContr As System.Windows.Forms.Control, ByVal LblLoContr As System.Windows.Forms.Control, ByVal L_E As Integer) As Boolean 'L_E Less or Less-Equal

        Dim fHiLimit As Single
        Dim fLoLimit As Single


        Try

            fLoLimit = Convert.ToSingle(txtLoContr.Text)
            fHiLimit = Convert.ToSingle(txtHiContr.Text)

            If txtHiContr.Name = "txtWeightInterval" Then
            End If

            'Do Compare
            If fHiLimit <= fLoLimit Then

                If fHiLimit = fLoLimit Then 'and it is equal
                    If L_E = 1 Then ' if allowed
                        Do_txt_enabled(True)
                        Return True
                    End If
                End If

                ' On failure all parameter boxes are disabled, and then only the two boxes in
                ' conflict are re-enabled, so the user can correct just that pair.
                Do_txt_enabled(False)

                Dim szGrtThan As String
                If fHiLimit < fLoLimit Then
                    szGrtThan = " < "
                Else
                    szGrtThan = " = "
                End If
                ' The message puts the two captions either side of " < " or " = ". For example,
                ' "Tare Hi Limit = Tare Lo Limit" when equal values are not allowed.
                lblErrMessage.Text = LbLHiContr.Text & szGrtThan & LblLoContr.Text
                lblErrMessage.Visible = True
                ErrorHiControl = txtHiContr
                ErrorLoControl = txtLoContr
                txtHiContr.Enabled = True
                txtLoContr.Enabled = True
                Return False
            End If

            ' A passing comparison leaves lblErrMessage and the error-control fields untouched.
            ' Clearing them is left to other code.
            Return True


        Catch ex As Exception
            ' Text that cannot be converted lands here and records the pair as the error controls,
            ' but unlike a failed comparison it does not change which boxes are enabled.
            lblErrMessage.Text = CommonMessages.csInvalid_Data
            lblErrMessage.Visible = True
            ErrorHiControl = txtHiContr
            ErrorLoControl = txtLoContr
            Return False
        End Try
        'Allow exit if trapped in error
    End Function
    ''' <summary>
    ''' Works like ValidationTest2, except that the high box is scaled by 1000 before comparing and
    ''' equality always fails. For example, a high entry of 2 becomes 2000 and passes against a low
    ''' value of 1500, while 1.5 against 1500 fails.
    ''' </summary>
    Private Function ValidationTest33(ByVal txtHiContr_x_1000 As System.Windows.Forms.Control, ByVal txtLoContr As System.Windows.Forms.Control, ByVal LbLHiContr As System.Windows.Forms.Control, ByVal LblLoContr As System.Windows.Forms.Control) As Boolean

        Dim fHiLimit As Single
        Dim fLoLimit As Single


        'The Minimum threshold must be lower than the Maximum threshold in CW and CWW


        Try


            fLoLimit = Convert.ToSingle(txtLoContr.Text)
            fHiLimit = 1000.0 * Convert.ToSingle(txtHiContr_x_1000.Text)

            'Do Compare
            If fHiLimit <= fLoLimit Then

                ' The message always uses " < ", even when the two values are equal.
                lblErrMessage.Text = LbLHiContr.Text & " < " & LblLoContr.Text

                lblErrMessage.Visible = True
                ErrorHiControl = txtHiContr_x_1000
                ErrorLoControl = txtLoContr
                Return False
            End If

            Return True


        Catch ex As Exception
            lblErrMessage.Text = CommonMessages.csInvalid_Data
            lblErrMessage.Visible = True
            ErrorHiControl = txtHiContr_x_1000
            ErrorLoControl = txtLoContr
            Return False
        End Try
        'Allow exit if trapped in error
    End Function


    Public Sub Do_BackColor4Options(ByVal ft As Boolean)
        ' The two option pairs get opposite colours. When ft is True the output-1 labels are red
        ' and the out1/out2 labels yellow, and when ft is False the colours are swapped.
        If ft Then
            LbLOutput1.BackColor = Color.Red
            lblOut2Opt1.BackColor = Color.Red

            LbLOut1out2.BackColor = Color.Yellow
            lblOut2Opt2.BackColor = Color.Yellow

        Else
            LbLOutput1.BackColor = Color.Yellow
            lblOut2Opt1.BackColor = Color.Yellow
            LbLOut1out2.BackColor = Color.Red
            lblOut2Opt2.BackColor = Color.Red
        End If
    End Sub

    Private Sub Do_defaultValue(ByRef txtControl As System.Windows.Forms.Control, ByVal defaultValue As String)

        ' Writes the default and marks the box red on yellow, then sets Is_Default_Value and the
        ' status text so the user can see which values were not entered by hand.
        txtControl.Text = defaultValue

        txtControl.ForeColor = Color.Red
        txtControl.BackColor = Color.Yellow
        Is_Default_Value = True
        lblErrMessage.Text = "Red parameters are set by default."


    End Sub

    Public Sub Do_btnSaveToBord_Enabled(ByVal FT As Boolean)

        ' When enabled, the save button also takes the focus. When disabled, it is greyed with a
        ' white face so it looks inactive.
        If FT Then
            btnSaveToBoard.Enabled = True
            btnSaveToBoard.ForeColor = Color.Black
            btnSaveToBoard.FaceColor = Color.LightSteelBlue
            btnSaveToBoard.Focus()
        Else
            btnSaveToBoard.Enabled = False
            btnSaveToBoard.ForeColor = Color.LightGray
            btnSaveToBoard.FaceColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Turns a raw value into display text for a resolution index. GetFinalResolution gives the
    ''' step string, GetDecimals gives the decimal count, GetNewFormat strips trailing zeros into
    ''' LastDigits and builds a format, and GetFinalStrain rounds to the step and appends those
    ''' zeros again.
    ''' </summary>
    Private Function Get_WeightInReosolutionFormat(ByVal Strain As Single, ByVal ResolutionIndex As Byte) As String
        ' ==============================================================================
        'Routine is calle before the Resolution Is saved in Board. Therefor Resolution Index iis an Input Arguemen
        '
        Dim bytStart_Decimal As Byte
        Dim bytFinal_Decimal As Byte
        Dim strFinalResolution As String
        Dim strStartResolution As String
        Dim strFinalFormat As String
        Dim LastDigits As String
        Dim strFinalWeight As String

        ' ** Get Calibration Resolution on Output Form (strFinalResolution)
        GetFinalResolution(ResolutionIndex, strFinalResolution)

        strStartResolution = strFinalResolution

        bytStart_Decimal = GetDecimals(ResolutionIndex)
        GetNewFormat(bytStart_Decimal, strStartResolution, bytFinal_Decimal, strFinalResolution, strFinalFormat, LastDigits)

        GetFinalStrain(Strain, bytStart_Decimal, bytFinal_Decimal, strFinalResolution, _
                        LastDigits, strFinalFormat, strFinalWeight)


        Return strFinalWeight

    End Function

#Region "General Functions With Convertion Resolution on Board based"

    ''' <summary>
    ''' Rounds sngStrain to the nearest multiple of the resolution step and formats it with
    ''' NewFormat. The zeros removed by GetNewFormat are then put back by appending LastDigits.
    ''' </summary>
    Private Sub GetFinalStrain(ByVal sngStrain As Single, ByVal StartDecimal As Byte, ByVal FinalDecimal As Byte, ByVal strFinalResolution As String, ByVal LastDigits As String, ByVal NewFormat As String, ByRef strFinalStrain As String)
        ' ==============================================================================
        ' Description: Rounds the strain to the final resolution and formats it
        ' ==============================================================================

        Dim bytLastDigit As Byte
        Dim sngDiff As Single
        Dim sngWeight As Single
        Dim sngLower As Single
        Dim sngMiddle As Single
        Dim sngUpper As Single
        Dim strTmp As String
        Dim bytShift As Byte

        ' Decimal counts above 4 are used for whole-number steps with trailing zeros, and the
        ' count minus 10 gives how many zeros there are. For example, 12 divides the value by 100,
        ' so 1234 becomes 12.34 before it is rounded to a whole number.
        If StartDecimal > 4 Then
            bytShift = StartDecimal - 10
            FinalDecimal = 0
            sngStrain = sngStrain / 10 ^ bytShift
        End If

        Select Case strFinalResolution

            Case "1", "0.1", "0.01", "0.001", "0.0001"
                ' Steps of 1 × 10^n only need ordinary formatting, because the format already
                ' rounds to the last decimal place.
                strFinalStrain = Format(sngStrain, NewFormat) & LastDigits

            Case "0.0002", "0.002", "0.02", "0.2", "2"
                ' For steps of 2, the value is first rounded to the last decimal place. If that
                ' last digit is odd, the value moves half a step towards the original value. For
                ' example, with step 0.2 and format "0.0", 1.34 formats to "1.3", the 3 is odd,
                ' and 1.3 + 0.1 gives "1.4".
                strTmp = Format(sngStrain, NewFormat)
                sngWeight = CSng(strTmp)
                strTmp = Right_VB7(strTmp, 1)
                bytLastDigit = Asc(strTmp) - 48
                If bytLastDigit Mod 2 <> 0 Then
                    Dim strHalfResolution As String
                    strHalfResolution = CStr(Val(strFinalResolution) / 2)
                    If sngWeight < sngStrain Then
                        sngWeight = sngWeight + CDbl(strHalfResolution)
                    Else
                        sngWeight = sngWeight - CDbl(strHalfResolution)
                    End If
                End If
                strFinalStrain = Format(sngWeight, NewFormat) & LastDigits

            Case "0.0005", "0.005", "0.05", "0.5", "5", "0.050", "0.500"
                Dim iFactor As Integer
                ' For steps of 5, the value is compared with three multiples of the step: lower,
                ' lower + step and lower + 2 × step. With step 0.5, one decimal and a value of
                ' 1.3, these are 1.0, 1.5 and 2.0. The middle is 0.2 away and the lower 0.3 away,
                ' so the result is 1.5.
                sngWeight = sngStrain
                If FinalDecimal <> 0 Then
                    iFactor = CDbl("1" & Right_VB7(strFinalResolution, FinalDecimal)) / 10
                    sngLower = Int(sngWeight * iFactor) / iFactor
                Else
                    iFactor = 10 ^ (FinalDecimal + 1)
                    sngLower = Int(sngWeight / iFactor) * iFactor
                End If

                sngMiddle = sngLower + Val(strFinalResolution)
                sngUpper = sngLower + 2 * Val(strFinalResolution)
                sngDiff = sngMiddle - sngWeight

                ' When the value is below the middle, it goes to whichever of lower and middle is
                ' closer. When it is above, it goes to whichever of middle and upper is closer. A
                ' tie goes to the middle.
                If sngDiff = 0 Then
                    sngWeight = sngMiddle
                Else
                    If sngDiff > 0 Then
                        If sngDiff > sngWeight - sngLower Then
                            sngWeight = sngLower
                        Else
                            sngWeight = sngMiddle
                        End If
                    Else
                        If Abs(sngDiff) > sngUpper - sngWeight Then
                            sngWeight = sngUpper
                        Else
                            sngWeight = sngMiddle
                        End If
                    End If
                End If

                strTmp = Format(sngWeight, NewFormat)
                strFinalStrain = strTmp & LastDigits

        End Select

        ' For whole-number results, any text that starts with "0" becomes plain "0". For example,
        ' a zero value with LastDigits "00" would otherwise show as "000".
        If FinalDecimal = 0 Then
            If Left_VB7(strFinalStrain, 1) = "0" Then strFinalStrain = "0"
        End If

    End Sub

    ''' <summary>
    ''' Returns the first i characters. Substring needs i to be no larger than the string's length.
    ''' </summary>
    Private Function Left_VB7(ByVal s As String, ByVal i As Integer) As String
        'Get i first digits from string s
        Return s.Substring(0, i)
    End Function

    Private Function GetDecimals(ByVal indexResol As Byte) As Byte

        Dim bytDecimals As Byte

        ' Indexes 0–27 come in groups of three per decimal count, and 134–139 share the 3-decimal
        ' group. Counts 11 to 15 mark whole-number steps with 1 to 5 trailing zeros, which
        ' GetNewFormat and GetFinalStrain handle separately.
        Select Case indexResol
            Case 0, 1, 2
                bytDecimals = 4
            Case 3, 4, 5, 134 To 139
                bytDecimals = 3
            Case 6, 7, 8
                bytDecimals = 2
            Case 9, 10, 11
                bytDecimals = 1
            Case 12, 13, 14
                bytDecimals = 0
            Case 15, 16, 17
                bytDecimals = 11
            Case 18, 19, 20
                bytDecimals = 12
            Case 21, 22, 23
                bytDecimals = 13
            Case 24, 25, 26
                bytDecimals = 14
            Case 27
                bytDecimals = 15
            Case Else
                ' An unknown index shows a message and falls back to 4 decimals, so the caller
                ' still gets a usable value.
                MsgBox("Bad decimal Resolution Index" & CStr(indexResol))
                bytDecimals = 4
                indexResol = 0
        End Select

        Return bytDecimals

    End Function

    'Get highest Resolution from table FINAL_Resolution[]  according to Character Index
    Private Sub GetFinalResolution(ByVal bytResolutionIndex As Byte, ByRef strFinalResolution As String)

        ' ==============================================================================
        ' Description: Converts bytIndex into is character equivalents *1,*2,*5
        ' ==============================================================================

        Dim strFinalResolution_local As String

        If bytResolutionIndex < 0 Then
            MsgBox("Index of Array <0")
            Exit Sub
        End If

        ' Indexes up to LastResolutionIndex read ResolutionCalib directly. Indexes 134–139 reuse
        ' entries 6–11 (index minus 128), adding one zero for 134–136 and two zeros for 137–139.
        ' For example, 137 gives entry 9 followed by "00".
        If bytResolutionIndex <= LastResolutionIndex Then
            strFinalResolution_local = ResolutionCalib(bytResolutionIndex)
        Else
            If bytResolutionIndex >= 134 And bytResolutionIndex <= 139 Then
                If bytResolutionIndex <= 136 Then
                    strFinalResolution_local = ResolutionCalib(bytResolutionIndex - 128) & "0"
                Else
                    strFinalResolution_local = ResolutionCalib(bytResolutionIndex - 128) & "00"
                End If
            Else
                ' Any other index shows a message and returns "1", so later steps still get a
                ' valid resolution.
                MsgBox("Index of Array out of limits")
                strFinalResolution_local = "1"
                strFinalResolution = strFinalResolution_local
                Exit Sub
            End If
        End If

        strFinalResolution = strFinalResolution_local

    End Sub

    Private Sub GetNewFormat(ByVal StartDecimal As Byte, ByVal StartResolution As String, ByRef FinalDecimal As Byte, ByRef FinalResolution As String, ByRef FinalFormat As String, ByRef LastDigits As String)
        ' ==============================================================================
        ' Description: Examines StartResolution for trailing zeros.
        '              Based on same return zeros-removed value in FinalResolution,
        '              and corresponding minimum decimal places needed based on
        '              FinalResolution values ranging from .0001 to 100000
        ' ==============================================================================
        ' ==============================================================================
        ' This part calculate Resolution And Format (prepare for display for user)
        ' ==============================================================================

        FinalDecimal = StartDecimal
        FinalResolution = StartResolution


        ' For at most 4 decimals, trailing zeros are moved into LastDigits and the decimal count
        ' drops to match. For example, "0.500" with 3 decimals becomes "0.5" with 1 decimal and
        ' LastDigits "00", which gives the format "0.0".
        If StartDecimal <= 4 Then
            LastDigits = Right_VB7(StartResolution, 2)
            If LastDigits = "00" Then
                'x00
                FinalResolution = Left_VB7(StartResolution, 3)
                FinalDecimal = StartDecimal - 2
            Else
                ' If there is only a single trailing zero, that one zero is removed instead, and
                ' the decimal count drops by 1.
                LastDigits = Right_VB7(StartResolution, 1)
                If LastDigits = "0" Then
                    'x0
                    FinalResolution = Left_VB7(StartResolution, Len(StartResolution) - 1)
                    FinalDecimal = StartDecimal - 1
                Else
                    LastDigits = ""
                    'Do nothing
                End If
            End If
        Else
            ' For whole-number steps, the count minus 10 trailing characters become LastDigits and
            ' only the first digit is kept. For example, "200" with count 12 gives "2" and "00",
            ' formatted with "0".
            LastDigits = Right_VB7(StartResolution, StartDecimal - 10)
            FinalResolution = Left_VB7(StartResolution, 1)
            FinalDecimal = 0
        End If

        If Len(FinalResolution) > 1 Then
            If Mid(FinalResolution, 2, 1) = "." Then
                Dim indexDecimal As String
                indexDecimal = New String("0"c, FinalDecimal)
                FinalFormat = "0." & indexDecimal
            End If
        Else
            FinalFormat = "0"
        End If


    End Sub

    ''' <summary>
    ''' Unlike Left_VB7, this returns "" when i is larger than the length instead of cutting the
    ''' string, so a short resolution string compared with "00" simply doesn't match.
    ''' </summary>
    Private Function Right_VB7(ByVal s As String, ByVal i As Integer) As String
        'Get i last digits from string s
        Dim len_s, i2 As Integer

        len_s = s.Length
        i2 = i
        If len_s >= i2 Then
            Return s.Substring(len_s - i2)
        Else
            Return ""
        End If

    End Function

#End Region
#Region "Menu"

    Private Sub FrmLCIC_Closing(ByVal e As System.ComponentModel.CancelEventArgs)

        ' While Save_Board_Flag is set, the close is always cancelled.
        If Save_Board_Flag Then
            e.Cancel = True
        Else
            ' A pending baud-rate change also blocks closing, and it breaks into the debugger when
            ' one is attached.
            If New_baudRate_Flag Then
                e.Cancel = True
                If Debugger.IsAttached Then Debugger.Break()
                Exit Sub
            End If

            Dim szDataChange As String = CommonMessages.PleaseNote & vbCrLf
            szDataChange &= Messages.sAreUsure2ExitXXchangedData1 & vbCrLf
            szDataChange &= Messages.sAreUsure2ExitXXchangedData2 & vbCrLf
            szDataChange &= vbCrLf
            szDataChange &= Messages.csAreUsureUwant2Exit
            ' The longer warning about unsaved data is used only when data changed and the
            ' parameters are not locked for good. Otherwise the plain exit question is used.
            If Are_data_changed() Then
                If Flag_Locked_Forever Then
                    gsAreUsureUwant2Exit = Messages.csAreUsureUwant2Exit
                Else
                    gsAreUsureUwant2Exit = szDataChange
                End If

            Else
                gsAreUsureUwant2Exit = Messages.csAreUsureUwant2Exit
            End If

            ' gWarningBeforeExit decides the outcome. A refusal cancels the close, and an
            ' acceptance ends the whole application, not just this form.
            If Not gWarningBeforeExit(Me, "?") Then

                e.Cancel = True
            Else
                Do_End_Application()
            End If

        End If


    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        ' The password timeout is refreshed before closing, so the exit counts as user activity,
        ' and the close then goes through the normal closing checks.
        ParamLockPW.Update_PW_Timeout()
        Me.Close()

    End Sub


    Private Sub Show_Analog_Output_Form()
        ' The menu item is disabled before the form is created, so a second click cannot open
        ' another copy. bo_Analog_Output_Frm_is_Open guards this as well.
        MenuShowAnalogOutput.Enabled = False
        If Not bo_Analog_Output_Frm_is_Open Then
            FrmA_O = New Frm_Analog_Output
            FrmA_O.Name = "FrmA_O"
            FrmA_O.Do_Show_Hide(False)
            FrmA_O.Top = 0
            FrmA_O.Left = 0
            ' The analog output form starts at the screen origin showing a please-wait message,
            ' and its text boxes are enabled only when the parameter-lock password is correct.
            FrmA_O.lblErrMessage.Text = csRS485Please_Wait0
            FrmA_O.lblErrMessage.Visible = True
            Do_Names_for_FrmA_O()

            FrmA_O.Show()
            bo_Analog_Output_Frm_is_Open = True
            MenuShowAnalogOutput.Enabled = False
            FrmA_O.Do_txt_enabled(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)

        End If

    End Sub

    Private Sub MenuShowAnalogOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuShowAnalogOutput.Click
        ParamLockPW.Update_PW_Timeout()
        Show_Analog_Output_Form()
    End Sub

#End Region

#Region "SampRate"
    Private Sub Check_menu_SamplingRate(ByVal sender As Object)
        Me.Refresh()
        ParamLockPW.Update_PW_Timeout()
        Dim szQuery As String
        Dim result As DialogResult
        szQuery = sNewSamplingRate_WarningLeft & " " & sNewSamplingRate_WarningRight
        ' The placeholder "XXXXX" in the warning is replaced by the clicked menu item's caption.
        ' The default answer is No.
        szQuery = szQuery.Replace("XXXXX", sender.Text)

        result = MessageBox.Show(szQuery, cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        ParamLockPW.Update_PW_Timeout()
        Me.Refresh()

        If result = DialogResult.Yes Then
            Dim str2Convert As String
            str2Convert = sender.Text
            ' A numeric caption is used as the rate as it is. A caption containing "17578" maps to
            ' cSR17578Max. Any other caption leaves iNewSamplingRate unchanged, but the change
            ' flag is still set.
            If IsNumeric2(str2Convert) Then
                iNewSamplingRate = Convert.ToInt32(str2Convert)
            Else
                If str2Convert.IndexOf("17578") >= 0 Then
                    iNewSamplingRate = cSR17578Max
                End If

            End If
            New_SampRate_Flag = True
            ' With a correct password the change is marked for a temporary board save. Without
            ' one, only New_SampRate_Flag records it.
            If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW Then
                ParamLockPW.FLag_TMP_Save_Board2 = True
            End If

            Me.BringToFront()
        Else
            ' Answering No returns focus to the form and skips recording the sender.
            Application.DoEvents()
            Me.Focus()
            Me.Refresh()
            Exit Sub
        End If


        ' The clicked item is kept in SamplingRateSENDER and Flag_Sampling_Rate is cleared, to be
        ' picked up by later processing.
        SamplingRateSENDER = sender
        Flag_Sampling_Rate = ""

        Application.DoEvents()
        Me.Focus()
        Me.Refresh()

    End Sub


#End Region


#Region "BR"

    Private Sub MenuBR19200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBR19200.Click
        ' Each baud-rate menu item passes its own menu item to Check_menu_Baudrate, so the item
        ' itself identifies the chosen rate.
        Check_menu_Baudrate(sender)

    End Sub

    Private Sub MenuBR38400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBR38400.Click
        Check_menu_Baudrate(sender)

    End Sub

    Private Sub MenuBR57600_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBR57600.Click
        Check_menu_Baudrate(sender)
        ' Only the 57600 handler also stores the sender in New_Baudrate.
        New_Baudrate = sender
    End Sub

    Private Sub MenuBR115200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBR115200.Click
        Check_menu_Baudrate(sender)

    End Sub

    Private Sub MenuBR230400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_menu_Baudrate(sender)
    End Sub
    Private Sub MenuBR28800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBR28800.Click
        Check_menu_Baudrate(sender)
    End Sub
    Private Sub SaveNewBaudrate2Board(ByVal NewBaudRate As Integer)
        Dim iCurrentBaudrate As Integer
        Get_Right_To_Save()
        iCurrentBaudrate = iSPI_Baudrate
        Dim strOut As String, strErr As String, strRead As String

        ' The new rate is written with command W115 and then read back with R115, so iSPI_Baudrate
        ' holds the value the board reports rather than the one requested. The read-back text must
        ' be an integer.
        Write_LCIC_WIM("W115" & vbCr & NewBaudRate.ToString("0") & vbCr, LBLWork, "0", strErr)
        strOut = LBLWork.Text


        Read_LCIC_WIM("R115" & vbCr, LBLWork, "0", strRead, "115200")

        iSPI_Baudrate = CType(LBLWork.Text, Integer)
        iBaudRateCur = iBaudRateCur

        ' The board is reset at the new rate only if the value read back differs from the one held
        ' before the write. Otherwise the session is stopped with DoStop.
        If iCurrentBaudrate <> iSPI_Baudrate Then
            Do_Board_Reset(NewBaudRate)
        Else
            DoStop()
        End If


    End Sub
#End Region

#Region "SAMP Rate"
    Private Sub SaveNewSampRate2Board(ByVal NewSampRate As Integer)
        Dim NewSampRatePar20 As Integer
        Dim strOut As String

        ' The requested rate is turned into the board's parameter-20 code, written, and then the
        ' board is reset at the current baud rate and the rate is read back to refresh the
        ' display.
        NewSampRatePar20 = CType(GetNewSampRatePar20(NewSampRate), Integer)
        Write_LCIC_WIM(cW20_SamplingRate & NewSampRatePar20.ToString("0") & vbCr, LBLWork, "0", strOut)

        Do_Board_Reset(iBaudRateCur)

        ReadSampRate()

    End Sub


#End Region

End Class

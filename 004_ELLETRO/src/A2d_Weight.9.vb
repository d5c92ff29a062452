' Reads the calibration parameters from the card and turns a weight value into text that matches
' the card's resolution step. Read_Calib_Parameters_Monitor sends a series of Read_LCIC_WIM
' commands in turn. It range-checks each reply, falls back to a default when a reply is bad, and
' may set Card_Not_Calibrated_flag, which ends the application at the end of the routine.
' Get_WeightInReosolutionFormat chains four helpers: GetFinalResolution, then GetDecimals, then
' GetNewFormat, then GetFinalStrain. CommunicationTest sorts comm exceptions by their message text
' and either recovers or shuts down. Overflow_test and Do_Overflow_disable switch the display
' between the LED reading and overflow/underflow text, and enable Timer1 while any invalid flag is
' set.
Option Strict Off
Option Explicit On

Partial Public Class A2d_Weight
	Inherits System.Windows.Forms.Form
#Region "Calibration Utility "
    ''' <summary>
    ''' The reads run in a fixed order: unit (R2), resolution format (R5), maximum load (R4),
    ''' zeroing time limit (R303), resolution (R5 again), calibration coefficient (R7) and
    ''' auto-transmit interval. After each call the reply is checked in strResponse. A failed check
    ''' usually sets Card_Not_Calibrated_flag, and the flag is only acted on at the very end, so
    ''' every step still runs.
    ''' </summary>
    Private Sub Read_Calib_Parameters_Monitor()
        Dim strResolution, strResponse, uM As String

        ' The unit reply is an index into Cbx_Unit. Any value outside 0 to Items.Count-1 is
        ' replaced with "0". For example, with three units a reply of "5" selects the first unit.
        Read_LCIC_WIM("R2" & vbCr, LBLWork, "0", strResponse, "1")
        If GlobalConsts.IsNumeric2(strResponse) = True Then
            Try
                fResponse = CDbl(strResponse)
                If (fResponse >= 0) And (fResponse < Cbx_Unit.Items.Count) = True Then
                Else
                    strResponse = "0"
                End If
            Catch ex As Exception
                Card_Not_Calibrated_flag = True
                strResponse = "0"
            End Try
            Cbx_Unit.Text = CStr(Cbx_Unit.Items(CInt(strResponse)))
            Me.LbLUnitIn.Text = Cbx_Unit.Text
            Me.LbLUnitOut.Text = Cbx_Unit.Text
            Me.lblUnitNameWGT.Text = Cbx_Unit.Text
        Else
            ' A non-numeric unit reply leaves Cbx_Unit and the unit labels as they were.
            MessageBox.Show("Unknown unit :( ", "Error ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Card_Not_Calibrated_flag = True
        End If

        'READ Resolution index
        GlobalConsts.Init_Resolution()
        Read_LCIC_WIM("R5" & vbCr, LBLWork, "00", strResponse, "11")
        ' Uses the text that Read_LCIC_WIM left in LBLWork, not strResponse, to choose
        ' Resolution_Format.
        Resolution_Format = Get_Resolution_Format(CInt(LBLWork.Text))

        'READ Maximum Load Applied
        Read_LCIC_WIM("R4" & vbCr, LBLWork, "0.0", strResponse, cD_A_O_MaxWeight)
        If GlobalConsts.IsNumeric2(strResponse) = True Then
            Try
                fResponse = CDbl(strResponse)
                ' Only a maximum load from 1 to 150000 is accepted. Graph and log limits are
                ' derived from it: with 1000, the max default is 1000, the bounds are -1500 and
                ' 1500, and the min default is -100.
                If (fResponse >= 1 And fResponse <= 150000) = True Then
                    LBLWork.Text = CStr(fResponse)
                    MaxLoadApplied_is_too_big_Flag = False
                    GlobalConsts.fMaximumLoad = CSng(strResponse)
                    TxtGraphMaxWgt_Text_Def = CStr(GlobalConsts.fMaximumLoad)
                    TxtGraphMaxWgt_Text_Max = CStr(CSng(1.5 * GlobalConsts.fMaximumLoad))
                    TxtGraphMinWgt_Text_Min = CStr(-CSng(1.5 * GlobalConsts.fMaximumLoad))
                    TxtGraphMinWgt_Text_Def = CStr(-0.1 * GlobalConsts.fMaximumLoad)
                    TxtGraphMaxWgt_Text_Min = CStr(-CSng(1.5 * GlobalConsts.fMaximumLoad))
                    TxtGraphMinWgt_Text_Max = CStr(CSng(1.5 * GlobalConsts.fMaximumLoad))

                    TxtLog_MaxWgt_Def = CStr(GlobalConsts.fMaximumLoad)
                    TxtLog_MaxWgt_Max = CStr(CSng(1.5 * GlobalConsts.fMaximumLoad))
                    TxtLog_MinWgt_Min = CStr(-CSng(1.5 * GlobalConsts.fMaximumLoad))
                    TxtLog_MinWgt_Def = CStr(-0.1 * GlobalConsts.fMaximumLoad)
                    TxtLog_MaxWgt_Min = CStr(-CSng(1.5 * GlobalConsts.fMaximumLoad))
                    TxtLog_MinWgt_Max = CStr(CSng(1.5 * GlobalConsts.fMaximumLoad))

                    TxtSamplingRate_sec_Text_Max = CStr(999)
                    TxtSamplingRate_sec_Text_Def = CStr(1)
                    TxtSamplingRate_sec_Text_Min = CStr(0.02)
                Else
                    ' An out-of-range load falls back to cMaxLoadApplied with only a warning.
                    ' Card_Not_Calibrated_flag is not set here, but MaxLoadApplied_is_too_big_Flag
                    ' keeps Timer1 enabled in Do_Overflow_disable.
                    LBLWork.Text = CStr(cMaxLoadApplied)
                    LbLErrorMessage.Text = "Calibration Warning: Illegal Max. Load Applied. Apply calibration utility. "
                    MaxLoadApplied_is_too_big_Flag = True
                End If
            Catch ex As Exception
                LBLWork.Text = CStr(cMaxLoadApplied)
                LbLErrorMessage.Text = "Calibration Warning: Illegal Max. Load Applied. Apply calibration utility. "
                MaxLoadApplied_is_too_big_Flag = True
                Card_Not_Calibrated_flag = True
            End Try
            ' fCurMaximumLoad is taken from LBLWork, so it holds either the accepted load or the
            ' cMaxLoadApplied fallback.
            fCurMaximumLoad = CSng(LBLWork.Text)
        Else
            ' In this non-numeric branch fCurMaximumLoad is not updated.
            LbLErrorMessage.Text = "Calibration Error: "
            MaxLoadApplied_is_too_big_Flag = True
            LBLWork.Text = CStr(cMaxLoadApplied)
            Card_Not_Calibrated_flag = True
        End If
        'READ time limit for zeroing
        Read_LCIC_WIM("R303" & vbCr, LBLWork, "00", strResponse, "500")
        If GlobalConsts.IsNumeric2(strResponse) = True Then
            Try
                fResponse = CDbl(strResponse)
                ' The zeroing time limit must be from 0 to 9999; anything else becomes 500.
                If (fResponse >= 0 And fResponse <= 9999) = True Then
                Else
                    fResponse = 500
                End If
            Catch ex As Exception
                fResponse = 500
                Card_Not_Calibrated_flag = True
            End Try
        Else
            fResponse = 500
            Card_Not_Calibrated_flag = True
        End If
        fZiro_TimeLimit = CSng(fResponse)

        'Read Resolution
        Read_LCIC_WIM("R5" & vbCr, LBLWork, "00", strResponse, "11")
        ' This second R5 read is checked as an index from 0 to 17 (default 11) and looked up in
        ' GlobalConsts.ResolutionCalib to get the resolution text.
        If GlobalConsts.IsNumeric2(strResponse) = True Then
            Try
                fResponse = CDbl(strResponse)
                If (fResponse >= 0 And fResponse <= 17) = True Then
                Else
                    fResponse = 11
                End If
            Catch ex As Exception
                fResponse = 11
                Card_Not_Calibrated_flag = True
            End Try
        Else
            fResponse = 11
            Card_Not_Calibrated_flag = True
        End If
        strResolution = GlobalConsts.ResolutionCalib(CInt(fResponse))

        ' All resolution-derived values come from the same string. For example, a resolution of
        ' "0.01" gives a DeltaSpike of 20 × 0.01 = 0.2, and both delta values equal cDeltaFactor ×
        ' 0.01.
        fCurResolution = CSng(strResolution)
        f10CurResolution = cDeltaFactor * fCurResolution
        fDeltaFactorResolution = cDeltaFactor * fCurResolution
        Resolution_Factor = GlobalConsts.Get_Resolution_Factor(strResolution)
        NewResolution_Index = GlobalConsts.Get_Resolution_Index(fCurResolution)
        DeltaSpike = CSng(20 * CDbl(strResolution))
        toolTip1.SetToolTip(Me.DLED_Weight, "Resolution " & strResolution)
        toolTip1.SetToolTip(Me.GrCurrentReading, "Resolution " & strResolution)


        'Read Calib coefficyent 
        Read_LCIC_WIM("R7" & vbCr, LBLWork, "0.00000000", strResponse, "0.01234")
        ' The coefficient is only validated against the range above 0 up to 1; its value is not
        ' kept.
        If GlobalConsts.IsNumeric2(strResponse) = True Then
            Try
                Dim a2DCalibFactor As Double = CDbl(strResponse)
                If (a2DCalibFactor > 0 And a2DCalibFactor <= 1) = True Then
                Else
                    Card_Not_Calibrated_flag = True
                End If
            Catch ex As Exception
                Card_Not_Calibrated_flag = True
            End Try
        Else
            Card_Not_Calibrated_flag = True
        End If

        ' A valid interval is 3 to 52734. Any bad reply becomes the marker 2, which the check
        ' below turns into 3 and answers by writing an effective rate of 17578 to the board.
        Read_LCIC_WIM(cR20_AutoTransmitIinterval, LBLWork, "00", strResponse, "3")
        If GlobalConsts.IsNumeric2(strResponse) = True Then
            Try
                fResponse = CDbl(strResponse)
                If (fResponse >= 3 And fResponse <= 52734) = True Then
                Else
                    fResponse = 2
                End If
            Catch ex As Exception
                fResponse = 2
                txtEffectiveRate.Text = (17578).ToString("0")
                Save2BoardEffectleRate()
            End Try
        Else
            fResponse = 2
        End If
        If fResponse = 2 Then
            fResponse = 3
            txtEffectiveRate.Text = (17578).ToString("0")
            Save2BoardEffectleRate()
        End If
        fUSB_or_SCI_port_Factor = GetUSB_or_SCI_port_Factor(CSng(fResponse))
        ' The transmit reading is the port factor × cMaxTansmitImpuls divided by the interval, so
        ' a larger interval gives a smaller rate.
        fTransmitReding = CSng(fUSB_or_SCI_port_Factor * cMaxTansmitImpuls / fResponse)

        fTransmitRedingOld = fTransmitReding
        txtEffectiveRate.Text = fTransmitReding.ToString("0")
        ' iMaxEffectiveRate first takes the rounded rate text, then is replaced by the first combo
        ' entry when the list filled below has any items.
        iMaxEffectiveRate = CSng(txtEffectiveRate.Text)
        Dim iSamp As Integer = CInt(fResponse)
        ' The port kind is taken from the short port name: any name containing "USB" uses the USB
        ' rate list, and every other name uses the SCI list.
        If Me.LbLShortPortName.Text.IndexOf("USB") >= 0 Then
            Init_USB_EffectRateComboBoxList(CInt(fResponse))
        Else
            Init_SCI_EffectRateComboBoxList(CInt(fResponse))
        End If


        If CbxEffectiveRate.Items.Count > 0 Then
            iMaxEffectiveRate = CSng(CbxEffectiveRate.Items(0))
        Else
        End If
        txtEffectiveRate.BackColor = Color.White

        'Read Auto-zero limits
        Read_AutoZero_Limits()
        Get_Serial_Number()
        ' Any failed check above ends the program here, after the auto-zero limits and serial
        ' number have been read.
        If Card_Not_Calibrated_flag = True Then
            Dim sMessage As String
            sMessage = "Attention:" & vbCrLf & _
                "No calibration was found! " & vbCrLf & _
                "Please apply the LCIC-WIM-CALIBRATION utility. " & vbCrLf & _
                "Program is terminating."

            MessageBox.Show(sMessage, "No calibration found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End_Application()
        End If

    End Sub

    ''' <summary>
    ''' The index gives the start resolution and decimal count. GetNewFormat moves trailing zeros
    ''' into lastDigits and builds the format, and GetFinalStrain rounds the value to the resolution
    ''' step.
    ''' </summary>
    Private Function Get_WeightInReosolutionFormat(ByVal Strain As Single, ByVal ResolutionIndex As Byte) As String
        Dim FinalDecimal As Byte
        Dim lastDigits, StartResolution As String

        GetFinalResolution(ResolutionIndex, StartResolution)
        Dim FinalResolution, NewStrain, NewFormat, StartDecimal As String
        StartDecimal = CStr(GetDecimals(ResolutionIndex))
        GetNewFormat(CByte(StartDecimal), StartResolution, FinalDecimal, FinalResolution, NewFormat, lastDigits)
        GetFinalStrain(Strain, CByte(StartDecimal), FinalDecimal, FinalResolution, lastDigits, NewFormat, NewStrain)
        Return NewStrain
    End Function

    ''' <summary>
    ''' Indexes come in groups of three that share a decimal count, from 4 decimals at 0–2 down to 0
    ''' at 12–14. Results above 4 are read by the other helpers as 10 plus a power of ten to divide
    ''' by. Indexes 134–139 are the scaled variants built in GetFinalResolution. An unknown index
    ''' shows a message and returns 4.
    ''' </summary>
    Private Function GetDecimals(ByVal indexResol As Byte) As Byte
        Select Case indexResol
            Case 0, 1, 2
                Return 4
            Case 3, 4, 5, 134, 135, 136, 137, 138, 139
                Return 3
            Case 6, 7, 8
                Return 2
            Case 9, 10, 11
                Return 1
            Case 12, 13, 14
                Return 0
            Case 15, 16, 17
                Return 11
            Case 18, 19, 20
                Return 12
            Case 21, 22, 23
                Return cB__SR004000
            Case 24, 25, 26
                Return 14
            Case 27
                Return 15
            Case Else
                MsgBox("Bad decimal Resolution Index" & CStr(indexResol))
                indexResol = 0
                Return 4
        End Select
    End Function

    ''' <summary>
    ''' The value is rounded to the nearest multiple of the final resolution and formatted with
    ''' NewFormat, and lastDigits is appended.
    ''' </summary>
    Private Sub GetFinalStrain(ByVal sngStrain As Single, ByVal StartDecimal As Byte, ByVal FinalDecimal As Byte, _
                               ByVal strFinalResolution As String, ByVal lastDigits As String, ByVal NewFormat As String, ByRef strFinalStrain As String)
        Dim FinalDecimal_inFtn As Byte = FinalDecimal
        Dim i_lastDigit As Byte
        Dim newStrain As String

        ' When StartDecimal is above 4, the value is divided by 10^(StartDecimal-10) and shown
        ' with no decimals. For example, 12 divides by 100, so 1234 becomes 12.34.
        If StartDecimal <= 4 Then
        Else
            Dim iPow As Byte = CByte(StartDecimal - 10)
            FinalDecimal_inFtn = 0
            sngStrain = CSng(sngStrain / (10 ^ iPow))
        End If

        ' Steps of 1 only need formatting. Steps of 2 force an even last digit. Steps of 5 choose
        ' the nearest of three nearby multiples. An unlisted resolution leaves strFinalStrain
        ' unchanged.
        Select Case strFinalResolution
            Case "1", "0.1", "0.01", "0.001", "0.0001"
                strFinalStrain = Format(sngStrain, NewFormat) & lastDigits

            ' For example, with resolution "0.02" and format "0.00", 1.234 formats as "1.23". The
            ' last digit 3 is odd and 1.23 < 1.234, so half a step (0.01) is added, giving "1.24".
            Case "0.0002", "0.002", "0.02", "0.2", "2"
                Dim dStrain As Single, halfResolution As String
                newStrain = Format(sngStrain, NewFormat)
                dStrain = CSng(newStrain)
                newStrain = Right_VB7(newStrain, 1)
                i_lastDigit = CByte(Asc(newStrain) - Asc("0"))
                If (i_lastDigit Mod 2 <> 0) Then
                    halfResolution = CStr(Val(strFinalResolution) / 2)
                    If (dStrain < sngStrain) Then
                        dStrain = CSng(dStrain + CDbl(halfResolution))
                    Else
                        dStrain = CSng(dStrain - CDbl(halfResolution))
                    End If
                End If
                strFinalStrain = Format(dStrain, NewFormat) & lastDigits

            Case "0.0005", "0.005", "0.05", "0.5", "5", "0.050", "0.500"
                Dim FrontFirstDigit, FrontLastDigit As Single
                Dim LastDigit As Single, Delta As Single
                FrontFirstDigit = sngStrain
                If (FinalDecimal_inFtn <> 0) Then
                    ' For example, with resolution "0.05" and two decimals, "1"&"05" is 105, and
                    ' 105/10 rounds to a divider of 10. A value of 1.27 is cut to 1.2, the
                    ' candidates are 1.2, 1.25 and 1.3, and 1.25 is the nearest.
                    Dim divider As Integer = CInt(CDbl("1" & Right_VB7(strFinalResolution, FinalDecimal_inFtn)) / 10)
                    FrontFirstDigit = Int(FrontFirstDigit * divider) / divider
                Else
                    ' With no decimals the divider is 10. For example, with resolution "5", 23 is
                    ' cut to 20, the candidates are 20, 25 and 30, and 25 is chosen.
                    Dim divider As Integer = CInt(10 ^ (FinalDecimal_inFtn + 1))
                    FrontFirstDigit = Int(FrontFirstDigit / divider) * divider
                End If
                FrontLastDigit = CSng(FrontFirstDigit + Val(strFinalResolution))
                LastDigit = CSng(FrontFirstDigit + 2 * Val(strFinalResolution))
                Delta = FrontLastDigit - sngStrain
                If Delta = 0 Then
                    sngStrain = FrontLastDigit
                ElseIf (Delta > 0) Then
                    If Delta > sngStrain - FrontFirstDigit Then
                        sngStrain = FrontFirstDigit
                    Else
                        sngStrain = FrontLastDigit
                    End If
                Else
                    If Math.Abs(Delta) > (LastDigit - sngStrain) Then
                        sngStrain = LastDigit
                    Else
                        sngStrain = FrontLastDigit
                    End If
                End If
                newStrain = Format(sngStrain, NewFormat)
                strFinalStrain = newStrain & lastDigits

            Case Else
        End Select
        ' With no decimals, a result beginning with "0" (such as "0" plus lastDigits "00")
        ' collapses to a single "0".
        If (FinalDecimal_inFtn = 0) Then
            If (Left_VB7(strFinalStrain, 1) = "0") Then
                strFinalStrain = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the last i characters, or an empty string when s is shorter than i.
    ''' </summary>
    Private Function Right_VB7(ByVal s As String, ByVal i As Integer) As String
        Dim k As Integer = s.Length
        If (k >= i) Then
            Return s.Substring(k - i)
        End If
        Return ""
    End Function
    ''' <summary>
    ''' i must not exceed s.Length, or Substring throws.
    ''' </summary>
    Private Function Left_VB7(ByVal s As String, ByVal i As Integer) As String
        Return s.Substring(0, i)
    End Function

    ''' <summary>
    ''' Indexes up to LastResolutionIndex map straight into ResolutionCalib. Indexes 134–139 reuse
    ''' entries 6–11: 134–136 with one "0" appended and 137–139 with "00". For example, 134 becomes
    ''' ResolutionCalib(6) &amp; "0". Any other index gives "1".
    ''' </summary>
    Private Sub GetFinalResolution(ByVal bytResolutionIndex As Byte, ByRef strFinalResolution As String)
        If (bytResolutionIndex < 0) Then
            MsgBox("Index of Array <0")
        Else
            Dim strRes As String
            If bytResolutionIndex <= GlobalConsts.LastResolutionIndex Then
                strRes = GlobalConsts.ResolutionCalib(bytResolutionIndex)
            Else
                If bytResolutionIndex >= 134 And bytResolutionIndex <= 139 Then

                    If bytResolutionIndex <= 136 Then
                        strRes = GlobalConsts.ResolutionCalib(bytResolutionIndex - 128) & "0"
                    Else
                        strRes = GlobalConsts.ResolutionCalib(bytResolutionIndex - 128) & "00"
                    End If

                Else
                    MsgBox("Index of Array out of limits")
                    strRes = "1"
                    strFinalResolution = strRes
                End If
            End If
            strFinalResolution = strRes
        End If
    End Sub
    ''' <summary>
    ''' With up to 4 decimals, trailing zeros are moved into lastDigits and the decimal count drops
    ''' to match. For example, "0.100" with 3 decimals gives resolution "0.1", 1 decimal, format
    ''' "0.0" and lastDigits "00", so 1.2 is shown as "1.200".
    ''' </summary>
    Private Sub GetNewFormat(ByVal StartDecimal As Byte, ByVal StartResolution As String, _
            ByRef FinalDecimal As Byte, ByRef FinalResolution As String, ByRef FinalFormat As String, ByRef lastDigits As String)

        FinalDecimal = StartDecimal
        FinalResolution = StartResolution
        If StartDecimal <= 4 Then
            lastDigits = Right_VB7(StartResolution, 2)
            If lastDigits = "00" Then
                FinalResolution = Left_VB7(StartResolution, 3)
                FinalDecimal = CByte(StartDecimal - 2)
            Else
                lastDigits = Right_VB7(StartResolution, 1)
                If lastDigits = "0" Then
                    FinalResolution = Left_VB7(StartResolution, Len(StartResolution) - 1)
                    FinalDecimal = CByte(StartDecimal - 1)
                Else
                    lastDigits = ""
                End If
            End If
        Else
            ' With StartDecimal above 4, the trailing StartDecimal-10 characters become lastDigits
            ' and only the first character is kept. For example, "100" with 12 becomes "1" plus
            ' "00", so a divided 12.34 is shown as "1200".
            lastDigits = Right_VB7(StartResolution, StartDecimal - 10)
            FinalResolution = Left_VB7(StartResolution, 1)
            FinalDecimal = 0
        End If
        ' A format is built only when the second character is "." or the resolution is a single
        ' character. Otherwise FinalFormat keeps its incoming value.
        If Len(FinalResolution) > 1 Then
            If Mid(FinalResolution, 2, 1) = "." Then
                Dim l As String = New String("0"c, FinalDecimal)
                FinalFormat = "0." & l
            End If
        Else
            FinalFormat = "0"

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Recoverable messages are handled in place and return. A timeout hides the analog output
    ''' group when place is 1. A closed-port message reopens m_CommPort. All other messages try
    ''' Activate485_adress. Write errors and the "Input string" message drop through to the
    ''' disconnect loop below.
    ''' </summary>
    Private Sub CommunicationTest(ByVal place As Integer, ByVal exp As Exception)
        Dim iResub As Integer
        Dim m_RC_iMessage As Integer
        Dim iTryTimes As Integer
        Dim s As String = exp.Message

        m_RC_iMessage = s.IndexOf("rite Error - Bytes Written ")
        If m_RC_iMessage > 0 Then
        Else
            If s = "Write Error - Bytes Written 0 of 1" Then
            ElseIf s = "Input string was not in a correct format." Then
            Else
                If s = "Read Error: Timeout error" Then
                    If place = 1 Then Gr_Analog_Out.Visible = False
                End If
                If s = "Please initialize and open port before using this method" Then
                    m_CommPort.Close()
                    Print_Log_A2D_Wgt("Comm Error: Please initialize and open port before using this method")
                    A2D_WGT_Flag = True
                    m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                Else
                    If Activate485_adress() = False Then
                    End If
                End If
                Return
            End If
        End If

        ' The loop logs, beeps at 5000/iResub (5000, 2500, … 500) and asks the user, then closes
        ' the port and calls End_Application. The later lines run only if End_Application returns.
        ' The port is probed up to three times before the final End stops the process.
        Do
            Print_Log_A2D_Wgt("Card not connected " & CStr(place))

            For iResub = 1 To 10
                GlobalConsts.Beep(CInt(5000 / iResub), 50)
            Next

            MessageBox.Show("Card not connected " & CStr(place), "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            A2D_WGT_Flag = False

            Try
                m_CommPort.Close()
                End_Application()
                A2D_WGT_Flag = True
                Me.LbLErrorMessage.Text = csPerhaps_card_was_reset
                Me.LbLErrorMessage.Visible = True
                Me.Refresh()
                GlobalConsts.Delay(cSR5000)
                Me.Focus()
                If Is_LCIC_Port(m_LCICPort) = True Then
                    Me.LbLErrorMessage.Text = ""
                    Me.LbLErrorMessage.Visible = False
                    Return
                End If
                iTryTimes += 1
                If iTryTimes < 3 Then
                    Continue Do
                End If

                End_Application()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End_Application()
            End Try
            Exit Do
        Loop
        End
    End Sub

    ''' <summary>
    ''' The A/D value is treated as a signed 24-bit count with a 200-count margin. Values at or
    ''' above 8388408 show overflow, values at or below -8388408 show underflow, and everything
    ''' between restores the normal display.
    ''' </summary>
    Private Sub Overflow_test(ByVal a2d As Integer)

        If a2d >= CInt(2 ^ 23 - 200) Then
            Do_Overflow_disable(False)
            Me.LbLWeight.Text = csOverflow
        Else
            If a2d <= -CInt(2 ^ 23 - 200) Then
                Do_Overflow_disable(False)
                Me.LbLWeight.Text = csUnderflow
            Else
                Do_Overflow_disable(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' FT True shows the LED reading and enables the graph button; False shows the
    ''' overflow/underflow label instead. Overflow_Flag is always the opposite of FT.
    ''' </summary>
    Private Sub Do_Overflow_disable(ByVal FT As Boolean)

        Me.DLED_Weight.Visible = FT
        Me.LbLWeight.Visible = Not FT
        Me.btnShowRT_Graph.Enabled = FT
        Me.lblUnitNameWGT.Visible = FT

        Overflow_Flag = Not FT
        If Overflow_Flag = False Then
            ' On return to normal display, the text boxes are released only when there is no error
            ' text and the auto-stop box is disabled. Otherwise the first red field (min IN, then
            ' min OUT, then auto-stop) is the one passed to Blok_AllTxtBoxes.
            If Me.LbLErrorMessage.Text.Trim = "" Then
                If Me.txtAutoStopTime.Enabled = False Then
                    Blok_AllTxtBoxes(Me.LbLWeight, False)
                End If
            Else
                If Me.txtMinWgtIN.ForeColor.Equals(Color.Red) Then
                    Blok_AllTxtBoxes(Me.txtMinWgtIN, True)
                Else
                    If Me.txtMinWgtOUT.ForeColor.Equals(Color.Red) Then
                        Blok_AllTxtBoxes(Me.txtMinWgtOUT, True)
                    Else
                        If Me.txtAutoStopTime.ForeColor.Equals(Color.Red) Then
                            Blok_AllTxtBoxes(Me.txtAutoStopTime, True)
                        Else
                        End If
                    End If
                End If
            End If
        Else
            ' In overflow Timer1 is turned on, since Overflow_Flag is True here, and the text
            ' boxes are blocked.
            Timer1.Enabled = Overflow_Flag
            Blok_AllTxtBoxes(Me.LbLWeight, True)
        End If
        ' Only the first set flag in this chain is tested, and each set flag enables Timer1.
        ' Nothing in this routine turns the timer off when all flags are clear.
        If cbx_EffectiveRate_Invalid_flag Then
            Timer1.Enabled = True
        Else
            If txt_AutoStop_Invalid_flag Then
                Timer1.Enabled = True
            Else
                If txt_IN_Invalid_flag Then
                    Timer1.Enabled = True
                Else
                    If txt_Out_Invalid_flag Then
                        Timer1.Enabled = True
                    Else
                        If txt_Diff_Invalid_flag Then
                            Timer1.Enabled = True
                        Else
                            If MaxLoadApplied_is_too_big_Flag Then
                                Timer1.Enabled = True
                            Else
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub
End Class

' Rounds strain readings to a calibration resolution and loads the board's whole calibration
' parameter set into the form. GetDecimals maps a resolution index to a decimal count.
' GetFinalStrain treats a start count above 4 as a code: it subtracts 10 to get a power of ten,
' divides the reading by it, then rounds to the nearest multiple of 1, 2 or 5 units of the last
' digit. Read_All_Calib_Parameters sends the R-commands in a fixed order, checks each reply
' against a range, and replaces a bad reply with a default while setting that parameter's
' Board_Param_Is_Default flag. It then copies every accepted value into matching old and new
' fields and warns when the board reports uncalibrated parameters.
Option Strict Off
Option Explicit On
Imports System
Imports System.IO.Ports
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Messaging
Imports JalveVex.Win.Widgets

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Indices come in groups of three that share a count, apart from the extra 134–139 group and
    ''' the single index 27. Results of 12 and above are not plain decimal counts; GetFinalStrain
    ''' reads them as 10 plus a power of ten to divide by, so 13 means divide by 1000.
    ''' </summary>
    Private Function GetDecimals(ByVal indexResol As Byte) As Byte
        Select Case indexResol
            Case 0, 1, 2
                GetDecimals = 4 'reading: 5 digits
            Case 3, 4, 5, 134, 135, 136, 137, 138, 139
                GetDecimals = 3 'reading: 6 digits
            Case 6, 7, 8
                GetDecimals = 2 'reading: 7 digits
            Case 9, 10, 11
                GetDecimals = 1 'reading: 6 digits
            Case 12, 13, 14
                GetDecimals = 0 'reading: 7 digits
            Case 15, 16, 17
                GetDecimals = ciFlag_StartZeroNLSAStatus 'reading: 6 digits
            Case 18, 19, 20
                GetDecimals = 12 'reading: 6 digits
            Case 21, 22, 23
                GetDecimals = 13 'reading: 6+1 digits
            Case 24, 25, 26
                GetDecimals = 14 'reading: 6+2 digits
            Case 27
                GetDecimals = 15 'reading: 6+2 digits
            ' An unknown index shows an error box and falls back to 4 decimals, as for index 0.
            Case Else
                MsgBox("Bad decimal Resolution Index" & indexResol)
                GetDecimals = 4
                indexResol = 0
        End Select
    End Function

    ''' <summary>
    ''' The rounded text is returned through strFinalStrain (ByRef), with lastDigits appended
    ''' unchanged. NewFormat must have as many decimals as the resolution in strFinalResolution for
    ''' the last-digit tests below to work.
    ''' </summary>
    Private Sub GetFinalStrain(ByVal sngStrain As Single, ByVal StartDecimal As Byte, ByVal FinalDecimal As Byte, _
                               ByVal strFinalResolution As String, ByVal lastDigits As String, ByVal NewFormat As String, ByRef strFinalStrain As String)
        Dim DecimalPos As Byte
        Dim cRed As Byte
        Dim n As Integer
        Dim m As Byte
        Dim difH As Single
        Dim difL As Single
        Dim fIntStrainH2 As Single
        Dim fIntStrainH As Single
        Dim fIntStrainL As Single
        Dim sTmp As String
        Dim newSimStrain As Single
        Dim count As Byte

        ' DecimalPos starts as FinalDecimal and is forced to 0 on the scaled path. That zero
        ' selects the integer branch of the 5-step rounding and turns on the leading-zero check at
        ' the end.
        DecimalPos = FinalDecimal

        ' Start counts 0 to 4 are ordinary decimal counts and need no scaling.
        If StartDecimal <= 4 Then GoTo ExecuteRounding

        '****************************************************************
        'starts with at least 2 digits after decimal point:
        '001 --> 000
        '1.23 -->  1.2
        '****************************************************************
        count = StartDecimal - 10
        DecimalPos = 0
        ' Example: StartDecimal 12 gives count 2, so 12345 becomes 123.45 before rounding.
        sngStrain = CSng(sngStrain / 10 ^ count)


ExecuteRounding:
        Select Case strFinalResolution
            Case "1", "0.1", "0.01", "0.001", "0.0001"
                ' Power-of-ten steps need only the rounding that Format already does to
                ' NewFormat's decimals.
                strFinalStrain = Format(sngStrain, NewFormat) & lastDigits
            Case "0.0002", "0.002", "0.02", "0.2", "2"
                '02 --> 00
                '06 --> 00
                '08 --> 10
                sTmp = Format(sngStrain, NewFormat)
                ' Format first rounds to the resolution's digit. An odd last digit is then off the
                ' 2-step grid and is moved half a resolution toward the unrounded value.
                newSimStrain = CSng(sTmp)
                sTmp = Right_VB7(sTmp, 1)
                m = CByte(Asc(sTmp) - 48)
                ' Example: resolution "0.02", format "0.00", reading 1.234 formats to 1.23. The 3
                ' is odd and 1.23 < 1.234, so it becomes 1.24; a reading of 1.226 formats to 1.23
                ' and becomes 1.22.
                If (m Mod 2) <> 0 Then
                    '1 - 05
                    '3 - 15
                    '5 - 25
                    '7 - 35
                    '9 - 45
                    sTmp = CStr(Val(strFinalResolution) / 2)
                    ' The direction depends on whether Format rounded down or up, so the result
                    ' stays the grid point nearest the original reading.
                    If newSimStrain < sngStrain Then
                        newSimStrain = newSimStrain + CDbl(sTmp)
                    Else
                        newSimStrain = newSimStrain - CDbl(sTmp)
                    End If
                End If
                strFinalStrain = Format(newSimStrain, NewFormat) & lastDigits
            Case "0.0005", "0.005", "0.05", "0.5", "5", "0.050", "0.500"
                'sngStrain=0.1247
                'strFinalResolution="0.005"
                'FinalDecimal=3
                newSimStrain = sngStrain
                If DecimalPos <> 0 Then
                    ' n is the scale for flooring to the next coarser decimal. For "0.005" with
                    ' DecimalPos 3, "1005" / 10 = 100.5, and CInt rounds that to 100, so the floor
                    ' is to 0.01.
                    n = CInt(CDbl("1" & Right_VB7(strFinalResolution, DecimalPos)) / 10)
                    fIntStrainL = Int(newSimStrain * n) / n
                Else
                    n = 10 ^ (DecimalPos + 1)
                    ' When there are no decimals the floor is to a multiple of 10. A reading of
                    ' 123 with step "5" gives a floor of 120.
                    fIntStrainL = Int(newSimStrain / n) * n
                End If
                ' The low value, low plus one step and low plus two steps are the three
                ' candidates. The reading lies between the low value and low plus two steps.
                fIntStrainH = CSng(fIntStrainL + Val(strFinalResolution))
                fIntStrainH2 = CSng(fIntStrainL + 2 * Val(strFinalResolution))
                '====================================================================
                difH = fIntStrainH - newSimStrain
                ' Picks whichever candidate is nearest the reading, and an exact tie goes to
                ' fIntStrainH. Example: 0.1247 with step 0.005 gives L=0.12, H=0.125 and H2=0.13;
                ' difH=0.0003 is not more than 0.0047, so the result is 0.125.
                If difH = 0 Then
                    newSimStrain = fIntStrainH
                ElseIf difH > 0 Then
                    'fIntStrainH > sngStrain
                    '0.1246-0.125
                    If difH > (newSimStrain - fIntStrainL) Then
                        newSimStrain = fIntStrainL
                    Else
                        newSimStrain = fIntStrainH
                    End If
                Else
                    'fIntStrainH < sngStrain
                    If Math.Abs(difH) > (fIntStrainH2 - newSimStrain) Then
                        newSimStrain = fIntStrainH2
                    Else
                        newSimStrain = fIntStrainH
                    End If
                End If

                sTmp = Format(newSimStrain, NewFormat)
                strFinalStrain = sTmp & lastDigits
            ' Any other resolution string assigns nothing, so strFinalStrain keeps whatever the
            ' caller passed in.
            Case Else
                '.1     = "0.1"
                '.01    = "0.01"
                '.001   = "0.001"
                '.0001  = "0.0001"
                '.00001 = "0.00001"
        End Select
        ' On the scaled or integer path, a result starting with "0" is collapsed to just "0".
        ' Left_VB7 needs a string at least one character long, or Substring throws.
        If DecimalPos = 0 Then
            If Left_VB7(strFinalStrain, 1) = "0" Then strFinalStrain = "0"
        End If
    End Sub

    ''' <summary>
    ''' Returns the last i characters, or an empty string when s is shorter than i.
    ''' </summary>
    Private Function Right_VB7(s As String, i As Integer) As String
        Dim leng As Integer
        leng = s.Length
        If leng >= i Then Return s.Substring(leng - i) Else Return ""
    End Function

    ''' <summary>
    ''' Unlike Right_VB7 this does no length check, so i larger than the string's length throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Private Function Left_VB7(ByVal s As String, ByVal i As Integer) As String
        Return s.Substring(0, i)
    End Function

    ''' <summary>
    ''' Start_End_mode 1 shows progress on the zast form; any other value uses Master_M_Form. Each
    ''' block sends one R-command, checks the reply, stores a default-used flag per parameter, and
    ''' advances both the progress bar and the zast size step counter.
    ''' </summary>
    Sub Read_All_Calib_Parameters(ByVal Start_End_mode As Integer)
        Dim strMessage As String
        Dim sTmpCalibrationName As String
        Dim sTmp As String
        Dim bNonValidData As Boolean
        Dim Form As Form
        Dim fProgress As Single
        Dim indexResolution As Integer
        Dim sRes As String
        Dim count As Integer = 0

        If Start_End_mode = 1 Then
            Form = zast
        Else
            Form = Master_M_Form
        End If

        ' Each progress step is one sixteenth of F_SEL_PRT's bar maximum.
        fProgress = F_SEL_PRT.ProgressBar1.Maximum / 16
        '*******************************************************************************************************************
        Init_Resolution()
        Init_Calib_Name_R_Command()
        Init_Calib_Name_W_Command()
        ' The zast size is saved before the first ChangeFormSize so the size steps have a fixed
        ' base.
        fStarWelcomeWidth = zast.Width
        fStarWelcomeHeight = zast.Height
        count += 1
        ChangeFormSize(zast, count)

        Add_Step_Show_ProgrBar(Form, CInt(fProgress))
        bNonValidData = False
        ReadCalibrationName(Form, count, fProgress)
        '-------------------------------------------------------------------------------------
        count += 1 '2
        ChangeFormSize(zast, count)

        Get_Serial_Number()
        '----------------------------------------------------------------------
        Application.DoEvents()
        'read comm 1 =============================================================
        Read_LCIC_WIM3("R1" & vbCr, "1", LBLWork, "0.000", sTmpCalibrationName)
        count += 1 '3
        ChangeFormSize(zast, count)
        Read_Filters()
        ' The mV/V reply must fall between 0 and 3; a version lock then overrides whatever was
        ' read with a disabled 2 mV/V.
        Read_Calib_Parameter_Combo(sTmpCalibrationName, bNonValidData, 0, 3, 0, fCurLoadCellmV_V, CbxLoadCellmV_V)
        If Flag_VersionLockForever = True Then
            CbxLoadCellmV_V.Enabled = False
            fCurLoadCellmV_V = 2
            CbxLoadCellmV_V.Text = CStr(2)
        End If
        Board_Param_Is_Default(1) = bNonValidData
        bNonValidData = False
        '---------------------------------------------------------------------------------
        count += 1 '4
        ChangeFormSize(zast, count)
        Add_Step_Show_ProgrBar(Form, CInt(fProgress))
        '-------------------------------------------------------------------
        count += 1 '5
        ChangeFormSize(zast, count)
        'read comm 2 ======================================================================================

        Read_LCIC_WIM3("R2" & vbCr, "2", LBLWork, "0", sTmpCalibrationName)

        ' The unit reply is checked against −0.09 to 4.01 and written to fResponse; sCur_Unit is
        ' then taken from the combo text.
        Read_Calib_Parameter_Combo(sTmpCalibrationName, bNonValidData, -0.09, 4.01, 0.0, fResponse, Cbx_Unit)
        Board_Param_Is_Default(2) = bNonValidData
        bNonValidData = False
        sCur_Unit = Cbx_Unit.Text
        Cbx_Unit.BackColor = Color.White
        '----------------------------------------------------------------------------------
        Add_Step_Show_ProgrBar(Form, CInt(fProgress))
        count += 1 '6
        ChangeFormSize(zast, count)
        'read comm 5 =========================================================================================
        Read_LCIC_WIM3("R5" & vbCr, "5", LBLWork, "00", sTmpCalibrationName)

        ' The first resolution reply is an index from 0 to 17 and falls back to 7. It sets the
        ' resolution format used to show capacity and maximum load below.
        If IsNumeric2(sTmpCalibrationName) = True Then
            Try
                fResponse = Convert.ToSingle(sTmpCalibrationName)
                If 0 <= fResponse And fResponse <= 17 Then
                Else
                    fResponse = 7
                    bNonValidData = True
                End If
            Catch ex As Exception
                fResponse = 7
                bNonValidData = True
            End Try
        Else
            fResponse = 7
            bNonValidData = True
        End If

        Board_Param_Is_Default(5) = bNonValidData
        bNonValidData = False
        ' fCurResolution is parsed back from the combo text, so ResolutionCalib entries must be
        ' numeric strings.
        CbxResolution.Text = ResolutionCalib(CInt(fResponse))
        fCurResolution = CSng(CbxResolution.Text)
        sResolution_Format = Get_Resolution_Format(fCurResolution)
        '--------------------------------------------------------------------------------------------------
        count += 1 '7
        ChangeFormSize(zast, count)
        ' Capacity and maximum load use the resolution format just derived. Their allowed ranges
        ' run from 1 up to cMaxFullLoadCell and cMaxLoadApplied, and each limit is also the
        ' fallback.
        Read_LCIC_WIM2("R3" & vbCr, txtLoadCellsCapacity, sResolution_Format, sTmpCalibrationName, "10000")
        '--------------------------------------------------------------------------------------------------
        Add_Step_Show_ProgrBar(Form, CInt(fProgress))
        Read_Calib_Parameter_TextBox(sTmpCalibrationName, bNonValidData, 1, cMaxFullLoadCell, cMaxFullLoadCell, fCurLoadCellsCapacity, txtLoadCellsCapacity, sResolution_Format)
        Board_Param_Is_Default(3) = bNonValidData
        bNonValidData = False
        '--------------------------------------------------------------------------------------------------
        count += 1 '8
        ChangeFormSize(zast, count)
        Read_LCIC_WIM2("R4" & vbCr, txtMaximumLoad, sResolution_Format, sTmpCalibrationName, "1000")
        '--------------------------------------------------------------------------------------------------
        Add_Step_Show_ProgrBar(Form, CInt(fProgress))
        count += 1 '9
        ChangeFormSize(zast, count)
        Read_Calib_Parameter_TextBox(sTmpCalibrationName, bNonValidData, 1, cMaxLoadApplied, cMaxLoadApplied, fCurMaximumLoad, txtMaximumLoad, sResolution_Format)
        Board_Param_Is_Default(4) = bNonValidData
        bNonValidData = False
        ' Both weight set-point maximums start from the maximum load read from the board.
        fWGT_SPreal_Max = CStr(fCurMaximumLoad)
        fWGT_SPcard_Max = CStr(fCurMaximumLoad)
        'read comm 5 (resolution)--------------------------------------------------------
        count += 1 '10
        ChangeFormSize(zast, count)
        ' Resolution is read a second time with a fallback index of 11. This read overwrites flag
        ' 5 and the combo text, and marks an invalid reply in yellow and red.
        Read_LCIC_WIM2("R5" & vbCr, LBLWork, "00", sTmpCalibrationName, "7")

        Add_Step_Show_ProgrBar(Form, CInt(fProgress))
        'ONLY FOR CORRECT VALUE===============================================================
        If IsNumeric2(sTmpCalibrationName) = True Then
            Try
                fResponse = Convert.ToSingle(sTmpCalibrationName)
                If 0 <= fResponse And fResponse <= 17 Then
                Else
                    fResponse = 11
                    bNonValidData = True

                End If
            Catch ex As Exception
                fResponse = 11
                bNonValidData = True
            End Try
        Else
            fResponse = 11
            bNonValidData = True

        End If
        Board_Param_Is_Default(5) = bNonValidData
        If bNonValidData = True Then
            CbxResolution.BackColor = Color.Yellow
            CbxResolution.ForeColor = Color.Red
        End If
        bNonValidData = False
        CbxResolution.Text = ResolutionCalib(CInt(fResponse))

        '----------------------------------------------------------------------------------
        indexResolution = 0

        ' indexResolution comes from this second read and is later narrowed to a Byte for weight
        ' formatting.
        indexResolution = CInt(fResponse)
        'find after decimal
        fCurResolution = CSng(CbxResolution.Text)

        Read_LCIC_WIM3("R6" & vbCr, "6", LbLZeroA2D_LC, "0000000", sTmpCalibrationName)

        Add_Step_Show_ProgrBar(Form, CInt(fProgress))

        ' The zero A2D reading must lie within ±7,000,000; the label text is then parsed back into
        ' Zero_A2D_Final.
        Read_Calib_Parameter_TextBox(sTmpCalibrationName, bNonValidData, -7000000, 7000000, -7000000, _
           Zero_A2D_Final, LbLZeroA2D_LC, "0000000")
        Board_Param_Is_Default(6) = bNonValidData
        bNonValidData = False

        Zero_A2D_Final = CInt(LbLZeroA2D_LC.Text)

        Read_LCIC_WIM2("R7" & vbCr, LbLGainStep1Val, "0.0000000000", sTmpCalibrationName, "0.0012345")
        If IsNumeric2(sTmpCalibrationName) = True Then
            Try
                dGain_old = Convert.ToSingle(sTmpCalibrationName)
                ' A gain is accepted only in (0, 1]. The label shows its reciprocal as a whole
                ' number, so 0.0012345 displays as 810, while LbLGainStep1Val_Text keeps the gain
                ' rounded to 10 decimals.
                If 0 < dGain_old And dGain_old <= 1 Then
                    LbLGainStep1Val.Text = dGain_old.ToString("0.0000000000")
                    LbLGainStep1Val_Text = CSng(LbLGainStep1Val.Text)
                    LbLGainStep1Val.Text = (1 / dGain_old).ToString("0")
                Else
                    LbLGainStep1Val.Text = CStr(dGain_old)
                    bNonValidData = True
                End If
            Catch ex As Exception
                LbLGainStep1Val.Text = CStr(0.01)
                bNonValidData = True
            End Try
        Else
            ' A non-numeric reply sets the label to 0.01 and takes dGain_old from it, using
            ' 0.012345 only if that text fails IsNumeric2.
            LbLGainStep1Val.Text = CStr(0.01)
            If IsNumeric2(LbLGainStep1Val.Text) Then
                dGain_old = CDbl(LbLGainStep1Val.Text)
            Else
                dGain_old = 0.012345
            End If
            bNonValidData = True
        End If
        Board_Param_Is_Default(7) = bNonValidData
        bNonValidData = False
        '-----------------------------------------------------------------------------------
        Read_LCIC_WIM3("R8" & vbCr, "8", LbLDate, "0000000", sTmpCalibrationName)

        If IsNumeric2(sTmpCalibrationName) = True Then
            Try
                fResponse = Convert.ToSingle(sTmpCalibrationName)
                ' Valid dates are six-digit MMDDYY numbers; 010107 is simply the integer 10107.
                ' The fallback is built from the clock as month*10000 + day*100 + year Mod 100,
                ' and it has no leading zero for months before October.
                If 010107 <= fResponse And fResponse <= 123199 Then
                    LbLDate.Text = fResponse.ToString("000000")
                Else
                    LbLDate.Text = CStr((Now.Month * 10000 + Now.Day * 100 + Now.Year Mod 100))
                    bNonValidData = True
                End If
            Catch ex As Exception
                LbLDate.Text = CStr((Now.Month * 10000 + Now.Day * 100 + Now.Year Mod 100))
                bNonValidData = True
            End Try
        Else
            LbLDate.Text = CStr((Now.Month * 10000 + Now.Day * 100 + Now.Year Mod 100))
            bNonValidData = True
        End If
        Board_Param_Is_Default(8) = bNonValidData
        bNonValidData = False
        '-----------------------------------------------------------------------------------------------------------------------------
        Read_LCIC_WIM3("R11" & vbCr, "11", LbLTime, "0000000", sTmpCalibrationName)
        Add_Step_Show_ProgrBar(Form, CInt(fProgress))
        If IsNumeric2(sTmpCalibrationName) = True Then
            Try
                fResponse = Convert.ToSingle(sTmpCalibrationName)
                ' Time is HHMM from 0 to 2400, with the fallback built as hour*100 + minute.
                If 0 <= fResponse And fResponse <= 2400 Then
                    LbLTime.Text = fResponse.ToString("0000")
                Else
                    LbLTime.Text = CStr(Now.Hour * 100 + Now.Minute Mod 100)
                    bNonValidData = True
                End If
            Catch ex As Exception
                LbLTime.Text = CStr(Now.Hour * 100 + Now.Minute Mod 100)
                bNonValidData = True
            End Try
        Else
            LbLTime.Text = CStr(Now.Hour * 100 + Now.Minute Mod 100)
            bNonValidData = True
        End If
        ' The time flag is stored under the ciFlag_StartZeroNLSAStatus index, not under a literal
        ' number like the other parameters.
        Board_Param_Is_Default(ciFlag_StartZeroNLSAStatus) = bNonValidData
        bNonValidData = False
        '---------------------------------------------------------------------------------------------------------------------------------
        Read_LCIC_WIM3("R9" & vbCr, "9", LbLCounterD, "0", sTmpCalibrationName)
        If IsNumeric2(sTmpCalibrationName) = True Then
            Try
                fResponse = Convert.ToSingle(sTmpCalibrationName)
                If 0 <= fResponse And fResponse <= 10000000 Then
                    LbLCounterD.Text = fResponse.ToString("0")
                Else
                    LbLCounterD.Text = "0"
                    bNonValidData = True
                End If
            Catch ex As Exception
                LbLCounterD.Text = "0"
                bNonValidData = True
            End Try
        Else
            LbLCounterD.Text = "0"
            bNonValidData = True
        End If
        ' StartCalibCounter is set only while it is still 0, so later calls keep the counter seen
        ' on the first read.
        iCalibrationNnumber = CInt(LbLCounterD.Text)
        txtCalibCounter.Text = LbLCounterD.Text
        If StartCalibCounter = 0 Then
            StartCalibCounter = iCalibrationNnumber
        End If
        sCur_Calib_Serial_Number_New = LbLCounterD.Text
        sCur_Calib_Serial_Number_Old = LbLCounterD.Text
        Board_Param_Is_Default(9) = bNonValidData
        bNonValidData = False

        '----------------------------------------------------------------------
        Get_Date_as_Month_DD_Year()
        Get_Time_as_HH_mm()

        Gain_Final = CStr(dGain_old)
        sCur_Calib_Name_old = sCur_Calib_Name
        sCur_Calib_Name_New = sCur_Calib_Name
        toolTip1.SetToolTip(LbLCalibrationNameD, sCur_Calib_Name)

        ' Every parameter is copied into equal old and new fields. Later edits can change the new
        ' values while the old ones keep what the board reported.
        iZeroA2D_Old = Zero_A2D_Final
        iZeroA2D_new = Zero_A2D_Final
        fCurResolution_old = fCurResolution
        fCurResolution_new = fCurResolution
        fCurMaximumLoad_old = fCurMaximumLoad
        fCurMaximumLoad_new = fCurMaximumLoad
        fCurLoadCellsCapacity_old = fCurLoadCellsCapacity
        fCurLoadCellsCapacity_new = fCurLoadCellsCapacity
        fcbxCurLoadCellmV_V_old = fCurLoadCellmV_V
        fcbxCurLoadCellmV_V_new = fCurLoadCellmV_V
        sCur_Unit_old = sCur_Unit
        sCur_Unit_new = sCur_Unit
        dGain_new = dGain_old
        Show_Calibration_Efficiancy(Me.lbLCalib_EfficiencyDold, CInt(LbLZeroA2D_LC.Text), CSng(txtMaximumLoad.Text), CSng(dGain_old), CSng(CbxResolution.Text))

        Dim s_mV_V As String = " mV/V"
        Dim s_sCurUnit As String = " " & Cbx_Unit.Text
        ' A value of 0 or less selects the combo item at that index as the display text, without
        ' the mV/V suffix; positive values get the " mV/V" suffix.
        If fCurLoadCellmV_V <= 0 Then
            CbxLoadCellmV_V.Text = CStr(CbxLoadCellmV_V.Items(CInt(fCurLoadCellmV_V)))
            LbLLoadCellmV_V_S1_D.Text = CbxLoadCellmV_V.Text
        Else
            LbLLoadCellmV_V_S1_D.Text = CbxLoadCellmV_V.Text & s_mV_V
        End If
        Add_Step_Show_ProgrBar(Form, CInt(fProgress))

        sTmp = Get_WeightInReosolutionFormat(fCurLoadCellsCapacity_old, CByte(indexResolution))

        LbLLoadCellsCapacity_S1_D.Text = sTmp & s_sCurUnit

        sTmp = Get_WeightInReosolutionFormat(fCurMaximumLoad_old, CByte(indexResolution))
        LbLMaximumLoad_S1_D.Text = sTmp & s_sCurUnit
        LbLResolution_S1_D_unit.Text = CbxResolution.Text & s_sCurUnit

        ' The bNonValidData flag was cleared after each parameter, so only a non-empty
        ' uncalibrated list from Create_Non_Calibrated_String triggers the warning. The list is
        ' put in place of "XXXXX" in the message.
        sRes = Create_Non_Calibrated_String()
        strMessage = Messages.s_Board_not_calibrated
        If sRes <> "" Then
            strMessage = strMessage.Replace("XXXXX", sRes)
            bNonValidData = True
        End If


        ' The non-linear table is read only when Flag_AppLSupports_NonLinearScale is set, and its
        ' A2D points are initialized first.
        If Flag_AppLSupports_NonLinearScale = True Then  'if SDM supports NLC table,then read it from the board
            Init_cW_NLC_A2Dpoints()
            Read_NLC_TableSize(Form, fProgress)
        End If

        Read_SIM_CALIBRATION()

        ' Update_PW_Timeout is called before and after the modal warning, so the time spent
        ' reading the box is bracketed by timeout refreshes.
        If bNonValidData = True Then
            ParamLockPW.Update_PW_Timeout()
            MessageBox.Show(strMessage, Messages.sBoardNotCalibrated0, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ParamLockPW.Update_PW_Timeout()
        End If
        ' The progress bar is reset and Cancel is enabled again only after all reads have
        ' finished.
        ProgressBar1.Visible = False
        ProgressBar1.Value = 0
        btnCancel.Enabled = True
    End Sub

End Class
'end class

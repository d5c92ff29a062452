''' <summary>
''' Default English tooltip texts, used unless Read_Tooltips_Text_InRef replaces them from the
''' language file.
''' </summary>
Module TooltipsSettings

    ''' <summary>
    ''' Loaded near the end of Read_Tooltips_Text_InRef, together with the other three Min/Max
    ''' zero-limit texts, even though these four are declared first in the module.
    ''' </summary>
    Public gTipEnabledMinMaxZeroLimits As String = "Enabled only if 'Activate' is checked."

    ''' <summary>
    ''' Unlike the floating and semi-floating texts below, this one describes limits that stay
    ''' around calibration zero and do not move with later zeros.
    ''' </summary>
    Public gTipFixedMinMaxZeroLimits As String = "Min/Max Limits are FIXED around calibration zero."

    Public gTipFloatingMinMaxZeroLimits As String = "Min/Max Limits FLOAT around each new (auto or manual) zero."

    ''' <summary>
    ''' Differs from the floating text only in excluding auto zeros, so a translation must keep the
    ''' "manual (but not auto)" distinction.
    ''' </summary>
    Public gTipSemiFloatingMinMaxZeroLimits As String = "Min/Max Limits FLOAT around each new manual (but not auto) zero."

    ''' <summary>
    ''' The tokens XXXXX, YYYYY and ZZZZZ are literal text here; this module never substitutes
    ''' values for them.
    ''' </summary>
    Public gTipSpecifyMaxZeroShift1 As String = "Max. ACCUMULATIVE shift (from calibration zero) allowed by (auto or manual) zero "
    ''' <summary>
    ''' The first part ends with a space and this part begins with "(", so the two read as one
    ''' sentence when placed one after the other.
    ''' </summary>
    Public gTipSpecifyMaxZeroShift2 As String = "(that is, the accumulative shift may fluctuate between XXXXX ZZZZZ and YYYYY ZZZZZ)."

    ''' <summary>
    ''' Paired with the general-mode text below, giving the two possible behaviours after a board
    ''' reset.
    ''' </summary>
    Public gTipAfterBrdResetWimModeRuns As String = "After board reset the board runs WiM-mode immediately."
    Public gTipAfterBrdResetGenModeRuns As String = "After board reset the board stays in general-mode."
    ''' <summary>
    ''' The show and hide texts form a pair, and each is loaded under its own key.
    ''' </summary>
    Public gsClickToShowAdvanceParameters As String = "Click to Show Advanced Parameters"
    Public gsClickToHideAdvanceParameters As String = "Click to Hide Advanced Parameters"

    Public TipWgtCorrFactor1 As String = "View/update the table of ‘Weight Correction Factors’"
    ''' <summary>
    ''' XXXXX marks where a line count belongs. This module stores the text with the token
    ''' unchanged.
    ''' </summary>
    Public TipWgtCorrFactor2a As String = "Current table size: XXXXX line(s)"
    Public TipWgtCorrFactor2b As String = "Currently Correction Factor not active"

    ''' <summary>
    ''' Like the other multi-part tips, the three threshold parts start and end with spaces, so
    ''' joining them needs no extra separator.
    ''' </summary>
    Public TipLbLThreshold1 As String = " Minimum weight for a real object. "
    Public TipLbLThreshold2 As String = " Excluding, for example, a human being passing "
    Public TipLbLThreshold3 As String = " on the scale. Should be more than 'Max Zero'. "

    ''' <summary>
    ''' Loaded from the file under the key "gToolTipText0", not under this variable's own name.
    ''' </summary>
    Public gToolTip3Text0 As String = "Parameter=0: Input3 is disabled (does not reset Axle Counter)"

    ''' <summary>
    ''' The parenthesis opened here closes in the 1b part, so a translation must split the sentence
    ''' the same way across both variables.
    ''' </summary>
    Public gToolTipText1a As String = "Parameter=1: Input3 is Enabled (resets Axle Counter"
    Public gToolTipText1b As String = "but sends nothing to PC)"

    Public gToolTipText2a As String = "Parameter=2: Input3 is Enabled (resets Axle Counter) "
    Public gToolTipText2b As String = "and sends to PC 'o'+C/R "

    ''' <summary>
    ''' The five gToolTip4 texts are never passed to Read_1Ref_StringVariable in this module, so
    ''' they keep this English text even when the language file exists.
    ''' </summary>
    Public gToolTip4Text0 As String = "Parameter=0: Input3 is disabled (does not reset Axle Counter)"
    Public gToolTip4Text1a As String = "Parameter=1: Input3 is Enabled (resets Axle Counter"
    Public gToolTip4Text1b As String = "but sends nothing to PC)"

    Public gToolTip4Text2a As String = "Parameter=2: Input3 is Enabled (resets Axle Counter) "
    Public gToolTip4Text2b As String = "and sends to PC 'o'+C/R "

    ''' <summary>
    ''' Paired with the "will not be saved" text below. The two are loaded as separate entries.
    ''' </summary>
    Public FillParamWillBeSaved As String = "Filling parameters will be saved to file"

    Public FillParamWillNotBeSaved As String = "Filling parameters will not be saved to file"

    ''' <summary>
    ''' XXXXX is literal text here, as in the other tips that contain it.
    ''' </summary>
    Public Tip_LbLUnit As String = "Actual XXXXX"

    Public TipStabilizationTime As String = "Stable duration required"

    Public TipSortStabilizationTimeout As String = "Max. test time"

    Public TipStableDeltaWeight As String = "Max. valid delta weight"

    ''' <summary>
    ''' The trailing ": " leaves room for a list to follow on the same line.
    ''' </summary>
    Public sFileNameCntContain As String = "A file name cannot contain any of the following characters: "

    Public csShow_Recovery_timeout_value As String = "Click to show 'SCI Refresh Rate' parameter"

    Public csShow_Baudrate_value As String = "Click to show 'Baud Rate' parameter"

    ''' <summary>
    ''' Holds an XXXXX token for the actual integration value. TipIntegration1 and TipIntegration2
    ''' below are separate entries.
    ''' </summary>
    Public TipIntegration As String = "Actual Integration = XXXXX"
    Public TipExpectedSpeed As String = " A rough (not accurate) estimate of vehicle's expected speed. "
    Public TipIntegration1 As String = " A 'bonus' to be added to the automatically calculated "
    Public TipIntegration2 As String = " integration in order to form the Actual Integration. "
    Public TipSensitivity1 As String = " Increase if the weight reported is too high. "
    Public TipSensitivity2 As String = " Decrease if the weight reported is too low. "
    Public TipImpactLevel_wim1 As String = " Impact time in percents of the total time (100%) "
    Public TipImpactLevel_wim2 As String = " that the object is on the scale "
    Public TipTime_Limit_ms1 As String = " Increase only if dummy axles are reported. "
    Public TipTime_Limit_ms2 As String = " Decrease if the reported speed is too low. "
    ''' <summary>
    ''' The first of three speed-correction parts. Only the first lacks a leading space.
    ''' </summary>
    Public TipSpeedCorrectionFactor1 As String = "'Speed Correction Factor' = 1.000 gives the theoretical speed."
    Public TipSpeedCorrectionFactor2 As String = " If real speed is different,  "
    Public TipSpeedCorrectionFactor3 As String = " change the 'Speed Correction Factor' accordingly."
    Public TipMaxSpeed1 As String = " Vehicle's maximal expected speed. "
    Public TipMaxSpeed2 As String = " (A faster speed will be considered  "
    Public TipMaxSpeed3 As String = "  as a noise, hence ignored.) "
    Public TipScaleWidth1 As String = " Specify the real width of your scale "
    Public TipScaleWidth2 As String = " in order to get true speed report. "
    Public TipGetResultImmediately1 As String = " May be checked only if a PC (or another remote computer) "
    Public TipGetResultImmediately2 As String = " is both CONNECTED and LISTENING to the board. "
    Public TipGetResultImmediately3 As String = " Should be uncheck if the board functions as a 'stand alone' "
    Public TipGetResultImmediately4 As String = " device, that is, with no connection to a computer. "
    Public sTipWIMmodeHowTostart_chk As String = "How to start or end a vehicle"
    Public sTipWIMmodeHowTostart_unchk As String = "How to start (enter) the WIM-mode or end (exit) it"
    Public sTipWIMmodeTimeout1 As String = " After starting the WIM-mode, exit this mode "
    Public sTipWIMmodeTimeout2 As String = " (returning to the general mode) if no object is detected "
    ''' <summary>
    ''' The timeout text states that 0 means never exit. That rule is carried only by this text and
    ''' is not checked in this module.
    ''' </summary>
    Public sTipWIMmodeTimeout3 As String = " for the specified time. Specify 0 in order to never exit. "
    ''' <summary>
    ''' XXXXX stands where a resolution value belongs, and this module does not fill it in.
    ''' </summary>
    Public tip4DLED_WGT As String = "Weight Resolution = XXXXX"

    Public sTTT_Click2showZeroReset As String = "Click to show Zero / Reset parameters."
    Public Tip_WiM_modeIndicationTxt As String = "Which output should light in WiM-mode:"
    ''' <summary>
    ''' The leading "0:" is part of the text itself, so a translation keeps the number in front.
    ''' </summary>
    Public sNone0 As String = "0: None"

    Public TipChkEnableGenSPinModeTxt As String = "Check if you need the ‘General Setpoints’ feature also during the WiM-mode"


    Public sTTT_Click2showFiltering1 As String = "Use these parameters to zero or reset the board"
    Public sTTT_Click2showFiltering2 As String = "in general mode by input3 and input4 correspondingly "
    ''' <summary>
    ''' Mostly spaces around "or", and it sits between the third and fourth filtering parts. A
    ''' translation that trims the spaces changes the layout of the joined tooltip.
    ''' </summary>
    Public sTTT_Click2showFiltering3 As String = "             or    "
    Public sTTT_Click2showFiltering4 As String = "Click to show Filtering parameters."

    ''' <summary>
    ''' Loads translated tooltip texts over the defaults in this module. A missing file is only
    ''' recorded, and the defaults stay in use. A file whose entries fail to read is recorded along
    ''' with its failure count.
    ''' </summary>
    Public Sub Read_Tooltips_Text_InRef()
        ' File number from FreeFile. The same number is passed to every Read_1Ref_StringVariable
        ' call and to each FileClose, so all reads go through one open file.
        Dim i As Integer
        Dim TipLine As String = ""
        Dim s, TipNumber As String
        Dim sTip As String = ""

        TipNumber = ""
        s = ""
        ' Exits before any read, so every tooltip keeps its default text when the language file is
        ' absent.
        If Not System.IO.File.Exists(sApplication_Tooltips_txt) Then
            ' Appends to the existing list rather than replacing it, so each missing file adds its
            ' path and a new line to sLang_Missing_files.
            sLang_Missing_files += sApplication_Tooltips_txt & ControlChars.NewLine
            ' No file number has been taken yet on this path, so there is nothing to close.
            Exit Sub
        End If

        ' Reached only when the tooltip file exists.
        iStart_Lang += "3"

        ' FreeFile returns a file number not in use, for the legacy FileOpen/FileClose calls
        ' below.
        i = FreeFile()

        ' These shared values are reset before the first read, so each run of this routine starts
        ' from the same state.
        TipStringNumber = 0
        ' Cleared together with TipStringNumber, so leftover values from an earlier run of this
        ' routine are not carried into this one.
        TipPrevString = ""
        ' The loop ends only through Exit Do, either after a successful open or after the non-busy
        ' error branch.
        Do
            Try

                ' Set before opening, so the busy check and the faulty-file report below both name
                ' the tooltip file.
                sApplication_ContrMsgTips_txt = sApplication_Tooltips_txt
                ' Opens the file for sequential input. Any failure here, including the file
                ' disappearing after the existence check, goes to the Catch block.
                FileOpen(i, sApplication_Tooltips_txt, OpenMode.Input)
                ' Leaves the loop with file number i open. The reads below depend on this open
                ' file.
                Exit Do
            Catch ex As System.Exception
                ' Releases the file number before the next attempt or before ending.
                FileClose(i)
                ' Retries with no limit for as long as another application holds the file. Any
                ' other open error ends the application.
                If Is_file_busy_By_other_Appl(ex, sApplication_ContrMsgTips_txt) Then Continue Do

                ' Runs only when the open failed for a reason other than the file being busy.
                Do_End_Application()
                ' If control comes back from Do_End_Application, this stops the retry loop instead
                ' of trying to open the file again.
                Exit Do
            End Try
        Loop

        ' Each call gets the target variable and the key for its entry in the file. The key is the
        ' variable's name, except where noted.
        Read_1Ref_StringVariable(i, gTipAfterBrdResetWimModeRuns, "gTipAfterBrdResetWimModeRuns")
        ' Each variable is passed itself, so the read can overwrite its default text in place. An
        ' entry that is not replaced keeps the English text declared above.
        Read_1Ref_StringVariable(i, gTipAfterBrdResetGenModeRuns, "gTipAfterBrdResetGenModeRuns")
        Read_1Ref_StringVariable(i, gsClickToShowAdvanceParameters, "gsClickToShowAdvanceParameters")
        Read_1Ref_StringVariable(i, gsClickToHideAdvanceParameters, "gsClickToHideAdvanceParameters")

        Read_1Ref_StringVariable(i, TipWgtCorrFactor1, "TipWgtCorrFactor1")
        Read_1Ref_StringVariable(i, TipWgtCorrFactor2a, "TipWgtCorrFactor2a")
        Read_1Ref_StringVariable(i, TipWgtCorrFactor2b, "TipWgtCorrFactor2b")

        Read_1Ref_StringVariable(i, TipLbLThreshold1, "TipLbLThreshold1")
        Read_1Ref_StringVariable(i, TipLbLThreshold2, "TipLbLThreshold2")
        Read_1Ref_StringVariable(i, TipLbLThreshold3, "TipLbLThreshold3")

        ' The key here is "gToolTipText0", not the variable's name. Renaming either side breaks
        ' the match with the file.
        Read_1Ref_StringVariable(i, gToolTip3Text0, "gToolTipText0")
        ' The keys for the 1a, 1b, 2a and 2b texts match their variable names. Only the "0" entry
        ' uses a different key.
        Read_1Ref_StringVariable(i, gToolTipText1a, "gToolTipText1a")
        Read_1Ref_StringVariable(i, gToolTipText1b, "gToolTipText1b")
        Read_1Ref_StringVariable(i, gToolTipText2a, "gToolTipText2a")
        Read_1Ref_StringVariable(i, gToolTipText2b, "gToolTipText2b")

        Read_1Ref_StringVariable(i, FillParamWillBeSaved, "FillParamWillBeSaved")
        Read_1Ref_StringVariable(i, FillParamWillNotBeSaved, "FillParamWillNotBeSaved")
        Read_1Ref_StringVariable(i, Tip_LbLUnit, "Tip_LbLUnit")

        Read_1Ref_StringVariable(i, TipStabilizationTime, "TipStabilizationTime")
        Read_1Ref_StringVariable(i, TipSortStabilizationTimeout, "TipSortStabilizationTimeout")
        Read_1Ref_StringVariable(i, TipStableDeltaWeight, "TipStableDeltaWeight")

        Read_1Ref_StringVariable(i, sFileNameCntContain, "sFileNameCntContain")
        Read_1Ref_StringVariable(i, csShow_Recovery_timeout_value, "csShow_Recovery_timeout_value")
        Read_1Ref_StringVariable(i, csShow_Baudrate_value, "csShow_Baudrate_value")

        ' The integration, speed, sensitivity and scale tips are read in a different order from
        ' their declaration order, and each call still names its own key.
        Read_1Ref_StringVariable(i, TipIntegration, "TipIntegration")
        Read_1Ref_StringVariable(i, TipExpectedSpeed, "TipExpectedSpeed")
        Read_1Ref_StringVariable(i, TipIntegration1, "TipIntegration1")
        Read_1Ref_StringVariable(i, TipIntegration2, "TipIntegration2")
        Read_1Ref_StringVariable(i, TipSensitivity1, "TipSensitivity1")
        Read_1Ref_StringVariable(i, TipSensitivity2, "TipSensitivity2")
        Read_1Ref_StringVariable(i, TipImpactLevel_wim1, "TipImpactLevel_wim1")
        Read_1Ref_StringVariable(i, TipImpactLevel_wim2, "TipImpactLevel_wim2")
        Read_1Ref_StringVariable(i, TipTime_Limit_ms1, "TipTime_Limit_ms1")
        Read_1Ref_StringVariable(i, TipTime_Limit_ms2, "TipTime_Limit_ms2")
        Read_1Ref_StringVariable(i, TipSpeedCorrectionFactor1, "TipSpeedCorrectionFactor1")
        Read_1Ref_StringVariable(i, TipSpeedCorrectionFactor2, "TipSpeedCorrectionFactor2")
        Read_1Ref_StringVariable(i, TipSpeedCorrectionFactor3, "TipSpeedCorrectionFactor3")
        Read_1Ref_StringVariable(i, TipMaxSpeed1, "TipMaxSpeed1")
        Read_1Ref_StringVariable(i, TipMaxSpeed2, "TipMaxSpeed2")
        Read_1Ref_StringVariable(i, TipMaxSpeed3, "TipMaxSpeed3")
        Read_1Ref_StringVariable(i, TipScaleWidth1, "TipScaleWidth1")
        Read_1Ref_StringVariable(i, TipScaleWidth2, "TipScaleWidth2")
        Read_1Ref_StringVariable(i, TipGetResultImmediately1, "TipGetResultImmediately1")
        Read_1Ref_StringVariable(i, TipGetResultImmediately2, "TipGetResultImmediately2")
        Read_1Ref_StringVariable(i, TipGetResultImmediately3, "TipGetResultImmediately3")
        Read_1Ref_StringVariable(i, TipGetResultImmediately4, "TipGetResultImmediately4")
        ' Both the checked and the unchecked WIM-mode start texts are loaded, so either one shown
        ' on screen can come from the language file.
        Read_1Ref_StringVariable(i, sTipWIMmodeHowTostart_chk, "sTipWIMmodeHowTostart_chk")
        Read_1Ref_StringVariable(i, sTipWIMmodeHowTostart_unchk, "sTipWIMmodeHowTostart_unchk")

        Read_1Ref_StringVariable(i, sTipWIMmodeTimeout1, "sTipWIMmodeTimeout1")
        Read_1Ref_StringVariable(i, sTipWIMmodeTimeout2, "sTipWIMmodeTimeout2")
        Read_1Ref_StringVariable(i, sTipWIMmodeTimeout3, "sTipWIMmodeTimeout3")
        ' The last of the WIM-mode group. The display-resolution tip is loaded under its own
        ' lowercase-initial name as key.
        Read_1Ref_StringVariable(i, tip4DLED_WGT, "tip4DLED_WGT")

        Read_1Ref_StringVariable(i, sTTT_Click2showZeroReset, "sTTT_Click2showZeroReset")
        Read_1Ref_StringVariable(i, Tip_WiM_modeIndicationTxt, "Tip_WiM_modeIndicationTxt")
        Read_1Ref_StringVariable(i, sNone0, "sNone0")
        Read_1Ref_StringVariable(i, TipChkEnableGenSPinModeTxt, "TipChkEnableGenSPinModeTxt")
        ' All four filtering parts are loaded separately, including the spacer part, so the joined
        ' tooltip can be translated piece by piece.
        Read_1Ref_StringVariable(i, sTTT_Click2showFiltering1, "sTTT_Click2showFiltering1")
        Read_1Ref_StringVariable(i, sTTT_Click2showFiltering2, "sTTT_Click2showFiltering2")
        Read_1Ref_StringVariable(i, sTTT_Click2showFiltering3, "sTTT_Click2showFiltering3")
        Read_1Ref_StringVariable(i, sTTT_Click2showFiltering4, "sTTT_Click2showFiltering4")

        ' Both zero-shift parts are loaded. Any XXXXX, YYYYY or ZZZZZ tokens in the translated
        ' text stay unreplaced, as they do in the defaults.
        Read_1Ref_StringVariable(i, gTipSpecifyMaxZeroShift1, "gTipSpecifyMaxZeroShift1")
        Read_1Ref_StringVariable(i, gTipSpecifyMaxZeroShift2, "gTipSpecifyMaxZeroShift2")
        ' The four Min/Max zero-limit texts are the last entries read before the failure count is
        ' checked.
        Read_1Ref_StringVariable(i, gTipEnabledMinMaxZeroLimits, "gTipEnabledMinMaxZeroLimits")
        Read_1Ref_StringVariable(i, gTipFixedMinMaxZeroLimits, "gTipFixedMinMaxZeroLimits")
        Read_1Ref_StringVariable(i, gTipFloatingMinMaxZeroLimits, "gTipFloatingMinMaxZeroLimits")
        ' Last read call. After it, cApplication_Tooltips_FailCounter is compared with zero to
        ' decide whether this file is listed as faulty.
        Read_1Ref_StringVariable(i, gTipSemiFloatingMinMaxZeroLimits, "gTipSemiFloatingMinMaxZeroLimits")

        ' The count is appended with no separator. For example, 2 failures give a new line, then
        ' the file path, then "(2)".
        If cApplication_Tooltips_FailCounter > 0 Then sLang_Faulty_files &= ControlChars.NewLine & sApplication_ContrMsgTips_txt & "(" & cApplication_Tooltips_FailCounter & ")"
        ' Closes the file only after every entry has been read and any failures recorded.
        FileClose(i)
    End Sub
End Module

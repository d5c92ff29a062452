' Holds the user-visible strings of the settings screens in public module variables that start
' with English text, and replaces that text from settings files when they exist.
' Read_Messages_Text_InRef fills message texts from the messages file. Read_Controls_Text_InRef
' fills control captions from the controls file and writes many of them straight onto
' Master_M_Form as it reads them. Do_Names_for_FrmA_O and Do_Names_for_FrmSetPoints later copy
' stored strings onto two other forms, so those forms show file text only if the controls reader
' ran first. A missing file leaves the defaults in place and is listed in sLang_Missing_files; a
' failure count above zero lists the file in sLang_Faulty_files.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Module Messages

    ''' <summary>
    ''' File-name constants. The readers below use the s-prefixed variables, not these constants.
    ''' Note that csApplication_ContrMsgTips_txt names the tooltips file, while its variable
    ''' counterpart sApplication_ContrMsgTips_txt starts out naming the controls file.
    ''' </summary>
    Public Const csApplication_Messages_txt As String = "Settings_Messages.txt"
    Public Const csApplication_Tooltips_txt As String = "Settings_Tooltips.txt"
    Public Const csApplication_ContrMsgTips_txt As String = "Settings_Tooltips.txt"
    Public Const csApplication_Controls_txt As String = "Settings_Controls.txt"

    ''' <summary>
    ''' Each initial value is the fallback text. It stays in effect unless the matching reader finds
    ''' its file and overwrites it. Several strings contain literal XXXXX or YYYYY tokens, and
    ''' nothing in this module replaces them.
    ''' </summary>
    Public WCFT_Me_Txt As String = "Weight Correction Factors Table"
    Public WCFT_LbLTableSize_Txt As String = "Table Size:"
    Public WCFT_ErrMsgCFnotActive As String = "Correction Factor not active"
    Public WCFT_ErrMsgValue_Int As String = "Value should be an integer."
    Public WCFT_ErrMsgSpeedCloser As String = "The speeds are closer than 1 km/h"
    Public WCFT_LbLPleaseWait_Txt As String = "Please wait..."
    Public WCFT_txtCorrFactor_Txt As String = "Correction Factor"
    Public WCFT_txtSpeed_Txt As String = "Speed (km/h)"
    Public SDTT_txtTimeMS_Txt As String = "Time (ms)"
    Public SDTW_txtWeight_Txt As String = "Weight"
    Public GrOutput_Txt As String = "Output XXXXX"
    Public LbLSetpoint_Txt As String = "Setpoint:"
    Public EstimatedSpeedMoreMaxSpeed As String = "XXXXX can’t be more than YYYYY"
    Public MaxSpeedLessEstimatedSpeed As String = "XXXXX can’t be less than YYYYY"

    Public sCard_is_Locked_Forever As String = "This card is LOCKED FOREVER."
    Public sYou_can_only_VIEW_the_parameters As String = "You can only VIEW the parameters."
    Public sThresholdIscorrupt_Txt1 As String = "Threshold value is corrupt."
    Public sThresholdIscorrupt_Txt2 As String = "Please specify your required Threshold value."

    Public CbxOutputMode_Txt As String = "Manual"
    Public LbLOutputMode_Txt As String = "Mode:"
    Public LbLmodeIndicationTxt As String = "WiM-mode Indication:"
    Public ChkEnableGenSPinModeTxt As String = "Enable General Setpoints in WiM-mode"

    Public GrAutoZeroAdvanced_txt As String = "Auto Zero - Advanced"
    Public LbLMaxZeroShift_txt As String = "Max Zero Shift"
    Public btnMoreMore As String = "More"
    Public btnMoreLess As String = "Less"
    Public GrMinMaxLimitationType_txt As String = "Min/Max Limits Position"
    Public RB_Fixed_txt As String = "Fixed"
    Public RB_Floating_txt As String = "Full Floating"
    Public RB_SemiFloating_txt As String = "Semi Floating"

    ''' <summary>
    ''' These strings are only loaded here; Read_Messages_Text_InRef refills all six pieces of the
    ''' invalid-setpoint message in the order they are declared.
    ''' </summary>
    Public sInvalidSP_0 As String = "‘Output XXXXX’ cannot be at the same time both ‘Setpoint’ and ‘WiM-mode Indication’!"
    Public sInvalidSP_OR As String = "or"
    Public sInvalidSP_PC As String = "Possible corrections:"
    Public sInvalidSP_1 As String = "1. Set ‘WiM-mode Indication’ to 0 or to an output # that its ‘Mode’ is ‘Manual’."
    Public sInvalidSP_2 As String = "2. Define the ‘Mode’ of ‘Output XXXXX’ as ‘Manual’."
    Public sInvalidSP_3 As String = "3. Uncheck ‘Enable General Setpoints in WiM-mode’."

    Public XXXinfoMsg2 As String = "There are more parameters which are unique to the XXXXX"
    Public XXXinfoMsg3 As String = "In order to access these parameters, please run the YYYYY program."

    Public FrmA_O_Txt As String = "Analog Output"
    Public GrManualMode_Txt As String = "Manual Mode"
    Public LbL_Unit_manV_Txt As String = "V"
    Public LbLVoltageManual_Txt As String = "Voltage"
    Public btnGetAnalogOutput_Txt As String = "Send    "
    Public Gr_Analog_Out_Auto_Txt As String = "Auto Mode"
    Public chkActivateAutoMode_Txt As String = "Activate Auto Mode"
    Public LbL_Unit_curV_Txt As String = "V"
    Public LbLWeight_N_Txt As String = "Weight"
    Public Gr_Limits_Txt As String = "Limits"
    Public lblUnitUpdateFreq_Txt As String = "Hz"
    Public LbLUpdateFreq_Txt As String = "Update Frequency"
    Public LbL_Unit_V_Txt As String = "V"
    Public LbLMaxVoltage_Txt As String = "Voltage Max."
    Public LbLMin_Txt As String = "Weight Min."
    Public LbLMax_Txt As String = "Weight Max."

    ''' <summary>
    ''' The three default-parameter lines are the first three entries read from the messages file,
    ''' so they must stay at the head of its read sequence.
    ''' </summary>
    Public DefaultParamMsg1 As String = "This operation sets all parameters to their default values,"
    Public DefaultParamMsg2 As String = "overriding their current values."
    Public DefaultParamMsg3 As String = "Do you want to proceed?"

    ''' <summary>
    ''' The failure counters are only read in this module. After a reader finishes, a count above
    ''' zero adds that file to sLang_Faulty_files; a count of zero adds nothing.
    ''' </summary>
    Public cApplication_Messages_FailCounter As Integer = 0
    Public sApplication_Messages_txt As String = "Settings_Messages.txt"

    Public sApplication_Tooltips_txt As String = "Settings_Tooltips.txt"
    Public cApplication_Tooltips_FailCounter As Integer = 0

    Public cApplication_Controls_FailCounter As Integer = 0
    Public sApplication_Controls_txt As String = "Settings_Controls.txt"
    ''' <summary>
    ''' Both readers overwrite this with the file they are about to open. The busy-file check and
    ''' the faulty-file report both use it, so at any moment it names the file currently being read.
    ''' </summary>
    Public sApplication_ContrMsgTips_txt As String = "Settings_Controls.txt"

    Public gsAreUsureUwant2Exit As String = ""

    Public csAnalog_Output As String = "Analog Output"
    Public sAdvanced As String = "Advanced"
    Public csGeneral_Setpoints As String = "General Setpoints"
    Public csAreUsureUwant2Exit_XXX As String = "Are you sure you want to close 'XXXXX' window?"

    Public sAreUsure2ExitXXchangedData1 As String = "You didn't save the changes that you made,"
    Public sAreUsure2ExitXXchangedData2 As String = "and they are going to be lost."

    Public csAreUsureUwant2Exit As String = "Are you sure you want to exit"

    Public GrParameters_Txt As String = "  Parameters  "
    Public LbLUnit_Timeout_Txt As String = "sec."
    Public LbLWim_Timeout_Txt As String = "Timeout"
    Public GrAutoZero_Txt As String = "Auto Zero"
    Public chkAutoZeroAct_Txt As String = "Activate"
    Public LbLZeroMax_Txt As String = "Max Zero"
    Public LbLAutoTare_TimeLimit_Txt As String = "Time limit"
    Public LbLZeroMin_Txt As String = "Min Zero"
    Public GrCommunication_Txt As String = "Communication"
    Public LbLRS485addressName_Txt As String = "RS485 address:    [0, 64]  (0=none)"
    Public GrBaudrate_Txt As String = "Baud Rate"
    Public GrPortName_Txt As String = "iCommunication type"
    Public ChkGetResultsimmediately_Txt As String = "Get  results immediately"
    Public btnSaveToBoard_Txt As String = "Save to Board"
    Public ChkWiMmodeStartByReset_Txt As String = "WiM-mode starts upon card reset"
    Public Gr_Start_End_Mode_Txt_unchk As String = "Start / End WiM-mode"
    Public Gr_Start_End_Mode_Txt_chk As String = "Start / End a Vehicle (for the 'Auto Total' feature)"
    Public RB_Starts_Ends_by_input1_on_input2_on_Txt As String = "Starts / Ends by card's input1 (on) /  input2 (on)"
    Public RB_Starts_Ends_by_input1_on_off_Txt As String = "Starts / Ends by card's input1 (on) / (off)"
    Public RB_Starts_by_PC_Txt1 As String = "Starts  / Ends by PC"
    Public RB_Starts_by_PC_Txt2 As String = "N/A – 'Auto Total' feature disabled"
    Public GrFiltering_Txt As String = "Filtering"
    Public LbLFilter1_Txt As String = "Filter1"
    Public LbLFilter2_Txt As String = "Filter2"
    Public LbLDecimator_Txt As String = "Decimator"
    Public btnLiW_Information_Txt As String = "CAW-Info"
    Public GrWim_Parameters_Txt As String = "Physical"
    Public csBtnCFT_Name1 As String = "Weight Correction Factors Table"
    Public csBtnCFT_Name2 As String = "(Current Table Size: XXXXX)"
    Public LbLSpeedCorrectionFactor_Txt As String = "Speed Correction Factor"
    Public LbLUnit_MaxSpeed_Txt As String = "km / h"
    Public LbLMaxSpeed_Txt As String = "Max Speed "
    Public LbLUnit_ScaleWidth_Txt As String = "m"
    Public LbLScaleWidth_Txt As String = "Scale Width"
    Public LbLUnit_threshold_Txt As String = "g"
    Public LbLThreshold_Txt As String = "Threshold"
    Public GrZeroResetTime_Txt As String = "Zero / Reset"
    Public LbLAverZeroTime_ms_Txt As String = "Aver. for zero, ms"
    Public LbLInput3_ZT_sec_Txt As String = "IN3 time for zero, S"
    Public LbLResetInp4Time_Txt As String = "IN4 time for reset, S"
    Public GrNewWimParam_Txt As String = "Internal"
    Public LbLInput3Mode_Txt As String = "Input#3 Mode"
    Public LbLExpectedSpeed_Txt As String = "Estimated Speed ~"
    Public LbLIntegration_Txt As String = "Integration Correction"
    Public LbLSensitivity_Txt As String = "Sensitivity"
    Public LbLImpactLevel_wim_Txt As String = "Impact Level"
    Public LbLUnitStartUp_ms_Txt As String = "ms"
    Public LbLTime_Limit_ms_Txt As String = "Time Limit"
    Public MenuExit_txt As String = "Exit"
    Public MenuTools_txt As String = "Tools"
    Public MenuShowAnalogOutput As String = "Analog Output..."
    Public MenuSelectBaudRate As String = " Baud Rate for SCI port"
    Public MenuSetpoints As String = "General Setpoints..."
    Public MenuSamplingRate As String = "Sampling Rate (approx.)"
    Public MenuSetDefaultParam As String = "Set to Default Parameters"
    Public GrCurWeight_Text As String = "Current Reading (RS485 address = "
    ''' <summary>
    ''' These three empty strings are never filled by either reader in this module.
    ''' </summary>
    Public LbLWelcome_Text As String = ""
    Public sWelcomeToSettings As String = "Welcome to ELRELIO-WIM-SETTINGS-"
    Public ChkWiMmodeStartByReset_Text As String = ""
    Public GrNewWimParam_Text As String = ""
    Public LbLA2DPoints_Text As String = "Weight"
    Public sActivateThisOp1 As String = "Available only in Manual mode."
    Public sActivateThisOp2 As String = "To enable this operation, uncheck 'XXXXX'"
    Public sActivateThisOp3 As String = "and click 'YYYYY'."

    ''' <summary>
    ''' Loads message texts from the messages file into the variables above and builds the baud-rate
    ''' and sampling-rate warning texts from four of them. Only the FileOpen sits inside the Try, so
    ''' an exception during the reads themselves is not handled by the retry loop here.
    ''' </summary>
    Public Sub Read_Messages_Text_InRef()
        Dim FileIsMissing As Boolean, FailMess, aLine, filtered_Line, sAppl As String, FileNum, LineNo As Integer
        FailMess = ""
        filtered_Line = ""
        aLine = ""
        ' When the file is absent, only its name and a newline are appended to the missing list.
        ' No variable is touched, so every message default remains in use.
        If Not System.IO.File.Exists(sApplication_Messages_txt) Then
            sLang_Missing_files &= sApplication_Messages_txt & vbNewLine
        Else
            ' FreeFile is called once, before the retry loop, so every retry reopens the file
            ' under the same number.
            FileNum = FreeFile()
            ' Appends the marker "2" only when the messages file exists, before any attempt to
            ' open it.
            iStart_Lang &= "2"
            Do
                Try
                    ' Set before FileOpen so that, if opening throws, the busy check tests the
                    ' messages file and not whichever file the previous reader left named here.
                    sApplication_ContrMsgTips_txt = sApplication_Messages_txt
                    FileOpen(FileNum, sApplication_Messages_txt, OpenMode.Input)
                Catch ex As Exception
                    ' The number is closed before a retry so the next FileOpen can reuse it. When
                    ' the file is busy in another application, the loop goes straight back and
                    ' tries again, with no counter in this loop. Any other open error goes to
                    ' Do_End_Application.
                    FileClose(FileNum)
                    If Is_file_busy_By_other_Appl(ex, sApplication_ContrMsgTips_txt) Then Continue Do
                    Do_End_Application()
                End Try
                Exit Do
            Loop


            ' Cleared before the first read. Read_Controls_Text_InRef clears TipStringNumber again
            ' after its own reads.
            TipStringNumber = 0
            TipPrevString = ""

            ' Each call passes the open file number, the variable to fill and that variable's own
            ' name as text. The file is open for sequential Input, so these calls move through it
            ' in this order; moving, adding or removing a call changes where every later read
            ' starts.
            Read_1Ref_StringVariable(FileNum, DefaultParamMsg1, "DefaultParamMsg1")
            Read_1Ref_StringVariable(FileNum, DefaultParamMsg2, "DefaultParamMsg2")
            Read_1Ref_StringVariable(FileNum, DefaultParamMsg3, "DefaultParamMsg3")

            Read_1Ref_StringVariable(FileNum, csAnalog_Output, "csAnalog_Output")
            Read_1Ref_StringVariable(FileNum, sAdvanced, "sAdvanced")
            Read_1Ref_StringVariable(FileNum, csGeneral_Setpoints, "csGeneral_Setpoints")
            Read_1Ref_StringVariable(FileNum, csAreUsureUwant2Exit_XXX, "csAreUsureUwant2Exit_XXX")

            Read_1Ref_StringVariable(FileNum, sAreUsure2ExitXXchangedData1, "sAreUsure2ExitXXchangedData1")
            Read_1Ref_StringVariable(FileNum, sAreUsure2ExitXXchangedData2, "sAreUsure2ExitXXchangedData2")
            Read_1Ref_StringVariable(FileNum, csAreUsureUwant2Exit, "csAreUsureUwant2Exit")

            Read_1Ref_StringVariable(FileNum, sInvalidSP_0, "sInvalidSP_0")
            Read_1Ref_StringVariable(FileNum, sInvalidSP_OR, "sInvalidSP_OR")
            Read_1Ref_StringVariable(FileNum, sInvalidSP_PC, "sInvalidSP_PC")
            Read_1Ref_StringVariable(FileNum, sInvalidSP_1, "sInvalidSP_1")
            Read_1Ref_StringVariable(FileNum, sInvalidSP_2, "sInvalidSP_2")
            Read_1Ref_StringVariable(FileNum, sInvalidSP_3, "sInvalidSP_3")

            Read_1Ref_StringVariable(FileNum, XXXinfoMsg2, "XXXinfoMsg2")
            Read_1Ref_StringVariable(FileNum, XXXinfoMsg3, "XXXinfoMsg3")

            Read_1Ref_StringVariable(FileNum, sActivateThisOp1, "sActivateThisOp1")
            Read_1Ref_StringVariable(FileNum, sActivateThisOp2, "sActivateThisOp2")
            Read_1Ref_StringVariable(FileNum, sActivateThisOp3, "sActivateThisOp3")

            ' These four targets are declared outside this module. They must be read before the
            ' warning texts below are put together.
            Read_1Ref_StringVariable(FileNum, sAre_you_sure_you_want_to_change, "sAre_you_sure_you_want_to_change")
            Read_1Ref_StringVariable(FileNum, sThis_will_cause_a_card_reset, "sThis_will_cause_a_card_reset")
            Read_1Ref_StringVariable(FileNum, theSCIBaudRate_to, "theSCIBaudRate_to")
            Read_1Ref_StringVariable(FileNum, theSamplingRate_to, "theSamplingRate_to")

            ' Composed after the reads so the warnings use the file's wording. The left text is
            ' the change prompt followed directly by the baud-rate or sampling-rate phrase, with
            ' no separator added. The right text is a newline followed by the card-reset notice,
            ' and it is the same for both warnings.
            sNewBaudRate_WarningLeft = sAre_you_sure_you_want_to_change & theSCIBaudRate_to
            sNewBaudRate_WarningRight = vbNewLine & sThis_will_cause_a_card_reset
            sNewSamplingRate_WarningLeft = sAre_you_sure_you_want_to_change & theSamplingRate_to
            sNewSamplingRate_WarningRight = vbNewLine & sThis_will_cause_a_card_reset

            Read_1Ref_StringVariable(FileNum, sThresholdIscorrupt_Txt1, "sThresholdIscorrupt_Txt1")
            Read_1Ref_StringVariable(FileNum, sThresholdIscorrupt_Txt2, "sThresholdIscorrupt_Txt2")

            Read_1Ref_StringVariable(FileNum, EstimatedSpeedMoreMaxSpeed, "EstimatedSpeedMoreMaxSpeed")
            Read_1Ref_StringVariable(FileNum, MaxSpeedLessEstimatedSpeed, "MaxSpeedLessEstimatedSpeed")

            Read_1Ref_StringVariable(FileNum, sCard_is_Locked_Forever, "sCard_is_Locked_Forever")
            Read_1Ref_StringVariable(FileNum, sYou_can_only_VIEW_the_parameters, "sYou_can_only_VIEW_the_parameters")
            ' Appends a newline, the current file name and the count in parentheses. For example,
            ' a count of 2 adds "Settings_Messages.txt(2)" on its own line.
            If cApplication_Messages_FailCounter > 0 Then
                sLang_Faulty_files &= vbNewLine & sApplication_ContrMsgTips_txt & "(" & cApplication_Messages_FailCounter & ")"
            ElseIf sStart_Lang = "ENGLISH(IMS)" Then
            End If

            ' Reached only on the existing-file path, since the missing-file branch never opens
            ' anything.
            FileClose(FileNum)
        End If
    End Sub
    ''' <summary>
    ''' Loads control captions from the controls file. Each caption is stored in its variable and,
    ''' for Master_M_Form controls, usually assigned right after it is read. Strings for the
    ''' correction-factor table, the analog-output form and the setpoint form are only stored here.
    ''' Opening and all reads sit inside one Try, so an exception partway through closes the file.
    ''' If the file is busy, the whole sequence then restarts from the first entry with a fresh
    ''' FileOpen, re-reading everything already read; other errors go to Do_End_Application.
    ''' </summary>
    Public Sub Read_Controls_Text_InRef()
        Dim ContrMsgTips_Line As String, FileNum_ContrMsgTips As Integer, filtered_Line As String, _
            FileIsMissing2 As Boolean, ListMess As String, LineNo As Integer
        ' A missing controls file leaves every caption variable and every form caption at its
        ' current value and only records the file name.
        If Not System.IO.File.Exists(sApplication_Controls_txt) Then
            sLang_Missing_files &= sApplication_Controls_txt & vbNewLine
        Else
            ' Appends the marker "4" when the controls file exists, just as the messages reader
            ' appends "2".
            iStart_Lang &= "4"
            ContrMsgTips_Line = "" : FileNum_ContrMsgTips = 0 : filtered_Line = ""
            FileNum_ContrMsgTips = FreeFile()
            Do
                Try
                    ' Pointed at the controls file before opening, so a busy-file retry and the
                    ' faulty-file report both refer to this file.
                    sApplication_ContrMsgTips_txt = sApplication_Controls_txt
                    FileOpen(FileNum_ContrMsgTips, sApplication_Controls_txt, OpenMode.Input)
                    ' The first entry read is the welcome text. Because reads are sequential, the
                    ' file's first entry must correspond to it.
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, sWelcomeToSettings, "sWelcomeToSettings")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrCurWeight_Text, "GrCurWeight_Text")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLStability_Text, "LbLStability_Text")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLStabilityComments_Text, "LbLStabilityComments_Text")
                    ' From here on, a caption is usually written to the form right after its read.
                    ' A failed read therefore leaves earlier captions already changed and later
                    ' ones at their old text.
                    Master_M_Form.LbLStabilityComments.Text = LbLStabilityComments_Text

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLA2DPoints_Text, "LbLA2DPoints_Text")
                    Master_M_Form.LbLA2DPoints.Text = LbLA2DPoints_Text

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, ChkWiMmodeStartByReset_Txt, "ChkWiMmodeStartByReset_Txt")
                    Master_M_Form.ChkWiMmodeStartByReset.Text = ChkWiMmodeStartByReset_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrParameters_Txt, "GrParameters_Txt")
                    Master_M_Form.GrParameters.Text = GrParameters_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLUnit_Timeout_Txt, "LbLUnit_Timeout_Txt")
                    Master_M_Form.LbLUnit_Timeout.Text = LbLUnit_Timeout_Txt
                    ' The timeout unit text is also used for the auto-tare time-limit unit label,
                    ' so both labels always show the same unit string.
                    Master_M_Form.LbLUnit_AutoTare_TimeLimit.Text = LbLUnit_Timeout_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLWim_Timeout_Txt, "LbLWim_Timeout_Txt")
                    Master_M_Form.LbLWim_Timeout.Text = LbLWim_Timeout_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrAutoZero_Txt, "GrAutoZero_Txt")
                    Master_M_Form.GrAutoZero.Text = GrAutoZero_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, chkAutoZeroAct_Txt, "chkAutoZeroAct_Txt")
                    Master_M_Form.chkAutoZeroAct.Text = chkAutoZeroAct_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLZeroMax_Txt, "LbLZeroMax_Txt")
                    Master_M_Form.LbLZeroMax.Text = LbLZeroMax_Txt


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLAutoTare_TimeLimit_Txt, "LbLAutoTare_TimeLimit_Txt")
                    Master_M_Form.LbLAutoTare_TimeLimit.Text = LbLAutoTare_TimeLimit_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLZeroMin_Txt, "LbLZeroMin_Txt")
                    Master_M_Form.LbLZeroMin.Text = LbLZeroMin_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrCommunication_Txt, "GrCommunication_Txt")
                    Master_M_Form.GrCommunication.Text = GrCommunication_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLRS485addressName_Txt, "LbLRS485addressName_Txt")
                    Master_M_Form.LbLRS485addressName.Text = LbLRS485addressName_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrBaudrate_Txt, "GrBaudrate_Txt")
                    Master_M_Form.GrBaudrate.Text = GrBaudrate_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrPortName_Txt, "GrPortName_Txt")
                    Master_M_Form.GrPortName.Text = GrPortName_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, ChkGetResultsimmediately_Txt, "ChkGetResultsimmediately_Txt")
                    Master_M_Form.ChkGetResultsimmediately.Text = ChkGetResultsimmediately_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, btnSaveToBoard_Txt, "btnSaveToBoard_Txt")
                    Master_M_Form.btnSaveToBoard.Text = btnSaveToBoard_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrFiltering_Txt, "GrFiltering_Txt")
                    Master_M_Form.GrFiltering.Text = GrFiltering_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLFilter1_Txt, "LbLFilter1_Txt")
                    Master_M_Form.LbLFilter1.Text = LbLFilter1_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLFilter2_Txt, "LbLFilter2_Txt")
                    Master_M_Form.LbLFilter2.Text = LbLFilter2_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLDecimator_Txt, "LbLDecimator_Txt")
                    Master_M_Form.LbLDecimator.Text = LbLDecimator_Txt

                    ' ChkWiMmodeStartByReset_Txt is read a second time here. The checkbox keeps
                    ' the text assigned after the first read, while the variable now holds this
                    ' later entry. Both reads still consume a file entry, so removing either one
                    ' shifts every read after it.
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, ChkWiMmodeStartByReset_Txt, "ChkWiMmodeStartByReset_Txt")

                    ' The unchecked and checked titles for the start/end group are only stored, so
                    ' code elsewhere can choose between them.
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, Gr_Start_End_Mode_Txt_unchk, "Gr_Start_End_Mode_Txt_unchk")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, Gr_Start_End_Mode_Txt_chk, "Gr_Start_End_Mode_Txt_chk")


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, RB_Starts_Ends_by_input1_on_input2_on_Txt, "RB_Starts_Ends_by_input1_on_input2_on_Txt")
                    Master_M_Form.RB_Starts_Ends_by_input1_on_input2_on.Text = RB_Starts_Ends_by_input1_on_input2_on_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, RB_Starts_Ends_by_input1_on_off_Txt, "RB_Starts_Ends_by_input1_on_off_Txt")
                    Master_M_Form.RB_Starts_Ends_by_input1_on_off.Text = RB_Starts_Ends_by_input1_on_off_Txt

                    ' Both start-by-PC texts are only stored here; neither is written to a control
                    ' in this method.
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, RB_Starts_by_PC_Txt1, "RB_Starts_by_PC_Txt1")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, RB_Starts_by_PC_Txt2, "RB_Starts_by_PC_Txt2")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrWim_Parameters_Txt, "GrWim_Parameters_Txt")
                    Master_M_Form.GrWim_Parameters.Text = GrWim_Parameters_Txt

                    ' Both button-name parts are only stored. The second still contains the XXXXX
                    ' token as loaded.
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, csBtnCFT_Name1, "csBtnCFT_Name1")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, csBtnCFT_Name2, "csBtnCFT_Name2")


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLSpeedCorrectionFactor_Txt, "LbLSpeedCorrectionFactor_Txt")
                    Master_M_Form.LbLSpeedCorrectionFactor.Text = LbLSpeedCorrectionFactor_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLUnit_MaxSpeed_Txt, "LbLUnit_MaxSpeed_Txt")
                    Master_M_Form.LbLUnit_MaxSpeed.Text = LbLUnit_MaxSpeed_Txt


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLMaxSpeed_Txt, "LbLMaxSpeed_Txt")
                    Master_M_Form.LbLMaxSpeed.Text = LbLMaxSpeed_Txt


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLUnit_ScaleWidth_Txt, "LbLUnit_ScaleWidth_Txt")
                    Master_M_Form.LbLUnit_ScaleWidth.Text = LbLUnit_ScaleWidth_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLScaleWidth_Txt, "LbLScaleWidth_Txt")
                    Master_M_Form.LbLScaleWidth.Text = LbLScaleWidth_Txt


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLUnit_threshold_Txt, "LbLUnit_threshold_Txt")
                    Master_M_Form.LbLUnit_threshold.Text = LbLUnit_threshold_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLThreshold_Txt, "LbLThreshold_Txt")
                    Master_M_Form.LbLThreshold.Text = LbLThreshold_Txt


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrZeroResetTime_Txt, "GrZeroResetTime_Txt")
                    Master_M_Form.GrZeroResetTime.Text = GrZeroResetTime_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLAverZeroTime_ms_Txt, "LbLAverZeroTime_ms_Txt")
                    Master_M_Form.LbLAverZeroTime_ms.Text = LbLAverZeroTime_ms_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLInput3_ZT_sec_Txt, "LbLInput3_ZT_sec_Txt")
                    Master_M_Form.LbLInput3_ZT_sec.Text = LbLInput3_ZT_sec_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLResetInp4Time_Txt, "LbLResetInp4Time_Txt")
                    Master_M_Form.LbLResetInp4Time.Text = LbLResetInp4Time_Txt


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrNewWimParam_Txt, "GrNewWimParam_Txt")
                    Master_M_Form.GrNewWimParam.Text = GrNewWimParam_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLInput3Mode_Txt, "LbLInput3Mode_Txt")
                    Master_M_Form.LbLInput3Mode.Text = LbLInput3Mode_Txt

                    ' No file entry is read for this label. It reuses the max-speed unit text read
                    ' earlier, so it must stay after that read.
                    Master_M_Form.LbLUnitExpectedSpeed.Text = LbLUnit_MaxSpeed_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLExpectedSpeed_Txt, "LbLExpectedSpeed_Txt")
                    Master_M_Form.LbLExpectedSpeed.Text = LbLExpectedSpeed_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLIntegration_Txt, "LbLIntegration_Txt")
                    Master_M_Form.LbLIntegration.Text = LbLIntegration_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLSensitivity_Txt, "LbLSensitivity_Txt")
                    Master_M_Form.LbLSensitivity.Text = LbLSensitivity_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLImpactLevel_wim_Txt, "LbLImpactLevel_wim_Txt")
                    Master_M_Form.LbLImpactLevel_wim.Text = LbLImpactLevel_wim_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLUnitStartUp_ms_Txt, "LbLUnitStartUp_ms_Txt")
                    Master_M_Form.LbLUnitStartUp_ms.Text = LbLUnitStartUp_ms_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLTime_Limit_ms_Txt, "LbLTime_Limit_ms_Txt")
                    Master_M_Form.LbLTime_Limit_ms.Text = LbLTime_Limit_ms_Txt

                    ' The correction-factor table strings are only stored. They are read here,
                    ' from the controls file, not from the messages file.
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, WCFT_Me_Txt, "WCFT_Me_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, WCFT_LbLTableSize_Txt, "WCFT_LbLTableSize_Txt")


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, WCFT_ErrMsgCFnotActive, "WCFT_ErrMsgCFnotActive")


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, WCFT_ErrMsgValue_Int, "WCFT_ErrMsgValue_Int")


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, WCFT_ErrMsgSpeedCloser, "WCFT_ErrMsgSpeedCloser")
                    ' The please-wait text is copied from csRS485Please_Wait0 instead of being
                    ' read, so the controls file has no entry for it.
                    WCFT_LbLPleaseWait_Txt = csRS485Please_Wait0

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, WCFT_txtCorrFactor_Txt, "WCFT_txtCorrFactor_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, WCFT_txtSpeed_Txt, "WCFT_txtSpeed_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, MenuExit_txt, "MenuExit_txt")
                    Master_M_Form.MenuExit.Text = MenuExit_txt


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, MenuTools_txt, "MenuTools_txt")
                    Master_M_Form.MenuTools.Text = MenuTools_txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, MenuShowAnalogOutput, "MenuShowAnalogOutput")
                    Master_M_Form.MenuShowAnalogOutput.Text = MenuShowAnalogOutput


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, MenuSelectBaudRate, "MenuSelectBaudRate")
                    Master_M_Form.MenuSelectBaudRate.Text = MenuSelectBaudRate

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, MenuSetpoints, "MenuSetpoints")
                    Master_M_Form.MenuSetpoints.Text = MenuSetpoints

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, MenuSamplingRate, "MenuSamplingRate")
                    Master_M_Form.MenuSamplingRate.Text = MenuSamplingRate

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, MenuSetDefaultParam, "MenuSetDefaultParam")
                    Master_M_Form.MenuSetToDefaultParameters.Text = MenuSetDefaultParam


                    ' FrmA_O_Txt and the analog-output strings after it are mostly only stored,
                    ' for Do_Names_for_FrmA_O to apply later. The manual-mode group title is the
                    ' exception and is written to FrmA_O immediately as well.
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, FrmA_O_Txt, "FrmA_O_Txt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrManualMode_Txt, "GrManualMode_Txt")
                    FrmA_O.GrManualMode.Text = GrManualMode_Txt

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbL_Unit_manV_Txt, "LbL_Unit_manV_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLVoltageManual_Txt, "LbLVoltageManual_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, btnGetAnalogOutput_Txt, "btnGetAnalogOutput_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, Gr_Analog_Out_Auto_Txt, "Gr_Analog_Out_Auto_Txt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, chkActivateAutoMode_Txt, "chkActivateAutoMode_Txt")


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbL_Unit_curV_Txt, "LbL_Unit_curV_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, Gr_Limits_Txt, "Gr_Limits_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, lblUnitUpdateFreq_Txt, "lblUnitUpdateFreq_Txt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLUpdateFreq_Txt, "LbLUpdateFreq_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbL_Unit_V_Txt, "LbL_Unit_V_Txt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLMaxVoltage_Txt, "LbLMaxVoltage_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLMin_Txt, "LbLMin_Txt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLMax_Txt, "LbLMax_Txt")

                    ' These targets are declared outside this module, so this reader also sets
                    ' shared state used elsewhere.
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, cData_not_changed, "cData_not_changed")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, gsOld_Value, "gsOld_Value")


                    ' The setpoint-form strings are only stored here; Do_Names_for_FrmSetPoints
                    ' applies them.
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrOutput_Txt, "GrOutput_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLSetpoint_Txt, "LbLSetpoint_Txt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, cManual, "cManual")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, cSetpoint, "cSetpoint")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, CbxOutputMode_Txt, "CbxOutputMode_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLOutputMode_Txt, "LbLOutputMode_Txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLmodeIndicationTxt, "LbLmodeIndicationTxt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, ChkEnableGenSPinModeTxt, "ChkEnableGenSPinModeTxt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrAutoZeroAdvanced_txt, "GrAutoZeroAdvanced_txt")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, LbLMaxZeroShift_txt, "LbLMaxZeroShift_txt")

                    ' GrManualZero gets the advanced auto-zero title. Both captions are assigned
                    ' only after both reads have finished.
                    Master_M_Form.GrManualZero.Text = GrAutoZeroAdvanced_txt
                    Master_M_Form.LbLMaxZeroShift.Text = LbLMaxZeroShift_txt


                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, btnMoreMore, "btnMoreMore")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, btnMoreLess, "btnMoreLess")

                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, GrMinMaxLimitationType_txt, "GrMinMaxLimitationType_txt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, RB_Fixed_txt, "RB_Fixed_txt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, RB_Floating_txt, "RB_Floating_txt")
                    Read_1Ref_StringVariable(FileNum_ContrMsgTips, RB_SemiFloating_txt, "RB_SemiFloating_txt")

                    Master_M_Form.GrMinMaxLimitationType.Text = GrMinMaxLimitationType_txt
                    ' The More/Less button starts with the "More" text. btnMoreLess is only stored
                    ' here.
                    Master_M_Form.btnMore.Text = btnMoreMore
                    Master_M_Form.RB_Fixed.Text = RB_Fixed_txt
                    Master_M_Form.RB_Floating.Text = RB_Floating_txt
                    Master_M_Form.RB_SemiFloating.Text = RB_SemiFloating_txt
                Catch ex As Exception
                    FileClose(FileNum_ContrMsgTips)
                    If Is_file_busy_By_other_Appl(ex, sApplication_ContrMsgTips_txt) Then Continue Do
                    Do_End_Application() 'to exit
                End Try
                Exit Do
            Loop

            ' Cleared after the reads, matching the reset done before the reads in
            ' Read_Messages_Text_InRef.
            TipStringNumber = 0

            ' Same report format as the messages reader: a newline, the file name, then the count
            ' in parentheses, added only when the count is above zero.
            If cApplication_Controls_FailCounter > 0 Then sLang_Faulty_files &= vbNewLine & sApplication_ContrMsgTips_txt & "(" & cApplication_Controls_FailCounter & ")"

            ' Runs after the loop exits. On the error path the file number was already closed in
            ' the Catch, so this closes it again.
            FileClose(FileNum_ContrMsgTips)
        End If
    End Sub
    ''' <summary>
    ''' Copies the stored analog-output strings onto FrmA_O. It reads no file, so before
    ''' Read_Controls_Text_InRef has run, or when the controls file is missing, it applies the
    ''' English defaults.
    ''' </summary>
    Public Sub Do_Names_for_FrmA_O()
        FrmA_O.Text = FrmA_O_Txt
        FrmA_O.GrManualMode.Text = GrManualMode_Txt
        FrmA_O.LbL_Unit_manV.Text = LbL_Unit_manV_Txt
        FrmA_O.LbLVoltageManual.Text = LbLVoltageManual_Txt
        FrmA_O.btnGetAnalogOutput.Text = btnGetAnalogOutput_Txt
        FrmA_O.Gr_Analog_Out_Auto.Text = Gr_Analog_Out_Auto_Txt
        FrmA_O.chkActivateAutoMode.Text = chkActivateAutoMode_Txt
        ' The auto-mode voltage label reuses the manual-voltage text, because no separate string
        ' is loaded for it.
        FrmA_O.LbLVoltage.Text = LbLVoltageManual_Txt
        FrmA_O.LbLWeight_N.Text = LbLWeight_N_Txt
        ' Two writes to the same label in a row, so the second one wins and the label shows
        ' LbLA2DPoints_Text from the main form's controls entries.
        FrmA_O.LbLWeight_N.Text = LbLA2DPoints_Text
        FrmA_O.Gr_Limits.Text = Gr_Limits_Txt
        FrmA_O.lblUnitUpdateFreq.Text = lblUnitUpdateFreq_Txt
        FrmA_O.LbLUpdateFreq.Text = LbLUpdateFreq_Txt
        FrmA_O.LbL_Unit_V.Text = LbL_Unit_V_Txt
        ' These two unit labels get fixed literal text that does not come from any settings file.
        FrmA_O.LbL_Unit_Wgt_min.Text = "LbL_Unit"
        FrmA_O.LbL_Unit_Wgt_max.Text = "LbL"
        FrmA_O.LbLMaxVoltage.Text = LbLMaxVoltage_Txt
        FrmA_O.LbLMin.Text = LbLMin_Txt
        FrmA_O.LbLMax.Text = LbLMax_Txt
        ' The analog-output save button reuses the main form's save caption, so changing
        ' btnSaveToBoard_Txt changes both buttons.
        FrmA_O.btnSaveToBoard_AO.Text = btnSaveToBoard_Txt
    End Sub
    ''' <summary>
    ''' Applies the six stored setpoint-form strings to SetpointForm. GrOutput_Txt still holds its
    ''' XXXXX token, since no substitution happens here.
    ''' </summary>
    Public Sub Do_Names_for_FrmSetPoints()
        SetpointForm.GrOutput.Text = GrOutput_Txt
        SetpointForm.LbLSetpoint.Text = LbLSetpoint_Txt
        SetpointForm.CbxOutputMode.Text = CbxOutputMode_Txt
        SetpointForm.LbLOutputMode.Text = LbLOutputMode_Txt
        SetpointForm.LbLWiM_modeIndication.Text = LbLmodeIndicationTxt
        SetpointForm.ChkEnableGenSPinMode.Text = ChkEnableGenSPinModeTxt
    End Sub

End Module

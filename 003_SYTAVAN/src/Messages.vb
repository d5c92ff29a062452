' Holds every user-facing string of the calibration wizard, with built-in English defaults, and
' can replace them with text read from three plain-text files: messages, tooltips and control
' captions. Each reader follows the same path. If the file is missing, it records the name in
' sLang_Missing_files and keeps the defaults. Otherwise it opens the file, retrying while another
' application holds it, reads each entry into its variable by key, rebuilds the multi-line
' messages from their parts, then closes the file and either reports a non-zero fail counter or
' marks the file read-only. The controls reader also writes captions straight onto Master_M_Form,
' and the messages reader needs Master_M_Form.Flag_VersionLockForever when it calls
' Create_cA2D_out_of_range.
Imports System.IO
Imports JalveVex.Win.Widgets

Friend Module Messages
    '*******************************************************************************************************************
    '*******************************************************************************************************************
    'constants hard coded here are not subject to variation
    'constants required to execute this program
    Public Const csApplication_Messages_txt As String = "Calibration_Messages.txt"
    ''' <summary>
    ''' Read only after the messages file is closed: a value above zero adds the file name and this
    ''' count to sLang_Faulty_files and skips the read-only marking. Nothing in this module
    ''' increments it.
    ''' </summary>
    Public cApplication_Messages_FailCounter As Integer = 0
    Public Const csApplication_Tooltips_txt As String = "Calibration_Tooltips.txt"
    ''' <summary>
    ''' Holds the same file name as csApplication_Tooltips_txt. The variable
    ''' sApplication_ContrMsgTips_txt is seeded from the tooltips constant, not from this one.
    ''' </summary>
    Public Const csApplication_ContrMsgTips_txt As String = "Calibration_Tooltips.txt"

    ''' <summary>
    ''' A variable copy of the constant, so the file actually opened can be switched at run time
    ''' while the constant keeps the default name.
    ''' </summary>
    Public sApplication_Messages_txt As String = csApplication_Messages_txt
    Public sApplication_Tooltips_txt As String = csApplication_Tooltips_txt
    ''' <summary>
    ''' Plays the same role for the tooltips file as cApplication_Messages_FailCounter does for the
    ''' messages file: it is checked after FileClose, and zero allows the read-only marking.
    ''' </summary>
    Public cApplication_Tooltips_FailCounter As Integer = 0
    Public Const csApplication_Controls_txt As String = "Calibration_Controls.txt"
    ''' <summary>
    ''' The counter for the controls file. As with the other two counters, this module only reads it
    ''' and never resets it, so a value left from a previous run of the reader would still count.
    ''' </summary>
    Public cApplication_Controls_FailCounter As Integer = 0
    Public sApplication_Controls_txt As String = csApplication_Controls_txt
    ''' <summary>
    ''' Each reader overwrites this with its own file name just before FileOpen. The busy check, the
    ''' faulty-file report and File.SetAttributes all use it, so it always names the file of the
    ''' reader that started last.
    ''' </summary>
    Public sApplication_ContrMsgTips_txt As String = csApplication_Tooltips_txt

    ''' <summary>
    ''' These initializers are the English fallback. Read_Messages_Text_InRef may overwrite them
    ''' when the messages file exists; if the file is missing, these exact strings stay in use.
    ''' </summary>
    Public sCongratulations As String = "Congratulations!!!"
    Public sSuccessInCalibration As String = "LCIC-WIM card has been successfully calibrated!"
    Public sClickOK_toContinue As String = "Click 'OK' to continue -"
    Public sDoYouWantToExit As String = "Do you want to exit ?"

    ''' <summary>
    ''' The literal XXXXX marks where the library file name belongs, as in LibFileExist6. Nothing in
    ''' this module substitutes it, so any replacement text loaded from the file must keep the same
    ''' token.
    ''' </summary>
    Public LibFileExist1 As String = "The Library File named XXXXX already exists."
    Public LibFileExist2 As String = "        Click 'OK' to overwrite it."
    Public LibFileExist3 As String = "Please note: If you answer 'Cancel', you have two options:"
    Public LibFileExist4 As String = "             a. Uncheck the 'Save to Library' option."
    Public LibFileExist5 As String = "(or:)"
    Public LibFileExist6 As String = "             b. Specify in the Name box another name instead of XXXXX."
    Public LibFileExist7 As String = "Then repeat the operation."
    '-----------
    Public GrZero_Text As String = "  Zero"
    ''' <summary>
    ''' Like GrZero_Text, this is a default caption. Read_Controls_Text_InRef copies the loaded
    ''' value to Master_M_Form.lblNewZero.Text immediately after reading it.
    ''' </summary>
    Public lblNewZero_Text As String = "New Zero A / D"
    Public LbLZeroZeroA2D_Text As String = ""
    Public sClickZero1 As String = "Click the Zero button below "
    ''' <summary>
    ''' The doubled ampersand appears as a single "&amp;" on controls that treat "&amp;" as a
    ''' mnemonic prefix, so translated text must also double it to show one ampersand.
    ''' </summary>
    Public sClickZero2 As String = " when the scale is empty && stable"
    ''' <summary>
    ''' Visual Basic runs module field initializers in declaration order, so sClickZero1 and
    ''' sClickZero2 must stay declared above this line. Read_Controls_Text_InRef rebuilds it the
    ''' same way after loading both parts.
    ''' </summary>
    Public sClickZero As String = sClickZero1 + vbCrLf + sClickZero2
    Public cClick_Skip_Zero As String = "Click 'Skip' to use the previous zero adjustment"
    Public cClick_Next_Zero As String = "Click 'Next' to confirm the new zero"
    Public sWait_1_sec As String = "Wait 1 sec."
    Public GrWeight_Text As String = "Weight"

    ''' <summary>
    ''' The two capacity strings are loaded from the controls file, not the messages file.
    ''' csMaxAppliedCapacity2 ends with "&lt;= " and a trailing space, leaving room for a value
    ''' after it.
    ''' </summary>
    Public csMaxAppliedCapacity As String = "'Maximum Applied Capacity' should be <= 'Full Load Cell(s) Capacity'"
    Public csMaxAppliedCapacity2 As String = "Weight on the scale should be <= "
    Public sLbL_Put_a_Known_Weight As String = "Put a known weight on the scale, specify its value, make sure the scale is stable and click the Ready button below"

    Public sLbL_Specify_Weight_NO_PW As String = "You can't specify weight value and activate 'Ready' button because you did not enter correct password"
    Public GrNewCalibration_Text As String = "New Calibration"
    Public LbLCalibEfficiency_Text As String = "Calibration Efficiency"
    Public LbLGainC_NC_Text As String = "Gain"
    Public LbLZeroA2DC_Text As String = "Zero A / D"
    Public cNo_Calibaration_Changes As String = "No Calibration Changes"
    Public csAfterCalibration As String = "Calibration Done"

    Public TipUncheckTomakeManualcalibration As String = "Uncheck to make a manual (physical) calibration."
    Public TipCheckTomakeManualcalibration As String = "Check to make a Fast Digital calibration."


    ''' <summary>
    ''' Ends in "only " with a trailing space so the sentence can continue directly after it.
    ''' </summary>
    Public csMaxAppliedCapacity3 As String = "Please note: weight is only "
    ''' <summary>
    ''' The two leading carriage returns start this text as a separate paragraph. After loading, the
    ''' controls reader forces exactly two leading carriage returns, whatever the file entry begins
    ''' with.
    ''' </summary>
    Public csMaxAppliedCapacity4 As String = vbCr + vbCr + "A heavier weight might give better results."

    'CAL_check
    Public Invalid_LibFile As String = "Invalid Library File Structure: "
    Public DoUwantExitFromLib As String = "Do you want to Exit from the Library?"
    'Step_2_3
    Public cTitle_A2D_out_of_range As String = "Range Overflow"
    Public cTo_Activate_Zero_increase As String = " Signal too low! "
    Public cTo_Activate_Zero_decrease As String = " Signal too high! "
    ''' <summary>
    ''' In this default, the first two sentences form one line with no break. The rebuilt version in
    ''' Read_Messages_Text_InRef puts a carriage return between part 1 and part 2, so the layout
    ''' before and after loading differs slightly.
    ''' </summary>
    Public cA2D_WGT_out_of_range As String = "According to the data you supplied, it's impossible to support the required range." + _
        vbCr + vbCr + "Possible causes / solutions:" + vbCr + "* Define the 'zero point' at a lower level."
    ''' <summary>
    ''' Only the four parts are read from the file. The composite cA2D_WGT_out_of_range is then
    ''' rebuilt from them; it is never read directly.
    ''' </summary>
    Public cA2D_WGT_out_of_range1 As String = "According to the data you supplied,"
    Public cA2D_WGT_out_of_range2 As String = " it's impossible to support the required range."
    Public cA2D_WGT_out_of_range3 As String = "Possible causes / solutions:"
    Public cA2D_WGT_out_of_range4 As String = "* Define the 'zero point' at a lower level."


    ''' <summary>
    ''' This default includes the three jumper lines unconditionally. Create_cA2D_out_of_range
    ''' rebuilds the text and leaves those lines out when Flag_VersionLockForever is True. The final
    ''' "less than " ends with a space so a value can follow.
    ''' </summary>
    Public cA2D_out_of_range As String = cA2D_WGT_out_of_range + _
        vbCr + "* Verify that you specified correctly the value of the weight" + _
        vbCr + "* Maybe your Load Cell's output is 3mV/V, but the LK4 jumper is still in its" + _
        vbCr + "  default position (left). If this is the case, set the jumper to the" + _
        vbCr + "  right position. (LK4 is located next to the load cell connector.)" + _
        vbCr + vbCr + "or Change the 'Maximum Applied Capacity' parameter to be less than "
    ''' <summary>
    ''' Copied from cA2D_WGT_out_of_range once, at initialization, and never read from the file.
    ''' Create_cA2D_out_of_range uses cA2D_WGT_out_of_range directly instead of this copy.
    ''' </summary>
    Public cA2D_out_of_range1 As String = cA2D_WGT_out_of_range
    Public cA2D_out_of_range2 As String = "* Verify that you specified correctly the value of the weight"
    Public cA2D_out_of_range3 As String = "* Maybe your Load Cell's output is 3mV/V, but the LK4 jumper is still in its"
    Public cA2D_out_of_range4 As String = "  default position (left). If this is the case, set the jumper to the"
    Public cA2D_out_of_range5 As String = "  right position. (LK4 is located next to the load cell connector.)"
    Public cA2D_out_of_range6 As String = "or Change the 'Maximum Applied Capacity' parameter to be less than "
    ''' <summary>
    ''' This default begins with the literal "Error: ". The rebuilt version starts with
    ''' CommonMessages.sError followed directly by a line break with no colon, so the two forms
    ''' differ.
    ''' </summary>
    Public cError_Still_Zero As String = "Error: " + vbCrLf + _
        "The reading is the same (or almost the same) as it was  " + vbCrLf + _
        "at the zero stage in step 2. Please check load cell's  " + vbCrLf + _
        "connection, or make sure that you really apply the weight " + vbCrLf + _
        "on the scale."

    ''' <summary>
    ''' The trailing spaces in these parts have no layout effect, because each part is followed by
    ''' vbCrLf when the message is rebuilt.
    ''' </summary>
    Public cError_Still_Zero1 As String = "The reading is the same (or almost the same) as it was  "
    Public cError_Still_Zero2 As String = "at the zero stage in step 2. Please check load cell's  "
    Public cError_Still_Zero3 As String = "connection, or make sure that you really apply the weight "
    Public cError_Still_Zero4 As String = "on the scale."
    ''' <summary>
    ''' Opens a parenthesis and ends with "= ". The closing text is not part of this string.
    ''' </summary>
    Public csZero_A2D_range As String = " (Zero A/D range = "

    ''' <summary>
    ''' A title, read separately from the body and never combined with it.
    ''' </summary>
    Public cError_Still_Zero_Title As String = "Error: Still Zero"

    Public PlsSpecAllParam As String = "Please, specify all parameters on left side."

    'Step_4_5
    Public cNegative_Weight_Title As String = "Error: Negative Weight"
    Public TheCurrentReadingIsLOWER As String = "The current reading is LOWER than the reading at the "

    Public ZeroStageStep2 As String = "zero stage (in step 2). "
    Public PleaseCheckLoadCell As String = "Please check the wiring of your load cell(s). "
    ''' <summary>
    ''' Reads CommonMessages.sError from another module at initialization time, taking whatever
    ''' value that field holds at that moment. Read_Messages_Text_InRef rebuilds this string after
    ''' loading its three parts, using the same layout: error word, colon, then one part per line.
    ''' </summary>
    Public cNegative_Weight As String =
        CommonMessages.sError + ": " + vbCrLf + _
        TheCurrentReadingIsLOWER + vbCrLf + _
        ZeroStageStep2 + vbCrLf + _
        PleaseCheckLoadCell
    Public cWarning_Suspected_Weight_Title As String = "Warning: Suspected Weight"

    Public cWarnSuspected_Wgt10 As String = "Please note:"
    Public cWarnSuspected_Wgt11 As String = "1. The 'Full Load Cell(s) Capacity' that you specified"
    Public cWarnSuspected_Wgt12 As String = "in step 2 is "
    ''' <summary>
    ''' The five cWarning_Suspected_Weight strings are fragments of one message, each ending or
    ''' starting mid-sentence. Weight1 stops at "in step 2 is ", and Weight4 starts with ".  But you
    ''' specified ". Text placed between them in numeric order completes the sentences.
    ''' </summary>
    Public cWarning_Suspected_Weight1 As String =
        cWarnSuspected_Wgt10 + vbCrLf + vbCrLf + _
        cWarnSuspected_Wgt11 + vbCrLf + _
        cWarnSuspected_Wgt12
    Public cWarnSuspected_Wgt20 As String = "2. The current signal supplied by the load cell is "
    ''' <summary>
    ''' Starts with two line breaks, so it opens a new paragraph after whatever follows Weight1, and
    ''' ends with one line break.
    ''' </summary>
    Public cWarning_Suspected_Weight2 As String = vbCrLf + vbCrLf + _
        cWarnSuspected_Wgt20 + vbCrLf

    Public cWarnSuspected_Wgt30 As String = " from the interval between:"
    Public cWarnSuspected_Wgt31 As String = "a. the zero level (that you specified in step 3);"
    Public cWarnSuspected_Wgt32 As String = "b. the maximal signal."
    Public cWarnSuspected_Wgt33 As String = "3. Therefore, the expected value of the weight is "
    ''' <summary>
    ''' Layout: part 30, then part 31 and part 32 on their own lines, a blank line, then part 33
    ''' ("3. Therefore, the expected value of the weight is ") followed by a line break.
    ''' </summary>
    Public cWarning_Suspected_Weight3 As String =
        cWarnSuspected_Wgt30 + vbCrLf + _
        cWarnSuspected_Wgt31 + vbCrLf + _
        cWarnSuspected_Wgt32 + vbCrLf + vbCrLf + _
        cWarnSuspected_Wgt33 + vbCrLf

    ''' <summary>
    ''' Loaded directly by key, with no parts. The leading period and the two spaces close the
    ''' previous sentence.
    ''' </summary>
    Public cWarning_Suspected_Weight4 As String = ".  But you specified "

    Public cWarnSuspected_Wgt50 As String = ", which is significantly "
    Public cWarnSuspected_Wgt51 As String = "different."
    Public cWarnSuspected_Wgt52 As String = "Do you confirm your specified weight in spite of the "
    Public cWarnSuspected_Wgt53 As String = "large difference?"
    ''' <summary>
    ''' The question closes the message: "different." ends point 2, then a blank line, then the
    ''' two-line question. Nothing is expected after part 53.
    ''' </summary>
    Public cWarning_Suspected_Weight5 As String =
        cWarnSuspected_Wgt50 + vbCrLf + cWarnSuspected_Wgt51 + vbCrLf + vbCrLf + _
        cWarnSuspected_Wgt52 + vbCrLf + _
        cWarnSuspected_Wgt53
    Public csTip_Gain_for_Step_10 As String = "Specifies how many A/D points are allocated"
    Public csTip_Gain_for_Step_11 As String = "for one resolution unit."
    ''' <summary>
    ''' Declared here but rebuilt by the tooltips reader, not the messages reader, from two lines
    ''' joined by a single vbCrLf.
    ''' </summary>
    Public csTip_Gain_for_Step_1 As String = csTip_Gain_for_Step_10 + vbCrLf + csTip_Gain_for_Step_11

    Public sBoardNotCalibrated0 As String = "No calibration found"
    ''' <summary>
    ''' Only parts 1 and 2 go into s_Board_not_calibrated. Part 0 is loaded but is not used by any
    ''' composition in this module.
    ''' </summary>
    Public sBoardNotCalibrated1 As String = "As no calibration was found, default values are used instead of the following:"
    Public sBoardNotCalibrated2 As String = " Please apply a calibration sequence."
    ''' <summary>
    ''' Layout: attention word and colon, a line break, part 1, a CRLF plus an extra CR, the literal
    ''' XXXXX, a CR, then part 2. The XXXXX token marks where the list of defaulted items belongs.
    ''' </summary>
    Public s_Board_not_calibrated As String = CommonMessages.cAttention + ":" + vbCrLf + _
       sBoardNotCalibrated1 + vbCrLf + vbCr + "XXXXX" + vbCr + _
       sBoardNotCalibrated2

    Public TheBoardIsInStatus0 As String = "The board is in status '"
    Public TheBoardIsInStatus1 As String = "First click '"
    Public TheBoardIsInStatus2 As String = "and then type 'CTRL+I' again."
    ''' <summary>
    ''' Wraps the suspend and resume captions from CommonMessages in single quotes. For example:
    ''' "The board is in status '&lt;suspend caption&gt;'", then "First click '&lt;resume
    ''' caption&gt;'", then the last line. Each of the three lines ends with vbCrLf, including the
    ''' last.
    ''' </summary>
    Public TheBoardIsInStatus As String = TheBoardIsInStatus0 + CommonMessages.csSuspend + "'" + vbCrLf + _
        TheBoardIsInStatus1 + CommonMessages.csResume + "'" + vbCrLf + _
       TheBoardIsInStatus2 + vbCrLf

    'Sort_File_battered
    Public ErrAccessLibFile0 As String = "Error while accessing library file named "
    ''' <summary>
    ''' These four access-error lines are loaded individually and never combined here.
    ''' </summary>
    Public ErrAccessLibFile1 As String = " Make sure it is not used by another application."
    Public ErrAccessLibFile2 As String = "Click 'YES' to retry."
    Public ErrAccessLibFile3 As String = "Click 'NO' if you do not want to save library file."
    'btnSaveToBoard_click
    Public mbxFastDigCalibErr0 As String = "Fast Digital Calibration Error:"
    Public mbxFastDigCalibErr1 As String = "According to the parameters that you specified,"
    Public mbxFastDigCalibErr2 As String = "the new A/D value of Maximum Applied Capacity"

    Public mbxFastDigCalibErr3 As String = "would be too high (beyond A/D overflow)."
    Public mbxFastDigCalibErr4 As String = "Please correct the parameters and repeat"
    Public mbxFastDigCalibErr5 As String = "the Fast Digital Calibration operation."
    Public LibToDeleteSelectedFile As String = "Are you sure you want to delete the selected file:"
    Public LibFileChangedOut As String = "Library File was changed out of this application"
    ''' <summary>
    ''' Ends with ": " so a list of characters can follow it.
    ''' </summary>
    Public sInvalidFileNameMassage As String = "'Name' cannot contain any of the following characters: "

    Public UpdateNonLinAdjust1 As String = "In order to update the ‘Non-Linear Adjustment’ you have first to return"
    Public UpdateNonLinAdjust2 As String = "to the ORIGINAL (linear) calibration by setting ‘Table Size’ to 0."
    Public UpdateNonLinAdjust3 As String = "Then REPEAT the ‘Non-Linear Adjustment’ procedure."
    Public UpdateNonLinAdjust4 As String = "Would you like to return to the original (linear) calibration?"

    Public Help_text1 As String = "How to make the ‘non-linear adjustment’:"
    Public Help_text2 As String = "* Measure your weights and note down, side by side, "
    Public Help_text3 As String = "        their REAL weights and their CARD’s weights"
    Public Help_text4 As String = "* Set ‘Table Size’ to the number of your weights"
    Public Help_text5 As String = "* Set the table properly according to your notes"
    Public Help_text6 As String = "* Click ‘Save to Board’"
    Public Help_text7 As String = "Click ‘OK’ to continue."

    ''' <summary>
    ''' XXX and YYY mark the two table line numbers being compared. Both tokens must survive
    ''' translation, since nothing here substitutes them.
    ''' </summary>
    Public InvalidRealWeights As String = "The ‘Real Weight’ in line XXX should be GREATER  than the ‘Real Weight’ in line YYY."
    Public InvalidCardWeights As String = "The ‘Card Weight’ in line XXX should be GREATER  than the ‘Card Weight’ in line YYY."

    Public MsgUsereducedMAC1 As String = "Please note: "
    Public MsgUsereducedMAC2 As String = "Since you reduced the 'Maximum Applied Capacity' parameter,"
    Public MsgUsereducedMAC3 As String = "one or some lines in the end of your 'Non-Linear Scale Adjustment'"
    Public MsgUsereducedMAC4 As String = "table would become invalid. Therefore, if you save this new"
    Public MsgUsereducedMAC5 As String = "calibration (in Step 5), the 'Table Size' of your table will be "
    ''' <summary>
    ''' XXXXX marks the reduced table size.
    ''' </summary>
    Public MsgUsereducedMAC6 As String = "automatically reduced to XXXXX."

    Public sLibParamTheSame1 As String = "'Save to Board’ is skipped,"
    Public sLibParamTheSame2 As String = "as all parameters in the board are already"
    Public sLibParamTheSame3 As String = "the same as Library File’s parameters."


    Public FDC_chekText1 As String = "Checking the ‘Fast Digital Calibration’"
    Public FDC_chekText2 As String = "will let you make a FAST DIGITAL calibration."
    Public FDC_chekText3 As String = "That is, specify the following three values"
    Public FDC_chekText4 As String = "provided by manufacturer's data sheet about"
    Public FDC_chekText5 As String = "the specific load cell you are calibrating:"
    Public FDC_chekText6 As String = "a. Load Cell Output (e.g., 1.984 mV/V)."
    Public FDC_chekText7 As String = "b. Full Load Cell Capacity (e.g., 100 kg)."
    Public FDC_chekText8 As String = "c. Zero Balance (e.g., 1%)."
    Public FDC_chekText9 As String = "Are you sure you want to check?"

    Public FDCunchekText1 As String = "Unchecking the ‘Fast Digital Calibration’"
    Public FDCunchekText2 As String = "will let you make a MANUAL (physical) calibration."
    Public FDCunchekText3 As String = "That is, either redefine ‘Zero’ (in step 3),"
    Public FDCunchekText4 As String = " or redefine ‘Weight’ (in step 4), or both."
    Public FDCunchekText5 As String = "Are you sure you want to uncheck?"

    'Sort_File times_battered
    Public sSort_Lib_file_Problem1 As String = "Can't access the file XXXXX."
    Public sSort_Lib_file_Problem2 As String = "Make sure that no other application uses this file."
    Public sSort_Lib_file_Problem3 As String = "This file records the last sorting configuration."
    Public sSort_Lib_file_Problem5 As String = "Click 'YES' to try again."
    Public sSort_Lib_file_Problem6 As String = "Click 'NO' to set default sorting configuration."

    'readCurrentValues and readCalibratedValues
    Public LibNotSupportFastDCalib1 As String = "This library file was produced by "
    Public LibNotSupportFastDCalib2 As String = "Fast Digital Calibration, but your board"
    Public LibNotSupportFastDCalib3 As String = "does not support this option,"
    Public LibNotSupportFastDCalib4 As String = "so ‘Save to Board’ is rejected."




    Sub _Declaration()

    End Sub

    ''' <summary>
    ''' Loads the messages file. Every Read_1Ref_StringVariable call gets the target variable and
    ''' its key. Rebuilding the composites right after their parts makes each composite reflect the
    ''' values left by the reads. Requires Master_M_Form to be reachable, because of the call to
    ''' Create_cA2D_out_of_range.
    ''' </summary>
    Sub Read_Messages_Text_InRef()
        Dim TipDoString As String = ""
        Dim TipNextString As String
        Dim TipIncInc As String = ""
        TipNextString = ""
        TipDoString = ""
        Dim TipFileNameInLog As String
        Dim Calibration_sourceFileNo As Integer
        ' A missing file is not an error. Its name is appended with a line break to
        ' sLang_Missing_files, and every string, including the composites built by the field
        ' initializers, keeps its English default.
        If File.Exists(sApplication_Messages_txt) = False Then
            sLang_Missing_files += sApplication_Messages_txt + vbCrLf
            Exit Sub
        End If
        ' FreeFile returns the lowest file number not currently open. The number lives only in
        ' this local, so the FileClose at the end is what releases it.
        Calibration_sourceFileNo = FreeFile()
        ' Appends "2" to iStart_Lang only after the existence check, so a missing messages file
        ' leaves no mark here. The tooltips and controls readers append "3" and "4" the same way.
        iStart_Lang += "2"
        Do
            Try
                ' Set before the open so that, if FileOpen throws, Is_file_busy_By_other_Appl and
                ' any later report name the messages file rather than the previous reader's file.
                sApplication_ContrMsgTips_txt = sApplication_Messages_txt
                FileOpen(Calibration_sourceFileNo, sApplication_Messages_txt, OpenMode.Input)
            Catch chkException As Exception
                ' Releases the file number after a failed open so the retry can reuse it with
                ' FileOpen.
                FileClose(Calibration_sourceFileNo)
                ' A True result restarts the Do loop at once, with no delay, so the open is
                ' retried for as long as the check keeps reporting the file as busy. Any other
                ' failure goes to Do_End_Application.
                If Is_file_busy_By_other_Appl(chkException, sApplication_ContrMsgTips_txt) Then Continue Do
                Do_End_Application()
            End Try
            Exit Do
        Loop

        ' TipStringNumber and TipPrevString are reset per file before any read, so counts from an
        ' earlier file do not carry into this one.
        TipStringNumber = 0
        TipPrevString = ""

        ' Each call names the entry by its key string. The composed messages further down depend
        ' on these part variables already holding their loaded values.
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibFileExist1, "LibFileExist1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibFileExist2, "LibFileExist2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibFileExist3, "LibFileExist3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibFileExist4, "LibFileExist4")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibFileExist5, "LibFileExist5")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibFileExist6, "LibFileExist6")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibFileExist7, "LibFileExist7")
        '---------------
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Invalid_LibFile, "Invalid_LibFile")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, DoUwantExitFromLib, "DoUwantExitFromLib")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, sCongratulations, "sCongratulations")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sSuccessInCalibration, "sSuccessInCalibration")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sClickOK_toContinue, "sClickOK_toContinue")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sDoYouWantToExit, "sDoYouWantToExit")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, cTitle_A2D_out_of_range, "cTitle_A2D_out_of_range")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cTo_Activate_Zero_increase, "cTo_Activate_Zero_increase")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cTo_Activate_Zero_decrease, "cTo_Activate_Zero_decrease")

        ' Only the four parts are loaded. The composite itself is rebuilt on the next lines rather
        ' than read.
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cA2D_WGT_out_of_range1, "cA2D_WGT_out_of_range1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cA2D_WGT_out_of_range2, "cA2D_WGT_out_of_range2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cA2D_WGT_out_of_range3, "cA2D_WGT_out_of_range3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cA2D_WGT_out_of_range4, "cA2D_WGT_out_of_range4")

        cA2D_WGT_out_of_range = cA2D_WGT_out_of_range1
        cA2D_WGT_out_of_range = cA2D_WGT_out_of_range + vbCr + cA2D_WGT_out_of_range2
        cA2D_WGT_out_of_range = cA2D_WGT_out_of_range + vbCr
        cA2D_WGT_out_of_range = cA2D_WGT_out_of_range + vbCr + cA2D_WGT_out_of_range3
        cA2D_WGT_out_of_range = cA2D_WGT_out_of_range + vbCr + cA2D_WGT_out_of_range4

        ' Part 1 is not read: Create_cA2D_out_of_range starts from cA2D_WGT_out_of_range, which
        ' already holds that text.
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cA2D_out_of_range2, "cA2D_out_of_range2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cA2D_out_of_range3, "cA2D_out_of_range3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cA2D_out_of_range4, "cA2D_out_of_range4")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cA2D_out_of_range5, "cA2D_out_of_range5")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cA2D_out_of_range6, "cA2D_out_of_range6")
        ' Must stay after the rebuild of cA2D_WGT_out_of_range above, because
        ' Create_cA2D_out_of_range copies that composite. Called earlier, it would use the default
        ' text instead of the loaded text.
        Create_cA2D_out_of_range()

        Read_1Ref_StringVariable(Calibration_sourceFileNo, cError_Still_Zero1, "cError_Still_Zero1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cError_Still_Zero2, "cError_Still_Zero2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cError_Still_Zero3, "cError_Still_Zero3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cError_Still_Zero4, "cError_Still_Zero4")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, csZero_A2D_range, "csZero_A2D_range")

        ' Starts with CommonMessages.sError and a line break, then the four loaded parts, one per
        ' line. The last part has no trailing break.
        cError_Still_Zero = CommonMessages.sError + vbCrLf
        cError_Still_Zero = cError_Still_Zero + cError_Still_Zero1 + vbCrLf
        cError_Still_Zero = cError_Still_Zero + cError_Still_Zero2 + vbCrLf
        cError_Still_Zero = cError_Still_Zero + cError_Still_Zero3 + vbCrLf
        cError_Still_Zero = cError_Still_Zero + cError_Still_Zero4


        ' The title is independent of the body, so its position relative to the rebuild above does
        ' not change the result.
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cError_Still_Zero_Title, "cError_Still_Zero_Title")

        '=============================================
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cNegative_Weight_Title, "cNegative_Weight_Title")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TheCurrentReadingIsLOWER, "TheCurrentReadingIsLOWER")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ZeroStageStep2, "ZeroStageStep2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, PleaseCheckLoadCell, "PleaseCheckLoadCell")
        ' Rebuilt after its three parts are loaded, with the same layout as the field initializer,
        ' so translated parts replace the English ones in place.
        cNegative_Weight = CommonMessages.sError + ": " + vbCrLf + _
            TheCurrentReadingIsLOWER + vbCrLf + _
            ZeroStageStep2 + vbCrLf + _
            PleaseCheckLoadCell


        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarning_Suspected_Weight_Title, _
                                 "cWarning_Suspected_Weight_Title")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt10, "cWarnSuspected_Wgt10")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt11, "cWarnSuspected_Wgt11")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt12, "cWarnSuspected_Wgt12")
        ' Built from parts 10 to 12: part 10, a blank line, part 11, then part 12, which ends open
        ' with "in step 2 is ".
        cWarning_Suspected_Weight1 = cWarnSuspected_Wgt10 + vbCrLf + vbCrLf + _
           cWarnSuspected_Wgt11 + vbCrLf +
           cWarnSuspected_Wgt12

        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt20, "cWarnSuspected_Wgt20")
        ' Only part 20 is loaded. The fixed blank line in front separates it from whatever
        ' precedes it.
        cWarning_Suspected_Weight2 = vbCrLf + vbCrLf + _
                   cWarnSuspected_Wgt20 + vbCrLf

        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt30, "cWarnSuspected_Wgt30")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt31, "cWarnSuspected_Wgt31")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt32, "cWarnSuspected_Wgt32")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt33, "cWarnSuspected_Wgt33")
        ' Ends with vbCrLf after part 33, so the next piece of text starts on a new line.
        cWarning_Suspected_Weight3 = cWarnSuspected_Wgt30 + vbCrLf + _
            cWarnSuspected_Wgt31 + vbCrLf + _
                   cWarnSuspected_Wgt32 + vbCrLf + vbCrLf + _
                   cWarnSuspected_Wgt33 + vbCrLf

        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarning_Suspected_Weight4, "cWarning_Suspected_Weight4")


        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt50, "cWarnSuspected_Wgt50")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt51, "cWarnSuspected_Wgt51")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt52, "cWarnSuspected_Wgt52")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, cWarnSuspected_Wgt53, "cWarnSuspected_Wgt53")
        ' Part 50 starts with ", which is significantly " and continues a sentence. The blank line
        ' separates point 2 from the closing question in parts 52 and 53.
        cWarning_Suspected_Weight5 = cWarnSuspected_Wgt50 + vbCrLf + cWarnSuspected_Wgt51 + vbCrLf + vbCrLf + _
                       cWarnSuspected_Wgt52 + vbCrLf + _
                           cWarnSuspected_Wgt53

        '*******************************************************************************************************************
        '*******************************************************************************************************************
        'constants in resource files
        'strings in GrReadCalib
        Read_1Ref_StringVariable(Calibration_sourceFileNo, IfYouSaveNewCalibration, "IfYouSaveNewCalibration")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, BoardsPreviousCalibration, "BoardsPreviousCalibration")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, AreUwant2saveNewCalib, "AreUwant2saveNewCalib")

        ' Layout: first line, second line, a blank line, then the question.
        cAreUsureUwant2Calibrate = IfYouSaveNewCalibration + vbCrLf + BoardsPreviousCalibration + vbCrLf + _
            vbCrLf + AreUwant2saveNewCalib
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sBoardNotCalibrated0, "sBoardNotCalibrated0")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sBoardNotCalibrated1, "sBoardNotCalibrated1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sBoardNotCalibrated2, "sBoardNotCalibrated2")
        ' Rebuilt from the loaded parts with the same layout as the field initializer, so the
        ' literal XXXXX token is kept between the two parts.
        s_Board_not_calibrated = CommonMessages.cAttention + ":" + vbCrLf + _
        sBoardNotCalibrated1 + vbCrLf + vbCr + "XXXXX" + vbCr + _
        sBoardNotCalibrated2

        Read_1Ref_StringVariable(Calibration_sourceFileNo, TheBoardIsInStatus0, "TheBoardIsInStatus0")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TheBoardIsInStatus1, "TheBoardIsInStatus1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TheBoardIsInStatus2, "TheBoardIsInStatus2")
        ' Rebuilt after the three parts are loaded. It reads the suspend and resume captions as
        ' they stand in CommonMessages at this moment.
        TheBoardIsInStatus = TheBoardIsInStatus0 + CommonMessages.csSuspend + "'" + vbCrLf + _
            TheBoardIsInStatus1 + CommonMessages.csResume + "'" + vbCrLf + _
           TheBoardIsInStatus2 + vbCrLf


        'eror messages
        'Sort_File_battered
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ErrAccessLibFile0, "ErrAccessLibFile0")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ErrAccessLibFile1, "ErrAccessLibFile1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ErrAccessLibFile2, "ErrAccessLibFile2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ErrAccessLibFile3, "ErrAccessLibFile3")
        'btnSaveToBoard_click
        Read_1Ref_StringVariable(Calibration_sourceFileNo, mbxFastDigCalibErr0, "mbxFastDigCalibErr0")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, mbxFastDigCalibErr1, "mbxFastDigCalibErr1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, mbxFastDigCalibErr2, "mbxFastDigCalibErr2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, mbxFastDigCalibErr3, "mbxFastDigCalibErr3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, mbxFastDigCalibErr4, "mbxFastDigCalibErr4")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, mbxFastDigCalibErr5, "mbxFastDigCalibErr5")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibToDeleteSelectedFile, "LibToDeleteSelectedFile")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibFileChangedOut, "LibFileChangedOut")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sInvalidFileNameMassage, "sInvalidFileNameMassage")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, UpdateNonLinAdjust1, "UpdateNonLinAdjust1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, UpdateNonLinAdjust2, "UpdateNonLinAdjust2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, UpdateNonLinAdjust3, "UpdateNonLinAdjust3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, UpdateNonLinAdjust4, "UpdateNonLinAdjust4")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, Help_text1, "Help_text1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Help_text2, "Help_text2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Help_text3, "Help_text3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Help_text4, "Help_text4")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Help_text5, "Help_text5")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Help_text6, "Help_text6")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Help_text7, "Help_text7")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, InvalidRealWeights, "InvalidRealWeights")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, InvalidCardWeights, "InvalidCardWeights")

        ' BoardNotSuportsNLSA, sBad_Resolution, sWgtIsTooLarge and the sNLSACalibWasChanged parts
        ' are not declared in this module; only their loading happens here.
        Read_1Ref_StringVariable(Calibration_sourceFileNo, BoardNotSuportsNLSA, "BoardNotSuportsNLSA")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, sBad_Resolution, "sBad_Resolution")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sWgtIsTooLarge, "sWgtIsTooLarge")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, sNLSACalibWasChanged1, "sNLSACalibWasChanged1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sNLSACalibWasChanged2, "sNLSACalibWasChanged2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sNLSACalibWasChanged3, "sNLSACalibWasChanged3")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, MsgUsereducedMAC1, "MsgUsereducedMAC1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, MsgUsereducedMAC2, "MsgUsereducedMAC2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, MsgUsereducedMAC3, "MsgUsereducedMAC3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, MsgUsereducedMAC4, "MsgUsereducedMAC4")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, MsgUsereducedMAC5, "MsgUsereducedMAC5")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, MsgUsereducedMAC6, "MsgUsereducedMAC6")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, sLibParamTheSame1, "sLibParamTheSame1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sLibParamTheSame2, "sLibParamTheSame2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sLibParamTheSame3, "sLibParamTheSame3")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDC_chekText1, "FDC_chekText1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDC_chekText2, "FDC_chekText2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDC_chekText3, "FDC_chekText3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDC_chekText4, "FDC_chekText4")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDC_chekText5, "FDC_chekText5")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDC_chekText6, "FDC_chekText6")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDC_chekText7, "FDC_chekText7")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDC_chekText8, "FDC_chekText8")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDC_chekText9, "FDC_chekText9")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDCunchekText1, "FDCunchekText1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDCunchekText2, "FDCunchekText2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDCunchekText3, "FDCunchekText3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDCunchekText4, "FDCunchekText4")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, FDCunchekText5, "FDCunchekText5")

        'Sort_File times_battered
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sSort_Lib_file_Problem1, "sSort_Lib_file_Problem1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sSort_Lib_file_Problem2, "sSort_Lib_file_Problem2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sSort_Lib_file_Problem3, "sSort_Lib_file_Problem3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sSort_Lib_file_Problem5, "sSort_Lib_file_Problem5")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sSort_Lib_file_Problem6, "sSort_Lib_file_Problem6")
        'readCurrentValues and readCalibratedValues
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibNotSupportFastDCalib1, "LibNotSupportFastDCalib1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibNotSupportFastDCalib2, "LibNotSupportFastDCalib2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibNotSupportFastDCalib3, "LibNotSupportFastDCalib3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, LibNotSupportFastDCalib4, "LibNotSupportFastDCalib4")

        ' Closes the file only after the last read. Any read added after this line would use a
        ' file number that is no longer open.
        FileClose(Calibration_sourceFileNo)
        If cApplication_Messages_FailCounter > 0 Then
            sLang_Faulty_files += vbCrLf + sApplication_ContrMsgTips_txt + "(" + CStr(cApplication_Messages_FailCounter) + ")"
        Else
            ' The file is marked read-only only when there were no failures and sStart_Lang equals
            ' exactly the literal shown. Any other language value leaves the attributes unchanged.
            If sStart_Lang = "ENGLISH(VELLENO)" Then File.SetAttributes(sApplication_ContrMsgTips_txt, FileAttributes.ReadOnly)
        End If
    End Sub

    ''' <summary>
    ''' Loads the tooltips file with the same open-and-retry pattern. Many tooltips are built here
    ''' from local parts that start as English defaults, and only the composed result is stored in a
    ''' Tooltips field.
    ''' </summary>
    Sub Read_Tooltips_Text_InRef()
        Dim TipDoString As String = ""
        Dim TipNextString As String
        Dim TipIncInc As String = ""
        TipNextString = ""
        TipDoString = ""
        Dim TipFileNameInLog As String
        Dim Calibration_sourceFileNo As Integer
        ' A missing tooltips file is added to sLang_Missing_files and every tooltip keeps its
        ' default.
        If File.Exists(sApplication_Tooltips_txt) = False Then
            sLang_Missing_files += sApplication_Tooltips_txt + vbCrLf
            Exit Sub
        End If
        ' Here the marker is appended before FreeFile and before the counters are reset, but still
        ' after the existence check.
        iStart_Lang += "3"
        Calibration_sourceFileNo = FreeFile()
        TipStringNumber = 0
        TipPrevString = ""
        Do
            Try
                ' Updated before FileOpen so that the busy check and the final report both refer
                ' to the tooltips file.
                sApplication_ContrMsgTips_txt = sApplication_Tooltips_txt
                FileOpen(Calibration_sourceFileNo, sApplication_Tooltips_txt, OpenMode.Input)
            Catch chkException As Exception
                FileClose(Calibration_sourceFileNo)
                If Is_file_busy_By_other_Appl(chkException, sApplication_ContrMsgTips_txt) Then Continue Do
                Do_End_Application()
            End Try
            Exit Do
        Loop
        '----------------------------------------------------------------------------
        Dim TpLoadCellmV_V1 As String = "If you know, specify the output of your load cell,"
        Dim TpLoadCellmV_V2 As String = "as specified by its manufacturer. That might help"
        Dim TpLoadCellmV_V3 As String = "to catch human mistakes"
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpLoadCellmV_V1, "TpLoadCellmV_V1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpLoadCellmV_V2, "TpLoadCellmV_V2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpLoadCellmV_V3, "TpLoadCellmV_V3")
        ' Joins the three lines with vbCrLf and no trailing break.
        Tooltips.TipCbxLoadCellmV_V = TpLoadCellmV_V1 + vbCrLf
        Tooltips.TipCbxLoadCellmV_V = Tooltips.TipCbxLoadCellmV_V + TpLoadCellmV_V2 + vbCrLf
        Tooltips.TipCbxLoadCellmV_V = Tooltips.TipCbxLoadCellmV_V + TpLoadCellmV_V3
        ' Read directly into a field of the Tooltips module, with no composition.
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Tooltips.TipCbx_Unit, "TipCbx_Unit")

        Dim TpFullLCC4Step2_1 As String = "iType the capacity of your load cell,"
        Dim TpFullLCC4Step2_2 As String = "as specified by its manufacturer."
        Dim TpFullLCC4Step2_3 As String = "In case of more than one load cell, "
        Dim TpFullLCC4Step2_4 As String = "type the TOTAL capacity; that is,"
        Dim TpFullLCC4Step2_5 As String = "multiply the capacity of one load cell by"
        Dim TpFullLCC4Step2_6 As String = "the number of load cells in your system."

        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpFullLCC4Step2_1, "TpFullLCC4Step2_1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpFullLCC4Step2_2, "TpFullLCC4Step2_2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpFullLCC4Step2_3, "TpFullLCC4Step2_3")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpFullLCC4Step2_4, "TpFullLCC4Step2_4")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpFullLCC4Step2_5, "TpFullLCC4Step2_5")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpFullLCC4Step2_6, "TpFullLCC4Step2_6")
        ' Built in six steps into the same Tooltips field; each step appends one line and a
        ' vbCrLf, except the last.
        Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 = TpFullLCC4Step2_1 + vbCrLf
        Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 = Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 + TpFullLCC4Step2_2 + vbCrLf
        Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 = Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 + TpFullLCC4Step2_3 + vbCrLf
        Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 = Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 + TpFullLCC4Step2_4 + vbCrLf
        Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 = Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 + TpFullLCC4Step2_5 + vbCrLf
        Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 = Tooltips.csTip_Full_Load_Cell_Capacity_for_Step_2 + TpFullLCC4Step2_6

        ' These two parts are stored as Tooltips fields rather than locals, so they outlive this
        ' method.
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Tooltips.TipMaximumLoad1, "TipMaximumLoad1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, Tooltips.TipMaximumLoad2, "TipMaximumLoad2")
        ' Cleared first so that the appends below always start from empty and never add to text
        ' from an earlier run of this reader.
        Tooltips.TiptxtMaximumLoad = ""
        Tooltips.TiptxtMaximumLoad = Tooltips.TiptxtMaximumLoad + Tooltips.TipMaximumLoad1 + vbCrLf
        Tooltips.TiptxtMaximumLoad = Tooltips.TiptxtMaximumLoad + Tooltips.TipMaximumLoad2


        Dim TipResolution1 As String = "Select the desired resolution  "
        Dim TipResolution2 As String = "you'd like to see on the display."
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TipResolution1, "TipResolution1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TipResolution2, "TipResolution2")
        ' Two lines joined by a single vbCrLf.
        Tooltips.TipCbxResolution = TipResolution1 + vbCrLf
        Tooltips.TipCbxResolution = Tooltips.TipCbxResolution + TipResolution2
        'text of tooltips from file
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ToolTipTextNameA_Z, "ToolTipTextNameA_Z")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ToolTipTextNameZ_A, "ToolTipTextNameZ_A")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ToolTipTextDateA_Z, "ToolTipTextDateA_Z")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ToolTipTextDateZ_A, "ToolTipTextDateZ_A")
        '-------------------------
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ToolTipTextA_ZName, "ToolTipTextA_ZName")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ToolTipTextZ_AName, "ToolTipTextZ_AName")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ToolTipTextA_ZDate, "ToolTipTextA_ZDate")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, ToolTipTextZ_ADate, "ToolTipTextZ_ADate")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TipSelectedFileWasModified, "TipSelectedFileWasModified")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, sSelectedFileHasBadStructure, _
                                 "sSelectedFileHasBadStructure")
        ' --- 
        Dim TpSelectedLibfileErr1 As String = "iCan't access the file: "
        Dim TpSelectedLibfileErr2 As String = "XXXXX."
        Dim TpSelectedLibfileErr3 As String = "Make sure that no other application uses this file."
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpSelectedLibfileErr1, "TpSelectedLibfileErr1")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpSelectedLibfileErr2, "TpSelectedLibfileErr2")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TpSelectedLibfileErr3, "TpSelectedLibfileErr3")

        ' Three lines joined by vbCrLf: the access-failure text, the XXXXX placeholder, and the
        ' advice line.
        Tooltips.TipsSelected_Lib_file_Problem3 = TpSelectedLibfileErr1 + vbCrLf
        Tooltips.TipsSelected_Lib_file_Problem3 = Tooltips.TipsSelected_Lib_file_Problem3 + TpSelectedLibfileErr2 + vbCrLf
        Tooltips.TipsSelected_Lib_file_Problem3 = Tooltips.TipsSelected_Lib_file_Problem3 + TpSelectedLibfileErr3

        ' These two fields are declared in this module but loaded from the tooltips file, not the
        ' messages file.
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TipUncheckTomakeManualcalibration, "TipUncheckTomakeManualcalibration")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TipCheckTomakeManualcalibration, "TipCheckTomakeManualcalibration")
        '' Tips For step 2    
        Read_1Ref_StringVariable(Calibration_sourceFileNo, csTip_Gain_for_Step_10, "csTip_Gain_for_Step_10")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, csTip_Gain_for_Step_11, "csTip_Gain_for_Step_11")
        ' Rebuilt here, after both parts are read, in the same form as the field initializer.
        csTip_Gain_for_Step_1 = csTip_Gain_for_Step_10 + vbCrLf + csTip_Gain_for_Step_11

        Read_1Ref_StringVariable(Calibration_sourceFileNo, clbLCalib_Efficiency1_Tip, "clbLCalib_Efficiency1_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, clbLCalib_Efficiency2_Tip, "clbLCalib_Efficiency2_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, clbLCalib_Efficiency3_Tip, "clbLCalib_Efficiency3_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, clbLCalib_Efficiency4_Tip, "clbLCalib_Efficiency4_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, clbLCalib_Efficiency5_Tip, "clbLCalib_Efficiency5_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, clbLCalib_Efficiency6_Tip, "clbLCalib_Efficiency6_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, clbLCalib_Efficiency7_Tip, "clbLCalib_Efficiency7_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, clbLCalib_Efficiency8_Tip, "clbLCalib_Efficiency8_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, clbLCalib_Efficiency9_Tip, "clbLCalib_Efficiency9_Tip")
        ' The nine parts are separated by Chr(10) followed by Chr(13), a line feed then a carriage
        ' return, which is the reverse of vbCrLf. The ninth part also ends with that pair.
        clbLCalib_Efficiency_Tip = clbLCalib_Efficiency1_Tip _
         + Chr(10) + Chr(13) + clbLCalib_Efficiency2_Tip _
         + Chr(10) + Chr(13) + clbLCalib_Efficiency3_Tip _
         + Chr(10) + Chr(13) + clbLCalib_Efficiency4_Tip _
         + Chr(10) + Chr(13) + clbLCalib_Efficiency5_Tip _
         + Chr(10) + Chr(13) + clbLCalib_Efficiency6_Tip _
         + Chr(10) + Chr(13) + clbLCalib_Efficiency7_Tip _
         + Chr(10) + Chr(13) + clbLCalib_Efficiency8_Tip _
         + Chr(10) + Chr(13) + clbLCalib_Efficiency9_Tip + Chr(10) + Chr(13)

        '-----------Circle---


        Read_1Ref_StringVariable(Calibration_sourceFileNo, gsOld_ZeroA2D__Tip, "gsOld_ZeroA2D__Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, gsNew_ZeroA2D__Tip, "gsNew_ZeroA2D__Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, gsPreviousGain_Tip, "gsPreviousGain_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, gsPrevCalibEff_Tip, "gsPrevCalibEff_Tip")


        Read_1Ref_StringVariable(Calibration_sourceFileNo, gsRealWgtInLinearState_Tip, "gsRealWgtInLinearState_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, gsCardWgtInLinearState_Tip, "gsCardWgtInLinearState_Tip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, gsCurrBoardValue_Tip, "gsCurrBoardValue_Tip")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, sGreenLineTip, "sGreenLineTip")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TipReal_Card, "TipReal_Card")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, TipCalibName, "TipCalibName")
        Read_1Ref_StringVariable(Calibration_sourceFileNo, TipZeroBalance, "TipZeroBalance")

        Read_1Ref_StringVariable(Calibration_sourceFileNo, gTipPreview, "gTipPreview")

        '******************************************************************************************************************

        '========================================
        FileClose(Calibration_sourceFileNo)
        If cApplication_Tooltips_FailCounter > 0 Then
            sLang_Faulty_files += vbCrLf + sApplication_ContrMsgTips_txt + "(" + CStr(cApplication_Tooltips_FailCounter) + ")"
        Else
            ' Same read-only rule as for the messages file: only when there were no failures and
            ' the language string matches exactly.
            If sStart_Lang = "ENGLISH(VELLENO)" Then File.SetAttributes(sApplication_ContrMsgTips_txt, FileAttributes.ReadOnly)
        End If
    End Sub

    ''' <summary>
    ''' Loads the controls file. Most entries are a caption that is assigned to its Master_M_Form
    ''' control right after the read, so Master_M_Form and GlobalConsts.zast must exist before this
    ''' runs. The rest are only stored, or combined into longer messages.
    ''' </summary>
    Sub Read_Controls_Text_InRef()
        Dim TipDoString As String = ""
        Dim TipNextString As String
        Dim TipIncInc As String = ""
        TipNextString = ""
        TipDoString = ""
        Dim TipFileNameInLog As String

        ' A missing controls file leaves both the form captions and these variables at whatever
        ' values they already hold.
        If File.Exists(sApplication_Controls_txt) = False Then
            sLang_Missing_files += sApplication_Controls_txt + vbCrLf
            Exit Sub
        End If
        ' Appends "4" after the existence check, so the marker shows that the controls file was
        ' found.
        iStart_Lang += "4"
        Dim calibration_sourceFileNo As Integer
        calibration_sourceFileNo = FreeFile()
        Do
            Try
                sApplication_ContrMsgTips_txt = sApplication_Controls_txt
                FileOpen(calibration_sourceFileNo, sApplication_Controls_txt, OpenMode.Input)
            Catch chkException As Exception
                FileClose(calibration_sourceFileNo)
                If Is_file_busy_By_other_Appl(chkException, sApplication_ContrMsgTips_txt) Then Continue Do
                Do_End_Application()
            End Try
            Exit Do
        Loop
        ' Only TipStringNumber is reset here. Unlike the other two readers, TipPrevString is left
        ' as the tooltips reader left it.
        TipStringNumber = 0
        '------------------------------------------------
        Dim gsFirst_WarningX As String
        ' These locals start as English text. Only the combined gsFirst_WarningX ends up in
        ' GlobalConsts.
        Dim gsFirst_Warning2 As String = "* The current calibration (= the calibration that  resides on"
        Dim gsFirst_Warning6 As String = "  the board) remains in effect  as  long  as  you don't  save"
        Dim gsFPrst_Warning7 As String = "   a  new calibration by clicking the 'Save to Board' button."

        Dim gsFirst_Warning8 As String = "* Once  you  save  a  new  calibration,  the  previous"
        Dim gsFPrst_Warning9 As String = "  calibration  is  overwritten  and  no  longer  exists. "

        gsFirst_WarningX = CommonMessages.PleaseNote
        Read_1Ref_StringVariable(calibration_sourceFileNo, gsFirst_Warning2, "gsFirst_Warning2")
        Read_1Ref_StringVariable(calibration_sourceFileNo, gsFirst_Warning6, "gsFirst_Warning6")
        ' The key passed is "gsFirst_Warning7", although the local is spelled gsFPrst_Warning7,
        ' and the same goes for Warning9. Read_1Ref_StringVariable receives the key string, not
        ' the variable's name.
        Read_1Ref_StringVariable(calibration_sourceFileNo, gsFPrst_Warning7, "gsFirst_Warning7")
        Read_1Ref_StringVariable(calibration_sourceFileNo, gsFirst_Warning8, "gsFirst_Warning8")
        Read_1Ref_StringVariable(calibration_sourceFileNo, gsFPrst_Warning9, "gsFirst_Warning9")

        gsFirst_WarningX = CommonMessages.PleaseNote + vbCr + vbCrLf + vbCrLf + vbCr
        gsFirst_WarningX = gsFirst_WarningX + gsFirst_Warning2 + vbCrLf + vbCr
        gsFirst_WarningX = gsFirst_WarningX + gsFirst_Warning6 + vbCrLf + vbCr
        gsFirst_WarningX = gsFirst_WarningX + gsFPrst_Warning7 + vbCrLf + vbCr
        gsFirst_WarningX = gsFirst_WarningX + vbCrLf + vbCr
        gsFirst_WarningX = gsFirst_WarningX + gsFirst_Warning8 + vbCrLf + vbCr
        gsFirst_WarningX = gsFirst_WarningX + gsFPrst_Warning9

        GlobalConsts.gsFirst_Warning = gsFirst_WarningX
        Read_1Ref_StringVariable(calibration_sourceFileNo, WLWelcomeTo_Text, "WLWelcomeTo_Text")

        Read_1Ref_StringVariable(calibration_sourceFileNo, WLCbtnOk_Text, "WLCbtnOk_Text")
        ' The caption is pushed to GlobalConsts.zast.btnOk at once; a later change to
        ' WLCbtnOk_Text alone would not update the button.
        GlobalConsts.zast.btnOk.Text = WLCbtnOk_Text


        ' The step captions are only stored; none is assigned to a control in this method.
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrSteps_Text1_of_5, "GrSteps_Text1_of_5")
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrSteps_Text1_of_2, "GrSteps_Text1_of_2")

        Read_1Ref_StringVariable(calibration_sourceFileNo, GrSteps_Text2_of_2, "GrSteps_Text2_of_2")
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrSteps_Text3_of_5, "GrSteps_Text3_of_5")
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrSteps_Text4_of_5, "GrSteps_Text4_of_5")
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrSteps_Text5_of_5, "GrSteps_Text5_of_5")
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrSteps_Text2_of_5, "GrSteps_Text2_of_5")

        Read_1Ref_StringVariable(calibration_sourceFileNo, ChkSave2Library_Text, "ChkSave2Library_Text")

        ' From here on, each caption read is assigned to its Master_M_Form control right away. The
        ' form holds a copy of the text, so changing the variable later does not change the
        ' control.
        Master_M_Form.ChkSave2Library.Text = ChkSave2Library_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, btnSkip_Text, "btnSkip_Text")
        Master_M_Form.btnSkip.Text = btnSkip_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, btnBack_Text, "btnBack_Text")
        Master_M_Form.btnBack.Text = btnBack_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, btnZero_Text, "btnZero_Text")
        Master_M_Form.btnZero.Text = btnZero_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, btnReady_Text, "btnReady_Text")
        Master_M_Form.btnReady.Text = btnReady_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, btnLibrary_Text, "btnLibrary_Text")
        Master_M_Form.btnLibrary.Text = btnLibrary_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, btnCancel_Text, "btnCancel_Text")
        Master_M_Form.btnCancel.Text = btnCancel_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, btnNext_Text, "btnNext_Text")
        Master_M_Form.btnNext.Text = btnNext_Text

        ' Stored only; no control is assigned this text here.
        Read_1Ref_StringVariable(calibration_sourceFileNo, btnNextSave2Board_Text, "btnNextSave2Board_Text")


        Read_1Ref_StringVariable(calibration_sourceFileNo, GrBoxParameters_Text, "GrBoxParameters_Text")
        Master_M_Form.GrBoxParameters.Text = GrBoxParameters_Text

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLCalibName_Text, "LbLCalibName_Text")
        Master_M_Form.LbLCalibName.Text = LbLCalibName_Text

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLResolution_Text, "LbLResolution_Text")
        Master_M_Form.LbLResolution.Text = LbLResolution_Text

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLMaximumLoad_Text, "LbLMaximumLoad_Text")
        Master_M_Form.LbLMaximumLoad.Text = LbLMaximumLoad_Text


        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLLoadCellsCapacity_Text, "LbLLoadCellsCapacity_Text")
        Master_M_Form.LbLLoadCellsCapacity.Text = LbLLoadCellsCapacity_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, LbL_Unit_Text, "LbL_Unit_Text")
        Master_M_Form.LbL_Unit.Text = LbL_Unit_Text

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLLoadCellmV_V_Text, "LbLLoadCellmV_V_Text")
        Master_M_Form.LbLLoadCellmV_V.Text = LbLLoadCellmV_V_Text

        'Weight
        Read_1Ref_StringVariable(calibration_sourceFileNo, cClick_Skip_Weight, "cClick_Skip_Weight")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cClick_Next_Weight, "cClick_Next_Weight")

        ' For example, if the skip text is "A" and the next text is "B", the result is "A or B.",
        ' and LbLNext_Text gets the same string.
        cClick_Skip_or_Next_Weight = cClick_Skip_Weight + " or " + _
                cClick_Next_Weight + "."
        LbLNext_Text = cClick_Skip_or_Next_Weight


        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext1, "cNext1")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext1_1Card_is_Locked_Forever, "cNext1_1Card_is_Locked_Forever")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext1_2Card_is_Locked_Forever, "cNext1_2Card_is_Locked_Forever")
        ' The two lock-forever parts are separated by a blank line.
        cNext1_Card_is_Locked_Forever = cNext1_1Card_is_Locked_Forever + vbCrLf + vbCrLf + _
            cNext1_2Card_is_Locked_Forever

        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext1_NO_PW, "cNext1_NO_PW")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext2, "cNext2")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext2_NO_PW, "cNext2_NO_PW")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext2_XXXXX, "cNext2_XXXXX")
        ' These copies are taken before the suffix is appended at the lines below, so
        ' cNext2_NO_PW, cNext3_NO_PW and cNext4_NO_PW do not get the csYouDidNotType_NO_PW text.
        cNext3_NO_PW = cNext2_NO_PW
        cNext4_NO_PW = cNext2_NO_PW
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext3, "cNext3")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext4, "cNext4")
        Read_1Ref_StringVariable(calibration_sourceFileNo, csYouDidNotType_NO_PW, "csYouDidNotType_NO_PW")

        Read_1Ref_StringVariable(calibration_sourceFileNo, csLbLClickZero_Text_NO_PW, "csLbLClickZero_Text_NO_PW")
        Read_1Ref_StringVariable(calibration_sourceFileNo, csLbLClickReady_Text_NO_PW, "csLbLClickReady_Text_NO_PW")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext5, "cNext5")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNext5_NO_PW, "cNext5_NO_PW")
        ' The suffix must be read before these appends, which is why csYouDidNotType_NO_PW is
        ' loaded first. Each of the three strings is extended in place after its own read.
        csLbLClickZero_Text_NO_PW += csYouDidNotType_NO_PW
        csLbLClickReady_Text_NO_PW += csYouDidNotType_NO_PW
        cNext5_NO_PW += csYouDidNotType_NO_PW

        ''Live_reading
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrCurrentReading_Text, "GrCurrentReading_Text")
        Master_M_Form.GrCurrentReading.Text = GrCurrentReading_Text
        ' LbLStability_Text is only stored, while the comments caption that follows is assigned to
        ' its label.
        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLStability_Text, "LbLStability_Text")
        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLStabilityComments_Text, "LbLStabilityComments_Text")
        Master_M_Form.LbLStabilityComments.Text = LbLStabilityComments_Text

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLWeight_C_Text, "LbLWeight_C_Text")
        Master_M_Form.LbLWeight_C.Text = LbLWeight_C_Text

        'WaitStabilization
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrLastCalibration_Text, "GrLastCalibration_Text")
        Master_M_Form.GrLastCalibration.Text = GrLastCalibration_Text
        ' Stored for later use; no control is assigned this text here.
        Read_1Ref_StringVariable(calibration_sourceFileNo, csLastFastDigitalCalibration, "csLastFastDigitalCalibration")

        ' For these captions, the variable names match the control names and the text goes
        ' straight into each control's Text.
        Read_1Ref_StringVariable(calibration_sourceFileNo, LBLCalib_SerialNumber, "LBLCalib_SerialNumber")
        Master_M_Form.LBLCalib_SerialNumber.Text = LBLCalib_SerialNumber

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLCalibrationName, "LbLCalibrationName")
        Master_M_Form.LbLCalibrationName.Text = LbLCalibrationName


        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLMaximumLoad_S1, "LbLMaximumLoad_S1")
        Master_M_Form.LbLMaximumLoad_S1.Text = LbLMaximumLoad_S1

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLLoadCellsCapacity_S1, "LbLLoadCellsCapacity_S1")
        Master_M_Form.LbLLoadCellsCapacity_S1.Text = LbLLoadCellsCapacity_S1

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLLoadCellmV_V_S1, "LbLLoadCellmV_V_S1")
        Master_M_Form.LbLLoadCellmV_V_S1.Text = LbLLoadCellmV_V_S1

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLResolution_S1, "LbLResolution_S1")
        Master_M_Form.LbLResolution_S1.Text = LbLResolution_S1

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLCalibTime, "LbLCalibTime")
        Master_M_Form.LbLCalibTime.Text = LbLCalibTime
        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLCalibDate, "LbLCalibDate")
        Master_M_Form.LbLCalibDate.Text = LbLCalibDate

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLCalibEfficiencyOld, "LbLCalibEfficiencyOld")
        Master_M_Form.LbLCalibEfficiencyOld.Text = LbLCalibEfficiencyOld

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLCounter, "LbLCounter")
        Master_M_Form.LbLCounter.Text = LbLCounter
        Read_1Ref_StringVariable(calibration_sourceFileNo, sLbLZeroA2D_C_LC, "sLbLZeroA2D_C_LC")
        Master_M_Form.LbLZeroA2D_C_LC.Text = sLbLZeroA2D_C_LC
        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLGainStep1Cap_Text, "LbLGainStep1Cap_Text")
        Master_M_Form.LbLGainStep1Capt.Text = LbLGainStep1Cap_Text

        ''Zero
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrZero_Text, "GrZero_Text")
        Master_M_Form.GrZero.Text = GrZero_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, lblNewZero_Text, "lblNewZero_Text")
        Master_M_Form.lblNewZero.Text = lblNewZero_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, sClickZero1, "sClickZero1")
        Read_1Ref_StringVariable(calibration_sourceFileNo, sClickZero2, "sClickZero2")
        ' Rebuilt after both parts are read, in the same form as the field initializer. Doubled
        ' ampersands from the file are kept unchanged.
        sClickZero = sClickZero1 + vbCrLf + sClickZero2
        Read_1Ref_StringVariable(calibration_sourceFileNo, cClick_Skip_Zero, "cClick_Skip_Zero")
        Read_1Ref_StringVariable(calibration_sourceFileNo, cClick_Next_Zero, "cClick_Next_Zero")
        ' cClick_Skip_Zero, cClick_Next_Zero and sWait_1_sec are only stored; no control is
        ' assigned here.
        Read_1Ref_StringVariable(calibration_sourceFileNo, sWait_1_sec, "sWait_1_sec")


        ''Weight
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrWeight_Text, "GrWeight_Text")
        Master_M_Form.GrWeight.Text = GrWeight_Text
        Read_1Ref_StringVariable(calibration_sourceFileNo, csMaxAppliedCapacity, "csMaxAppliedCapacity")
        Read_1Ref_StringVariable(calibration_sourceFileNo, csMaxAppliedCapacity2, "csMaxAppliedCapacity2")
        Read_1Ref_StringVariable(calibration_sourceFileNo, csMaxAppliedCapacity3, "csMaxAppliedCapacity3")
        ' For example, a file entry of two carriage returns and then "A heavier weight..." and an
        ' entry with no leading carriage return both end up with exactly two leading carriage
        ' returns. Only CR characters are trimmed, so a leading line feed would remain.
        Read_1Ref_StringVariable(calibration_sourceFileNo, csMaxAppliedCapacity4, "csMaxAppliedCapacity4")
        ' Any leading CRs are trimmed and two CRs are added in front after the read, so the file
        ' entry itself carries no leading breaks.
        csMaxAppliedCapacity4 = vbCr + vbCr + csMaxAppliedCapacity4.TrimStart(ChrW(13))


        ' Both weight instructions are stored for later display; neither is assigned to a control
        ' in this method.
        Read_1Ref_StringVariable(calibration_sourceFileNo, sLbL_Put_a_Known_Weight, "sLbL_Put_a_Known_Weight")

        Read_1Ref_StringVariable(calibration_sourceFileNo, sLbL_Specify_Weight_NO_PW, "sLbL_Specify_Weight_NO_PW")

        '-------------------------------------------    

        ''New_Calibration
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrNewCalibration_Text, "GrNewCalibration_Text")
        ' From this group on, the New Calibration captions go straight to their Master_M_Form
        ' controls.
        Master_M_Form.GrNewCalibration.Text = GrNewCalibration_Text


        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLCalibEfficiency_Text, "LbLCalibEfficiency_Text")
        Master_M_Form.LbLCalibEfficiency.Text = LbLCalibEfficiency_Text

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLGainC_NC_Text, "LbLGainC_NC_Text")
        Master_M_Form.LbLGainC_NC.Text = LbLGainC_NC_Text

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLZeroA2DC_Text, "LbLZeroA2DC_Text")
        Master_M_Form.LbLZeroA2DC.Text = LbLZeroA2DC_Text

        ' Status texts, only stored, with no control assignment.
        Read_1Ref_StringVariable(calibration_sourceFileNo, cNo_Calibaration_Changes, "cNo_Calibaration_Changes")
        Read_1Ref_StringVariable(calibration_sourceFileNo, csAfterCalibration, "csAfterCalibration")

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLZeroBalance_Text, "LbLZeroBalance_Text")
        Master_M_Form.LbLZeroBalance.Text = LbLZeroBalance_Text

        Read_1Ref_StringVariable(calibration_sourceFileNo, ChkFast_digital_calibration_Text, "ChkFast_digital_calibration_Text")
        Master_M_Form.ChkFast_digital_calibration.Text = ChkFast_digital_calibration_Text

        ' Library form and sort captions are only loaded into variables here; no form or control
        ' is touched.
        Read_1Ref_StringVariable(calibration_sourceFileNo, Lib_Me_Text, "Lib_Me_Text")
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrBoxLibraryParameters_Text, "GrBoxLibraryParameters_Text")

        Read_1Ref_StringVariable(calibration_sourceFileNo, GrLibraryFiles_Text, "GrLibraryFiles_Text")

        Read_1Ref_StringVariable(calibration_sourceFileNo, RB_Name_Text, "RB_Name_Text")
        Read_1Ref_StringVariable(calibration_sourceFileNo, RB_Date_Text, "RB_Date_Text")
        Read_1Ref_StringVariable(calibration_sourceFileNo, GrSort_Text, "GrSort_Text")

        Read_1Ref_StringVariable(calibration_sourceFileNo, btnDelete_Text, "btnDelete_Text")
        Read_1Ref_StringVariable(calibration_sourceFileNo, btnSaveToBoard_Text, "btnSaveToBoard_Text")
        Read_1Ref_StringVariable(calibration_sourceFileNo, BadExternalMemory, "BadExternalMemory")
        Read_1Ref_StringVariable(calibration_sourceFileNo, PlsSpecAllParam, "PlsSpecAllParam")

        ' Short words and phrases for use in other messages, stored as-is.
        Read_1Ref_StringVariable(calibration_sourceFileNo, sClick, "sClick")
        Read_1Ref_StringVariable(calibration_sourceFileNo, ToConfirm, "ToConfirm")
        Read_1Ref_StringVariable(calibration_sourceFileNo, frmNLC_Adjustment, "frmNLC_Adjustment")
        Read_1Ref_StringVariable(calibration_sourceFileNo, sNow, "sNow")


        ' Captions for the non-linear table, only stored here.
        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLTableSize_txt, "LbLTableSize_txt")
        Read_1Ref_StringVariable(calibration_sourceFileNo, txtWGTpointBase_txt, "txtWGTpointBase_txt")
        Read_1Ref_StringVariable(calibration_sourceFileNo, txtWGTcardBase_txt, "txtWGTcardBase_txt")
        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLResolution_txt, "LbLResolution_txt")

        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLGainPointBase_Txt, "LbLGainPointBase_Txt")
        Read_1Ref_StringVariable(calibration_sourceFileNo, LbLA2DpointBase_Txt, "LbLA2DpointBase_Txt")

        ' Generic error and validation texts, loaded as-is with no composition.
        Read_1Ref_StringVariable(calibration_sourceFileNo, gsErrorString1, "gsErrorString1")

        Read_1Ref_StringVariable(calibration_sourceFileNo, gsValueNotNumeric, "gsValueNotNumeric")
        Read_1Ref_StringVariable(calibration_sourceFileNo, gsMustBeAtLeast, "gsMustBeAtLeast")

        Read_1Ref_StringVariable(calibration_sourceFileNo, gsUndo, "gsUndo")

        Read_1Ref_StringVariable(calibration_sourceFileNo, sShortCard, "sShortCard")
        Read_1Ref_StringVariable(calibration_sourceFileNo, sShortReal, "sShortReal")

        Read_1Ref_StringVariable(calibration_sourceFileNo, GrGraph_Text, "GrGraph_Text")

        FileClose(calibration_sourceFileNo)
        If cApplication_Controls_FailCounter > 0 Then
            sLang_Faulty_files += vbCrLf + sApplication_ContrMsgTips_txt + "(" + CStr(cApplication_Controls_FailCounter) + ")"
        Else
            ' Same read-only rule as the other two readers: applied only when there were no
            ' failures and the language matches the literal exactly.
            If sStart_Lang = "ENGLISH(VELLENO)" Then File.SetAttributes(sApplication_ContrMsgTips_txt, FileAttributes.ReadOnly)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds cA2D_out_of_range from cA2D_WGT_out_of_range and parts 2 to 6, so it must run after
    ''' that composite is rebuilt. It reads Master_M_Form.Flag_VersionLockForever, so the form must
    ''' be reachable.
    ''' </summary>
    Sub Create_cA2D_out_of_range()
        cA2D_out_of_range = cA2D_WGT_out_of_range
        cA2D_out_of_range = cA2D_out_of_range + vbCr + cA2D_out_of_range2
        ' When the flag is True, the three jumper lines (parts 3 to 5) are left out, and the
        ' message goes from the weight-check line straight to the blank line and part 6.
        If Master_M_Form.Flag_VersionLockForever = False Then
            cA2D_out_of_range = cA2D_out_of_range + vbCr + cA2D_out_of_range3
            cA2D_out_of_range = cA2D_out_of_range + vbCr + cA2D_out_of_range4
            cA2D_out_of_range = cA2D_out_of_range + vbCr + cA2D_out_of_range5
        End If
        ' Always ends with a blank line and then part 6, which by default ends with "less than "
        ' and a trailing space, leaving room for a value to follow.
        cA2D_out_of_range = cA2D_out_of_range + vbCr + vbCr + cA2D_out_of_range6
    End Sub
End Module

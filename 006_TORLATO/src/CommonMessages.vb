' Holds the application's shared user-facing texts as module fields that start out in English, and
' replaces them at startup with translations read from per-language text files. Do_Langs finds the
' LANGS folder and reads the chosen language name from Lang.txt. It then builds the four
' translation file paths, resets the shared counters and runs the readers in a fixed order;
' Read_CommonMessages_Text_InRef is the reader for the common file. Each reader passes fields
' ByRef to Read_1Ref_StringVariable, which takes one named line per call, so a field keeps its
' English value when its line is rejected. Rejections go through ShowInvalidStringinLangFile,
' which counts them per file and asks the user whether to go on or stop. The lists of missing and
' faulty files are later turned into a notice by Get_Missing_LangfilesMessage.
Imports System.IO

Module CommonMessages

    ''' <summary>
    ''' Language folder name that Do_Langs leaves out of LangDirsAll unless MaintenanceMarker.txt is
    ''' present. If Lang.txt names it, Do_Langs rewrites Lang.txt to ENGLISH(IMS).
    ''' </summary>
    Public Const csSPANISH_XXX As String = "SPANISH(XXX)"
    ''' <summary>
    ''' Placeholder token that callers find with Replace in the templates below, such as MissingEQ
    ''' or NoResponseFromAddress, and swap for a value at run time.
    ''' </summary>
    Public Const csXXXXX As String = "XXXXX"
    ''' <summary>
    ''' Second placeholder, used together with csXXXXX only in UnexpectedTextID, so that one
    ''' template can carry both the found name and the expected name.
    ''' </summary>
    Public Const csYYYYY As String = "YYYYY"
    ''' <summary>
    ''' File name that FirstTest probes for in each language folder; Do_Langs builds the same name
    ''' inline when it composes sCommon_Messages_txt.
    ''' </summary>
    Public Const csCommon_Messages_txt As String = "_Common_Messages.txt"
    ''' <summary>
    ''' A one-character string holding a single double quote; in the literal, the two inner quote
    ''' marks are an escaped quote inside quotes.
    ''' </summary>
    Public Const csQU2 As String = """"
    ''' <summary>
    ''' Starts and ends with a separator, so Do_Langs can append a folder name or Lang.txt directly
    ''' to Appldir &amp; csLangDir without adding a backslash.
    ''' </summary>
    Public Const csLangDir As String = "\LANGS\"
    ''' <summary>
    ''' File in the LANGS folder whose first line names the active language folder; GetStartLang
    ''' reads it, and Do_Langs overwrites it with ENGLISH(IMS) on fallback.
    ''' </summary>
    Public Const csLangStart As String = "Lang.txt"
    Public Const csReadOnly2 As String = "ReadOnly.txt"

    ''' <summary>
    ''' Language folders holding at least one of the four translation files, in the order FirstTest
    ''' met them. The array grows one slot per folder and stays Nothing if no folder qualifies.
    ''' </summary>
    Public LangDirs() As String
    ''' <summary>
    ''' Every subfolder of LANGS as returned by Directory.GetDirectories, before the SPANISH(XXX)
    ''' filter is applied.
    ''' </summary>
    Public LangDirsAllALL() As String
    ''' <summary>
    ''' Subfolders of LANGS that Do_Langs lets through: all of them when MaintenanceMarker.txt
    ''' exists, otherwise those whose path lacks SPANISH(XXX). FirstTest reads its Length, so
    ''' Do_Langs fills it first.
    ''' </summary>
    Public LangDirsAll() As String

    Sub AAA_Decloration_end()
    End Sub

    ''' <summary>
    ''' Name of the fallback language folder. Do_Langs writes it into Lang.txt whenever the chosen
    ''' language cannot be loaded, and for this language ShowInvalidStringinLangFile offers only OK
    ''' instead of Yes/No.
    ''' </summary>
    Public Const csENGLISH_IMS As String = "ENGLISH(IMS)"

    '2=>
    Public sAre_you_sure_you_want_to_change As String = "Are you sure you want to change"
    ''' <summary>
    ''' Begins with vbCr so that, when it is appended to a question, this part starts on its own
    ''' line.
    ''' </summary>
    Public sThis_will_cause_a_card_reset As String = vbCr & "(this will cause a card reset)?"
    Public theSCIBaudRate_to As String = " the SCI Baud Rate to XXXXX"
    Public theSamplingRate_to As String = " the Sampling Rate to XXXXX"

    '3=>
    Public sNewBaudRate_WarningLeft As String = sAre_you_sure_you_want_to_change & theSCIBaudRate_to
    Public sNewBaudRate_WarningRight As String = sThis_will_cause_a_card_reset

    '4=>
    Public sNewSamplingRate_WarningLeft As String = sAre_you_sure_you_want_to_change & theSamplingRate_to
    Public sNewSamplingRate_WarningRight As String = sThis_will_cause_a_card_reset

    '5=>
    Public btnSuspendResume_Text As String = ""

    '6=>
    Public csResume As String = "Resume"
    Public csSuspend As String = "Suspend"

    '7=>
    Public GrCurrentReading_Text As String = "Current Reading"
    Public LbLStability_Text As String = "Stability "
    Public LbLStabilityComments_Text As String = "(100% = Best Stability)"
    Public LbLWeight_C_Text As String = "Weight"
    Public lblErrMessage_Text As String = ""
    Public csOverflow As String = "Overflow"
    Public csUnderflow As String = "Underflow"

    'General Messages
    Public csInvalid_Data As String = "Invalid Data"
    Public csValue_out_of_range As String = "Value out of range"
    Public csValue_should_be_an_integer As String = "Value should be an integer"

    ''' <summary>
    ''' Count of lines read from the translation file now being parsed, comment and blank lines
    ''' included. Do_Langs sets it to 0 before each reader, so the line number in error dialogs
    ''' counts from the start of that file.
    ''' </summary>
    Public TipStringNumber As Integer = 0
    ''' <summary>
    ''' Last line read by Read_1Ref_StringVariable when it reaches its final assignment, that is,
    ''' after a successful parse.
    ''' </summary>
    Public TipPrevString As String = ""
    Public cAttention As String = "Attention!!!"
    ''' <summary>
    ''' Starts as a bare file name; Do_Langs replaces it with the full path in the chosen language
    ''' folder before Read_CommonMessages_Text_InRef checks whether it exists.
    ''' </summary>
    Public sCommon_Messages_txt As String = "Common_Messages.txt"
    ''' <summary>
    ''' Lines rejected in the common file during the current load pass. Do_Langs resets it,
    ''' ShowInvalidStringinLangFile raises it, and Read_CommonMessages_Text_InRef reports it in
    ''' sLang_Faulty_files when it is above zero.
    ''' </summary>
    Public cCommon_Messages_FailCounter As Integer = 0
    '2=>
    Public TheDecimalSymbol As String = "The decimal symbol in your System (Regional and Language Options/Customize) is not '.'" & vbLf & vbCr & "This version supports only '.' decimal symbol." & vbLf & vbCr & "You may change the 'Decimal symbol' to '.' and the 'Digit grouping symbol' to ',' " & vbLf & vbCr & "and then try to run this utility again." & vbLf & vbCr _
            & "(If there is no '.' or ',' in the pop-up list, type it using your keyboard.)" & vbLf & vbCr & "Please make sure that this change won't harm any of your other applications."

    '3=>
    Public msgBX_CardNotDetected As String = "Card not detected!!!"
    '4=>
    Public sSorry As String = "Sorry..."

    '5=>
    Public LastPortNotExists As String = "Last LCIC-WIM port XXXXX does not exist."

    '31=>
    Public sMake_sure_input1 As String = "--->   PLEASE MAKE SURE THAT INPUT #1 IS OFF!!!   <---"

    '41=>
    Public sClickNotoEnd1 As String = "If you click 'No' this application will terminate."
    Public sClickNotoIgnore0 As String = "If you click 'No' last action will be ignored."

    '100=>
    Public BoardIsBusyIn As String = "Board is busy in XXXXX."
    '101=>
    Public DoUwantToExitFrom As String = "Do you want to exit from XXXXX?"

    '110=>
    Public cAreUsureUwant2ExitFromAPP_no_changes As String = "Are you sure you want to exit?"

    '111=>
    Public cAreUsureUwant2ExitFromAPP_Yes_changes As String = "Please note:" & vbCr & "You didn't save the changes that you made," & vbCr & "and they are going to be lost."

    '123=>
    Public sE_SquareError As String = "E-Square Error. Application will terminate."

    '124=>
    Public sCriticalError As String = "Critical Error"

    '127=>
    Public sPortIsNotConnected2Card As String = "This port is not connected to LCIC-WIM."
    Public SelectAnotherPort As String = "Select, please, another port "

    '131=>
    Public sError As String = "Error"
    Public sCOMMproblem1 As String = "Communication problem with the board."
    Public sCOMMproblem2 As String = "Please click 'OK' to terminate the application,"
    Public sCOMMproblem3 As String = "then reset the board and run the application again."

    '146=>
    Public NoResponseFromAddress As String = "No response from address XXXXX"
    Public PleaseSelectAnotherAddress As String = "Please select another address."

    '152=>
    Public sErrorReading As String = "Error reading"

    '153=>
    Public sUnable2communicate_with_LCIC As String = "Unable to communicate with LCIC"
    Public Cannot_read_from_sram As String = "Cannot read from sram: parameter "
    Public Card_not_connected As String = "Card not connected"

    '157=>
    Public BoardDoesNotRespond As String = "Board does not respond."
    Public Try2resetTheBoard As String = "Try to reset the board."
    Public Try2resetTheBoard_or As String = " Try to reset the board, or"
    Public DisconnectTheBoard As String = " disconnect the board from PC's serial port and connect it to the PC's USB port."
    Public CommunicationProblem As String = "Communication problem"
    Public ProgramWillTerminate As String = "The program will terminate."

    '==========

    '157a0=>
    Public BoardIsNotLCIC_WIM As String = "Board is not LCIC-WIM."

    '157a=>
    Public CouldNotOpenXport As String = "Could not open XXXXX port"
    Public WithAddress As String = " with address XXXXX"
    Public BoardIsInUseByaAnAppL1 As String = "Possible problem: the board is in use by another application."
    Public BoardIsInUseByaAnAppL2 As String = "Click 'Yes' to retry or 'No' to teminate program."
    Public ReadingErrInternParam0 As String = "Reading Error in Read Internal Parameters:"
    Public ReadingErrInternParam1 As String = "The board might have some problem with the USB device."
    Public ReadingErrInternParam2 As String = "Please, check the same actions with the RS232 or the RS485 port."

    '157c0=>
    Public sMsgNoComm_tion_BR19200_1 As String = "The application can't communicate with the board."
    Public sMsgNoComm_tion_BR19200_2 As String = "Probably board's baud rate is more than 19200,"
    Public sMsgNoComm_tion_BR19200_3 As String = "                  or the port #XXXXX is incorrect."
    Public sMsgNoComm_tion_BR19200_4 As String = "    Please reset the board."
    Public sMsgNoComm_tion_BR19200_5 As String = "Board's actual baud rate will be displayed on "
    Public sMsgNoComm_tion_BR19200_6 As String = "the LED display (Sb xxxxx). Then click 'OK'. "
    Public sMsgNoComm_tion_BR19200_7 As String = "In case the port #XXXXX is incorrect, click 'Stop' and redefine the port #XXXXX."

    '157c=>
    Public sPortExstNtRespnds01 As String = "Last LCIC-WIM port XXXXX exists. But the port does not respond."
    Public sPortExstNtRespnds02 As String = "Possible problem:"
    Public sPortExstNtRespnds03 As String = "The board is in use by another application."
    Public sPortExstNtRespnds04 As String = "The board is not connected to COMXXXXX."
    Public sPortExstNtRespnds05 As String = "The board is in unknown state (XXXXX"
    Public sPortExstNtRespnds06 As String = "and connect it again then select 'No' for retry)."
    Public sPortExstNtRespnds07 As String = "         Options: "
    Public sPortExstNtRespnds08 As String = "Select another port: 'Yes' "
    Public sPortExstNtRespnds09 As String = "Retry communication with COMXXXXX: 'No'"
    Public sPortExstNtRespnds10 As String = "Terminate program: 'Cancel'."
    Public PleaseRestartTheBoard As String = "Please restart the board. Click 'OK' to close the application."
    '==========

    '157i=>
    Public csBoardIsBuzyByAnotherApplication As String = "Probably the board is busy by another application."
    Public csClickSuspend2runOtherAppl As String = "Click 'Suspend' to run another application using the LCIC-WIM board."

    '157j,k=>
    Public csClickResume2reconnectThisAppL1 As String = "Click 'Resume' to reconnect this application to the board."
    Public csClickResume2reconnectThisAppL2 As String = "Be sure that the board is not busy by another application!"

    '160=>
    Public LbLTimeoutMessage_Text As String = "Authorization is expiring in XXXXX seconds "

    '182=>
    Public F_SEL_PRT_Me_Text As String = "iPort Selection"
    Public PS_btnStart_Text As String = "Start"
    Public PS_chkRememberPort_Text As String = "Remember Port"
    Public PS_chkManualPortSelection_Text As String = "Manual Port Selection"
    Public PS_ChkFast_Start_Selected_Port_Text As String = "Immediate Port Activation"
    Public DisconnectTheUSBcable As String = "Disconnect the USB cable"

    '183=>
    Public cLCIC_WIM_boardDetectedInPort As String = "LCIC-WIM board(s) detected in port #XXXXX"
    Public csSelect_Port_byClicking As String = "Select a port by clicking it in the box above."
    Public cCardWasDetected_in_port As String = "Card was detected in port #XXXXX"
    Public cButThePortDoesNotResponse_AsLCIC_WIM As String = "The port does not respond as LCIC-WIM"
    Public cNoUSBportDetectedPls As String = "No USB port detected. Please select the port manually."

    '184=>
    Public sAutoPortSelection As String = "Auto Port Selection"
    Public sOnly4USBconnection As String = "(Available only for USB connection.)"
    Public cClickWhenConnected As String = "Click when connected"
    Public cPleaseConnect_card As String = "Please re-connect the  USB cable."
    Public cClick_when_Disconnected As String = "Click when disconnected"
    Public csSelect_Port_and_Click_Start As String = "Select Port in the List Box and Click 'Start' button"
    Public cBoardCntBeDetectedAuto_ly1 As String = "Board cannot be detected automatically,"
    Public cBoardCntBeDetectedAuto_ly2 As String = "please select it manually:"

    '188=>
    Public sCommType As String = "Communication type"

    '=============################

    Public LocalErrMsg0 As String = "Missing preffix: Var(1) in the beginning of line "

    '3=>MissingRightQU
    Public MissingRightQU As String = "Missing right " & "XXXXX" & "."

    '3a=>MissingLeftQU
    Public MissingLeftQU As String = "Missing left " & "XXXXX" & "."

    '3b=>MissingEQ
    Public MissingEQ As String = "The character '=' is missing after " & "XXXXX" & "."

    '4=>
    Public LocalErrMsg3 As String = "Missing string for var:"
    Public LocalErrMsg4 As String = "After Variable name should be: ' = "
    Public LocalErrMsg5 As String = "The file ended too early. More line(s) are expected."

    '852=>
    Public ErrInLngFileCap As String = "Error in user translated text file:"
    ''' <summary>
    ''' Section labels for the faulty-file dialog that ShowInvalidStringinLangFile assembles, in the
    ''' same order: file name, line number, line contents, description.
    ''' </summary>
    Public ErrInLngFile As String = "NAME of the corrupt file:"
    Public ErrLineNumber As String = "LOCATION (line number) of the wrong line:"
    Public ErrCONTENTS As String = "CONTENTS of the wrong line:"
    Public ErrDescription As String = "DESCRIPTION of the error:"

    '3=>
    Public UnexpectedTextID As String = "XXXXX is unexpected text ID (expected: YYYYY)."
    ''' <summary>
    ''' Option texts for that dialog. ClickYes is followed by ContIgnore and Click_No by TermAppl,
    ''' which matches the handling of the answer: No closes the file and ends the application.
    ''' </summary>
    Public Options As String = "Options:"
    Public ClickYes As String = " * Click 'Yes' to:"
    Public TermAppl As String = "     Terminate application, Correct your text file, and run the application again."
    Public Click_No As String = " * Click 'No' to:"
    Public ContIgnore As String = "   Continue, ignoring all the faulty texts, using in these cases the ENGLISH(IMS) texts."

    '201=>
    Public GrDefinedInAdvance_Txt As String = "Define In Advance"
    Public LbLTotal_NumberOfBoards_Txt As String = "Total Number of Boards"
    Public LbLMaximalAddress_Txt As String = "Maximal Address"
    Public chkDefinedInAdvance_Txt As String = "Activate"
    Public LbLRS485Port_Txt As String = "Port"
    Public LbLAddr2bAccessed1st_Txt As String = "Board to be accessed first:   #"
    Public LbLTotalAddress_Txt As String = "Total boards detected:"
    Public GrLegEnd_Txt As String = "Legend for Address Status"
    Public LbLmarked2bCalibred1st_Txt As String = "- marked to be accessed first"
    Public LbLgndChkedNotDetected_Txt As String = " - checked but not detected"
    Public LbLgndChkedDetected_Txt As String = "- checked and detected"
    Public LbLLgndUnchecked_Txt As String = " - not checked"
    Public LbLPCBaudrate_Txt As String = "PC Baudrate = 115200"
    Public LBLSec_Txt As String = "sec."
    Public LbLAfter_Txt As String = "Automatically After"
    Public btnStop_Txt As String = "Stop"

    Public LbLMsg_Txt As String = ""
    Public csRS485Please_Wait0 As String = "Please wait..."

    Public csRS485Please_Wait1 As String = "Or click XXXXX to change Port and/or Baud Rate manually."
    Public LbLMsg_Txt01 As String = "Left-click to define a board as existing."
    Public LbLMsg_Txt02 As String = "Right-click to mark the board to be accessed first."
    Public LbLMsg_Txt11 As String = "Click 'Stop' to select addresses by Manual Mode."
    Public LstbxRS485AddressAuto_Txt As String = ""

    Public btnContinue_Txt As String = "Continue"

    Public ChkLstbxRS485Address_Txt As String = ""

    Public sNoResponseFromAddress As String = "No response from address XXXXX"
    Public sPleaseSelect__Address As String = "Please select another address."

    Public MsgLangChanged As String = "Language change will take effect only after application restarts."

    Public TransFileIsIncomplete As String = "The " & "XXXXX" & " translation files are incomplete:"

    Public FollowFileIsMissing As String = "The following file(s) are missing:"
    Public FollowFileIsFaulty As String = "The following file(s) are faulty:"
    Public WhereverEngFileIsUsed As String = "Wherever a translation file is incomplete, the analog ENGLISH (IMS) texts are used."
    Public ClickOKtoContinue As String = "Click ‘OK’ to continue "
    Public WaitPlease_ As String = "Wait please..."

    Public PleaseNote As String = "Please note:"
    Public RS485BoardsScanning As String = "RS485 Boards Scanning"
    ''' <summary>
    ''' Remembers the user's answer to the faulty-file dialog and starts as No, which means "ask".
    ''' Once it holds Yes or OK, the dialog is skipped for every later rejected line in any file,
    ''' because nothing in this module sets it back.
    ''' </summary>
    Private DLG_FailtyFile As DialogResult = DialogResult.No

    ''' <summary>
    ''' Template with an XXXXX slot for the file name. Is_file_busy_By_other_Appl fills the slot in
    ''' a local copy, and Read_CommonMessages_Text_InRef rebuilds the template from the four
    ''' translated parts below.
    ''' </summary>
    Public sCantAccessFileUsedByOtherAppl As String = "Can't access file " & vbLf & vbCr & "XXXXX" & vbLf & vbCr & " because it is being used by another application." & vbLf & vbCr & " Please, close the application using the file and click 'OK' to retry," & vbLf & vbCr & " or click ‘Cancel’ to terminate."
    Public sCantAccessFile1 As String = "Can't access file "
    Public sCantAccessFile3 As String = " because it is being used by another application."
    Public sCantAccessFile4 As String = " Please, close the application using the file and click 'OK' to retry,"
    Public sCantAccessFile5 As String = " or click ‘Cancel’ to terminate."

    Public sLangDir As String = ""
    ''' <summary>
    ''' Evaluated while sLangDir is still empty, so this holds "\Lang.txt" until Do_Langs assigns
    ''' the real path; GetStartLang therefore depends on Do_Langs having run that assignment first.
    ''' </summary>
    Public sFull_Path_Lang_txt As String = sLangDir & "\" & csLangStart
    Public sStart_Lang As String = ""
    Public sInvalid_Lang As String = ""
    ''' <summary>
    ''' A string marker, not a number. Read_CommonMessages_Text_InRef appends "1" when its file
    ''' exists, and Do_Langs treats an empty value as a language that failed to load and "1234" as a
    ''' complete one.
    ''' </summary>
    Public iStart_Lang As String = ""
    Public sLast__Lang As String = ""
    Public sLang_Folder As String = ""
    ''' <summary>
    ''' Full paths of translation files that do not exist, one per line, each followed by vbCrLf;
    ''' Do_Langs clears it on each pass.
    ''' </summary>
    Public sLang_Missing_files As String = ""
    ''' <summary>
    ''' Faulty files, each preceded by vbCrLf and followed by its rejection count in parentheses.
    ''' </summary>
    Public sLang_Faulty_files As String = ""
    '================================#

    Public Function Read_1Ref_StringVariable(ByVal iFFL As Integer, ByRef RefVal As String, ByVal Variable_Name As String) As String
        Dim CurLine As String = ""
        Dim iTrailingBeforEqual As Integer
        Dim vStr As String = ""
        Dim vVar As String = ""
        Dim ValidString As String = ""
        Dim iStringLen As Integer = 0
        Dim iFirstQU As Integer = -10
        Dim iSecondQU As Integer = -10
        Dim iThirdQU As Integer = -10
        Dim iEQ_LenOfLine As Integer = -10

        'All input line types
        '1. ' //////////////////////////////// (comment or ' ')
        '2a. 3SPACES Var(1) Variable_Name =       {ECU Information' (or simply ' ')
        '2b. 6SPACES Var(1) Variable_Name " XXXXX "        (AllowEmpty = False)  ' //////////////////////////////// (comment or ' ')
        '2c. 6SPACES Var(1) Variable_Name " XXXXX "        (AllowEmpty = True)   ' //////////////////////////////// (comment or ' ')
        '2d. 6SPACES Var(1) Variable_Name =       {ECU Information'             ' //////////////////////////////// (comment or ' ')

        Try
            ' A line whose first character is an apostrophe is a comment. A zero-length line is
            ' skipped too, because neither branch exits for it. Every line read advances
            ' TipStringNumber. The test looks at column 0 before trimming, so an indented
            ' apostrophe line is parsed as data.
            Do While True    'SKIP 'COMMENTS'
                CurLine = LineInput(iFFL) : TipStringNumber += 1
                If CurLine.Length > 0 Then
                    If CurLine.Substring(0, 1) = "'" Then Continue Do Else Exit Do
                End If
            Loop
            'SKIP 'COMMENTS'

            CurLine = CurLine.Trim()  'remove for both sides (leading & tailing) spaces
            iStringLen = CurLine.Length

            ' A line of six characters or fewer cannot hold more than the Var(1) prefix, so it is
            ' reported as a missing string for Variable_Name.
            If iStringLen > 6 Then
                If CurLine.Substring(0, 6) = "Var(1)" Then ' 2a. & 2c. (Var(1) )
                    ' The checks below run in order, and the first failure returns "": no '=', no
                    ' quote, a quote only as the last character, a first quote at or before '=',
                    ' and no second quote after the first.
                    iEQ_LenOfLine = CurLine.IndexOf("=")
                    If iEQ_LenOfLine < 0 Then
                        ValidString = MissingEQ.Replace(csXXXXX, ("'") & Variable_Name & "'")
                        ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                        Return ""
                    End If

                    iFirstQU = CurLine.IndexOf("""")
                    If iFirstQU < 0 Then
                        ValidString = MissingLeftQU.Replace(csXXXXX, ("   ' ") & """" & " '")
                        ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                        Return ""
                    End If

                    If iFirstQU = (iStringLen - 1) Then
                        ValidString = MissingLeftQU.Replace(csXXXXX, ("   ' ") & """" & " '")
                        ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                        Return ""
                    End If

                    ' Catches a quote placed before '=', for example Var(1) "x" = ..., which would
                    ' otherwise let the name span run into the quoted text.
                    If iFirstQU <= iEQ_LenOfLine Then
                        ValidString = MissingEQ.Replace(csXXXXX, "'" & Variable_Name & "'")
                        ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                        Return ""
                    End If

                    ' Length of the span between the six-character Var(1) prefix and '=', which
                    ' holds the name and the spaces around it.
                    iTrailingBeforEqual = iEQ_LenOfLine - 6
                    iSecondQU = CurLine.IndexOf("""", iFirstQU + 1)

                    If iSecondQU < 0 Then
                        ValidString = MissingRightQU.Replace(csXXXXX, ("   ' ") & """" & " '")
                        ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                        Return ""
                    End If

                    '1.
                    '2a.
                    vVar = CurLine.Substring(6, iTrailingBeforEqual)
                    vVar = vVar.Trim

                    ''1.
                    If vVar = Variable_Name Then
                        iThirdQU = CurLine.Length
                        Dim vThirdQU As String = CurLine.Substring((iThirdQU - 1), 1)

                        ' The last character of the trimmed line must close the value, either with
                        ' a quote or with a closing brace. Anything else, such as a trailing
                        ' comment, is rejected as a missing right quote.
                        If vThirdQU = "}" Or vThirdQU = """" Then
                            ' The value runs from the third character after '=' up to, but not
                            ' including, the last character. Example: Var(1) sSorry = "Lo siento"
                            ' has '=' at 14, so iTrailingBeforEqual is 8 and iAA is 17; with
                            ' length 27, Substring(17, 9) gives Lo siento. The offset fits exactly
                            ' one space before the opening quote.
                            Dim iAA As Integer = iTrailingBeforEqual + 9
                            vStr = CurLine.Substring(iAA, (iThirdQU - iAA - 1))
                        Else
                            ValidString += vbCrLf & MissingRightQU
                            ValidString = ValidString.Replace(csXXXXX, """")
                            ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                            Return ""
                        End If
                    Else 'parts: the n variable names should be: the same in  vVar & in Variable_Name_as_defined

                        '5.
                        ValidString = CurLine.Replace(vVar, Variable_Name)
                        ' A name mismatch still uses up the line. One extra or missing line in the
                        ' file therefore shifts every later call by one, and each of them reports
                        ' something like "sSorry is unexpected text ID (expected: cAttention)."
                        ValidString = UnexpectedTextID.Replace(csXXXXX, vVar).Replace(csYYYYY, Variable_Name)
                        ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                        Return ""
                    End If
                Else
                    ValidString += vbCrLf & LocalErrMsg0
                    ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                    Return ""
                End If
            Else '4. after first Var(1)  (prefix "-" is not counted)
                'missing line: Var(1) etc.
                ValidString = LocalErrMsg3 & Variable_Name
                ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                Return ""

            End If

        Catch ex As Exception

            ' Error 62 is reported with LocalErrMsg5, the text about the file ending too early, so
            ' running out of lines counts as a rejection of the name being requested.
            If (Err.Number = 62) Then '5
                ValidString = LocalErrMsg5
                ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                Return ""
            ElseIf (Err.Number = 52) Then
                FileClose(iFFL)
            Else
                ' Any other exception is only logged, and the early return keeps RefVal at its
                ' current value.
                App_To_ErrorLogFile("Read_1_StringVariable()(52)" & ex.Message, 1)
                Return ""
            End If

        End Try

        TipPrevString = CurLine
        ' Every format error above returns early without touching RefVal, so the caller's English
        ' default stays in place, as it does after an unlisted exception. This point is reached on
        ' success, and also after error 52; then vStr is still "" and RefVal is cleared.
        RefVal = vStr
        Return vStr

    End Function

    ''' <summary>
    ''' Parses the same line layout by a different route. It finds the opening quote by scanning
    ''' from the third character after '=' over spaces, and rejects the line if any other character
    ''' comes first. The value is then taken from the fourth character after '=', which fits two
    ''' spaces before the quote. Comment skipping, the name check and end-of-file handling follow
    ''' the same steps as Read_1Ref_StringVariable.
    ''' </summary>
    Public Function Read_1Ref_StringVariableOLD(ByVal iFFL As Integer, ByRef RefVal As String, ByVal Variable_Name As String) As String
        Dim CurLine As String = ""
        Dim iTrailingBeforEqual As Integer
        Dim vStr As String = ""
        Dim vVar As String = ""
        Dim ValidString As String = ""
        Dim iStringLen As Integer = 0
        Dim iFirstQU As Integer = -10
        Dim iThirdQU As Integer = -10
        Dim iEQ_LenOfLine As Integer = 0

        'All input line types
        '1. ' //////////////////////////////// (comment or ' ')
        '2a. 3SPACES Var(1) Variable_Name =       {ECU Information' (or simply ' ')
        '2b. 6SPACES Var(1) Variable_Name " XXXXX "        (AllowEmpty = False)  ' //////////////////////////////// (comment or ' ')
        '2c. 6SPACES Var(1) Variable_Name " XXXXX "        (AllowEmpty = True)   ' //////////////////////////////// (comment or ' ')
        '2d. 6SPACES Var(1) Variable_Name =       {ECU Information'             ' //////////////////////////////// (comment or ' ')
        Dim S As String
        Dim iQU_Start As Integer = 0

        Try
            Do While True    'SKIP 'COMMENTS'
                CurLine = LineInput(iFFL) : TipStringNumber += 1
                If CurLine.Length > 0 Then
                    If CurLine.Substring(0, 1) = "'" Then Continue Do Else Exit Do
                End If
            Loop
            'SKIP 'COMMENTS'

            CurLine = CurLine.Trim()  'remove for both sides (leading & tailing) spaces
            iStringLen = CurLine.Length

            If iStringLen > 6 Then
                If CurLine.Substring(0, 6) = "Var(1)" Then ' 2a. & 2c. (Var(1) )

                    If TipStringNumber = 30 Then
                        Stop
                    End If
                    iEQ_LenOfLine = CurLine.IndexOf("=")

                    ' IndexOf gives -1 when '=' is absent; 0 cannot occur here because the line
                    ' starts with Var(1).
                    If iEQ_LenOfLine > 0 Then
                        iFirstQU = CurLine.IndexOf("""")
                        S = ""
                        ' If the scan reaches the end having seen only spaces, iTrailingBeforEqual
                        ' keeps its default of 0, vVar becomes empty, and the line is reported as
                        ' an unexpected text ID.
                        For iQU_Start = iEQ_LenOfLine + 3 To iStringLen - 1
                            S = CurLine.Substring(iQU_Start, 1)
                            If S = " " Then
                            ElseIf S = """" Then  '4a. after first Var(1)  (prefix "-" is not counted)
                                iTrailingBeforEqual = iEQ_LenOfLine - 6
                                Exit For

                            Else
                                ValidString = MissingLeftQU
                                ValidString = ValidString.Replace(csXXXXX, """")
                                ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                                Return ""
                            End If
                        Next
                    Else
                        ValidString = MissingEQ
                        ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                        Return ""
                    End If
                    '1.
                    '2a.
                    vVar = CurLine.Substring(6, iTrailingBeforEqual) : vVar = vVar.Trim
                    '4c+
                    If vVar = Variable_Name Then ''1.

                        iThirdQU = CurLine.Length
                        Dim vThirdQU As String = CurLine.Substring((iThirdQU - 1), 1)

                        If vThirdQU = "}" Or vThirdQU = """" Then
                            '4e
                            vStr = CurLine.Substring((iTrailingBeforEqual + 10), (iThirdQU - iTrailingBeforEqual - 11))
                        Else
                            ValidString += vbCrLf & MissingRightQU
                            ValidString = ValidString.Replace(csXXXXX, """")
                            ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                            Return ""
                        End If
                    Else
                        '4d.
                        'parts: the n variable names should be: the same in  vVar & in Variable_Name_as_defined
                        '5.
                        ValidString = CurLine.Replace(vVar, Variable_Name)
                        ValidString = UnexpectedTextID.Replace(csXXXXX, vVar).Replace(csYYYYY, Variable_Name)
                        ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                        Return ""
                    End If
                Else
                    ValidString += vbCrLf & LocalErrMsg0
                    ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                    Return ""
                End If
            Else '4. after first Var(1)  (prefix "-" is not counted)
                'missing line: Var(1) etc.
                ValidString = LocalErrMsg3 & Variable_Name
                ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                Return ""

            End If

        Catch ex As Exception

            If (Err.Number = 62) Then '5
                ValidString = LocalErrMsg5
                ShowInvalidStringinLangFile(iFFL, CurLine, ValidString)
                Return ""
            ElseIf (Err.Number = 52) Then
                FileClose(iFFL)
            Else
                App_To_ErrorLogFile("Read_1_StringVariable()(52)" & ex.Message, 1)
            End If

        End Try

        TipPrevString = CurLine
        RefVal = vStr
        Return vStr

    End Function


    ''' <summary>
    ''' Records one rejected line and, unless the user has already chosen to go on, shows the file
    ''' name, the line number from TipStringNumber, the line text and the reason. The counter to
    ''' raise is picked by comparing sApplication_ContrMsgTips_txt with the four file paths, so a
    ''' reader must set that field to its own path before parsing.
    ''' </summary>
    Public Sub ShowInvalidStringinLangFile(ByVal iFLL As Integer, ByVal ReadLine As String, ByVal ValidString As String)

        Dim s As String
        Select Case sApplication_ContrMsgTips_txt
            Case sCommon_Messages_txt
                cCommon_Messages_FailCounter += 1
                '
            Case sApplication_Controls_txt
                cApplication_Controls_FailCounter += 1
                '
            Case sApplication_Messages_txt
                cApplication_Messages_FailCounter += 1
                '
            Case sApplication_Tooltips_txt
                cApplication_Tooltips_FailCounter += 1
                '
        End Select

        ' Yes comes from the non-English dialog and OK from the English one; either answer stops
        ' all further prompting, while No, the initial value, means prompt again.
        If (DLG_FailtyFile = DialogResult.Yes) Or (DLG_FailtyFile = DialogResult.OK) Then
            '=>Keep the same setting.
        Else

            s = "" : s = ErrInLngFileCap
            s = s + vbCrLf & vbCrLf & ErrInLngFile
            s = s + vbCrLf & sApplication_ContrMsgTips_txt


            s = s + vbCrLf & vbCrLf & ErrLineNumber & TipStringNumber

            ' The contents section is left out when the line is blank, for example when the file
            ' ended before any line was read and CurLine is still empty.
            If Not ReadLine.Trim = "" Then
                s = s + vbCrLf & vbCrLf & ErrCONTENTS
                s = s + vbCrLf & ReadLine
            End If

            s = s + vbCrLf & vbCrLf & ErrDescription & vbCrLf & ValidString

            ' With ENGLISH(IMS) there is no other language to fall back on, so only OK is offered
            ' and the application keeps running; that OK answer then silences later prompts.
            If sStart_Lang = csENGLISH_IMS Then
                s = s + vbCrLf & vbCrLf & "Click OK to continue"
                DLG_FailtyFile = MessageBox.Show(s, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else


                s = s + vbCrLf & vbCrLf & Options
                s = s + vbCrLf & ClickYes
                s = s + vbCrLf & ContIgnore
                s = s + vbCrLf

                s = s + vbCrLf & Click_No
                s = s + vbCrLf & TermAppl
                ' Button2 makes No the default, so pressing Enter closes the file and ends the
                ' application. Yes keeps the English text for this line and for every later
                ' rejected one without asking again.
                DLG_FailtyFile = MessageBox.Show(s, cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)
                '
                If (DLG_FailtyFile = DialogResult.No) Then
                    FileClose(iFLL)
                    Do_End_Application()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the first line of Lang.txt, which names the language folder to load. It returns ""
    ''' when the file is absent or cannot be read; read failures are logged and the file number is
    ''' closed.
    ''' </summary>
    Public Function GetStartLang() As String
        Dim S As String
        Dim iFFL As Integer
        Dim sRead As String
        Try
            If Not File.Exists(sFull_Path_Lang_txt) Then
                S = "" : Return S
            End If
            sRead = ""
            iFFL = FreeFile()
            FileOpen(iFFL, sFull_Path_Lang_txt, OpenMode.Input)
            sRead = LineInput(iFFL)
            FileClose(iFFL)
            S = sRead
            Return S
        Catch ex As Exception
            FileClose(iFFL)
            App_To_ErrorLogFile("GetStartLang()(1)" & ex.Message, 1)
            S = "" : Return S
        End Try
    End Function

    ''' <summary>
    ''' Copies into LangDirs, in order, each LangDirsAll folder that holds at least one of the four
    ''' translation files. si only has to be non-empty, so a folder with a single file qualifies.
    ''' The file names probed here match the paths Do_Langs builds for the readers.
    ''' </summary>
    Sub FirstTest()
        '
        Dim I As Integer
        Dim iCount As Integer = LangDirsAll.Length
        Dim IncludeQ As Integer = 0
        Dim s As String = ""
        Dim si As String = ""
        For I = 0 To iCount - 1
            si = "" : s = LangDirsAll(I) & "\" & csCommon_Messages_txt : If (File.Exists(s)) Then si += "1"
            s = LangDirsAll(I) & "\Settings_Controls.txt" : If (File.Exists(s)) Then si += "1"
            s = LangDirsAll(I) & "\Settings_Messages.txt" : If (File.Exists(s)) Then si += "1"
            s = LangDirsAll(I) & "\Settings_Tooltips.txt" : If (File.Exists(s)) Then si += "1"

            If Not si = "" Then
                ' ReDim Preserve resizes the array to IncludeQ + 1 elements and keeps the earlier
                ' entries, so it grows by one per qualifying folder.
                ReDim Preserve LangDirs(IncludeQ)
                LangDirs(IncludeQ) = LangDirsAll(I)
                IncludeQ += 1
            End If
            '
        Next I
        '
    End Sub

    ''' <summary>
    ''' Offers a retry when the last VB runtime error, read from Err.Number rather than from ex, is
    ''' 75, 57 or 5. It returns True only if the user then clicks OK, and False for any other error
    ''' number or for Cancel.
    ''' </summary>
    Function Is_file_busy_By_other_Appl(ByVal ex As Exception, ByVal sFILE_NAME As String) As Boolean
        '7
        Dim DLG_Cannot_access_file As DialogResult
        If (Err.Number = 75) Or (Err.Number = 57) Or (Err.Number = 5) Then
            ' The local variable shadows the module field of the same name, so only this copy gets
            ' the file name, and the module template keeps its XXXXX slot for later calls.
            Dim sCantAccessFileUsedByOtherAppl As String = CommonMessages.sCantAccessFileUsedByOtherAppl.Replace(csXXXXX, sFILE_NAME)
            DLG_Cannot_access_file = MessageBox.Show(sCantAccessFileUsedByOtherAppl, cAttention, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            If (DLG_Cannot_access_file = DialogResult.OK) Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Loads the translated common texts from sCommon_Messages_txt into the module fields and
    ''' pushes several of them onto form controls right away. A missing file is only recorded in
    ''' sLang_Missing_files, and no field is overwritten. The reads below must follow the file's
    ''' line order exactly, since each call takes the next line and checks its name.
    ''' </summary>
    Sub Read_CommonMessages_Text_InRef()

        Dim iFFL As Integer

        If Not File.Exists(sCommon_Messages_txt) Then
            sLang_Missing_files = sLang_Missing_files & sCommon_Messages_txt & vbCrLf
            Exit Sub
        End If
        '
        iStart_Lang = (iStart_Lang & "1")

        iFFL = FreeFile()
        Do While True
            Try
                ' Set before opening so that ShowInvalidStringinLangFile charges rejections to
                ' cCommon_Messages_FailCounter and shows this file's path.
                sApplication_ContrMsgTips_txt = sCommon_Messages_txt
                FileOpen(iFFL, sCommon_Messages_txt, OpenMode.Input)
            Catch ex As Exception
                FileClose(iFFL)
                ' If the open fails, the user is asked about a locked file. A retry loops back to
                ' FileOpen with the same file number, and any other outcome calls
                ' Do_End_Application.
                If (Is_file_busy_By_other_Appl(ex, sApplication_ContrMsgTips_txt)) Then
                    Continue Do '=>Try to open the common-file again
                Else
                    Do_End_Application()
                End If
            End Try
            Exit Do
        Loop
        '1.
        Read_1Ref_StringVariable(iFFL, cAttention, "cAttention")
        '2.
        Read_1Ref_StringVariable(iFFL, sSorry, "sSorry")
        '5.
        Read_1Ref_StringVariable(iFFL, LastPortNotExists, "LastPortNotExists")

        '31.
        Read_1Ref_StringVariable(iFFL, sMake_sure_input1, "sMake_sure_input1")
        '41.
        Read_1Ref_StringVariable(iFFL, sClickNotoEnd1, "sClickNotoEnd1")
        Read_1Ref_StringVariable(iFFL, sClickNotoIgnore0, "sClickNotoIgnore0")

        Read_1Ref_StringVariable(iFFL, BoardIsBusyIn, "BoardIsBusyIn")
        '101a1.
        Read_1Ref_StringVariable(iFFL, DoUwantToExitFrom, "DoUwantToExitFrom")
        '102.

        Dim s01, s02, s03, s04, s05, s06 As String

        ' English defaults held in locals: the six parts are read into them, so a rejected part
        ' keeps its English sentence and the joined message stays complete.
        s01 = "The decimal symbol in your System (Regional and Language Options/Customize) is not '.'"
        s02 = "This version supports only '.' decimal symbol."
        s03 = "You may change the 'Decimal symbol' to '.' and the 'Digit grouping symbol' to ',' "
        s04 = "and then try to run this utility again."
        s05 = "(If there is no '.' or ',' in the pop-up list, type it using your keyboard.)"
        s06 = "Please make sure that this change won't harm any of your other applications."

        Read_1Ref_StringVariable(iFFL, s01, "TheDecimalSymbol1")
        Read_1Ref_StringVariable(iFFL, s02, "TheDecimalSymbol2")
        Read_1Ref_StringVariable(iFFL, s03, "TheDecimalSymbol3")
        Read_1Ref_StringVariable(iFFL, s04, "TheDecimalSymbol4")
        Read_1Ref_StringVariable(iFFL, s05, "TheDecimalSymbol5")
        Read_1Ref_StringVariable(iFFL, s06, "TheDecimalSymbol6")

        ' Joined with vbCrLf, replacing the initial value, which used vbLf & vbCr between the same
        ' sentences.
        TheDecimalSymbol = s01 & vbCrLf
        TheDecimalSymbol = TheDecimalSymbol & s02 & vbCrLf
        TheDecimalSymbol = TheDecimalSymbol & s03 & vbCrLf
        TheDecimalSymbol = TheDecimalSymbol & s04 & vbCrLf
        TheDecimalSymbol = TheDecimalSymbol & s05 & vbCrLf
        TheDecimalSymbol = TheDecimalSymbol & s06

        Read_1Ref_StringVariable(iFFL, cAreUsureUwant2ExitFromAPP_no_changes, "cAreUsureUwant2ExitFromAPP_no_changes")
        ' Defaults for the two body lines, kept as locals so that the message can be rebuilt near
        ' the end of this method once PleaseNote has been read.
        Dim st0 As String = "You didn't save the changes that you made,"
        Dim st1 As String = "and they are going to be lost."
        Read_1Ref_StringVariable(iFFL, st0, "AreUsure2ExtYes1")
        Read_1Ref_StringVariable(iFFL, st1, "AreUsure2ExtYes2")
        ' Uses PleaseNote as it stands now. Its translation is read only near the end of this
        ' method, where the message is built again.
        CommonMessages.cAreUsureUwant2ExitFromAPP_Yes_changes = PleaseNote & vbCrLf
        CommonMessages.cAreUsureUwant2ExitFromAPP_Yes_changes &= st0 & vbCrLf
        CommonMessages.cAreUsureUwant2ExitFromAPP_Yes_changes &= st1
        '110.
        Read_1Ref_StringVariable(iFFL, sE_SquareError, "sE_SquareError")
        '124.
        Read_1Ref_StringVariable(iFFL, sCriticalError, "sCriticalError")

        Read_1Ref_StringVariable(iFFL, sPortIsNotConnected2Card, "sPortIsNotConnected2Card")
        Read_1Ref_StringVariable(iFFL, SelectAnotherPort, "SelectAnotherPort")

        Read_1Ref_StringVariable(iFFL, sError, "sError")
        Read_1Ref_StringVariable(iFFL, sCOMMproblem1, "sCOMMproblem1")
        Read_1Ref_StringVariable(iFFL, sCOMMproblem2, "sCOMMproblem2")
        Read_1Ref_StringVariable(iFFL, sCOMMproblem3, "sCOMMproblem3")

        Read_1Ref_StringVariable(iFFL, NoResponseFromAddress, "NoResponseFromAddress")
        Read_1Ref_StringVariable(iFFL, PleaseSelectAnotherAddress, "PleaseSelectAnotherAddress")

        Read_1Ref_StringVariable(iFFL, sErrorReading, "sErrorReading")
        Read_1Ref_StringVariable(iFFL, sUnable2communicate_with_LCIC, "sUnable2communicate_with_LCIC")
        Read_1Ref_StringVariable(iFFL, Cannot_read_from_sram, "Cannot_read_from_sram")
        Read_1Ref_StringVariable(iFFL, Card_not_connected, "Card_not_connected")

        Read_1Ref_StringVariable(iFFL, BoardDoesNotRespond, "BoardDoesNotRespond")
        Read_1Ref_StringVariable(iFFL, Try2resetTheBoard, "Try2resetTheBoard")
        Read_1Ref_StringVariable(iFFL, Try2resetTheBoard_or, "Try2resetTheBoard_or")
        Read_1Ref_StringVariable(iFFL, DisconnectTheBoard, "DisconnectTheBoard")

        Read_1Ref_StringVariable(iFFL, CommunicationProblem, "CommunicationProblem")
        Read_1Ref_StringVariable(iFFL, ProgramWillTerminate, "ProgramWillTerminate")
        Read_1Ref_StringVariable(iFFL, BoardIsNotLCIC_WIM, "BoardIsNotLCIC_WIM")

        Read_1Ref_StringVariable(iFFL, CouldNotOpenXport, "CouldNotOpenXport")
        Read_1Ref_StringVariable(iFFL, WithAddress, "WithAddress")
        Read_1Ref_StringVariable(iFFL, BoardIsInUseByaAnAppL1, "BoardIsInUseByaAnAppL1")
        Read_1Ref_StringVariable(iFFL, BoardIsInUseByaAnAppL2, "BoardIsInUseByaAnAppL2")
        Read_1Ref_StringVariable(iFFL, ReadingErrInternParam0, "ReadingErrInternParam0")
        Read_1Ref_StringVariable(iFFL, ReadingErrInternParam1, "ReadingErrInternParam1")
        Read_1Ref_StringVariable(iFFL, ReadingErrInternParam2, "ReadingErrInternParam2")

        Read_1Ref_StringVariable(iFFL, sMsgNoComm_tion_BR19200_1, "sMsgNoComm_tion_BR19200_1")
        Read_1Ref_StringVariable(iFFL, sMsgNoComm_tion_BR19200_2, "sMsgNoComm_tion_BR19200_2")
        Read_1Ref_StringVariable(iFFL, sMsgNoComm_tion_BR19200_3, "sMsgNoComm_tion_BR19200_3")
        Read_1Ref_StringVariable(iFFL, sMsgNoComm_tion_BR19200_4, "sMsgNoComm_tion_BR19200_4")
        Read_1Ref_StringVariable(iFFL, sMsgNoComm_tion_BR19200_5, "sMsgNoComm_tion_BR19200_5")
        Read_1Ref_StringVariable(iFFL, sMsgNoComm_tion_BR19200_6, "sMsgNoComm_tion_BR19200_6")
        Read_1Ref_StringVariable(iFFL, sMsgNoComm_tion_BR19200_7, "sMsgNoComm_tion_BR19200_7")

        Read_1Ref_StringVariable(iFFL, PleaseRestartTheBoard, "PleaseRestartTheBoard")

        Read_1Ref_StringVariable(iFFL, csBoardIsBuzyByAnotherApplication, "csBoardIsBuzyByAnotherApplication")
        Read_1Ref_StringVariable(iFFL, csClickSuspend2runOtherAppl, "csClickSuspend2runOtherAppl")
        Read_1Ref_StringVariable(iFFL, csClickResume2reconnectThisAppL1, "csClickResume2reconnectThisAppL1")
        Read_1Ref_StringVariable(iFFL, csClickResume2reconnectThisAppL2, "csClickResume2reconnectThisAppL2")

        Read_1Ref_StringVariable(iFFL, LbLTimeoutMessage_Text, "LbLTimeoutMessage_Text") '159a.

        Read_1Ref_StringVariable(iFFL, F_SEL_PRT_Me_Text, "F_SEL_PRT_Me_Text")
        ' Each caption is pushed to its control straight after the read, so the control shows the
        ' translated text, or the English default when the line was rejected.
        F_SEL_PRT.Text = F_SEL_PRT_Me_Text

        Read_1Ref_StringVariable(iFFL, PS_btnStart_Text, "PS_btnStart_Text")
        F_SEL_PRT.btnStart.Text = PS_btnStart_Text

        Read_1Ref_StringVariable(iFFL, cClick_when_Disconnected, "cClick_when_Disconnected")
        Read_1Ref_StringVariable(iFFL, csSelect_Port_and_Click_Start, "csSelect_Port_and_Click_Start")
        Read_1Ref_StringVariable(iFFL, cBoardCntBeDetectedAuto_ly1, "cBoardCntBeDetectedAuto_ly1")
        Read_1Ref_StringVariable(iFFL, cBoardCntBeDetectedAuto_ly2, "cBoardCntBeDetectedAuto_ly2")

        Read_1Ref_StringVariable(iFFL, PS_chkRememberPort_Text, "PS_chkRememberPort_Text")
        F_SEL_PRT.chkRememberPort.Text = PS_chkRememberPort_Text

        Read_1Ref_StringVariable(iFFL, PS_chkManualPortSelection_Text, "PS_chkManualPortSelection_Text")
        F_SEL_PRT.chkManualPortSelection.Text = PS_chkManualPortSelection_Text
        '

        Read_1Ref_StringVariable(iFFL, PS_ChkFast_Start_Selected_Port_Text, "PS_ChkFast_Start_Selected_Port_Text")
        F_SEL_PRT.ChkFast_Start_Selected_Port.Text = PS_ChkFast_Start_Selected_Port_Text
        Read_1Ref_StringVariable(iFFL, DisconnectTheUSBcable, "DisconnectTheUSBcable")

        Read_1Ref_StringVariable(iFFL, cLCIC_WIM_boardDetectedInPort, "cLCIC_WIM_boardDetectedInPort")
        Read_1Ref_StringVariable(iFFL, csSelect_Port_byClicking, "csSelect_Port_byClicking")
        Read_1Ref_StringVariable(iFFL, cCardWasDetected_in_port, "cCardWasDetected_in_port")
        Read_1Ref_StringVariable(iFFL, cButThePortDoesNotResponse_AsLCIC_WIM, "cButThePortDoesNotResponse_AsLCIC_WIM")
        Read_1Ref_StringVariable(iFFL, cNoUSBportDetectedPls, "cNoUSBportDetectedPls")

        Read_1Ref_StringVariable(iFFL, sAutoPortSelection, "sAutoPortSelection")
        Read_1Ref_StringVariable(iFFL, sOnly4USBconnection, "sOnly4USBconnection")
        Read_1Ref_StringVariable(iFFL, cClickWhenConnected, "cClickWhenConnected")
        Read_1Ref_StringVariable(iFFL, cPleaseConnect_card, "cPleaseConnect_card")

        Read_1Ref_StringVariable(iFFL, sCommType, "sCommType")
        Master_M_Form.GrPortName.Text = sCommType

        Read_1Ref_StringVariable(iFFL, GrDefinedInAdvance_Txt, "GrDefinedInAdvance_Txt")
        ' The address-selection captions follow the same read-then-assign pattern; reordering any
        ' pair here must be matched by the same change in the common file.
        F_SEL_RS485Address.GrDefinedInAdvance.Text = GrDefinedInAdvance_Txt
        Read_1Ref_StringVariable(iFFL, LbLTotal_NumberOfBoards_Txt, "LbLTotal_NumberOfBoards_Txt")
        F_SEL_RS485Address.LbLTotal_NumberOfBoards.Text = LbLTotal_NumberOfBoards_Txt
        Read_1Ref_StringVariable(iFFL, LbLMaximalAddress_Txt, "LbLMaximalAddress_Txt")
        F_SEL_RS485Address.LbLMaximalAddress.Text = LbLMaximalAddress_Txt
        Read_1Ref_StringVariable(iFFL, chkDefinedInAdvance_Txt, "chkDefinedInAdvance_Txt")
        F_SEL_RS485Address.chkDefinedInAdvance.Text = chkDefinedInAdvance_Txt
        Read_1Ref_StringVariable(iFFL, LbLRS485Port_Txt, "LbLRS485Port_Txt")
        F_SEL_RS485Address.LbLRS485Port.Text = LbLRS485Port_Txt

        Read_1Ref_StringVariable(iFFL, LbLAddr2bAccessed1st_Txt, "LbLAddr2bAccessed1st_Txt")
        F_SEL_RS485Address.LbLAddr2bAccessed1st.Text = LbLAddr2bAccessed1st_Txt
        Read_1Ref_StringVariable(iFFL, LbLTotalAddress_Txt, "LbLTotalAddress_Txt")
        F_SEL_RS485Address.LbLTotalAddress.Text = LbLTotalAddress_Txt
        Read_1Ref_StringVariable(iFFL, GrLegEnd_Txt, "GrLegEnd_Txt")
        F_SEL_RS485Address.GrLegEnd.Text = GrLegEnd_Txt

        Read_1Ref_StringVariable(iFFL, LbLmarked2bCalibred1st_Txt, "LbLmarked2bCalibred1st_Txt")
        F_SEL_RS485Address.LbLmarked2bCalibred1st.Text = LbLmarked2bCalibred1st_Txt
        Read_1Ref_StringVariable(iFFL, LbLgndChkedNotDetected_Txt, "LbLgndChkedNotDetected_Txt")
        F_SEL_RS485Address.LbLgndChkedNotDetected.Text = LbLgndChkedNotDetected_Txt
        Read_1Ref_StringVariable(iFFL, LbLgndChkedDetected_Txt, "LbLgndChkedDetected_Txt")
        F_SEL_RS485Address.LbLgndChkedDetected.Text = LbLgndChkedDetected_Txt
        Read_1Ref_StringVariable(iFFL, LbLLgndUnchecked_Txt, "LbLLgndUnchecked_Txt")
        F_SEL_RS485Address.LbLLgndUnchecked.Text = LbLLgndUnchecked_Txt
        Read_1Ref_StringVariable(iFFL, LbLPCBaudrate_Txt, "LbLPCBaudrate_Txt")
        F_SEL_RS485Address.LbLPCBaudrate.Text = LbLPCBaudrate_Txt

        Read_1Ref_StringVariable(iFFL, LBLSec_Txt, "LBLSec_Txt")
        F_SEL_RS485Address.LBLSec.Text = LBLSec_Txt
        Read_1Ref_StringVariable(iFFL, LbLAfter_Txt, "LbLAfter_Txt")
        F_SEL_RS485Address.LbLAfter.Text = LbLAfter_Txt
        '
        Read_1Ref_StringVariable(iFFL, btnStop_Txt, "btnStop_Txt")
        F_SEL_RS485Address.btnStop.Text = btnStop_Txt

        Read_1Ref_StringVariable(iFFL, csRS485Please_Wait0, "csRS485Please_Wait0")
        Read_1Ref_StringVariable(iFFL, csRS485Please_Wait1, "csRS485Please_Wait1")
        Read_1Ref_StringVariable(iFFL, LbLMsg_Txt01, "LbLMsg_Txt01")
        Read_1Ref_StringVariable(iFFL, LbLMsg_Txt02, "LbLMsg_Txt02")
        Read_1Ref_StringVariable(iFFL, LbLMsg_Txt11, "LbLMsg_Txt11")

        Read_1Ref_StringVariable(iFFL, LstbxRS485AddressAuto_Txt, "LstbxRS485AddressAuto_Txt")
        F_SEL_RS485Address.LstbxRS485AddressAuto.Text = LstbxRS485AddressAuto_Txt
        Read_1Ref_StringVariable(iFFL, btnContinue_Txt, "btnContinue_Txt")
        F_SEL_RS485Address.btnContinue.Text = btnContinue_Txt

        Read_1Ref_StringVariable(iFFL, ChkLstbxRS485Address_Txt, "ChkLstbxRS485Address_Txt")
        F_SEL_RS485Address.ChkLstbxRS485Address.Text = ChkLstbxRS485Address_Txt

        Read_1Ref_StringVariable(iFFL, sNoResponseFromAddress, "sNoResponseFromAddress")
        Read_1Ref_StringVariable(iFFL, sPleaseSelect__Address, "sPleaseSelect__Address")

        Read_1Ref_StringVariable(iFFL, MsgLangChanged, "MsgLangChanged")

        Read_1Ref_StringVariable(iFFL, sCantAccessFile1, "sCantAccessFile1")
        Read_1Ref_StringVariable(iFFL, sCantAccessFile3, "sCantAccessFile3")
        Read_1Ref_StringVariable(iFFL, sCantAccessFile4, "sCantAccessFile4")
        Read_1Ref_StringVariable(iFFL, sCantAccessFile5, "sCantAccessFile5")

        ' Rebuilt from the four translated parts with a literal XXXXX line in the middle, which
        ' Is_file_busy_By_other_Appl replaces with the file name. The parts are joined by vbCrLf
        ' rather than the vbLf & vbCr of the initial value.
        sCantAccessFileUsedByOtherAppl = sCantAccessFile1
        sCantAccessFileUsedByOtherAppl += vbCrLf & "XXXXX"
        sCantAccessFileUsedByOtherAppl += vbCrLf & sCantAccessFile3
        sCantAccessFileUsedByOtherAppl += vbCrLf & sCantAccessFile4
        sCantAccessFileUsedByOtherAppl += vbCrLf & sCantAccessFile5

        Read_1Ref_StringVariable(iFFL, csResume, "csResume")
        Read_1Ref_StringVariable(iFFL, csSuspend, "csSuspend")
        ' Only the Suspend caption is applied to the button here; the translated csResume stays in
        ' its field.
        Master_M_Form.btnSuspendResume.Text = csSuspend

        Read_1Ref_StringVariable(iFFL, csOverflow, "csOverflow")
        Read_1Ref_StringVariable(iFFL, csUnderflow, "csUnderflow")

        Read_1Ref_StringVariable(iFFL, WaitPlease_, "WaitPlease_")

        '
        Read_1Ref_StringVariable(iFFL, csInvalid_Data, "csInvalid_Data")
        Read_1Ref_StringVariable(iFFL, csValue_out_of_range, "csValue_out_of_range")
        Read_1Ref_StringVariable(iFFL, csValue_should_be_an_integer, "csValue_should_be_an_integer")

        ' The position of these reads in the sequence fixes where their lines must sit in the
        ' common file: between csValue_should_be_an_integer and sTT_Auto_PortSelection.
        Read_1Ref_StringVariable(iFFL, UnexpStopMsg1, "UnexpStopMsg1")
        Read_1Ref_StringVariable(iFFL, UnexpStopMsg2, "UnexpStopMsg2")
        Read_1Ref_StringVariable(iFFL, UnexpStopMsg3, "UnexpStopMsg3")
        Read_1Ref_StringVariable(iFFL, UnexpStopMsg4, "UnexpStopMsg4")
        Read_1Ref_StringVariable(iFFL, UnexpStopMsg5, "UnexpStopMsg5")
        Read_1Ref_StringVariable(iFFL, UnexpStopMsg6, "UnexpStopMsg6")
        Read_1Ref_StringVariable(iFFL, UnexpStopMsg7, "UnexpStopMsg7")

        Read_1Ref_StringVariable(iFFL, sTT_Auto_PortSelection, "sTT_Auto_PortSelection")
        Read_1Ref_StringVariable(iFFL, sTT_Manual_PortSelection, "sTT_Manual_PortSelection")
        Read_1Ref_StringVariable(iFFL, sTTFast_start_param, "sTTFast_start_param")

        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds01, "sPortExstNtRespnds01")
        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds02, "sPortExstNtRespnds02")
        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds03, "sPortExstNtRespnds03")
        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds04, "sPortExstNtRespnds04")
        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds05, "sPortExstNtRespnds05")
        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds06, "sPortExstNtRespnds06")
        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds07, "sPortExstNtRespnds07")
        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds08, "sPortExstNtRespnds08")
        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds09, "sPortExstNtRespnds09")
        Read_1Ref_StringVariable(iFFL, sPortExstNtRespnds10, "sPortExstNtRespnds10")

        Read_1Ref_StringVariable(iFFL, PleaseNote, "PleaseNote")
        ' Rebuilds the unsaved-changes message now that PleaseNote holds its translated value,
        ' reusing st0 and st1 from the earlier reads.
        CommonMessages.cAreUsureUwant2ExitFromAPP_Yes_changes = PleaseNote & vbCrLf & st0 & vbCrLf & st1
        '

        Read_1Ref_StringVariable(iFFL, RS485BoardsScanning, "RS485BoardsScanning")
        '
        FileClose(iFFL)

        ' Example: three rejected lines add a line ending in _Common_Messages.txt(3) to
        ' sLang_Faulty_files. A file with no rejections is left alone unless the language is
        ' ENGLISH(IMS); then its attributes are set to Normal, which among other things clears a
        ' read-only flag.
        If cCommon_Messages_FailCounter > 0 Then
            sLang_Faulty_files = sLang_Faulty_files & vbCrLf & sApplication_ContrMsgTips_txt & "(" & cCommon_Messages_FailCounter & ")"
        Else
            If (sStart_Lang = csENGLISH_IMS) Then
                File.SetAttributes(sApplication_ContrMsgTips_txt, FileAttributes.Normal)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Sets up the language folder paths, builds the list of selectable languages, then loads the
    ''' language named in Lang.txt. If that language's common file cannot be loaded, Lang.txt is
    ''' rewritten to ENGLISH(IMS) and the whole load runs again, so the loop ends only once a
    ''' common-messages file was found. When the LANGS folder is absent, nothing is loaded and the
    ''' English defaults stay.
    ''' </summary>
    Sub Do_Langs()
        '
        sLangDir = Appldir & csLangDir

        ' Because sLangDir ends with a separator, GetParent yields the LANGS folder itself rather
        ' than Appldir.
        sLang_Folder = Directory.GetParent(sLangDir).ToString()
        sFull_Path_Lang_txt = sLangDir & csLangStart
        '
        If Directory.Exists(sLangDir) Then
            '
            LangDirsAllALL = Directory.GetDirectories(sLangDir)
            ' The marker is looked up by a relative path, so it is resolved against the current
            ' working directory, not against Appldir.
            If Not File.Exists("MaintenanceMarker.txt") Then
                'To see the SPANISH folder during maintenance, add this marker file to the solution and build.
                Dim I, J As Integer
                Dim iCount As Integer = LangDirsAllALL.Length
                Dim iFFL As Integer
                I = 0 : J = 0
                For I = 0 To iCount - 1
                    ' The match is made on the whole path text, so any folder whose path contains
                    ' SPANISH(XXX) is left out.
                    If LangDirsAllALL(I).LastIndexOf(csSPANISH_XXX) < 0 Then
                        ReDim Preserve LangDirsAll(J)
                        LangDirsAll(J) = LangDirsAllALL(I)
                        J += 1
                    Else
                        ' When the left-out language is the saved choice, Lang.txt is overwritten
                        ' with ENGLISH(IMS) and the rejected name is kept in sInvalid_Lang, so the
                        ' next GetStartLang returns English.
                        sStart_Lang = GetStartLang()
                        If (sStart_Lang = csSPANISH_XXX) Then
                            iFFL = FreeFile()
                            FileOpen(iFFL, sFull_Path_Lang_txt, OpenMode.Output)
                            PrintLine(iFFL, csENGLISH_IMS)
                            FileClose(iFFL)
                            sInvalid_Lang = sStart_Lang
                        End If
                    End If
                Next

            Else
                LangDirsAll = Directory.GetDirectories(sLangDir)
            End If
            '
            '=====================
            FirstTest()
            '=====================


            Do While True
                ' Each path is sLangDir, then the folder name from Lang.txt, then the file name.
                ' If Lang.txt is empty or absent, sStart_Lang is "", the common file is not found,
                ' and the English fallback below runs.
                sStart_Lang = GetStartLang()
                '
                sCommon_Messages_txt = sLangDir & sStart_Lang & "\_Common_Messages.txt"
                sApplication_Controls_txt = sLangDir & sStart_Lang & "\Settings_Controls.txt"
                sApplication_Messages_txt = sLangDir & sStart_Lang & "\Settings_Messages.txt"
                sApplication_Tooltips_txt = sLangDir & sStart_Lang & "\Settings_Tooltips.txt"
                '
                iStart_Lang = ""
                sLang_Missing_files = ""
                sLang_Faulty_files = ""
                cCommon_Messages_FailCounter = 0
                cApplication_Controls_FailCounter = 0
                cApplication_Messages_FailCounter = 0
                cApplication_Tooltips_FailCounter = 0
                '
                TipStringNumber = 0
                Read_CommonMessages_Text_InRef()
                '
                TipStringNumber = 0
                Read_Messages_Text_InRef()
                '
                TipStringNumber = 0
                Read_Tooltips_Text_InRef()
                '
                TipStringNumber = 0
                Read_Controls_Text_InRef()
                '

                If Not iStart_Lang = "" Then 'Only if the common controls file is ok
                    '
                    Master_M_Form.btnLang.Text = sStart_Lang.Substring(0, 2)
                    Master_M_Form.CreateItems4LangCMenu()
                    '
                    For Each mnu As MenuItem In Master_M_Form.MenuLang
                        mnu.Checked = False
                        mnu.Enabled = True
                        If mnu.Text = sStart_Lang Then
                            mnu.Checked = True
                            ' The tooltip shows the plain name when iStart_Lang is "1234" or the
                            ' language is English; otherwise "(Partial)" is appended to mark an
                            ' incomplete translation.
                            If iStart_Lang = "1234" Then
                                Master_M_Form.toolTip_Big.SetToolTip(Master_M_Form.btnLang, sStart_Lang)
                            Else

                                If sStart_Lang = csENGLISH_IMS Then
                                    Master_M_Form.toolTip_Big.SetToolTip(Master_M_Form.btnLang, sStart_Lang)
                                Else
                                    Master_M_Form.toolTip_Big.SetToolTip(Master_M_Form.btnLang, sStart_Lang & "(Partial)")
                                End If
                            End If
                        End If
                    Next
                    Exit Do
                End If
                '
                '=>No Lang file was found
                Dim iFFL As Integer
                ' Reached only when the common file was missing: Lang.txt is overwritten with
                ' ENGLISH(IMS), and the loop reloads from the start with that language.
                iFFL = FreeFile()
                FileOpen(iFFL, sFull_Path_Lang_txt, OpenMode.Output)
                PrintLine(iFFL, csENGLISH_IMS)
                FileClose(iFFL)
                sInvalid_Lang = sStart_Lang
            Loop

        Else
            ' Without the LANGS folder no reader runs, iStart_Lang is left as it was, and only a
            ' log entry records the problem.
            App_To_ErrorLogFile("Sub: Do_Langs() Dir: " & sLangDir & " does not exist", 1)
        End If
    End Sub


    ''' <summary>
    ''' Toggles the language button when a language was loaded and, when the button becomes visible,
    ''' reports missing or faulty translation files. After a full load ("1234") the message appears
    ''' only if there is something to report; after a partial load it is shown unconditionally. With
    ''' no language loaded the button is not toggled, and the report appears only if the button is
    ''' already visible.
    ''' </summary>
    Sub Do_CTRL_L(ByRef btnLang As System.Windows.Forms.Button, ByRef lblErrMessage As System.Windows.Forms.Label)
        If Not iStart_Lang = "" Then
            btnLang.Visible = Not btnLang.Visible
            If Not iStart_Lang = "1234" Then
                If btnLang.Visible Then
                    lblErrMessage.Text = Get_Missing_LangfilesMessage() 'lblErrMessage shows the file names
                    MessageBox.Show(lblErrMessage.Text, cAttention, MessageBoxButtons.OK)
                End If
            Else

                If btnLang.Visible Then
                    lblErrMessage.Text = Get_Missing_LangfilesMessage() 'lblErrMessage shows the file names
                    If Not lblErrMessage.Text = "" Then MessageBox.Show(lblErrMessage.Text, cAttention, MessageBoxButtons.OK)
                End If
            End If
        Else
            If btnLang.Visible Then
                lblErrMessage.Text = Get_Missing_LangfilesMessage() 'lblErrMessage shows the file names
                MessageBox.Show(lblErrMessage.Text, cAttention, MessageBoxButtons.OK)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the notice from sLang_Missing_files and sLang_Faulty_files, or returns "" when both
    ''' are empty. Example: with sStart_Lang FRENCH and one missing file, the text is Please note:,
    ''' a blank line, The FRENCH translation files are incomplete:, the missing-files heading with
    ''' the path, the sentence about English texts being used, and the OK prompt.
    ''' </summary>
    Function Get_Missing_LangfilesMessage() As String
        Dim AA As String = ""

        If sLang_Missing_files = "" And sLang_Faulty_files = "" Then
            Return ""
        Else
            AA = PleaseNote & vbCrLf
            AA &= vbCrLf
            Dim TransFileIsIncomplete_Mod As String = TransFileIsIncomplete.Replace(csXXXXX, sStart_Lang)
            AA &= vbCrLf & TransFileIsIncomplete_Mod
            AA &= vbCrLf

            ' Each list section is added only when its list is non-empty, so a language with only
            ' faulty files shows no missing-files heading.
            If sLang_Missing_files <> "" Then
                AA &= vbCrLf & FollowFileIsMissing
                AA &= vbCrLf & sLang_Missing_files
                AA &= vbCrLf
            End If

            If sLang_Faulty_files <> "" Then
                AA &= vbCrLf & FollowFileIsFaulty
                AA &= vbCrLf & sLang_Faulty_files
                AA &= vbCrLf
            End If

            AA &= vbCrLf & WhereverEngFileIsUsed
            AA &= vbCrLf

            AA &= vbCrLf & ClickOKtoContinue
            Return AA
        End If

    End Function

End Module

' Holds the state of a Windows Forms window whose fields cover the board's weighing parameters,
' serial-port use, logging, statistics and graph layout. The first block declares its controls
' WithEvents, so event handlers declared with Handles clauses can attach to them. Most tunable
' values follow one shape: a current value with matching _Min and _Max bounds. Board-held values
' also have an integer address constant (cA…), a write command built from "W", that same number
' and a carriage return (cW…), and a default value as text (cD…). Read commands follow the same
' pattern with the "R" prefix, and every R and W string declared here ends with vbCr. Fields
' without initialisers start at their type's default: 0, False, Nothing, Color.Empty, or an
' unallocated array.
Imports System.IO        ' To work with Files and Directories
Imports System.Threading ' in order to use Sleep() and "New thread(..)" instructions
Imports JalveVex.Win.Widgets

Partial Public Class FrmLCIC_WIM_PARAM
Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

   Friend WithEvents LbLTimeoutMessage As System.Windows.Forms.Label
   ''' <summary>
   ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handler can touch the
   ''' controls declared here without Invoke. Ticks wait behind other UI work, so their intervals
   ''' are not exact.
   ''' </summary>
   Friend WithEvents TimerPasswordTimeout As System.Windows.Forms.Timer
   ''' <summary>
   ''' ContextMenu is the older WinForms menu type. Its entries are MenuItem objects, the same type
   ''' as CMenuItem1 and the MenuItem64 array declared further down.
   ''' </summary>
   Friend WithEvents ContextMenuSelectAddress As System.Windows.Forms.ContextMenu
   Friend WithEvents txtSelectedFile As System.Windows.Forms.TextBox
   Friend WithEvents LbLSelectedFile As System.Windows.Forms.Label
   Friend WithEvents LbLWrireVerifyStatus As System.Windows.Forms.Label
   Friend WithEvents BtnBrowse As System.Windows.Forms.Button
   Friend WithEvents LbLAdrMin As System.Windows.Forms.Label
   Friend WithEvents GrSorting As System.Windows.Forms.GroupBox
   ''' <summary>
   ''' OpenFileDialog.ShowDialog returns DialogResult.OK only when the user confirms a file. On
   ''' Cancel, FileName keeps whatever it held before, so a caller must check the result before
   ''' using it.
   ''' </summary>
   Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
   Friend WithEvents txtAddrMax As System.Windows.Forms.TextBox
   Friend WithEvents txtAddrMin As System.Windows.Forms.TextBox
   Friend WithEvents GrMiniMaxAddresses As System.Windows.Forms.GroupBox
   Friend WithEvents btnCancel As System.Windows.Forms.Button
   Friend WithEvents txtWork3 As System.Windows.Forms.TextBox
   Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
   ''' <summary>
   ''' The DigitalLED type comes from the imported JalveVex.Win.Widgets namespace, which is what the
   ''' third Imports line is for. DLED_CurWgt below is a second control of the same type.
   ''' </summary>
   Friend WithEvents DigitalLED1 As JalveVex.Win.Widgets.DigitalLED
   Friend WithEvents GrLibrary As System.Windows.Forms.GroupBox
   Friend WithEvents PicLeftToBoard As System.Windows.Forms.PictureBox
   Friend WithEvents PicRightToPC As System.Windows.Forms.PictureBox
   Friend WithEvents PicBoard As System.Windows.Forms.PictureBox
   Friend WithEvents LbLElectronBase As System.Windows.Forms.Label
   Friend WithEvents Button1 As System.Windows.Forms.Button
   Friend WithEvents LbLRemarks As System.Windows.Forms.Label
   Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
   Friend WithEvents LstBxParamFiles As System.Windows.Forms.ListBox
   Friend WithEvents LbLCounterD As System.Windows.Forms.Label
   Friend WithEvents LbLSerialNumberD As System.Windows.Forms.Label
   Friend WithEvents btnUploadParameters As System.Windows.Forms.Button
   Friend WithEvents BtnDownloadParameters As System.Windows.Forms.Button
   Friend WithEvents LbLHeard As System.Windows.Forms.Label
   ''' <summary>
   ''' SaveFileDialog follows the same rule as OpenFileDialog1: FileName is meaningful only after
   ''' ShowDialog returns DialogResult.OK.
   ''' </summary>
   Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
   Friend WithEvents GrBaudrate As System.Windows.Forms.GroupBox
   Friend WithEvents LbLRS485_address As System.Windows.Forms.Label
   Friend WithEvents btnSuspendResume As System.Windows.Forms.Button
   Friend WithEvents DLED_CurWgt As JalveVex.Win.Widgets.DigitalLED
   Friend WithEvents txtWork As System.Windows.Forms.TextBox
   Friend WithEvents LBLWork2 As System.Windows.Forms.Label
   Friend WithEvents LBLWork As System.Windows.Forms.Label
   Friend WithEvents CMenuItem1 As System.Windows.Forms.MenuItem
   Friend WithEvents Cbx_Unit As System.Windows.Forms.ComboBox
   ''' <summary>
   ''' In a CheckedListBox the checked state of an item is separate from its selection. CheckedItems
   ''' and SelectedItem can therefore name different ports at the same moment.
   ''' </summary>
   Friend WithEvents clstPorts As System.Windows.Forms.CheckedListBox
   Friend WithEvents lblErrMessage As System.Windows.Forms.Label
   Friend WithEvents GrPortName As System.Windows.Forms.GroupBox
   Friend WithEvents txtRS485address As System.Windows.Forms.TextBox
   Friend WithEvents ChkWithPC As System.Windows.Forms.CheckBox
   Friend WithEvents GrCommunication As System.Windows.Forms.GroupBox
   Friend WithEvents LbLWeight As System.Windows.Forms.Label
   Friend WithEvents LbLStability As System.Windows.Forms.Label
   Friend WithEvents LbLStabilityComments As System.Windows.Forms.Label
   ''' <summary>
   ''' A second Forms timer on the same UI thread. A long-running Tick handler on either timer
   ''' delays the other timer's ticks and any repainting of the form.
   ''' </summary>
   Friend WithEvents Timer1 As System.Windows.Forms.Timer
   Friend WithEvents LbLUnit As System.Windows.Forms.Label
   Friend WithEvents GrCurWeight As System.Windows.Forms.GroupBox
   Friend WithEvents Label1 As System.Windows.Forms.Label
   ''' <summary>
   ''' ProgressBar.Value must stay between Minimum and Maximum, or setting it throws
   ''' ArgumentOutOfRangeException. Values derived from ProgressBar_max or iProgressBAR_Save_Delay
   ''' have to respect that range.
   ''' </summary>
   Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
#End Region

   Dim Flag_Selected_File_by_Key_Enter As Boolean
   Dim FileFromBrowse As String
   Dim iFlag_End_Status As Integer
   ''' <summary>
   ''' Each caption ends in ": " so a value can be appended directly. For example, csFile_Name &amp;
   ''' "a.txt" yields "File name: a.txt".
   ''' </summary>
   Const csFile_Name As String = "File name: " ' FileName
   Const csBoard_Serial_Number As String = "Board Serial Number: " ' SerialNumber
   ''' <summary>
   ''' This constant has no As clause, so its type comes from its literal and it is a String.
   ''' </summary>
   Const csBoard_Version = "Board Version: " ' Version
   Dim gsShortFimeName As String

   Const csAreYouSureToAbortProcess As String = "Are you sure you want to abort the process?"
   Dim User_wants_to_Terminate_The_Process As Boolean
   Dim sApplDir As String
   Dim sLibraryDir As String
   Dim sALL_Param_DIR As String
   Const csALL_PARAM As String = "PARAM-LIBRARY"
   Dim sVersionName As String
   Const iMIN_PARAM As Integer = 0
   ''' <summary>
   ''' Arrays declared with empty parentheses are Nothing until assigned or ReDim'd. Indexing one
   ''' before that throws NullReferenceException, and the same holds for every unsized array field
   ''' in this class.
   ''' </summary>
   Dim sSaveBoard_ALL_param() As String
   Const csENDPARAM As String = "ENDPARAM"
   Dim Flag_Cancel As Boolean
   ''' <summary>
   ''' These three arrays are Public, so code outside the form can replace or resize them. The first
   ''' holds Long values, while the R and W variants hold text.
   ''' </summary>
   Public iCalib_SerialNumber() As Long
   Public iCalib_SerialNumberR() As String
   Public iCalib_SerialNumberW() As String
   ''' <summary>
   ''' The R constants for 1066 through 1070 and the W constants for the same five numbers form
   ''' read/write pairs. Each string is six characters: the prefix letter, four digits and vbCr.
   ''' </summary>
   Public Const cR1066_SerialNumber1_3 As String = "R1066" & vbCr      ' 0-1999
   Public Const cR1067_SerialNumber1_3 As String = "R1067" & vbCr      ' 0-1999
   Public Const cR1068_SerialNumber1_3 As String = "R1068" & vbCr      ' 0-1999
   Public Const cR1069_SerialNumber1_3 As String = "R1069" & vbCr      ' 0-1999
   Public Const cR1070_SerialNumber1_3 As String = "R1070" & vbCr      ' 0-1999
   Public Const cW1066_SerialNumber1_3 As String = "W1066" & vbCr
   Public Const cW1067_SerialNumber1_3 As String = "W1067" & vbCr
   Public Const cW1068_SerialNumber1_3 As String = "W1068" & vbCr
   Public Const cW1069_SerialNumber1_3 As String = "W1069" & vbCr
   Public Const cW1070_SerialNumber1_3 As String = "W1070" & vbCr

   Public Const c_i7_Gain As Integer = 25
   Const gcCommon_Card_version As String = "LCIC-WIM/V"
   ''' <summary>
   ''' csCont, csResume and csResume2 all hold "Resume", and csStop and csSuspend both hold
   ''' "Suspend". A text comparison against any one of them matches the others too.
   ''' </summary>
   Const csCont As String = "Resume"
   Const csStop As String = "Suspend"
   Dim iCard_version_EX As Integer
   ''' <summary>
   ''' Both file names carry no directory part. Opened as they stand, they resolve against the
   ''' process's current directory, which can differ from the application folder.
   ''' </summary>
   Const csGraph_Last_box_file_name As String = "CAW_Weight_Array_Last_BOX.txt"
   Const csGraph_Coming_data_file_name As String = "CAW_Weight_Array_Coming_DATA.txt"

   Dim iFlag_Bad_SerialNumberOR_version As Integer
   Const ciFlag_Bad_SerialNumberYes As Integer = 1
   Friend MenuItem64() As MenuItem
   Dim iLast_P_result2 As Integer
   ''' <summary>
   ''' The three result states are 0, 170 and 85. In hexadecimal 85 is 0x55 and 170 is 0xAA, and
   ''' each is the bitwise complement of the other within one byte (0x55 Xor 0xFF = 0xAA).
   ''' </summary>
   Const ciLast_P_res_NO_DATA As Integer = 0         ' disable the Parameter Button
   Const ciLast_P_res_BOX_170 As Integer = 170       ' if last P-result = 170: last BOX file does not EXIST
   Const ciLast_P_res_Coming_data_85 As Integer = 85 ' if last P-result = 85 (55 hex): Parameter Button is enabled
   Dim sUploadFile As String
   Dim iGraphNoiseSize As Integer
   Dim sGraphNoise As String
   ''' <summary>
   ''' The two status captions differ in their first words and in the order of what is allowed, so a
   ''' caption can be told apart by comparing the whole string.
   ''' </summary>
   Const csAppl_is_STARTED As String = "Application is STARTED (ready to get results, unable to change parameters)"
   Const csAppl_is_STOPPED As String = "Application is STOPPED (able to change parameters, not ready to get results)"
   Dim SplittedT() As String
   Dim iLastTimingIndex As Integer
   Dim sModule As String
   Dim iActivateNewAddress As Integer
   Dim iStartError_time As Integer
   Dim iStart_Pause_time As Integer
   Dim Flag_pause As Boolean
   Dim sCard_VersionfromMode As String
   Dim Flag_Manual_zero As Boolean
   Dim Timer_Loop_counter As Integer
   Dim Start_Timer_Loop_counter As Integer
   Dim LbLInfo_Left_L As Integer
   Dim LbLInfo_Left_R As Integer

   ''' <summary>
   ''' Single constant. An equality test against it matches only a value that is exactly -900 after
   ''' conversion to Single.
   ''' </summary>
   Const cfErrWeight As Single = -900
   Const csManualZeroEnabled As String = "Manual zero is enabled by Input1 on for 2 secods"
   ''' <summary>
   ''' Declared Boolean despite the i prefix, so it holds only True or False.
   ''' </summary>
   Dim iMode_flag As Boolean
   Dim sCommand_n_Result As String
   Dim iCommand_n_Result As Integer
   Dim Cmd_n_FName As String
   Dim iStartError As Integer
   Dim Flag_Stop_Operate_Log_File As Boolean
   Dim Stop_Operate_Log_File_Time As Integer
   ''' <summary>
   ''' A DateTime field starts at DateTime.MinValue. An elapsed time computed from it before its
   ''' first assignment is therefore enormous, not zero.
   ''' </summary>
   Dim LastWgtDateTime As DateTime
   Dim MainHistoryGraphFile As String
   ''' <summary>
   ''' The text is joined with both + and &amp;. With String operands both operators concatenate,
   ''' and the line break here is a line feed followed by a carriage return.
   ''' </summary>
   Const csStopOperateTooltip As String = "'Stop' is not enabled while logging." + vbLf & vbCr + "Click 'Stop Log' in order to re-enable the 'Stop' button."

   Dim fTotalWgt_result As Single
   ''' <summary>
   ''' Top plus height gives the bottom edge: 166 + 170 = 336.
   ''' </summary>
   Const GrGraph_Top_Check As Integer = 166
   Const GrGraph_Height_Check As Integer = 170

#Region " Set Points graph parameters "
   ''' <summary>
   ''' For this layout 88 + 248 = 336, the same bottom edge as the Check layout, but it starts 78
   ''' pixels higher.
   ''' </summary>
   Const GrGraph_Top_Catch As Integer = 88
   Const GrGraph_Height_Catch As Integer = 248
#End Region         ' Set Points graph parameters
   Const csCXX_WeigherModeStartsAutomatically As String = "Weigher-mode starts automatically upon card reset"
   Dim SaveCorrectionFactorToboard_Flag As Boolean
   ''' <summary>
   ''' As a comparison tolerance, a difference of 0.00005 counts as zero and 0.0002 does not. Single
   ''' keeps about seven significant digits, so the tolerance stops being meaningful once the
   ''' compared values grow past a few hundred.
   ''' </summary>
   Const fZERO As Single = 0.0001 ' to compare this number with other
   Dim bReadAfterSave_Flag() As Byte
   Dim iProgressBAR_Save_Delay As Integer
   Dim Flag_Board_must_to_do_Reset As Boolean
   Dim iTime_SavetoBoard() As Integer
   ''' <summary>
   ''' Public fields: other classes can read and write these directly, without any range check.
   ''' </summary>
   Public m_LCICPort As Integer
   Public iTotalNumber_of_RS485_Adresses As Integer
#Region " Serial Ports "
   Const csResume As String = "Resume"
#End Region   ' Serial Ports
   Public gsCurResolutionFormat As String
   ''' <summary>
   ''' Declared String despite the i prefix. Any arithmetic with it needs a conversion from text.
   ''' </summary>
   Dim giResolutionDecSize As String
   Dim gfCurResolution As Single
   Dim giResolIndex As Integer
   ''' <summary>
   ''' Value with its lower and upper bounds, the same triple pattern used for most parameters
   ''' below.
   ''' </summary>
   Dim fStableDeltaWeight As Single
   Dim fStableDeltaWeightMin As Single
   Dim fStableDeltaWeightMax As Single
   Dim f_AutoZero_TimeLimit_Min As Single
   ''' <summary>
   ''' VB identifiers are case-insensitive. The spelling "Autozero" here and "AutoZero" elsewhere
   ''' name distinct fields only because the rest of each name differs, not because of the case.
   ''' </summary>
   Dim f_Autozero_TimeLimit_Max As Single
   Public fMaximumLoad As Single

   Dim RS485address_Flag As Boolean
   Dim Flag_LstbxHistory_KeyDown As Boolean
   ''' <summary>
   ''' Stores a reference to a KeyEventArgs object, which keeps the key data from one event
   ''' available after that handler returns.
   ''' </summary>
   Dim eKeyLstHist As KeyEventArgs
   Friend AutoFileName As String
#Region " Log File "
   ''' <summary>
   ''' The value starts with a backslash, so it is meant to follow a directory path that has no
   ''' trailing separator. dir &amp; cLCIC_Readings yields dir\LCIC_Readings, while a dir ending in
   ''' "\" yields a doubled separator.
   ''' </summary>
   Public Const cLCIC_Readings As String = "\LCIC_Readings"
   Dim Flag_User_clicked_Stop_Operate As Boolean                 ' +
#End Region    ' Log File
   Dim LastPath As String
   ' AutoFileName as String for each file, new AutoFileName for each new file
   Dim sLOG_Dir As String

   ''' <summary>
   ''' Starts at DateTime.MinValue like LastWgtDateTime.
   ''' </summary>
   Dim DT_TrainEnd As DateTime
   Dim Flag_CreateLogFile_Name As Boolean
   Public Flag_UserClosesApplication As Boolean
   Public Flag_UserClosesApplLogUnsaved As Boolean

   Public Flag_CreateLogFile As Boolean
   '
   Dim sPL_MN As String

   ''' <summary>
   ''' csStopLog holds "Save Log", not "Stop Log". Code that inspects a button caption must match
   ''' against the value, not the constant's name.
   ''' </summary>
   Const csStartLog As String = "Start Log"
   Const csStopLog As String = "Save Log"
   ''' <summary>
   ''' Color is a structure, not a number, despite the trailing note. Unassigned, both fields hold
   ''' Color.Empty, which is not the same as any named color.
   ''' </summary>
   Dim btnStartLog_StartFaceColor As Color                       ' as Long
   Dim btnStartLog_StopFaceColor As Color                        ' as Long
   '
   Dim SaveToLog_Flag2 As Boolean

   ''' <summary>
   ''' A Single stores whole numbers exactly only up to 16,777,216 (2^24). Larger serial numbers
   ''' held in this array lose their lowest digits.
   ''' </summary>
   Dim LogArr_SerialNumber() As Single
   Dim LogArr_Wgt() As Single
   Dim LogArr_Timing_Err() As String
   ''' <summary>
   ''' A Char array, so each element holds one character rather than a string.
   ''' </summary>
   Dim LogRejectPreffix() As Char

   Dim sLogCur_Timing_Err As String
   Dim sLogCur_Err As String
   Dim LogCaW_Auto_Name_Message2 As String
   Dim LogStart_DateTime As DateTime
   Dim LogStop_DateTime As DateTime
   '
   Dim LogTotal_counter As Integer
   Dim Log_Pass_counter As Integer
   Dim LogUnder_counter As Integer
   Dim Log_Over_counter As Integer
   Dim Flag_Show_details_when_StartOp As Boolean
   Dim bStartOperate_Was_True As Boolean
   ''' <summary>
   ''' Both messages point the user to the Operate tab captions held in csStartOperate and
   ''' csStopOperate.
   ''' </summary>
   Const csClickStopOperate As String = "First you should click 'Stop' in Operate Tab"
   Const csClickStartOperate As String = "First you should click 'Start' in Operate Tab"
   '
   Dim iFL_St As Integer
   '
   Dim fStdDevResult As Single
   Dim fAverageResult As Single
   Dim OKCorrectionFactor_Flag2 As Boolean
   Dim fBoardCorrFactor As Single
   '
   Dim iStDevCounter() As Integer
   Dim fCurStDev() As Single
   ' 3 sets of total results of Average/StDev
   Dim fMaxAvYefim As Single
   Dim fAverJacob As Single
   Dim fMinAv As Single
   Dim fMaxKalman As Single
   Dim fAverKalman As Single
   '
   ' sum of 3 sets of total results of Average/StDev
   Dim fMaxAvYefimAver As Single
   Dim fAverJacobAver As Single
   Dim fMinAvAver As Single
   Dim fMaxKalmanAver As Single
   Dim fAverKalmanAver As Single
   '
   ' sum2 of 3 sets of total results of Average/StDev
   Dim fMaxAvYefimSum2 As Single
   Dim fAverJacobSum2 As Single
   Dim fMinAvSum2 As Single
   Dim fMaxKalmanSum2 As Single
   Dim fAverKalmanSum2 As Single
   '
   Dim iCounterStatmath As Integer
   Dim iCounterStatmath2 As Integer
   Dim iCounterStatmathF As Integer
   '
   Dim fMaxAvYefimArr() As Single
   Dim fAverJacobArr() As Single
   Dim fAverJacobArr2() As Single
   Dim fMinAvArr() As Single
   Dim fMaxKalmanArr() As Single
   Dim fAverKalmanArr() As Single
   '
   Dim iOverCounter As Integer
   Dim iUnderCounter As Integer
   Dim iOverCounter2 As Integer          ' + counter for Over statistic (3 sets)
   Dim iUnderCounter2 As Integer         ' + counter for Under statistic (3 sets)
   Dim iOverCounterF As Integer          ' + counter for Over statistic (Final 3 sets)
   Dim iUnderCounterF As Integer         ' + counter for Under statistic (Final 3 sets)
   '
#Region "Current Application Status"
   Dim SelectedTab_Text As String
   Dim iCurrApplStatus As Integer
   ''' <summary>
   ''' The status codes are grouped by hundreds: 101 and 102 sit under 100, and 401 and 402 under
   ''' 400. Integer division by 100 maps a sub-state to its group, for example 402 \ 100 = 4.
   ''' </summary>
   Const ciApplStatusOperate As Integer = 100

   Const ciApplStatusOperateStart As Integer = 101
   Const ciApplStatusOperateStop As Integer = 102

   Const ciApplStatusOperateParam As Integer = 200
   Const ciApplStatusGeneral As Integer = 300
   Const ciApplStatusAdvanced As Integer = 400

   Const ciApplStatusAdvanced_Start As Integer = 401
   Const ciApplStatusAdvanced_Stop As Integer = 402

   ''' <summary>
   ''' Refers to the Advanced tab, whose sub-states are 401 and 402.
   ''' </summary>
   Const csErrMessageClickAdvanced_Stop As String = "First click 'Stop Statistics' in Tab Advanced"

#End Region    ' Current Application Status
   Dim sTab As String
#Region " ShowDetails "
   Dim X_TabOperate As Integer
   Dim Y_TabOperate As Integer
   Dim XShowDetails_TabOperate As Integer
   Dim YShowDetails_TabOperate As Integer
#End Region         ' ShowDetails
   Dim ClearTotalSummery_Flag As Boolean
   ''' <summary>
   ''' Both filters are declared Single despite the i prefix, so they keep fractional values.
   ''' </summary>
   Dim iMaxDeltaWeightFilter As Single
   Dim iZeroWeightFilter As Single
   ''' <summary>
   ''' The color array and the bar count are separate fields, so the array's length and
   ''' NumberOfLevelBars do not have to agree.
   ''' </summary>
   Dim LevelBarColors() As Color
   Dim NumberOfLevelBars As Integer
   Dim ErrorClear_Flag As Boolean

   Dim iCHW_ErrorCode As Integer

   ''' <summary>
   ''' An unsized weight array with two index fields beside it. The indexes start at 0 whether or
   ''' not the array has been allocated.
   ''' </summary>
   Dim fHistoryWeight() As Single
   Dim iYoungest_index As Integer
   Dim iOldest_index As Integer
   Dim sCurrentTabName As String
   Dim iSP_Changed_StartTime As Integer
   ''' <summary>
   ''' 0 and 2 are the only named values for iSP_Changed_StartTime here. An unassigned Integer
   ''' equals ciSP_Not_Changed.
   ''' </summary>
   Const ciSP_Not_Changed As Integer = 0
   Const ciSPBackColor_Changed As Integer = 2

   ''' <summary>
   ''' Tab names as plain text. Under the default binary string comparison, "operate" does not equal
   ''' cTabNameOperate.
   ''' </summary>
   Const cTabNameOperate As String = "Operate"
   Const cTabNameGeneral As String = "General"
   Const cTabNameOperatorParameters As String = "Operator Parameters"
   Const cTabNameAdvanced As String = "Advanced"
   ''' <summary>
   ''' The text has an opening bracket and no closing one. Anything appended to it must supply the
   ''' index and the closing bracket.
   ''' </summary>
   Const csCurrentSetpoint As String = "Setpoint [SP"
   Const csStartOperate As String = "Start"
   Const csStopOperate As String = "Stop"

   Dim iMaxItemsLast As Integer
   Dim iMinItemsLast As Integer
   Dim iMaxItemsLastGraph As Integer
   ''' <summary>
   ''' An item count limit of 50, held apart from the iMaxItemsLastGraph field that can vary at run
   ''' time.
   ''' </summary>
   Const ci_MaxItemsLastGraph As Integer = 50 ' brd: 36 momentary readings in about 3.1 sec.
   Dim DLED_CurWgt_StartTime As Integer
   ''' <summary>
   ''' Input and output ON/OFF colors start as Color.Empty until assigned.
   ''' </summary>
   Dim OutputColorON As Color
   Dim OutputColorOFF As Color
   Dim InputColorON As Color
   Dim InputColorOFF As Color
   Dim LbLGeneralInfo_Text_EndOperate As String
   Dim LbLGeneralInfo_Text_EndAdvanced As String
   Dim LbLGeneralInfo_Text As String
   Dim iStartWgt_result_counter As Integer
   Dim miOuputResult As Integer
   Dim sOutputsPrev As String
   Dim sInputsPrev As String
   Dim sInput2Prev As String
   Dim sInput2Curr As String

   Dim Flag_Static_Mode As Boolean
   '
   Dim fSumPassT As Single
   Dim iCounterPassT2 As Integer
   Dim fSumFailT As Single
   Dim fSumUnderT As Single
   Dim iCounterUnderT As Integer
   Dim fSumTotalT As Single
   Dim iCounterTotalT As Integer
   '
   Dim fSumPassLast As Single
   Dim iCounterPassLast As Integer
   Dim fSumFailLast As Single
   Dim iCounterFailLast As Integer
   Dim fSumOverLast As Single
   Dim iCounterOverLast As Integer
   Dim fSumUnderLast As Single
   Dim iCounterUnderLast As Integer
   Dim fAverageTotalLast As Single
   Dim fSumTotalLast As Single
   Dim iCounterTotalLast As Integer
   Dim fAveragePassLast As Single
   Dim fAverageFailLast As Single
   ''' <summary>
   ''' The Pass, Fail, Over, Under and Total groups each pair a Single sum with an Integer counter.
   ''' An average taken from a pair whose counter is 0 is a division by zero, which for Single gives
   ''' NaN or Infinity rather than an exception.
   ''' </summary>
   Dim fAverageUnderLast As Single ' The average of the under Weight for the last SR weights
   Dim fAverageOverLast As Single  ' The average of the over Weight for the last SR weights
#Region " Variables for Graph "
   Dim fGraph_DeltaH As Single
   Dim fGraph_MinWgt As Single
   Dim fGraph_MinMax As Single
   Dim fGraph_Height As Single
#Region " Set Points graph parameters "
   ''' <summary>
   ''' iTop and iHeight are Integer pixel values, while the neighbouring graph fields are Single.
   ''' </summary>
   Dim iTop As Integer
   Dim iHeight As Integer
#End Region         ' Set Points graph parameters
#End Region    ' Variables for Graph
   Dim fDH As Single       ' fWgt difference in picture points
   Dim fHImax As Single    ' highest limit, dH units
   Dim fLOmin As Single    ' lowest limit, dH units
   Dim fWgt_int As Single  ' integer in Slider Units
   Dim fWgt_Frac As Single ' Fraction part
   Dim gfWgt_current As Single        ' Added Hourly 27/09/01
   Dim gfWgt_prev As Single           ' to compare with the current weight
   ' begin: external FIR and IIR sum
   Const ciExternFilterWgtSize As Integer = 200
   Dim fExtFTR_WGT() As Single           ' Added Hourly 27/09/01
   Dim iExtFTR_WGT_yungest_index As Integer        ' Added Hourly 27/09/01
   Dim iExtFTR_WGT_oldest_index As Integer         ' Added Hourly 27/09/01
   Dim fExtFTR_WGT_SUM As Single ' the mean FIR (or IIR)
   Dim fExtFTR_WGT_PrevSUM As Single
   Dim bExtFTR_WGT_BufferFULL_Flag As Boolean ' true if we have already enough weights ( >=SR) to calc the first SUM
   ' end: external FIR and IIR sum

   Dim iG As Integer
   ''' <summary>
   ''' Two unsized String arrays. Assigning one array to another copies the reference, so both names
   ''' would then share the same elements.
   ''' </summary>
   Dim Glob_sR() As String
   Dim Glob_sR4Graph() As String
   Dim Last_SummeryCounter As Integer
   Dim fSumStaticWeight As Single
   Dim fCurStaticWeight As Single
   Dim iCounterSumStaticWeight As Integer
   Dim RunStatistics_Test2_Flag As Boolean             ' to prevent limits changing by PC while RunStatistics
   ''' <summary>
   ''' This group keeps String or Boolean copies for many of the parameters above. A number held
   ''' here is compared as text, so "10" and "10.0" are unequal.
   ''' </summary>
   Dim UnReFilter1 As String
   Dim UnReFilter2 As String
   Dim UnReDecimator As String
   Dim UnReAutoZeroMax As String
   Dim UnReAutoZeroMin As String
   Dim UnReRS485address As String
   Dim UnReAutoZero_TimeLimit As String
   Dim UnReGetResultsimmediately As Boolean
   Dim UnReModeStartsByReset As Boolean
   Dim UnReChkRS485address As Boolean
   Dim UnReSetpoint1 As String
   Dim UnReSetpoint2 As String
   Dim UnReSetpoint3 As String
   Dim UnReSlowSpeedAmount As String
   Dim UnReDeltaTime_ms As String
   Dim UnReHiLimit As String
   Dim UnReLoLimit As String
   Dim UnReStartFromNumber As String
   Dim UnReTareHiLimit As String
   Dim UnReTareLoLimit As String
   Dim UnReBufferSize As String
   Dim UnReStabilizationTimeout As String
   Dim UnReFill_Timeout As String
   Dim UnReWeightInterval As String
   Dim UnReWim_Timeout As String
   Dim UnReWithPC As String
   Dim UnReAutoZeroAct As String
   Dim UnRe_OptFillingBy_1 As Boolean
   Dim UnRe_OptFillingBy_2 As Boolean
   Dim UnRe_Option1_1 As Boolean
   Dim UnRe_Option1_2 As Boolean
   Dim UnReSetPointIndex As String
   Dim UnReAutoCorrection As Boolean
   Dim UnReAutoTare As Boolean
   Dim UnReLazyFillingActive As Boolean

   ''' <summary>
   ''' Microsoft.VisualBasic.Collection indexes from 1 and treats keys without regard to case.
   ''' Item(0) throws, and adding a key that differs only in case fails as a duplicate.
   ''' </summary>
   Dim Coll As Microsoft.VisualBasic.Collection
   Dim Font_ChkmodeStartsByReSet As Font

   Dim SaveToBoardCounter As Integer
   Dim LbLFilter1_Text As String
   Dim LbLFilter2_Text As String
   Dim lblDecimator_Text As String
   '
   Dim LbLFilter2D_Text As String
   Dim lblDecimatorD_Text As String
   Dim MouseDown_True__Up_False_Flag As Boolean
   Dim Control_B As Boolean   ' to be able to handle the sequence: Control + B + Control
   Dim TimeoutCounter As Integer
   Dim Is_Default_Value As Boolean
   ''' <summary>
   ''' With every fifth reading shown, 100 readings produce 20 shown values.
   ''' </summary>
   Const Show_frequency As Integer = 5            ' show_frequency = Every_Nth_Reading

#Region " Processes "
   Dim fCard_version As Single                    ' of form BoardParameterModeProc_frm
#End Region         ' Processes
#Region "Properties needed for other classes"
   ''' <summary>
   ''' A general Control reference: it can point at any control on the form, or at Nothing.
   ''' </summary>
   Dim contr As Control
#End Region    ' Properties needed for other classes
   Dim fResponse As Single
   Dim Timer_counter As Integer
   '
   Dim Cursor_X As Integer
   Dim Cursor_Y As Integer
   Dim Cursor_Xb As Integer
   Dim Cursor_Yb As Integer
   Dim User_Clicked_on_Form_Flag As Boolean
#Region " Data Received Flags "
   Dim Data1_are_changed_Flag As Boolean
   Dim Data2_are_changed_Flag As Boolean
   Dim DataD_are_changed_Flag As Boolean
   Dim Data_are_changed_Flag As Boolean
#End Region         ' Data Received Flags
   Dim Stability_Flag As Boolean
   ''' <summary>
   ''' In VB.NET Long is 64-bit, so these A2D fields can hold any 32-bit converter value with room
   ''' to spare.
   ''' </summary>
   Dim Max_A2D As Long
   Dim Min_A2D As Long
   Dim iFilter1 As Integer

#Region " Actions to do if user clicks the Advanced-tab "
   ''' <summary>
   ''' Filter and decimator values, each with its own _Min and _Max, following the same triple
   ''' pattern as the other parameters.
   ''' </summary>
   Dim iFilter2 As Integer
   Dim iDecimator As Integer
   Dim iFilter1Min As Integer
   Dim iFilter2Min As Integer
   Dim iDecimatorMin As Integer
   Dim iFilter1Max As Integer
   Dim iFilter2Max As Integer
   Dim iDecimatorMax As Integer
   Dim ProgressBar_max As Integer
#End Region         ' Actions to do if user clicks the Advanced-tab
   ''' <summary>
   ''' The decimator default of 100 lies inside the range 1 to 1000. Filters have a minimum of 2 and
   ''' a default of 100, but no maximum constant.
   ''' </summary>
   Const ciDecimatorMin As Integer = 1
   Const ciDecimatorMax As Integer = 1000
   Const ciDecimator_default As Integer = 100
   Const ciFilter_Min As Integer = 2
   Const ciFilter_default As Integer = 100

#Region " Radio Buttons "
#Region " Radio Buttons Indexes for BOARD and for PC "

   ' Radio Buttons Indexes for BOARD
   Const Start_by_PC_only As Integer = 0
   ''' <summary>
   ''' The board indexes are 0, 1, 3 and 4, and 2 is not bound to any name. A value of 2 therefore
   ''' matches none of these constants.
   ''' </summary>
   Const StartEnd_by_Input1_on_off As Integer = 1
   Const Start_by_Input1_on__End_By_input2_on As Integer = 3
   Const SendResultImmediatelly As Integer = 4

   ''' <summary>
   ''' The _Card fields and the _PC fields below hold the same four options twice, so the board's
   ''' setting and the PC's setting can be compared.
   ''' </summary>
   Dim iStart_by_PC_only_Card As Integer
   Dim iStartEnd_by_Input1_on_off_Card As Integer
   Dim iStartByInp1on_EndByInp2onCard As Integer
   Dim iSendResultImmediatelly_Card As Integer

   ' Radio Buttons Indexes for PC
   Dim iStart_by_PC_only_PC As Integer
   Dim iStartEnd_by_Input1_on_off_PC As Integer
   Dim iStartByInp1on_EndByInp2on_PC As Integer
   Dim iSendResultImmediatelly_PC As Integer

#End Region         ' Radio Buttons Indexes for BOARD and for PC

#End Region         ' Radio Buttons
   ''' <summary>
   ''' Byte holds 0 to 255, which covers all four index constants above. Assigning a larger or
   ''' negative Integer to these fields throws OverflowException.
   ''' </summary>
   Dim PrevRadioButtonIndex As Byte
   Dim CurrRadioButtonIndex As Byte

   Dim Cur_A2D As Long
   Dim sCard_version As String
   Dim Activated_form_Flag As Boolean

   Dim Detected_Driver As String
   Dim m_IsLCICFound As Boolean

   ''' <summary>
   ''' Public counters of ports, readable and writable from other classes.
   ''' </summary>
   Public cMaxNumberOfPorts As Integer
   '
   Public RealMaxNumberOfPorts As Integer
   Dim NumDevs As Integer
   Public Serial_Number() As String

#Region " Serial Port Communication "
   Dim PortType As String
   Dim CommunicationStatus As Boolean
   Dim NotNumberCounter As Integer

   ''' <summary>
   ''' Any separator between the two parts must come from the value placed between them. Left &amp;
   ''' " 19200" &amp; Right yields "…Baud Rate to 19200" on one line, then "(this will cause a card
   ''' reset)?" on the next, because Right starts with vbCr.
   ''' </summary>
   Const cNewBaudRate_WarningLeft As String = "Are you sure you want to change the Baud Rate to"
   Const cNewBaudRate_WarningRight As String = vbCr & "(this will cause a card reset)?"
   Dim New_baudRate_Flag As Boolean
   Dim iNewBaudRate As Integer

   ' Honey_Pot
#Region " RS485 address for board WIM "

   ' CC111  Introduce W1000....W1999 for safe save
   Const cA_RS485_address As Integer = 301
   Const cW_RS485_address As String = "W301" & vbCr
   Const cD_RS485_address As String = "0"
   Dim i_RS485_address As Integer
   Dim i_RS485_address_Min As Integer
   Dim i_RS485_address_Max As Integer
#End Region    ' RS485 address for board Weigher
   ' Honey_Pot
   Dim Filling_By As Integer
   ''' <summary>
   ''' Two named filling modes, 1 and 2. An unassigned Filling_By is 0, which matches neither.
   ''' </summary>
   Const Filling_By_Weight As Integer = 1
   Const Filling_By_Time As Integer = 2

   Dim Setpoint_toolTip_Flag As Boolean
#End Region    ' Serial Port Communication

#Region " i_FiLL_by "
   ' Filling_By equal one of two: Weight/Time
   Dim i_FiLL_by As Integer
   Public i_FiLL_by_Start As Integer
#End Region         ' i_FiLL_by

#Region " i_Option1 "
   Dim i_Option1 As Integer
   Dim i_Option1_Start As Integer
#End Region         ' i_Option1

#Region " f_BufferSize, Variables needed for it "
   ''' <summary>
   ''' Public bounds-checked parameter: only the value is Public, while its _Min and _Max stay
   ''' private. It is a separate field from fBufferSize further down, because the underscore makes
   ''' the names differ.
   ''' </summary>
   Public f_BufferSize As Single
   Dim f_BufferSize_Min As Single
   Dim f_BufferSize_Max As Single
#End Region         ' f_BufferSize, Variables needed for it

#Region " f_Setpoint1, Variables needed for it "
   Public f_Setpoint1 As Single
   Dim f_Setpoint1_Min As Single
   Dim f_Setpoint1_Max As Single
#End Region         ' f_Setpoint1, Variables needed for it

#Region " f_Setpoint2, Variables needed for it "
   Public f_Setpoint2 As Single
   Dim f_Setpoint2_Min As Single
   Dim f_Setpoint2_Max As Single
#End Region         ' f_Setpoint2, Variables needed for it

#Region " f_Setpoint3, Variables needed for it "
   Public f_Setpoint3 As Single
   Dim f_Setpoint3_Min As Single
   Dim f_Setpoint3_Max As Single
#End Region         ' f_Setpoint3, Variables needed for it

#Region " i_Setpoint_Index Variables needed for it "
   ''' <summary>
   ''' Declared Single despite the i prefix, so an index here can hold a fraction. Its bounds are
   ''' Single as well.
   ''' </summary>
   Public i_Setpoint_Index As Single
   Dim i_Setpoint_Index_Min As Single
   Dim i_Setpoint_Index_Max As Single
#End Region         ' i_Setpoint_Index Variables needed for it

#Region " f_SlowSpeedAmount, Variables needed for it "
   Public f_SlowSpeedAmount As Single
   Dim f_SlowSpeedAmount_Min As Single
   Dim f_SlowSpeedAmount_Max As Single
#End Region         ' f_SlowSpeedAmount, Variables needed for it

#Region " f_StartFromNumber, Variables needed for it "
   Public f_StartFromNumber As Single
   Dim f_StartFromNumber_Min As Single
   Dim f_StartFromNumber_Max As Single
#End Region         ' f_StartFromNumber, Variables needed for it

#Region " f_TareHiLimit, Variables needed for it "
   Public f_TareHiLimit As Single
   Dim f_TareHiLimit_Min As Single
   Dim f_TareHiLimit_Max As Single
#End Region         ' f_TareHiLimit, Variables needed for it

#Region " f_TareLoLimit, Variables needed for it "
   Public f_TareLoLimit As Single
   Dim f_TareLoLimit_Min As Single
   Dim f_TareLoLimit_Max As Single
#End Region         ' f_TareLoLimit, Variables needed for it

#Region " f_DeltaTime, Variables needed for it "
   Public f_DeltaTime As Single
   ''' <summary>
   ''' The bounds paired with f_DeltaTime are named f_TareTime_Min and _Max, not after f_DeltaTime
   ''' itself.
   ''' </summary>
   Dim f_TareTime_Min As Single
   Dim f_TareTime_Max As Single
#End Region         ' f_DeltaTime, Variables needed for it

#Region " f_StabilizationTimeout, Variables needed for it "
   Public f_StabilizationTimeout As Single
   ''' <summary>
   ''' Likewise, f_StabilizationTimeout is bounded by the f_TareTimeout pair.
   ''' </summary>
   Dim f_TareTimeout_Min As Single
   Dim f_TareTimeout_Max As Single
#End Region         ' f_StabilizationTimeout, Variables needed for it

#Region " f_Limit_in_procent, Variables needed for it "
   Public f_Limit_in_procent As Single
   Dim f_Limit_in_procent_Min As Single
   Dim f_Limit_in_procent_Max As Single
#End Region         ' f_Limit_in_procent, Variables needed for it

#Region " f_WeightInterval, Variables needed for it "
   Public f_WeightInterval As Single
   Dim f_WeightInterval_Min As Single
   Dim f_WeightInterval_Max As Single
#End Region         ' f_WeightInterval, Variables needed for it

#Region " Variables needed for it "
   ''' <summary>
   ''' f_Fill_Timeout is kept alongside a separate f_Fill_Timeout_sec value, and only the first is
   ''' Public.
   ''' </summary>
   Public f_Fill_Timeout As Single
   Dim f_Fill_Timeout_sec As Single
   Dim f_Fill_Timeout_Min As Single
   Dim f_Fill_Timeout_Max As Single
#End Region         ' f_Fill_Timeout, Variables needed for it

#Region " i_AutoTareAct_Fill, Variables needed for it "
   Public i_AutoTareAct_Fill As Integer
   '
   Dim txt_AutoTareAct_Fill As Integer
#End Region         ' i_AutoTareAct_Fill, Variables needed for it

#Region " i_LazyAct_Fill, Variables needed for it "
   Public i_LazyAct_Fill As Integer
   '
   Dim txt_LazyTareAct_Fill As Integer
#End Region         ' i_LazyAct_Fill, Variables needed for it
#Region " i_AutoCorrection, Variables needed for it "
   Public i_AutoCorrection As Integer
   '
   Dim txt_AutoCorrection As Integer
#End Region         ' i_AutoCorrection, Variables needed for it

   Dim Library_File_name As String
   Dim Flag_Stop_Delay_with_flash As Boolean

#Region "f_Threshold, Variables needed for it "
   Dim f_Threshold As Single
   Dim f_Threshold_Min As Single
   Dim f_Threshold_Max As Single
#End Region         ' f_Threshold, Variables needed for it

#Region "f_ScaleWidth, Variables needed for it "
   Dim f_ScaleWidth As Single
   Dim f_ScaleWidth_Min As Single
   Dim f_ScaleWidth_Max As Single
#End Region         ' f_ScaleWidth, Variables needed for it

#Region "i_Wim_Timeout, Variables needed for it "
   ''' <summary>
   ''' A timeout stored as Integer, so its bounds cannot hold fractions. The neighbouring speed and
   ''' coefficient values are Single instead.
   ''' </summary>
   Dim i_Wim_Timeout As Integer
   Dim i_Wim_Timeout_Min As Integer
   Dim i_Wim_Timeout_Max As Integer
#End Region         ' i_Wim_Timeout, Variables needed for it

#Region "f_WIM_KOEF, Variables needed for it "
   Dim f_WIM_KOEF As Single
   Dim f_WIM_KOEF_Min As Single
   Dim f_WIM_KOEF_Max As Single
#End Region         ' f_WIM_KOEF, Variables needed for it

#Region "i_SpeedFilter, Variables needed for it "
   Dim i_SpeedFilter As Integer
   Dim i_SpeedFilter_Min As Integer
   Dim i_SpeedFilter_Max As Integer
#End Region         ' i_SpeedFilter, Variables needed for it

#Region "i_ZeroFilter, Variables needed for it "
   Dim i_ZeroFilter As Integer
   Dim i_ZeroFilter_Min As Integer
   Dim i_ZeroFilter_Max As Integer
#End Region         ' i_ZeroFilter, Variables needed for it

#Region "f_MaxSpeed, Variables needed for it "
   Dim f_MaxSpeed As Single
   Dim f_MaxSpeed_Min As Single
   Dim f_MaxSpeed_Max As Single
#End Region         ' f_MaxSpeed, Variables needed for it

#Region " i_WIM_WITH_PC_D "
   Dim i_WIM_WITH_PC_D As Integer
#End Region         ' i_WIM_WITH_PC_D
#Region " i_WIM_PARAM40_D "
   Dim i_WIM_PARAM40_D As Integer
#End Region         ' i_WIM_PARAM40_D
#Region " i_AutoTareAct "

   ' CC111  Introduce W1000....W1999 for safe save
   Dim i_AutoTareAct As Integer
   Dim txt_AutoTareAct As Integer
#End Region         ' i_AutoTareAct

#Region " WIM Auto Zero "
   ''' <summary>
   ''' Auto zero uses one read command (1047) and four write commands (1047 to 1050). Only 1048 to
   ''' 1050 have numeric address constants.
   ''' </summary>
   Public Const cR_WIM_AUTOZERO_WGT_ACT_N As String = "R1047" & vbCr
   Public Const cD_WIM_AUTOZERO_WGT_ACT_N As String = "1"

   ''' <summary>
   ''' No As clause, so the literal 1048 gives this constant the type Integer. The same applies to
   ''' 1049 and 1050.
   ''' </summary>
   Public Const cA_WIM_AUTOZERO_WGT_LO_N = 1048                               ' Honey_Pot
   ''' <summary>
   ''' The lower default of -10 and the upper default of 15 are both marked as percent of capacity,
   ''' giving a window 25 percentage points wide.
   ''' </summary>
   Public Const cD_WIM_AUTOZERO_WGT_LO_N As String = "-10"         ' Indicate % of the capacity

   Public Const cA_WIM_AUTOZERO_WGT_UP_N = 1049                               ' Honey_Pot
   Public Const cD_WIM_AUTOZERO_WGT_UP_N As String = "15"          ' Indicate % of the capacity

   Public Const cA_WIM_AUTOZERO_TIME_SEC_N = 1050                             ' Honey_Pot
   Public Const cD_WIM_AUTOZERO_TIME_N As String = "4"

   Public Const cW_WIM_AUTOZERO_WGT_ACT_N As String = "W1047" & vbCr           ' Honey_Pot
   Public Const cW_WIM_AUTOZERO_WGT_LO_N As String = "W1048" & vbCr           ' Honey_Pot
   Public Const cW_WIM_AUTOZERO_WGT_UP_N As String = "W1049" & vbCr           ' Honey_Pot
   Public Const cW_WIM_AUTOZERO_TIME_SEC_N As String = "W1050" & vbCr         ' Honey_Pot

   ''' <summary>
   ''' Integer time limit with bounds. A second, Single pair named f_AutoZero_TimeLimit_Min and
   ''' f_Autozero_TimeLimit_Max is declared earlier.
   ''' </summary>
   Dim i_AutoZero_TimeLimit As Integer
   Dim i_AutoZero_TimeLimit_Min As Integer
   Dim i_Autozero_TimeLimit_Max As Integer
   '
   Dim i_AutoZeroAct As Integer
   Dim txt_AutoZeroAct As Integer
   '
   Dim f_AutoZeroMin As Single
   Dim f_AutoZeroMin_Min As Single
   Dim f_AutoZeroMin_Max As Single
   '
   Dim f_AutoZeroMax As Single
   Dim f_AutoZeroMax_Min As Single
   Dim f_AutoZeroMax_Max As Single

#End Region         ' WIM Auto Zero
#Region " CoW Activation variables " ' Set up tab Html/Cow
   ''' <summary>
   ''' Read and write commands for 1071 to 1073, with no cA address constants. The In default of 350
   ''' sits 100 above the Out default of 250.
   ''' </summary>
   Const cR_CowThreshold_In As String = "R1071" & vbCr
   Const cW_CowThreshold_In As String = "W1071" & vbCr ' Honey_Pot
   Const cD_CowThreshold_In As String = "350"
   Const cR_CowThreshold_Out As String = "R1072" & vbCr           ' PC from Weigher
   Const cW_CowThreshold_Out As String = "W1072" & vbCr           ' Honey_Pot
   Const cD_CowThreshold_Out As String = "250"                   ' Default value for the Weigher
   Const cR_CowSamplingRate As String = "R1073" & vbCr            ' PC from Weigher
   Const cW_CowSamplingRate As String = "W1073" & vbCr            ' Honey_Pot
   Const cD_CowSamplingRate As String = "50"
#End Region         ' CoW Activation variables
#Region " f_CowThreshold_In, Variables needed for it "

   Dim f_CowThreshold_In As Single
   Dim f_CowThreshold_In_Min As Single
   Dim f_CowThreshold_In_Max As Single
#End Region         ' f_CowThreshold_In, Variables needed for it
#Region " f_CowThreshold_Out, Variables needed for it "

   Dim f_CowThreshold_Out As Single
   Dim f_CowThreshold_Out_Min As Single
   Dim f_CowThreshold_Out_Max As Single
#End Region         ' f_CowThreshold_Out, Variables needed for it
#Region " f_CowSamplingRate, Variables needed for it "

   Dim f_CowSamplingRate As Single
   Dim f_CowSamplingRate_Min As Single
   Dim f_CowSamplingRate_Max As Single
#End Region         ' f_CowSamplingRate, Variables needed for it
#Region " f_CowModeStartsByReset Variables needed for it "

   ''' <summary>
   ''' Declared Single with Single bounds, even though it is paired with the mode-starts-by-reset
   ''' option.
   ''' </summary>
   Dim f_CowModeStartsByReset As Single
   Dim f_CowModeStartsByReset_Min As Single
   Dim f_CowModeStartsByReset_Max As Single
#End Region         ' f_CowModeStartsByReset Variables needed for it

   ''' <summary>
   ''' Integer pairs: one txt_ and one i_ field per option, and each starts at 0.
   ''' </summary>
   Dim txt_With_PC As Integer
   Dim i_With_PC As Integer

   ' CC111  Introduce W1000....W1999 for safe save
   Dim txt_Acttivate_Auto_Tare As Integer
   Dim i_Acttivate_Auto_Tare As Integer
   ' CC111  Introduce W1000....W1999 for safe save
   Dim txt_CowStartByReSet As Integer
   Dim i_CowStartByReSet As Integer
   Dim txt_RS485_address As Integer
   Dim i_RS485_address1 As Integer
   Dim txt_RS485_address1 As Integer
   Dim Frequency_Start As Integer
   ''' <summary>
   ''' Public interval in milliseconds, kept next to the Integer Frequency_Start field.
   ''' </summary>
   Public Frequency_A_O_ms As Integer
   Dim NewResolution_Index As Integer
   ''' <summary>
   ''' A read command with no matching write constant in this class.
   ''' </summary>
   Const cR_With_Optic_Sensor As String = "R1111" & vbCr
   Dim Wgt_is_Hi_counter As Integer
   Dim Wgt_is_Normal_counter As Integer
   Dim Wgt_is_Lower_counter As Integer

   Dim Wgt_Lo_Limit As Single
   Dim Wgt_Hi_Limit As Single

   Const cStart_CW As String = "Start CW"
   Const cEnd_CW As String = "End CW"
   ''' <summary>
   ''' 5000 ticks of 20 ms come to 100,000 ms, so an operation waiting on this limit is abandoned
   ''' after 100 seconds.
   ''' </summary>
   Const ciReadAfterSave_Max As Integer = 5000 ' if 5000 ticks of 20 ms, then Time is out and operation hang is canceled
   Dim cDefaultValueBackColor As Color
   Dim G_Flag As Boolean
   Dim P_Flag2 As Integer
   ''' <summary>
   ''' P_Flag states are 0, 1 and 2, so P_Flag2 holds one of three modes and starts at P_Flag_No.
   ''' The only named N_Flag value is 12, so an unassigned N_Flag (0) does not match it.
   ''' </summary>
   Const P_Flag_No As Integer = 0
   Const P_Flag_P_Key As Integer = 1
   Const P_Flag_P_W As Integer = 2
   Dim Flag_Last_Box_File_Does_Not_exist As Boolean
   Dim N_Flag As Integer
   Const N_Flag_N_W As Integer = 12
   Dim Board_isBuzy_by_another_Application As Boolean
   Dim PrevLbLNext_Text As String
   Const csResume2 As String = "Resume"
   Const csSuspend As String = "Suspend"
   Const csBoard_isBuzy_by_another_Application As String = "Probably the board is busy by another application."
   Const csClick_Stop_to_run_other_appl As String = "Click 'Suspend' to run another application using the LCIC-WIM board."
   ''' <summary>
   ''' This message spans two lines because of the vbCr in the middle.
   ''' </summary>
   Const csClick_Cont_to_reconnect_this_appl As String = "Click 'Resume' to reconnect this application to the board." & vbCr & "Be sure that the board is not busy by another application!"
   Dim sOld_Value_flag As Boolean
   Dim Port_Stop_Flag As Boolean
   Dim Port_Cont_Flag As Boolean
   Dim LbLWork2_is_Visible_Start_time As Integer
   Dim LbLWork2_is_Visible_Start_time1 As Integer
   Dim LbLWork2_is_Visible_Start_time2 As Integer

   Public txtError As Object
   ''' <summary>
   ''' Two comparison modes for a numeric check: 0 for strictly less, 1 for less or equal.
   ''' </summary>
   Const cLess As Integer = 0                                    ' ApproveAdvancedParametersNumerical
   Const cLess_and_EQ As Integer = 1                             '
   Dim DefaultParamFlag As Boolean
   Dim GrWim_Parameters_Flag As Boolean
   Dim oldtxtWeigh As String
   ''' <summary>
   ''' Not declared WithEvents, so no Handles clause can bind to these tooltips. Each stays Nothing
   ''' until it is created.
   ''' </summary>
   Dim toolTip1 As System.Windows.Forms.ToolTip
   Dim toolTip_Big As System.Windows.Forms.ToolTip
   Dim A2D_WGT_Flag As Boolean
   Dim WGT_Flag As Boolean
   Dim Activated_form_End_Flag As Boolean
   Dim Overflow_Flag As Boolean
   Dim Overflow_Zero_Flag As Boolean
   Dim Overflow_Sample_Weight_Flag As Boolean
   Const csOverflow As String = "Overflow"
   Const csUnderflow As String = "Underflow"

   Dim FLAG_Save2Board_New_Corr_Factor As Boolean
   Dim Flag_ClickStopStatistic As Boolean
   Dim dPBval As Single
   Dim Save_all_parameters_Flag As Boolean
   Dim Save_all_parameters_Flag2 As Boolean

   ''' <summary>
   ''' Address 801 with default "1". The _BRD and _PC fields hold the board's and the PC's value of
   ''' the same setting.
   ''' </summary>
   Const cA_GetResultsImmediatelly_N As Integer = 801
   Const cW_GetResultsImmediatelly_N As String = "W801" & vbCr
   Const cD_GetResultsImmediatelly_N As String = "1"
   Dim iGetResultsImmediatelly_BRD As Integer
   Dim iGetResultsImmediatelly_PC As Integer
   Dim iGetResultsImmediatelly As Integer

   Const cA4_MaximumLoad As Integer = 4
   Const cW4_MaximumLoad As String = "W4" & vbCr
   ''' <summary>
   ''' Unlike the other default texts, this one ends with vbCr. Val still reads it as 150000, but a
   ''' plain text comparison with "150000" fails.
   ''' </summary>
   Const cD4_MaximumLoad As String = "150000" & vbCr
   Dim fMaximumLoad_Max As Single
   Dim fMaximumLoad_min As Single

#Region "iSensorMaxTime, "
   ''' <summary>
   ''' Address 822 is one above the minimum-time address 821, and both defaults are 10000 ms. These
   ''' are Integer fields, so times are whole milliseconds.
   ''' </summary>
   Const cASensorMaxTime As Integer = 822
   Const cWSensorMaxTime As String = "W822" & vbCr
   Const cDSensorMaxTime As String = "10000" ' (in milliseconds)
   Dim iSensorMaxTime As Integer
   Dim iSensorMaxTime_Max As Integer
   Dim iSensorMaxTime_min As Integer
#End Region         ' iSensorMaxTime,

#Region " iSensorMinTime, "

   Const cASensorMinTime As Integer = 821
   Const cWSensorMinTime As String = "W821" & vbCr
   Const cDSensorMinTime As String = "10000" ' (in milliseconds)
   Dim iSensorMinTime As Integer
   Dim iSensorMinTime_Max As Integer
   Dim iSensorMinTime_min As Integer
#End Region         ' iSensorMinTime,

#Region " fMinTimeOnScale, "

   ''' <summary>
   ''' The minimum time on scale (806, default 100) sits at the address just below the maximum (807,
   ''' default 200), and its default is the lower of the two.
   ''' </summary>
   Const cAMinTimeOnScale As Integer = 806
   Const cWMinTimeOnScale As String = "W806" & vbCr
   Const cDMinTimeOnScale As String = "100"
   Dim fMinTimeOnScale As Single
   Dim fMinTimeOnScale_Max As Single
   Dim fMinTimeOnScale_min As Single
#End Region         ' fMinTimeOnScale,

#Region " fMaxTimeOnScale, "

   Const cAMaxTimeOnScale As Integer = 807
   Const cWMaxTimeOnScale As String = "W807" & vbCr
   Const cDMaxTimeOnScale As String = "200"
   Dim fMaxTimeOnScale As Single
   Dim fMaxTimeOnScale_Max As Single
   Dim fMaxTimeOnScale_min As Single

#End Region         ' fMaxTimeOnScale,

#Region " fNoiseCycle, "

   Const cANoiseCycle As Integer = 809
   Const cWNoiseCycle As String = "W809" & vbCr
   Const cDNoiseCycle As String = "0"
   Dim fNoiseCycle As Single
   Dim fNoiseCycle_Max As Single
   Dim fNoiseCycle_min As Single
#End Region         ' fNoiseCycle,

#Region " fMaxWeight, "

   ''' <summary>
   ''' Address 812 with default 1000. Its counterpart fMinWeight is at 811 with default 100.
   ''' </summary>
   Const cAMaxWeight As Integer = 812
   Const cWMaxWeight As String = "W812" & vbCr
   Const cDMaxWeight As String = "1000"
   Dim fMaxWeight As Single
   Dim fMaxWeight_Max As Single
   Dim fMaxWeight_min As Single
#End Region         ' fMaxWeight,

#Region " fn_SensorTimeout, Variables needed for it "
   Const cASensorTimeout As Integer = 824
   Const cWSensorTimeout As String = "W824" & vbCr
   Const cDSensorTimeout As String = "10000" ' (in milliseconds)
   Dim fSensorTimeout As Single ' fn_SensorTimeout
   Dim fSensorTimeout_Max As Single
   Dim fSensorTimeout_min As Single
#End Region         ' fn_SensorTimeout, Variables needed for it

#Region "fCorrectionFactor, Variables needed for it "
   Const cACorrectionFactor As Integer = 808
   Const cWCorrectionFactor As String = "W808" & vbCr
   ''' <summary>
   ''' Val reads "1.000" as 1 in any culture. Single.Parse under a culture that uses "." as a group
   ''' separator reads it as 1000.
   ''' </summary>
   Const cDCorrectionFactor As String = "1.000"
   Dim fCorrectionFactor As Single
   Dim fCorrectionFactor_Max As Single
   Dim fCorrectionFactor_min As Single
#End Region         ' fCorrectionFactor, Variables needed for it

#Region " fBufferSize, Variables needed for it "
   Const cABufferSize As Integer = 823
   Const cWBufferSize As String = "W823" & vbCr
   Const cDBufferSize As String = "10"
   Dim fBufferSize As Single
   Dim fBufferSize_Max As Single
   Dim fBufferSize_min As Single
#End Region         ' fBufferSize, Variables needed for it

#Region " fGraphNoiseSize, Variables needed for it "
   '
   '
   Const cAGraphNoiseSize As Integer = 845
   ''' <summary>
   ''' Address 845 with default 2000, stored as Single. It is separate from the Integer
   ''' iGraphNoiseSize and the String sGraphNoise declared earlier.
   ''' </summary>
   Const cWGraphNoiseSize As String = "W845" & vbCr
   Const cDGraphNoiseSize As String = "2000"
   Dim fGraphNoiseSize As Single
   Dim fGraphNoiseSize_Max As Single
   Dim fGraphNoiseSize_min As Single
#End Region         ' fGraphNoiseSize, Variables needed for it

#Region " fVolumeItems, Variables needed for it "
   Const cAVolumeItems As Integer = 825
   Const cWVolumeItems As String = "W825" & vbCr
   Const cDVolumeItems As String = "10"
   Dim fVolumeItems As Single
   Dim fVolumeItems_Max As Single
   Dim fVolumeItems_min As Single
#End Region         ' fVolumeItems, Variables needed for it

#Region " fSensorEndDelay, Variables needed for it "
   Const cASensorEndDelay As Integer = 829
   Const cWSensorEndDelay As String = "W829" & vbCr
   Const cDSensorEndDelay As String = "500"
   Dim fSensorEndDelay As Single
   Dim fSensorEndDelay_Max As Single
   Dim fSensorEndDelay_min As Single
#End Region         ' fSensorEndDelay, Variables needed for it

#Region " iShow_Reliability_Estimate, Variables needed for it "
   ''' <summary>
   ''' A Show flag stored as Integer, with default 0 and its own bounds.
   ''' </summary>
   Const cAShow_Reliability_Estimate As Integer = 831
   Const cWShow_Reliability_Estimate As String = "W831" & vbCr
   Const cDShow_Reliability_Estimate As String = "0"
   Dim iShow_Reliability_Estimate As Integer
   Dim iShow_Reliability_Estimate_Max As Integer
   Dim iShow_Reliability_Estimate_Min As Integer

   Dim iShow_ReJecting As Integer
#End Region         ' iShow_Reliability_Estimate, Variables needed for it

#Region " fImpact_In, Variables needed for it "
   Const cAImpact_In As Integer = 802
   Const cWImpact_In As String = "W802" & vbCr
   Const cDImpact_In As String = "80"
   Dim fImpact_In As Single
   Dim fImpact_In_Max As Single
   Dim fImpact_In_min As Single
#End Region         ' fImpact_In, Variables needed for it
#Region " fMULTI_RAZFactor, Variables needed for it "
   ''' <summary>
   ''' Address 314 is far from the 8xx block. Despite the f prefix the value and its bounds are
   ''' Integer, and the file name beside it has no directory part.
   ''' </summary>
   Const cAMULTI_RAZFactor As Integer = 314
   Const cWMULTI_RAZFactor As String = "W314" & vbCr
   Const cDMULTI_RAZFactor As String = "1"
   Dim fMULTI_RAZFactor As Integer
   Dim fMULTI_RAZFactor_Max As Integer
   Dim fMULTI_RAZFactor_min As Integer
   Const csMulti_RAZF_txt2 As String = "Multi_RAZF.txt"
#End Region         ' fMULTI_RAZFactor, Variables needed for it

#Region " fExtra_Time, Variables needed for it "
   Const cAExtra_Time As Integer = 832
   Const cWExtra_Time As String = "W832" & vbCr
   Const cDExtra_Time As String = "25"
   Dim fExtra_Time As Single
   Dim fExtra_Time_Max As Single
   Dim fExtra_Time_min As Single
#End Region         ' fExtra_Time, Variables needed for it

#Region " fTBS, Variables needed for it "
   ''' <summary>
   ''' The TBS default of 300 is above the MinTBS default of 80 at the next address, 834.
   ''' </summary>
   Const cATBS As Integer = 833
   Const cWTBS As String = "W833" & vbCr
   Const cDTBS As String = "300"
   Dim fTBS As Single
   Dim fTBS_Max As Single
   Dim fTBS_min As Single
#End Region         ' fTBS, Variables needed for it

#Region " fMinTBS, Variables needed for it "
   Const cAMinTBS As Integer = 834
   Const cWMinTBS As String = "W834" & vbCr
   Const cDMinTBS As String = "80"
   Dim fMinTBS As Single
   Dim fMinTBS_Max As Single
   Dim fMinTBS_min As Single
#End Region         ' fMinTBS, Variables needed for it

#Region " fIgnoreOUT_time_ms, Variables needed for it "
   Const cAIgnoreOUT_time_ms As Integer = 835
   Const cWIgnoreOUT_time_ms As String = "W835" & vbCr
   Const cDIgnoreOUT_time_ms As String = "80"
   Dim fIgnoreOUT_time_ms As Single
   Dim fIgnoreOUT_time_ms_Max As Single
   Dim fIgnoreOUT_time_ms_min As Single
#End Region         ' fIgnoreOUT_time_ms, Variables needed for it

#Region "fMinWeight, Variables needed for it "
   Const cAMinWeight As Integer = 811
   Const cWMinWeight As String = "W811" & vbCr
   Const cDMinWeight As String = "100"
   Dim fMinWeight As Single
   Dim fMinWeight_Max As Single
   Dim fMinWeight_min As Single
#End Region         ' fMinWeight, Variables needed for it

#Region " fRejectLowLimit, Variables needed for it "
   Const cARejectLowLimit As Integer = 836
   Const cWRejectLowLimit As String = "W836" & vbCr
   Const cDRejectLowLimit As String = "100"
   Dim fRejectLowLimit As Single
   Dim fRejectLowLimit_Max As Single
   Dim fRejectLowLimit_min As Single
#End Region         ' fRejectLowLimit, Variables needed for it

#Region " fRejectHighLimit, Variables needed for it "
   ''' <summary>
   ''' The reject high limit is at 838 while the low limit is at 836. Both defaults are 100.
   ''' </summary>
   Const cARejectHighLimit As Integer = 838
   Const cWRejectHighLimit As String = "W838" & vbCr
   Const cDRejectHighLimit As String = "100"
   Dim fRejectHighLimit As Single
   Dim fRejectHighLimit_Max As Single
   Dim fRejectHighLimit_min As Single
#End Region         ' fRejectHighLimit, Variables needed for it

#Region " fDelayInRange, Variables needed for it "
   ''' <summary>
   ''' The four range timings use addresses 839 to 842, each with a default of 1000.
   ''' </summary>
   Const cADelayInRange As Integer = 839
   Const cWDelayInRange As String = "W839" & vbCr
   Const cDDelayInRange As String = "1000"
   Dim fDelayInRange As Single
   Dim fDelayInRange_Max As Single
   Dim fDelayInRange_min As Single
#End Region         ' fDelayInRange, Variables needed for it

#Region " fDurationInRange, Variables needed for it "
   Const cADurationInRange As Integer = 840
   Const cWDurationInRange As String = "W840" & vbCr
   Const cDDurationInRange As String = "1000"
   Dim fDurationInRange As Single
   Dim fDurationInRange_Max As Single
   Dim fDurationInRange_min As Single
#End Region         ' fDurationInRange, Variables needed for it

#Region " fDelayOutOfRange, Variables needed for it "
   Const cADelayOutOfRange As Integer = 841
   Const cWDelayOutOfRange As String = "W841" & vbCr
   Const cDDelayOutOfRange As String = "1000"
   Dim fDelayOutOfRange As Single
   Dim fDelayOutOfRange_Max As Single
   Dim fDelayOutOfRange_min As Single
#End Region         ' fDelayOutOfRange, Variables needed for it

#Region " fDurationOutOfRange, Variables needed for it "
   Const cADurationOutOfRange As Integer = 842
   Const cWDurationOutOfRange As String = "W842" & vbCr
   Const cDDurationOutOfRange As String = "1000"
   Dim fDurationOutOfRange As Single
   Dim fDurationOutOfRange_Max As Single
   Dim fDurationOutOfRange_min As Single
#End Region         ' fDurationOutOfRange, Variables needed for it

   ''' <summary>
   ''' The container the WinForms designer pattern uses for non-visual components such as timers.
   ''' </summary>
   Private components As System.ComponentModel.IContainer

   Dim ManualZerobackColorON As Color
   ''' <summary>
   ''' If the array is sized as LbLElectron2(LbLElectronMax2), it gets 13 elements, 0 to 12, because
   ''' a VB array bound is inclusive.
   ''' </summary>
   Const LbLElectronMax2 As Integer = 12
   Dim LbLElectron2() As Label 'Honey_Pot
   Dim iElectronsCounter2 As Integer
   Dim iElectronsCounter622 As Integer
   Dim Flag_Electrons2 As Boolean

End Class

' Holds the fields of a Windows Forms form that shows and changes a board's parameter lock and
' password: WithEvents control references, user-facing message texts, status and mode codes, and
' working state for weights, logs, statistics and graphs. Most of the block is a table of board
' parameters. Each has a numeric address, a write command and often a read command, built as "W"
' or "R" plus the address plus a carriage return, and a default value kept as text. Methods of the
' class share these fields as form-wide state.
Option Strict Off
Option Explicit On

Imports LCIC_WIM_PARAM.frmGlobals
Imports JalveVex.Win.Widgets
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.IO
Imports System.Type



Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK

Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Declared WithEvents so that methods with Handles clauses on this class receive the control's
    ''' events. Each variable stays Nothing until a control is assigned, and touching its members
    ''' before that throws NullReferenceException.
    ''' </summary>
    Friend WithEvents ChkWithPC As System.Windows.Forms.CheckBox
    Friend WithEvents txtRS485address As System.Windows.Forms.TextBox
    Friend WithEvents GrPortName As System.Windows.Forms.GroupBox
    Friend WithEvents GrCommunication As System.Windows.Forms.GroupBox
    Friend WithEvents GrCurrentPassword As System.Windows.Forms.GroupBox
    Friend WithEvents lblErrMessage As System.Windows.Forms.Label
    Friend WithEvents clstPorts As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnNewPassword As System.Windows.Forms.Button
    Friend WithEvents Cbx_Unit As System.Windows.Forms.ComboBox
    Friend WithEvents ContextMenuSelectAddress As System.Windows.Forms.ContextMenu
    Friend WithEvents LbLWeight As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LbLForgotPassword As System.Windows.Forms.Label
    Friend WithEvents LbLTimeoutMessage As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows.Forms.Timer raises Tick on the UI thread, so its handlers can touch controls
    ''' directly without Invoke.
    ''' </summary>
    Friend WithEvents TimerPasswordTimeout As System.Windows.Forms.Timer
    Friend WithEvents CMenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents PicLeftXToBoard As System.Windows.Forms.PictureBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LbLSerialNumberD2 As System.Windows.Forms.Label
    Friend WithEvents LBLWork As System.Windows.Forms.Label
    Friend WithEvents LBLWork2 As System.Windows.Forms.Label
    Friend WithEvents LbLParamLockStatus As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents LbLStability As System.Windows.Forms.Label
    Friend WithEvents LbLPassWord As System.Windows.Forms.Label
    Friend WithEvents LbLCurrentPassword As System.Windows.Forms.Label
    Friend WithEvents txtConfirmPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtNewPassWord As System.Windows.Forms.TextBox
    Friend WithEvents LbLConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents txtCurrentPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnLock As System.Windows.Forms.Button
    Friend WithEvents GrParamLockOperations As System.Windows.Forms.GroupBox
    Friend WithEvents GrCurWeight As System.Windows.Forms.GroupBox
    Friend WithEvents LbLWrireVerifyStatus As System.Windows.Forms.Label
    Friend WithEvents LbLAdrMin As System.Windows.Forms.Label
    Friend WithEvents GrSorting As System.Windows.Forms.GroupBox
    Friend WithEvents txtWork As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' The DigitalLED type comes from the imported JalveVex.Win.Widgets namespace, not from
    ''' System.Windows.Forms.
    ''' </summary>
    Friend WithEvents DLED_CurWgt As DigitalLED
    Friend WithEvents txtAddrMax As System.Windows.Forms.TextBox
    Friend WithEvents txtAddrMin As System.Windows.Forms.TextBox
    Friend WithEvents btnSuspendResume As System.Windows.Forms.Button
    Friend WithEvents LbLUnit As System.Windows.Forms.Label
    Friend WithEvents GrMiniMaxAddresses As System.Windows.Forms.GroupBox
    Friend WithEvents txtWork3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents LbLRS485_address As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GrBaudrate As System.Windows.Forms.GroupBox
    Friend WithEvents DigitalLED1 As DigitalLED
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LbLHeard As System.Windows.Forms.Label
    Friend WithEvents LbLCounterD As System.Windows.Forms.Label
    Friend WithEvents LbLElectronBase As System.Windows.Forms.Label
    Friend WithEvents PicBoard As System.Windows.Forms.PictureBox
    Friend WithEvents PicRightToPC As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LbLStabilityComments As System.Windows.Forms.Label
    Friend WithEvents PicLeftToBoard As System.Windows.Forms.PictureBox
    Friend WithEvents GrNewPassword As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The texts "Resume" and "Suspend" also appear as csResume, csResume2 and csSuspend. A
    ''' comparison against button text therefore matches whichever of these constants is used.
    ''' </summary>
    Const csCont As String = "Resume"
    Const csStop As String = "Suspend"
    Private ProgressCounter As Integer

    ''' <summary>
    ''' Message shown to the user when the new password and its confirmation differ.
    ''' </summary>
    Const csPasswords_are_not_the_same As String = "Passwords are not the same."
    Const csFile_Name As String = "File name: "
    Const csBoard_Serial_Number As String = "Board Serial Number: "
    Const csBoard_Version As String = "Board Version: "
    Private gsShortFimeName As String

    Const csAreYouSureToAbortProcess As String = "Are you sure you want to abort the process?"
    Dim sALL_Param_DIR As String
    Const csALL_PARAM As String = "PARAM-LIBRARY"
    Const iMIN_PARAM As Integer = 0
    Const csENDPARAM As String = "ENDPARAM"
    ''' <summary>
    ''' A dynamic array that is Nothing until ReDim or an assignment gives it elements, so reading
    ''' its Length before then throws.
    ''' </summary>
    Private Appl_Paths() As String
    Const csCALIBRATION_NAME As String = "LCIC-WIM-CALIBRATION"
    Const csSETTINGS_NAME As String = "LCIC-WIM-SETTINGS"
    Const csOut_OF_Date As String = "Out of date."
    ''' <summary>
    ''' The ! suffix makes these Single literals. Comparing them with a Single parsed from the same
    ''' text gives equality. Widened to Double, 2.21 becomes about 2.2100000381, so it would not
    ''' equal a Double 2.21.
    ''' </summary>
    Const cf_1stCALIBRATION_VersWithLock As Single = 2.21!
    Const cf_1stSETTINGS_VersWithLock As Single = 2.25!
    ''' <summary>
    ''' Date fields start at Date.MinValue until assigned, so an unset value compares earlier than
    ''' any real date.
    ''' </summary>
    Dim dtCaLIB As Date
    Dim dtSETTINGS As Date
    Dim dtCurr As Date
    ''' <summary>
    ''' Begins with a backslash, so it is meant to be appended straight to a directory path that has
    ''' no trailing separator. Version text then follows the final "V".
    ''' </summary>
    Const csCALIBRATION_FOLDER_VERSION As String = "\LCIC-WIM-CALIBRATION-V"
    Const csSETTINGS_EXE As String = "LCIC-WIM-SETTINGS.exe"
    Const csGraph_Last_box_file_name As String = "CAW_Weight_Array_Last_BOX.txt"
    Const csGraph_Coming_data_file_name As String = "CAW_Weight_Array_Coming_DATA.txt"
    ''' <summary>
    ''' Value 1 marks the bad-serial-number case. Zero, the Integer default, is the value before
    ''' anything sets the flag.
    ''' </summary>
    Const ciFlag_Bad_SerialNumberYes As Integer = 1
    Dim iLast_P_result2 As Integer
    ''' <summary>
    ''' Zero means no data. The values 170 and 85 are distinct from each other and from zero, so one
    ''' Integer can carry any of the three outcomes.
    ''' </summary>
    Const ciLast_P_res_NO_DATA As Integer = 0
    Const ciLast_P_res_BOX_170 As Integer = 170
    Const ciLast_P_res_Coming_data_85 As Integer = 85
    Dim sGraphNoise As String
    ''' <summary>
    ''' Status texts for the two application states: started means results can be read but
    ''' parameters cannot change, and stopped means the reverse.
    ''' </summary>
    Const csAppl_is_STARTED As String = "Application is STARTED (ready to get results, unable to change parameters)"
    Const csAppl_is_STOPPED As String = "Application is STOPPED (able to change parameters, not ready to get results)"
    Dim SplittedT() As String
    Dim iActivateNewAddress As Integer
    Dim iStartError_time As Integer
    Dim Flag_pause As Boolean
    Dim Timer_Loop_counter As Integer
    Dim Start_Timer_Loop_counter As Integer
    ''' <summary>
    ''' The value -900 is far below any realistic weight, which lets it mark an error result inside
    ''' a Single weight field.
    ''' </summary>
    Const cfErrWeight As Single = -900
    Const csManualZeroEnabled As String = "Manual zero is enabled by Input1 on for 2 secods"
    Dim sCommand_n_Result As String
    Dim iCommand_n_Result As Integer
    Dim Cmd_n_FName As String
    Dim Flag_Stop_Operate_Log_File As Boolean
    Dim LastWgtDateTime As Date
    Dim MainHistoryGraphFile As String
    ''' <summary>
    ''' The lines are joined by vbLf followed by vbCr, in that order, which is the reverse of
    ''' vbCrLf.
    ''' </summary>
    Const csStopOperateTooltip As String = "'Stop' is not enabled while logging." & _
    vbLf & vbCr & _
    "Click 'Stop Log' in order to re-enable the 'Stop' button."
    ''' <summary>
    ''' The two layouts end at the same bottom edge. For Check, 166 + 170 = 336, and for Catch, 88 +
    ''' 248 = 336. Changing one pair without the other moves only that layout's bottom.
    ''' </summary>
    Const GrGraph_Top_Check As Integer = 166
    Const GrGraph_Height_Check As Integer = 170
    Const GrGraph_Top_Catch As Integer = 88
    Const GrGraph_Height_Catch As Integer = 248
    Const csCXX_WeigherModeStartsAutomatically As String = "Weigher-mode starts automatically upon card reset"
    Const fZERO As Single = 1.0E-04
    Dim Flag_Board_must_to_do_Reset As Boolean
    Public iTotalNumber_of_RS485_Adresses As Integer
    Const csResume As String = "Resume"
    Public gsCurResolutionFormat As String
    ''' <summary>
    ''' Declared as String despite its prefix. Under Option Strict Off, numeric use converts it at
    ''' run time, and text that is not a number throws InvalidCastException.
    ''' </summary>
    Dim giResolutionDecSize As String
    Dim gfCurResolution As Single
    Dim giResolIndex As Integer
    Dim fStableDeltaWeight As Single
    Dim Flag_LstbxHistory_KeyDown As Boolean
    ''' <summary>
    ''' Keeps a KeyEventArgs so the key data can be read after the handler that received it has
    ''' returned.
    ''' </summary>
    Dim eKeyLstHist As System.Windows.Forms.KeyEventArgs
    Friend AutoFileName As String
    ''' <summary>
    ''' Starts with a backslash, so it is appended to a base directory path that has no trailing
    ''' separator.
    ''' </summary>
    Public Const cLCIC_Readings As String = "\LCIC_Readings"
    Dim LastPath As String
    Dim sLOG_Dir As String
    Dim DT_TrainEnd As Date
    Const csStartLog As String = "Start Log"
    Const csStopLog As String = "Save Log"
    Dim btnStartLog_StopFaceColor As Color
    ''' <summary>
    ''' These arrays are Nothing until sized. The counters beside them are plain Integers that start
    ''' at zero.
    ''' </summary>
    Dim LogArr_SerialNumber() As Single
    Dim LogArr_Wgt() As Single
    Dim LogArr_Timing_Err() As String
    Dim LogRejectPreffix() As Char
    Dim LogStart_DateTime As Date
    Dim LogStop_DateTime As Date
    Dim LogTotal_counter As Integer
    Dim Log_Pass_counter As Integer
    Dim LogUnder_counter As Integer
    Dim Log_Over_counter As Integer
    Dim Flag_Show_details_when_StartOp As Boolean
    Const csClickStopOperate As String = "First you should click 'Stop' in Operate Tab"
    Const csClickStartOperate As String = "First you should click 'Start' in Operate Tab"
    Dim iFL_St As Integer
    Dim fStdDevResult As Single
    Dim fAverageResult As Single
    Dim OKCorrectionFactor_Flag2 As Boolean
    Dim fMaxAvCalvatix As Single
    Dim fAverTalvotor As Single
    Dim fMaxAvCalvatixAver As Single
    Dim fAverTalvotorAver As Single
    Dim fMaxAvCalvatixSum2 As Single
    Dim fAverTalvotorSum2 As Single
    Dim iCounterStatmath As Integer
    Dim iCounterStatmath2 As Integer
    Dim iCounterStatmathF As Integer
    Dim fMaxAvCalvatixArr() As Single
    Dim fAverTalvotorArr() As Single
    Dim fAverTalvotorArr2() As Single
    Dim fMinAvArr() As Single
    Dim fMaxKalmanArr() As Single
    Dim fAverKalmanArr() As Single

    Dim iOverCounter As Integer
    Dim iUnderCounter As Integer
    Dim iOverCounter2 As Integer
    Dim iUnderCounter2 As Integer
    Dim iOverCounterF As Integer
    Dim iUnderCounterF As Integer
    Dim SelectedTab_Text As String
    Dim iCurrApplStatus As Integer
    ''' <summary>
    ''' Each code's hundreds digit gives its group, and Integer division by 100 recovers it. For
    ''' example, 101 \ 100 = 1, the same group as 100 and 102. Likewise 401 and 402 give 4, the same
    ''' group as 400.
    ''' </summary>
    Const ciApplStatusOperate As Integer = 100
    Const ciApplStatusOperateStart As Integer = 101
    Const ciApplStatusOperateStop As Integer = 102
    Const ciApplStatusOperateParam As Integer = 200
    Const ciApplStatusGeneral As Integer = 300
    Const ciApplStatusAdvanced As Integer = 400
    Const ciApplStatusAdvanced_Start As Integer = 401
    Const ciApplStatusAdvanced_Stop As Integer = 402
    Const csErrMessageClickAdvanced_Stop As String = "First click 'Stop Statistics' in Tab Advanced"
    ''' <summary>
    ''' Both filters are declared Single despite their "i" prefix, so they hold fractional values
    ''' without rounding.
    ''' </summary>
    Dim iMaxDeltaWeightFilter As Single
    Dim iZeroWeightFilter As Single
    Dim iCHW_ErrorCode As Integer
    Dim fHistoryWeight() As Single
    Dim iYoungest_index As Integer
    Dim iOldest_index As Integer
    Dim sCurrentTabName As String
    ''' <summary>
    ''' A setpoint is unchanged at 0 and its back colour changed at 2. No constant here uses 1.
    ''' </summary>
    Const ciSP_Not_Changed As Integer = 0
    Const ciSPBackColor_Changed As Integer = 2
    Const cTabNameOperate As String = "Operate"
    Const cTabNameGeneral As String = "General"
    Const cTabNameOperatorParameters As String = "Operator Parameters"
    Const cTabNameAdvanced As String = "Advanced"
    ''' <summary>
    ''' Ends with an open bracket and no closing one, so it reads as a prefix for further label
    ''' text.
    ''' </summary>
    Const csCurrentSetpoint As String = "Setpoint [SP"
    Const csStartOperate As String = "Start"
    Const csStopOperate As String = "Stop"
    Dim iMaxItemsLast As Integer
    Dim iMinItemsLast As Integer
    Dim iMaxItemsLastGraph As Integer
    Dim DLED_CurWgt_StartTime As Integer
    Dim fGraph_DeltaH As Single
    Dim fGraph_MinWgt As Single
    Dim fGraph_MinMax As Single
    Dim fGraph_Height As Single
    Dim iTop As Integer
    Dim iHeight As Integer
    Dim fDH As Single
    Dim fHImax As Single
    Dim fLOmin As Single
    Dim fWgt_int As Single
    Dim fWgt_Frac As Single
    Const ciExternFilterWgtSize As Integer = 200
    Dim iExtFTR_WGT_yungest_index As Integer
    Dim iExtFTR_WGT_oldest_index As Integer
    Dim fExtFTR_WGT_SUM As Single
    Dim fExtFTR_WGT_PrevSUM As Single
    Dim iG As Integer
    Dim Glob_sR4Graph() As String
    Dim Last_SummeryCounter As Integer
    Dim iCounterSumStaticWeight As Integer
    Dim RunStatistics_Test2_Flag As Boolean
    ''' <summary>
    ''' This group mirrors the editable parameters one for one. Text-box values are kept as String
    ''' and check or option states as Boolean, so the mirrored values keep the controls' own types.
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
    ''' A VB Collection is 1-based, and it stays Nothing until created with New.
    ''' </summary>
    Dim Coll As Collection
    Dim Font_ChkmodeStartsByReSet As System.Drawing.Font
    Dim SaveToBoardCounter As Integer
    Dim LbLFilter1_Text As String
    Dim LbLFilter2_Text As String
    Dim lblDecimator_Text As String
    Dim LbLFilter2D_Text As String
    Dim lblDecimatorD_Text As String
    Dim MouseDown_True__Up_False_Flag As Boolean
    Dim Control_B As Boolean
    Const Show_frequency As Integer = 5
    Dim fCard_version As Single

    Dim contr As System.Windows.Forms.Control
    Dim fResponse As Single
    Dim Cursor_X As Integer
    Dim Cursor_Y As Integer
    Dim Cursor_Xb As Integer
    Dim Cursor_Yb As Integer
    Dim User_Clicked_on_Form_Flag As Boolean
    Dim Data1_are_changed_Flag As Boolean
    Dim Data2_are_changed_Flag As Boolean
    Dim DataD_are_changed_Flag As Boolean
    Dim Data_are_changed_Flag As Boolean
    Dim Stability_Flag As Boolean
    Dim iFilter1 As Integer
    Dim iFilter2 As Integer
    Dim iDecimator As Integer
    ''' <summary>
    ''' The decimator range is 1 to 1000 and its default of 100 lies inside it. The filter has a
    ''' minimum of 2, and its default of 100 is above it.
    ''' </summary>
    Const ciDecimatorMin As Integer = 1
    Const ciDecimatorMax As Integer = 1000
    Const ciDecimator_default As Integer = 100
    Const ciFilter_Min As Integer = 2
    Const ciFilter_default As Integer = 100
    ''' <summary>
    ''' The start/end mode codes are 0, 1, 3 and 4. None of these constants uses 2.
    ''' </summary>
    Const Start_by_PC_only As Integer = 0
    Const StartEnd_by_Input1_on_off As Integer = 1
    Const Start_by_Input1_on__End_By_input2_on As Integer = 3
    Const SendResultImmediatelly As Integer = 4
    ''' <summary>
    ''' Byte holds only 0 to 255. Assigning a larger or negative value raises OverflowException,
    ''' because Visual Basic checks integer overflow by default.
    ''' </summary>
    Dim PrevRadioButtonIndex As Byte
    Dim CurrRadioButtonIndex As Byte
    ''' <summary>
    ''' In Visual Basic .NET, Long is 64 bits.
    ''' </summary>
    Dim Cur_A2D As Long
    Dim sCard_version As String
    Dim Detected_Driver As String
    Dim NumDevs As Integer
    ''' <summary>
    ''' The warning is built as left text, new baud rate, then right text. With 19200 it reads
    ''' "…Baud Rate to 19200", and the right part starts with vbCr, so "(this will cause a card
    ''' reset)?" falls on the next line.
    ''' </summary>
    Const cNewBaudRate_WarningLeft As String = "Are you sure you want to change the Baud Rate to"
    Const cNewBaudRate_WarningRight As String = vbCr & "(this will cause a card reset)?"
    Dim iNewBaudRate As Integer
    ' RS 485 address
    ''' <summary>
    ''' Each parameter has a numeric address (cA), a write command (cW, "W" + address + carriage
    ''' return) and a default (cD). The number inside the cW text must equal the cA value, here 301,
    ''' or the command targets another parameter.
    ''' </summary>
    Const cW_RS485_address As String = "W301" & vbCr
    ''' <summary>
    ''' The default address is "0", given as text like the other defaults, so it needs conversion
    ''' before numeric use.
    ''' </summary>
    Const cD_RS485_address As String = "0"
    Dim i_RS485_address As Integer
    Dim Filling_By As Integer
    ''' <summary>
    ''' The filling modes are 1 for by weight and 2 for by time. Zero, the Integer default, matches
    ''' neither mode.
    ''' </summary>
    Const Filling_By_Weight As Integer = 1
    Const Filling_By_Time As Integer = 2
    Dim Setpoint_toolTip_Flag As Boolean

    Public f_BufferSize As Single
    Public f_Setpoint1 As Single
    Public f_Setpoint2 As Single
    Public f_Setpoint3 As Single
    ''' <summary>
    ''' Declared Single although it holds an index. Using it as an array index converts it to
    ''' Integer with banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public i_Setpoint_Index As Single
    Public f_SlowSpeedAmount As Single
    Public f_StartFromNumber As Single
    Public f_TareHiLimit As Single
    Public f_TareLoLimit As Single

    Public f_DeltaTime As Single
    Public f_StabilizationTimeout As Single
    Public f_Limit_in_procent As Single
    Public f_WeightInterval As Single
    Public f_Fill_Timeout As Single
    Dim f_Fill_Timeout_sec As Single
    Public i_AutoTareAct_Fill As Integer
    Dim txt_AutoTareAct_Fill As Integer
    Public i_LazyAct_Fill As Integer
    Dim txt_LazyTareAct_Fill As Integer
    Public i_AutoCorrection As Integer
    Dim txt_AutoCorrection As Integer
    Dim f_Threshold As Single
    Dim f_ScaleWidth As Single
    Dim i_Wim_Timeout As Integer
    Dim f_WIM_KOEF As Single
    Dim i_SpeedFilter As Integer
    Dim i_ZeroFilter As Integer
    Dim f_MaxSpeed As Single
    Dim i_WIM_WITH_PC_D As Integer
    Dim i_WIM_PARAM40_D As Integer
    Dim i_AutoTareAct As Integer
    Dim txt_AutoTareAct As Integer
    ''' <summary>
    ''' Parameter 1047 has both a read command (R1047) and a write command (W1047) but no address
    ''' constant. Parameters 1048 to 1050 have address constants whose numbers match their W
    ''' commands. The auto-zero defaults keep the lower bound below the upper, -10 under 15.
    ''' </summary>
    Public Const cR_WIM_AUTOZERO_WGT_ACT_N As String = "R1047" & vbCr
    Public Const cD_WIM_AUTOZERO_WGT_ACT_N As String = "1"
    Public Const cA_WIM_AUTOZERO_WGT_LO_N As Integer = 1048
    Public Const cD_WIM_AUTOZERO_WGT_LO_N As String = "-10"
    Public Const cA_WIM_AUTOZERO_WGT_UP_N As Integer = 1049
    Public Const cD_WIM_AUTOZERO_WGT_UP_N As String = "15"
    Public Const cA_WIM_AUTOZERO_TIME_SEC_N As Integer = 1050
    Public Const cD_WIM_AUTOZERO_TIME_N As String = "4"
    Public Const cW_WIM_AUTOZERO_WGT_ACT_N As String = "W1047" & vbCr
    Public Const cW_WIM_AUTOZERO_WGT_LO_N As String = "W1048" & vbCr
    Public Const cW_WIM_AUTOZERO_WGT_UP_N As String = "W1049" & vbCr
    Public Const cW_WIM_AUTOZERO_TIME_SEC_N As String = "W1050" & vbCr
    Dim i_AutoZero_TimeLimit As Integer
    Dim i_AutoZeroAct As Integer
    Dim txt_AutoZeroAct As Integer
    Dim f_AutoZeroMin As Single
    Dim f_AutoZeroMax As Single

    'Cow functions

    Const cR_CowThreshold_In As String = "R1071" & vbCr
    Const cW_CowThreshold_In As String = "W1071" & vbCr
    Const cD_CowThreshold_In As String = "350"
    Const cR_CowThreshold_Out As String = "R1072" & vbCr
    Const cW_CowThreshold_Out As String = "W1072" & vbCr
    Const cD_CowThreshold_Out As String = "250"
    Const cR_CowSamplingRate As String = "R1073" & vbCr
    Const cW_CowSamplingRate As String = "W1073" & vbCr
    Const cD_CowSamplingRate As String = "50"
    Dim f_CowThreshold_In As Single
    Dim f_CowThreshold_Out As Single
    Dim f_CowSamplingRate As Single
    Dim f_CowModeStartsByReset As Single
    Dim txt_With_PC As Integer
    Dim i_With_PC As Integer
    Dim txt_Acttivate_Auto_Tare As Integer
    Dim i_Acttivate_Auto_Tare As Integer
    Dim txt_CowStartByReSet As Integer
    Dim i_CowStartByReSet As Integer
    Dim txt_RS485_address As Integer
    Dim i_RS485_address1 As Integer
    Dim txt_RS485_address1 As Integer

    Dim Frequency_Start As Integer
    Public Frequency_A_O_ms As Integer
    Dim NewResolution_Index As Integer
    ''' <summary>
    ''' Only a read command is defined for parameter 1111, so this field cannot write that
    ''' parameter.
    ''' </summary>
    Const cR_With_Optic_Sensor As String = "R1111" & vbCr
    Dim Wgt_Lo_Limit As Single
    Dim Wgt_Hi_Limit As Single
    Const cStart_CW As String = "Start CW"
    Const cEnd_CW As String = "End CW"

    ''' <summary>
    ''' An upper bound of 5000 for reading back after a save.
    ''' </summary>
    Const ciReadAfterSave_Max As Integer = 5000

    ''' <summary>
    ''' The flag codes are 0, 1 and 2, plus 12. These values are distinct, so one Integer can carry
    ''' any of them.
    ''' </summary>
    Const P_Flag_No As Integer = 0
    Const P_Flag_P_Key As Integer = 1
    Const P_Flag_P_W As Integer = 2
    Const N_Flag_N_W As Integer = 12
    Dim PrevLbLNext_Text As String
    Const csResume2 As String = "Resume"
    Const csSuspend As String = "Suspend"
    ''' <summary>
    ''' Shown together: the first text suggests another application holds the board, and the second
    ''' tells the user to click Resume after freeing it.
    ''' </summary>
    Const csBoard_isBuzy_by_another_Application As String = "Probably the board is busy by another application."
    Const csClick_Cont_to_reconnect_this_appl As String = "Click 'Resume' to reconnect this application to the board." & vbCr & _
    "Be sure that the board is not busy by another application!"
    Dim Port_Stop_Flag As Boolean
    Dim Port_Cont_Flag As Boolean
    Dim LbLWork2_is_Visible_Start_time As Integer
    Dim LbLWork2_is_Visible_Start_time1 As Integer
    Dim LbLWork2_is_Visible_Start_time2 As Integer
    ''' <summary>
    ''' Declared without As. Under Option Strict Off this makes it an Object, so members are
    ''' late-bound and checked only at run time.
    ''' </summary>
    Public txtError
    ''' <summary>
    ''' Comparison modes: 0 for strictly less and 1 for less or equal.
    ''' </summary>
    Const cLess As Integer = 0
    Const cLess_and_EQ As Integer = 1
    Dim GrWim_Parameters_Flag As Boolean
    Dim oldtxtWeigh As String

    Dim A2D_WGT_Flag As Boolean
    Dim WGT_Flag As Boolean
    Dim Activated_form_End_Flag As Boolean
    Dim Overflow_Flag As Boolean
    Dim Overflow_Zero_Flag As Boolean
    Dim Overflow_Sample_Weight_Flag As Boolean
    Dim dPBval As Single
    ''' <summary>
    ''' Parameter 801 uses "1" as its default. The three Integers below hold the board's value, the
    ''' PC's value and a combined value kept apart.
    ''' </summary>
    Const cA_GetResultsImmediatelly_N As Integer = 801
    Const cW_GetResultsImmediatelly_N As String = "W801" & vbCr
    Const cD_GetResultsImmediatelly_N As String = "1"
    Dim iGetResultsImmediatelly_BRD As Integer
    Dim iGetResultsImmediatelly_PC As Integer
    Dim iGetResultsImmediatelly As Integer
    ''' <summary>
    ''' This default ends in a carriage return, while every other cD default in this block carries
    ''' none.
    ''' </summary>
    Const cA4_MaximumLoad As Integer = 4
    Const cW4_MaximumLoad As String = "W4" & vbCr
    Const cD4_MaximumLoad As String = "150000" & vbCr
    ' Sensor time
    Const cASensorMaxTime As Integer = 822
    Const cWSensorMaxTime As String = "W822" & vbCr
    Const cDSensorMaxTime As String = "10000"
    Dim iSensorMaxTime As Integer

    Const cASensorMinTime As Integer = 821
    Const cWSensorMinTime As String = "W821" & vbCr
    Const cDSensorMinTime As String = "10000"
    Dim iSensorMinTime As Integer

    ''' <summary>
    ''' Time on scale uses address 806 for the minimum and 807 for the maximum, with defaults of 100
    ''' and 200 that keep the minimum below the maximum.
    ''' </summary>
    Const cAMinTimeOnScale As Integer = 806
    Const cWMinTimeOnScale As String = "W806" & vbCr
    Const cDMinTimeOnScale As String = "100"
    Dim fMinTimeOnScale As Single

    Const cAMaxTimeOnScale As Integer = 807
    Const cWMaxTimeOnScale As String = "W807" & vbCr
    Const cDMaxTimeOnScale As String = "200"
    Dim fMaxTimeOnScale As Single

    Const cANoiseCycle As Integer = 809
    Const cWNoiseCycle As String = "W809" & vbCr
    Const cDNoiseCycle As String = "0"
    Dim fNoiseCycle As Single

    Const cAMaxWeight As Integer = 812
    Const cWMaxWeight As String = "W812" & vbCr
    Const cDMaxWeight As String = "1000"
    Dim fMaxWeight As Single

    Const cASensorTimeout As Integer = 824
    Const cWSensorTimeout As String = "W824" & vbCr
    Const cDSensorTimeout As String = "10000"
    Dim fSensorTimeout As Single

    ''' <summary>
    ''' The default "1.000" uses a period as the decimal point. Val always reads a period, while
    ''' CSng or an implicit conversion follows the current culture and may read it differently.
    ''' </summary>
    Const cACorrectionFactor As Integer = 808
    Const cWCorrectionFactor As String = "W808" & vbCr
    Const cDCorrectionFactor As String = "1.000"
    Dim fCorrectionFactor As Single

    Const cABufferSize As Integer = 823
    Const cWBufferSize As String = "W823" & vbCr
    Const cDBufferSize As String = "10"
    Dim fBufferSize As Single

    Const cAGraphNoiseSize As Integer = 845
    Const cWGraphNoiseSize As String = "W845" & vbCr
    Const cDGraphNoiseSize As String = "2000"
    Dim fGraphNoiseSize As Single
    ' VOLUME (number of ITEMS us used to build Volume average)     825
    Const cAVolumeItems As Integer = 825
    Const cWVolumeItems As String = "W825" & vbCr
    Const cDVolumeItems As String = "10"
    Dim fVolumeItems As Single
    Const cASensorEndDelay As Integer = 829
    Const cWSensorEndDelay As String = "W829" & vbCr
    Const cDSensorEndDelay As String = "500"
    Dim fSensorEndDelay As Single
    Const cAShow_Reliability_Estimate As Integer = 831
    Const cWShow_Reliability_Estimate As String = "W831" & vbCr
    Const cDShow_Reliability_Estimate As String = "0"
    Dim iShow_Reliability_Estimate As Integer
    Const cAImpact_In As Integer = 802
    Const cWImpact_In As String = "W802" & vbCr
    Const cDImpact_In As String = "80"
    Dim fImpact_In As Single
    ''' <summary>
    ''' Declared Integer despite its prefix, so fractional values assigned to it are rounded. Its
    ''' default is "1".
    ''' </summary>
    Const cAMULTI_RAZFactor As Integer = 314
    Const cWMULTI_RAZFactor As String = "W314" & vbCr
    Const cDMULTI_RAZFactor As String = "1"
    Dim fMULTI_RAZFactor As Integer
    Const csMulti_RAZF_txt2 As String = "Multi_RAZF.txt"

    ''' <summary>
    ''' Extra time is at 832 with a default of 25. The two TBS parameters are at 833 and 834, with
    ''' defaults of 300 and 80, so the minimum is below the main value.
    ''' </summary>
    Const cAExtra_Time As Integer = 832
    Const cWExtra_Time As String = "W832" & vbCr
    Const cDExtra_Time As String = "25"
    Dim fExtra_Time As Single
    Const cATBS As Integer = 833
    Const cWTBS As String = "W833" & vbCr
    Const cDTBS As String = "300"
    Dim fTBS As Single
    Const cAMinTBS As Integer = 834
    Const cWMinTBS As String = "W834" & vbCr
    Const cDMinTBS As String = "80"
    Dim fMinTBS As Single
    Const cAIgnoreOUT_time_ms As Integer = 835
    Const cWIgnoreOUT_time_ms As String = "W835" & vbCr
    Const cDIgnoreOUT_time_ms As String = "80"
    Dim fIgnoreOUT_time_ms As Single
    Const cAMinWeight As Integer = 811
    Const cWMinWeight As String = "W811" & vbCr
    Const cDMinWeight As String = "100"
    Dim fMinWeight As Single

    ''' <summary>
    ''' The reject limits are at 836 and 838, and both default to 100. No constant here uses 837.
    ''' </summary>
    Const cARejectLowLimit As Integer = 836
    Const cWRejectLowLimit As String = "W836" & vbCr
    Const cDRejectLowLimit As String = "100"
    Dim fRejectLowLimit As Single


    Const cARejectHighLimit As Integer = 838
    Const cWRejectHighLimit As String = "W838" & vbCr
    Const cDRejectHighLimit As String = "100"
    Dim fRejectHighLimit As Single

    ''' <summary>
    ''' The four in-range and out-of-range delay and duration parameters sit at consecutive
    ''' addresses 839 to 842, and each defaults to 1000.
    ''' </summary>
    Const cADelayInRange As Integer = 839
    Const cWDelayInRange As String = "W839" & vbCr
    Const cDDelayInRange As String = "1000"
    Dim fDelayInRange As Single

    Const cADurationInRange As Integer = 840
    Const cWDurationInRange As String = "W840" & vbCr
    Const cDDurationInRange As String = "1000"
    Dim fDurationInRange As Single

    Const cADelayOutOfRange As Integer = 841
    Const cWDelayOutOfRange As String = "W841" & vbCr
    Const cDDelayOutOfRange As String = "1000"
    Dim fDelayOutOfRange As Single

    Const cADurationOutOfRange As Integer = 842
    Const cWDurationOutOfRange As String = "W842" & vbCr
    Const cDDurationOutOfRange As String = "1000"
    Dim fDurationOutOfRange As Single


    ''' <summary>
    ''' Twelve, as an Integer constant, next to the two Integer counters below.
    ''' </summary>
    Const LbLElectronMax2 As Integer = 12
    Dim iElectronsCounter2 As Integer
    Dim iElectronsCounter622 As Integer

    ''' <summary>
    ''' An IContainer disposes every component added to it when the container itself is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
End Namespace

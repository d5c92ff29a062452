' Declares the fields of a Windows Forms calibration screen for a load-cell board: its WithEvents
' controls, the flags and counters that track the calibration steps, the command strings for the
' board, and the numeric limits for zero, sample weight, load cell output and capacities. No
' method bodies appear here, so every field is shared state that the rest of the same partial
' class reads and changes. Board commands are built as text with Chr(13) terminators; some already
' carry their value and some end right after the register code. Option Explicit On makes every
' variable need a declaration.
Option Explicit On
#Region "Imports statements"

Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Threading
Imports System.Runtime.InteropServices
Imports SYTAVAN.clsSDManParser
Imports SYTAVAN.clsSerialPort
Imports JalveVex.Win.Widgets

#End Region

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control field is WithEvents, so Handles clauses elsewhere in the class bind to whatever
    ''' instance the field holds; assigning a new control to one of these fields detaches those
    ''' handlers from the old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents TimerPasswordTimeout As System.Windows.Forms.Timer
    Friend WithEvents LbLClickZero As System.Windows.Forms.Label
    Friend WithEvents LbLAutoSize As System.Windows.Forms.Label
    Friend WithEvents LbLResolution_S1 As System.Windows.Forms.Label
    Friend WithEvents lblNewZero As System.Windows.Forms.Label
    Friend WithEvents LbLResolution_S1_D_unit As System.Windows.Forms.Label
    Friend WithEvents btnSkip As System.Windows.Forms.Button
    Friend WithEvents LbLLoadCellsCapacity_S1 As System.Windows.Forms.Label
    Friend WithEvents LbLCalibTime As System.Windows.Forms.Label
    Friend WithEvents LbLLoadCellsCapacity_S1_D As System.Windows.Forms.Label
    Friend WithEvents DLED_Weight As JalveVex.Win.Widgets.DigitalLED
    Friend WithEvents LbLMaximumLoad_S1 As System.Windows.Forms.Label
    Friend WithEvents lblErrMessage As System.Windows.Forms.Label
    Friend WithEvents LbLMaximumLoad_S1_D As System.Windows.Forms.Label
    Friend WithEvents LbLCalibDate As System.Windows.Forms.Label
    Friend WithEvents GrLastCalibration As System.Windows.Forms.GroupBox
    Friend WithEvents lbLCalib_EfficiencyD As System.Windows.Forms.Label
    Friend WithEvents LbLLoadCellmV_V_S1 As System.Windows.Forms.Label
    Friend WithEvents LbLLoadCellmV_V_S1_D As System.Windows.Forms.Label
    Friend WithEvents txtA2D_Fast As System.Windows.Forms.TextBox
    Friend WithEvents DLED_A2D As JalveVex.Win.Widgets.DigitalLED
    Friend WithEvents txtA2D_Wgt_Aver As System.Windows.Forms.TextBox
    Friend WithEvents btnLibrary As System.Windows.Forms.Button
    Friend WithEvents txtCalib_Name As System.Windows.Forms.TextBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents LbLCalibName As System.Windows.Forms.Label
    Friend WithEvents clstPorts As System.Windows.Forms.CheckedListBox
    Friend WithEvents ChkSave2Library As System.Windows.Forms.CheckBox
    Friend WithEvents LbLCalibrationName As System.Windows.Forms.Label
    Friend WithEvents LbLCalibrationNameD As System.Windows.Forms.Label
    Friend WithEvents Gr_SerialNumber As System.Windows.Forms.GroupBox
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents TimerMainLoop As System.Windows.Forms.Timer
    Friend WithEvents btnSerialNumber As System.Windows.Forms.Button
    Friend WithEvents LBLCalib_SerialNumber As System.Windows.Forms.Label
    Friend WithEvents LbLbtnNLAdjustment As System.Windows.Forms.Label
    Friend WithEvents btnNLAdjustment As System.Windows.Forms.Button
    Friend WithEvents LbLNext2 As System.Windows.Forms.Label
    Friend WithEvents LbLSerialNumberD As System.Windows.Forms.Label
    Friend WithEvents GrPortName As System.Windows.Forms.GroupBox
    Friend WithEvents LbLGainStep1Val As System.Windows.Forms.Label
    Friend WithEvents LbLCalibEfficiency As System.Windows.Forms.Label
    Friend WithEvents LbLGainStep1Capt As System.Windows.Forms.Label
    Friend WithEvents GrBaudrate As System.Windows.Forms.GroupBox
    Friend WithEvents CMLang As System.Windows.Forms.ContextMenu
    Friend WithEvents btnLang As System.Windows.Forms.Button
    Friend WithEvents TimerFastDigCalib As System.Windows.Forms.Timer
    Friend WithEvents btnSuspendResume As System.Windows.Forms.Button
    Friend WithEvents LbLZeroBalance As System.Windows.Forms.Label
    Friend WithEvents ContextMenuSelectAddress As System.Windows.Forms.ContextMenu
    Friend WithEvents txtZeroBalance_REAL As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LbLZeroVoltage_REAL_unit As System.Windows.Forms.Label
    Friend WithEvents LbLLoadCellOutput_SIM As System.Windows.Forms.Label
    Friend WithEvents LlblCC As System.Windows.Forms.Label
    Friend WithEvents LbLLastTypeCalib As System.Windows.Forms.Label
    Friend WithEvents CMenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents LbLStability As System.Windows.Forms.Label
    Friend WithEvents ChkFast_digital_calibration As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBarLC As System.Windows.Forms.ProgressBar
    Friend WithEvents CM_Lang As System.Windows.Forms.MenuItem
    Friend WithEvents btnReady As System.Windows.Forms.Button
    Friend WithEvents txtLoadCellmV_V_REAL As System.Windows.Forms.TextBox
    Friend WithEvents txtCalibCounter As System.Windows.Forms.TextBox
    Friend WithEvents txtLoadCellOutput_SIM As System.Windows.Forms.TextBox
    Friend WithEvents LBLWork As System.Windows.Forms.Label
    Friend WithEvents lbLCalib_EfficiencyDold As System.Windows.Forms.Label
    Friend WithEvents ChkSIM_CALIB As System.Windows.Forms.CheckBox
    Friend WithEvents LbLStabilityComments As System.Windows.Forms.Label
    Friend WithEvents CbxLoadCellmV_V As System.Windows.Forms.ComboBox
    Friend WithEvents LbLCalibEfficiencyOld As System.Windows.Forms.Label
    Friend WithEvents LbLTimeoutMessage As System.Windows.Forms.Label
    ''' <summary>
    ''' No variable field in this class has an initializer, so at construction every Boolean is
    ''' False, every number is 0, and every String, array and object field is Nothing. Friend fields
    ''' such as this one can be read and set by any code in the assembly, not only by this form.
    ''' </summary>
    Friend Flag_Locked_Forever As Boolean
    Private Flag_Do_LibCalib_Only As Boolean
    Friend Flag_VersionLockForever As Boolean
    Private iFlag_CurrZeroNLSAStatus As Int32

    Private Const csVersionLockForever As String = "/V3.128.2"
    ''' <summary>
    ''' The three codes 11, 222 and 3333 are distinct, so a value holding one of them matches
    ''' exactly one of these constants on an equality test.
    ''' </summary>
    Private Const ciFlag_StartZeroNLSAStatus As Int32 = 11
    Private Const ciFlag_WgtZeroNLSAStatus As Int32 = 222
    Private Const ciFlag_YesZeroNLSAStatus As Int32 = 3333

    Friend StartCalibCounter As Integer
    Private Flag_AutoExit_From_Mode As Boolean
    Private fStarWelcomeWidth As Single
    Private fStarWelcomeHeight As Single
    Friend Flag_User_Clicked_save_Lib As Boolean

    Private Flag_End_CALIb_NoExit As Boolean

    Private Const ciReadAfterSave_Max As Integer = 5000

    ''' <summary>
    ''' Declared with no bounds, this array stays Nothing until a ReDim sizes it, and indexing it
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Private bReadAfterSave_Flag() As Byte

    Private Flag_User_Clicked_Cancel_Lib As Boolean
    Private Flag_Fast_dig_Bad_Pram As Boolean
    Private Flag_Fast_dig_calibInProcess As Boolean

    Private Flag_Fast_dig_calibRead As Boolean

    Private Flag_Vibration_for_txt_OutputLoadcell As Boolean

    Friend Flag_Vibration_for_TimeoutMessage As Boolean

    Private Color_Data_Changed As Color

    Private iFlag_Calib_Param_Changed As Integer
    Private iCTRL_S_Counter As Integer
    Private LbLNext__Text As String
    Private btnNext_Enabled As Boolean

    Private txtResolution_Text As String
    Private txtMaximumLoad_SIM_Text As String
    Private txtGAIN_SIM_Text As String
    Private txtResolution_SIM_Text As String
    Private txtZIRO_A2D_SIM_Text As String
    Private txtZeroBalance_Text As String
    Private txtCL_mV_V_SIM_Text As String
    Private txtCL_mV_V_Text As String
    Private txtGAIN_Text As String
    Private txtZERO_A2D_REAL_Text As String

#Region "Constants"
    Private Const gcCommon_Card_version As String = "LCIC-WIM/V"

    Private i_RS485_address_Min As Integer
    Private i_RS485_address_Max As Integer

    Private Timing_Test_countr As Integer
    Private Flag_Version_APPL As Boolean
    Private sUp1_PathFileName As String
    Private Const csSerial_Number_txt As String = "Serial_Number.txt"
    Private Flag_Allow_Find_Board_Using_AppL As Boolean
    Private Flag_Apllication_Send_to_board_Hello As Boolean
    Private Flag_Data_are_canged2 As Boolean
    Private Const csLbLNext_StartText As String = ""

    Private csBoard_Timing_Error As String
#End Region

    Private Flag_Try_To_save_Calib As Boolean
    Private Coll As Collection
    Friend Flag_Try_To_save_Calib_From_Library As Boolean
    ''' <summary>
    ''' The text equals Double.MinValue written to seven significant digits, far outside the range
    ''' of the Single type used by most numeric fields here.
    ''' </summary>
    Private Const csBoardDefaultValue As String = "-1.797693e+308"
    Private sA2DFile As String
    Private iA2DFile As Integer

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private lines around it.
    ''' </summary>
    Dim Flag_ReadError As Boolean
    Private iCalibCounter As Long

    Private iActivateNewAddress As Integer
    Private sCommand_n_Result As String

    Private iCommand_n_Result As Integer

    Private sCard_VersionfromMode As String

    Private Cmd_n_FName As String
    Private Library_File_name As String
    ''' <summary>
    ''' Both menu-item arrays are Nothing until they are sized, so items cannot be stored in them
    ''' before that.
    ''' </summary>
    Friend MenuItem64() As MenuItem
    Friend MenuLang() As MenuItem
    Private CurrRS485Address As Integer
    Private RS485address_Flag As Boolean

    ''' <summary>
    ''' Each quantity in this group has a current value plus separate _Max and _Min Single fields,
    ''' all zero until set; the mV/V value also has the constant band declared just below.
    ''' </summary>
    Private fZeroBalance_REAL As Single
    Private fZeroBalance_REAL_Max As Single
    Private fZeroBalance_REAL_Min As Single
    Private fLoadCellmV_V_REAL As Single

#Region "Constants"
    ''' <summary>
    ''' Together with cfLoadCellmV_V_Min these give the band 0.5 to 3.0; for example 2.0 lies inside
    ''' it, while 0.4 and 3.1 lie outside.
    ''' </summary>
    Private Const cfLoadCellmV_V_Max As Single = 3.0
    Private Const cfLoadCellmV_V_Min As Single = 0.5
#End Region

    Private fLoadCellmV_V_REAL_Max As Single
    Private fLoadCellmV_V_REAL_Min As Single

    Private fLoadCellOutput_SIM As Single
    Private fLoadCellOutput_SIM_Max As Single
    Private fLoadCellOutput_SIM_Min As Single

    Private FLAG_Save_Default_Parameters As Boolean
    Private Save_Default_Parameters_Counter As Integer


    ''' <summary>
    ''' This string holds only the register code and its Chr(13). Unlike the W12xx constants below,
    ''' no value follows, so any value has to be added after it together with its own terminator.
    ''' </summary>
    Public Const cW_WIM_AUTOZERO_WGT_ACT_N As String = "W1047" + Chr(13)

    Public Const cD_WIM_AUTOZERO_WGT_ACT As String = "0"


    Public Const cW_WIM_AUTOZERO_WGT_LO_N As String = "W1048" + Chr(13)

    Public Const cW_WIM_AUTOZERO_WGT_UP_N As String = "W1049" + Chr(13)

    Public Const cW_WIM_AUTOZERO_TIME_SEC_N As String = "W1050" + Chr(13)



    ''' <summary>
    ''' Each of these constants is a complete write: register code, Chr(13), value, Chr(13). This
    ''' one, for example, is nine characters: W1201, a carriage return, 10 and a second carriage
    ''' return.
    ''' </summary>
    Const cW_Start_WgtAuto_Timeout_ms As String = "W1201" + Chr(13) + "10" + Chr(13)
    Const cW_End_WgtAuto_Timeout_ms As String = "W1202" + Chr(13) + "10" + Chr(13)

    Const cW_Start_WgtThre_Timeout_ms As String = "W1204" + Chr(13) + "10" + Chr(13)

    Const cW_Threshold_TimeoutLo_ms As String = "W1205" + Chr(13) + "10" + Chr(13)
    Const cW_Threshold_TimeoutUp_ms As String = "W1206" + Chr(13) + "10" + Chr(13)

    Const cW_Threshold_TimeoutLoUp_ms As String = "W1207" + Chr(13) + "10" + Chr(13)

    Const cW_Interval_perc As String = "W1208" + Chr(13) + "25" + Chr(13)
    Const cW_StartInterval_perc As String = "W1209" + Chr(13) + "25" + Chr(13)

    Const cW_AccumulatedDelta As String = "W1210" + Chr(13) + "1" + Chr(13)

    Const cW_ExpectedSpeed As String = "W1211" + Chr(13) + "30" + Chr(13)
    Const cW_CowmodeStartsByReSet As String = "W1074" + Chr(13) + "1" + Chr(13)

    ''' <summary>
    ''' Like the W12xx constants, this write already ends with its value 1 and a closing Chr(13).
    ''' </summary>
    Public Const cW_WIM_WITH_PC_N As String = "W1039" + Chr(13) + "1" + Chr(13)


    ''' <summary>
    ''' The cD_ strings hold only a value as text, with no register code and no terminator.
    ''' </summary>
    Public Const cD_WIM_PARAM40_N As String = "5"

    Public Const cW_WIM_TIMEOUT_N As String = "W1041" + Chr(13) + "1" + Chr(13)
    Public Const cD_WIM_TIMEOUT_N As String = "5"


    ''' <summary>
    ''' Ends right after the register code, like the autozero constants above, so the threshold
    ''' value is not part of it.
    ''' </summary>
    Public Const cW_WIM_THRESHOLD_N As String = "W1042" + Chr(13)

    ''' <summary>
    ''' The value 0.85 is literal text with a dot as its decimal separator, so it does not change
    ''' with the PC's culture settings.
    ''' </summary>
    Public Const cW_WIM_SCALE_WIDTH_N As String = "W1044" + Chr(13) + "0.85" + Chr(13)



    Public Const cW_WIM_MAX_SPEED_N As String = "W1045" + Chr(13) + "45" + Chr(13)


    ''' <summary>
    ''' The reciprocal is about 10547 samples per second, so for example 1000 samples span about
    ''' 0.0948 s.
    ''' </summary>
    Private Const cSampling_rate_sec As Double = 0.0000948155  ' = 9.48155 * Math.Pow(10, -5) sec

    Private Weight_width_M As Single ' Physical width in Meters
    Private f_WIM_MAX_SPEED As Single
    Private Min_Ind_Limit As Integer

    Private AccumulatedDelta As Integer
    Private AccumulatedDelta2 As Integer

    Private iProgressBAR_Save_Delay As Integer
    Private dPBval As Single
    Private Save_all_parameters_Flag As Boolean
    Private Save_all_parameters_Flag2 As Boolean
    Private cDefaultValueBackColor As System.Drawing.Color
    ''' <summary>
    ''' Starts with R rather than W and carries no value, only the code 304 and Chr(13); the value 5
    ''' is held separately as text in cD_304_BoardResetByInp4_N.
    ''' </summary>
    Public Const cR_304_BoardResetByInp4_N As String = "R304" + Chr(13)

    Public Const cD_304_BoardResetByInp4_N As String = "5"
    Private fBoardResetByInp4 As Single

    Private fBoardResetByInp4_Before As Single
    Private fBoardResetByInp4_Max As Single
    Private fBoardResetByInp4_Min As Single
#Region "TIMING"


    ''' <summary>
    ''' The board and PC start, end and delta times are Long, while the current and total timing
    ''' values are Double, so dividing the Double total by the Long counter gives a Double with its
    ''' fraction kept.
    ''' </summary>
    Private Timing_Flag As Boolean
    Private StartTimingBRD_ms As Long
    Private EndTimingBRD_ms As Long

    Private StartTimingPC_ms As Long
    Private EndTimingPC_ms As Long


    Private CurrentTimingValue As Double

    Private DeltaTimingBRD As Long
    Private DeltaTimingPC As Long

    Private TotalTimingValue As Double
    Private TimingCounter As Long
#End Region

    ''' <summary>
    ''' Besides LF, CR, the quote sign and the listed symbols, the string holds runs of spaces
    ''' between them, so a character-by-character membership test against it also matches a space.
    ''' </summary>
    Private Const csInvalidChars4FileName As String = Chr(10) + Chr(13) + " /  \  " + Chr(34) _
             + "  ,  >  <  |  :  *  ?"


    Private LbLWork2_is_Visible_Start_time As Integer
    Private Board_isBuzy_by_another_Application As Boolean
    Private PrevLbLNext_Text As String
    Private Port_Stop_Flag As Boolean
    Private Port_Cont_Flag As Boolean
    Private ValidLibName As String
    Private txtMaximumLoad_BackColor As System.Drawing.Color
    Private TimeoutCounter2 As Integer
    Private Virtual_Weight As Single
    Private fCard_version As Single
    Private iCard_version_EX As Integer
    Private Save_SerialNumber_Flag As Boolean
    Private Save_CalibrationNumber_Flag As Boolean
    Private Old_txtCalib_Name_text As String
    Private New_txtCalib_Name_text As String
    Private Next_txtCalib_Name_text As String
    Private Stability_Flag As Boolean
    Private fNew_Date_calib As Single
    Private fNew_Time_calib As Single
    Private csCard_Not_Calibrated As String
    Private Const cLCIC_Calib_Config_txt As String = "LCIC-Calib-Config.txt"
    ''' <summary>
    ''' Each full-capacity limit lies above its applied-load counterpart: 160000 over 150000 at the
    ''' top, and 4.0 over 3.0 at the bottom.
    ''' </summary>
    Private Const cMaxLoadApplied As Single = 150000
    Private Const cMaxFullLoadCell As Single = 160000
    Private Const cMinLoadApplied As Single = 3.0
    Private Const cMinFullLoadCell As Single = 4.0

    Private Const A2D_buffer_size As Integer = 10
    Private Const Show_frequency As Integer = 10

    Private Const Delta_A2D_MaxLoad As Integer = 7549747

    ''' <summary>
    ''' The value equals 2^24, since the two 150000 factors in the trailing note cancel; it fits
    ''' easily in Integer, whose maximum is 2147483647.
    ''' </summary>
    Private Const Delta_A2D_MaxLoad_Efficiancy As Integer = 16777216 '150000 * 2 ^ 24 / 150000

    Private Const Waiting_proc_Wgt_A2D As Single = 0.3

    Private Const cDeltaExpected_Wgt_Proc As Single = 0.3

    Private Const Delta_Zero_A2D_proc As Single = 0.01

    ''' <summary>
    ''' The zero window is symmetric, -7000000 to 7000000, because cMax_Zero_A2D is defined as the
    ''' negated minimum, so changing this constant moves both ends.
    ''' </summary>
    Private Const cMin_Zero_A2D As Integer = -7000000

    Private Const cMax_Zero_A2D As Integer = -cMin_Zero_A2D

    ''' <summary>
    ''' The sample-weight window, -7500000 to 7500000, is 500000 counts wider than the zero window
    ''' on each side.
    ''' </summary>
    Private Const Min_Sample_Weight_A2D As Integer = -7500000

    Private Const Max_Sample_Weight_A2D As Integer = 7500000

    Private adc_filtered As Integer
    Private adc_filtered_previous As Integer
    ''' <summary>
    ''' samples is Nothing until a ReDim gives it a size, while youngest_index and oldest_index both
    ''' start at 0.
    ''' </summary>
    Private samples() As Integer
    Private youngest_index As Integer
    Private oldest_index As Integer
    Private Protocoll_String As String
    Private Protocoll_Step1_Flag As Boolean
    Private Control_I2 As Boolean
    Private Control_S As Boolean
    Private At_least_1_calib_param_changed_Flag As Boolean
    Private Timer_counter As Integer
    Private Invalid_sample_weight_Flag As Boolean

    Private MaxProgrBar As Integer
    Private iE_X As Integer
    Private iE_X_wgt As Integer
    Private iE_X1 As Integer
    Private iE_X2 As Integer
    Private iE_X3 As Integer
    Private iE_X4 As Integer

    Private fE_X1 As Single
    Private fE_X2 As Single
    Private fE_X3 As Single
    Private fE_X4 As Single
    Private DLED_A2D_Width_0_5 As Single

    Private VirtTimerInterval As Integer
    Private VirtStartTime As Integer

    Private cGraph_Max_Limit_Exceeded_Flag As Boolean
    Private cGraph_Min_Limit_Exceeded_Flag As Boolean

    Public MinTemp As String

    Public MaxTemp As String
    Public CurToolTipText_FlagUp As Boolean
    Private Virtual_counter As Long


    Private b_LoadCell_mV_V_Flag As Boolean
    Private b_Unit_Flag As Boolean ' True - changed

    Private b_TotalLoadCellCapacity_Flag As Boolean

    Private b_MaximumLoad_Flag As Boolean

    Public sResolution_Format As String
    Private b_Resolution_Flag As Boolean ' True - changed

    Private b_Zero_A2D_Flag As Boolean

    Private b_Gain_Flag As Boolean ' True - changed

    Private NewResolution_Index As Integer

    Private OldCBX_Text_mV_V As String

    Private OldCBX_Text_Unit As String
    Private OldCBX_Text_Resol_ind As String
    Private Activated_form_End_Flag As Boolean
    Private Overflow_Flag As Boolean
    Private Overflow_Zero_Flag As Boolean
    Private Overflow_Sample_Weight_Flag As Boolean

    Private CurBackColor As System.Drawing.Color

    Private fCurLoadCellmV_V As Single

    Private sCur_Unit As String
    Private fResponse As Single
    Private fCurLoadCellsCapacity As Single
    Private fCurMaximumLoad As Single
    ''' <summary>
    ''' Declared As Object, so when Option Strict is Off, calls through it are resolved at run time
    ''' rather than checked at compile time.
    ''' </summary>
    Private Last As Object
    Private fCurResolution As Single

    Private sCur_Calib_Name_old As String
    Private fcbxCurLoadCellmV_V_old As Single
    Private ftxtCurLoadCellmV_V_old As Single

    Friend fcbxCurLoadCellmV_V_new As Single

    Friend ftxtCurLoadCellmV_V_new As Single

    Friend fCurLoadCellmV_V_new As Single

    Private sCur_Unit_old As String
    Private fCurLoadCellsCapacity_old As Single

    Friend fCurMaximumLoad_old As Single

    Friend fCurResolution_old As Single


    Private dGain_old As Double


    Private iZeroA2D_Old As Integer

    Friend sCur_Board_Serial_Number_Old As String

    Friend sCur_Calib_Serial_Number_Old As String

    Friend sCur_Calib_Name_New As String

    Friend sCur_Unit_new As String

    Friend fCurLoadCellsCapacity_new As Single

    Friend fCurMaximumLoad_new As Single

    Friend fCurResolution_new As Single

    Friend dGain_new As Double

    Friend iZeroA2D_new As Integer

    Friend fZeroBalance_REAL_New As Single

    Friend fLoadCellmV_V_REAL_New As Single

    Friend sCur_Board_Serial_Number_New As String

    Friend sCur_Calib_Serial_Number_New As String
    Private sCur_Calib_Name As String
    Private sCurLoadCellsCapacity_last As String
    Private sCurMaximumLoad_last As String
    Private Old_ZeroA2D_Tip As String
    Private New_ZeroA2D_Tip As String
    Private Weight_defined_flag As Boolean
    Private A2D_WGT_Flag As Boolean
    Private WGT_Flag As Boolean

    Private Const A2D_Stability_buffer As Integer = 44
    Private Const Delta_Waiting_Wgt_A2D As Integer = 2516582

    Private Const Delta_Zero_A2D As Integer = 83886

    Private Resolution_PC As Single
    Private AfterCalibration_flag As Boolean
    Private AfterCalibration_flag_protocoll As Boolean
    Private Cur_ind As Long

    Private Max_ind As Long
    Private Min_ind As Long
    Private Max2_ind As Long
    Private Min2_ind As Long

    Private Cur_A2D As Long
    Private Max_A2D As Long
    Private Min_A2D As Long
    Private Max2_A2D As Long
    Private Min2_A2D As Long
    Private A2D_WGT_AVER As Integer

    Private WGT_on_scale_Flag As Boolean

    Private Zero_A2D_Flag As Boolean
    Private Zero_A2D_Aver As Long
    Private Zero_A2D_index As Integer
    Private Zero_A2D_Start As Integer
    Private Sample_Weight_A2D_Flag As Boolean
    Private Sample_Weight_A2D_Aver As Long
    Private Sample_Weight_A2D_index As Long
    Private Sample_Weight_A2D_Start As Integer
    Private Gain_PC As Double

    ''' <summary>
    ''' Friend, so other forms in the assembly can read the final gain as text and the final zero as
    ''' an Integer.
    ''' </summary>
    Friend Gain_Final As String
    Friend Zero_A2D_Final As Integer

    Private Zero_SkipTrue_NextFalse_Flag As Boolean
    Private Weight_SkipTrue_NextFalse_Flag As Boolean
    Private Weight_SkipTrue_NextFalse_Flag2 As Boolean
    Private End_Reading_Flag As Boolean

    Private sCard_version As String
    Private Activated_form_Flag As Boolean



    Private Detected_Driver As String
    Private m_IsLCICFound As Boolean
    Public m_LCICPort As Integer
    Public cMaxNumberOfPorts As Integer
    Public RealMaxNumberOfPorts As Integer
    Private NumDevs As Integer
    ''' <summary>
    ''' Public and unsized, so it is Nothing until code sizes it, and any code in or outside the
    ''' assembly can replace it.
    ''' </summary>
    Public Serial_Number() As String
    Private PortType As String
    Private CommunicationStatus As Boolean



    Private oldtxtWeigh As String


    ''' <summary>
    ''' Neither tooltip is created in these declarations, so both stay Nothing until assigned.
    ''' </summary>
    Private toolTip1 As System.Windows.Forms.ToolTip
    Friend toolTip_Big As System.Windows.Forms.ToolTip

    Private LCIC_WIM_CurrentRequest As String
    Private LCIC_WIM_CurrentResponse As String

    Private MaxFactor As Double

    Private sMinProcentWeight As String

    Friend CurStep As Byte
    Private CurResolusion() As String

    Private Calib_Counter As String
    Private Calib_Date As String
    Private Calib_Time As String
    Private Calib_LoadCellmV_V As String
    Private Calib_FullLoadCellCapacity As String
    Private Calib_MaximumAppliedCapacity As String
    Private Calib_Resolution As String
    Private Calib_ZeroA2D As String
    Private Calib_Gain As String
    Private Calib_Unit_Index As String
    Private Calib_A2D As String


#Region "NLC Declarations"
    Private Flag_AppLSupports_NonLinearScale As Boolean
#Region "Constants"
    ''' <summary>
    ''' The number inside the write command W130 matches this constant, 130.
    ''' </summary>
    Private Const cA_NLC_TableSize As Integer = 130

    Private Const cW_NLC_TableSize As String = "W130" + Chr(13)
    Private Const cD_NLC_TableSize As String = "0"

#End Region

#Region "Constants"
    Public NLC_TableSize As Integer
    Public NLC_TableSize_min As Integer

    Public LbLGainStep1Val_Text As Single
#End Region

    Public Const ciNLC_TableSize_max As Integer = 9
    Public NLC_CardTableSize As Integer
    Public NLC_TableSizeUser As Integer
    Public NLC_TableSizeUser_min As Integer
    ''' <summary>
    ''' One below ciNLC_TableSize_max, which is 9.
    ''' </summary>
    Public Const ciNLC_TableSizeUser_max As Integer = 8
    ''' <summary>
    ''' Every point array in this block starts as Nothing. The _Min and _Max bounds beside
    ''' fWGT_SPreal and fWGT_SPcard are Strings, while the arrays themselves hold Single values.
    ''' </summary>
    Public iA2Dpoints() As Integer
    Public fGainPoints() As Single
    Private cW_NLC_A2Dpoints() As String
    Private cW_NLC_Gainpoints() As String
    Public fWGT_SPreal() As Single  ' Show in Textbox
    Public fWGT_SPreal_Min As String
    Public fWGT_SPreal_Max As String

    Public fWGT_SPcard() As Single   ' Readr from card
    Public fWGT_SPcard_Min As String
    Public fWGT_SPcard_Max As String

#End Region

#Region "Constants"

    ''' <summary>
    ''' 131 and 141 are ten apart, and both matching default strings are "0".
    ''' </summary>
    Private Const cA_NLC_A2Dpoints As Integer = 131

    Private Const cD_NLC_A2Dpoints As String = "0"
    Private Const cA_NLC_GainPoints As Integer = 141
    Private Const cD_NLC_GainPoints As String = "0"
#End Region

    Private components As System.ComponentModel.IContainer

    Friend Flag_IMS_allows_FastDigCalib As Boolean

    Private Flag_Ready As Boolean
    Private PrevTime_ms As Integer
    Private CurTime_ms As Integer
    Private fMinDeltaGain As Double

    Private sZero7String As String
    Private Flag_No_Red_After_Calib As Boolean

    Private MouseX As Integer
    Private MouseY As Integer
    Private MouseXprev As Integer
    Private MouseYprev As Integer
    Private fLoadCellmV_V_REAL_Old As Single

    Private fZeroBalance_REAL_Old As Single
    Private iZERO_A2D_REAL_old As Integer
    Private txtGAIN_Text_Old As Single

    Private LbLH As Integer


    Private LbLTop As Integer

    ''' <summary>
    ''' Holds a frmNonLinearScaleAdjustment instance once one is created and is Nothing until then.
    ''' </summary>
    Private frm_NonLinearScaleAdjustment As frmNonLinearScaleAdjustment

    Public FlagOpenNonLinearScaleAdjustment As Boolean

    Private StartTimeAverA2D As Integer

    Public Flag_AverA2D As Boolean
    Private AverA2DCounter As Integer
    ''' <summary>
    ''' The running sum is an Integer, so it can pass 2147483647 when many large counts are added;
    ''' for example, 300 readings of 7500000 total 2250000000. With VB's default integer overflow
    ''' checking, that raises an OverflowException.
    ''' </summary>
    Private AverA2DTotalSum As Integer
    Public Flag_SaveToBoard_NLCParameters As Boolean

    Private First_Bad_Line As Integer

    Private iA2D_Counter2 As Integer


    Private Stability As Double

End Class

' Declares the state of the A2d_Weight form, a partial Windows Forms class. It holds the controls
' it handles through WithEvents, the command strings for the card and their text defaults, the
' tables that pair sampling rates with step values, and the fields that live readings, graphs,
' data logging and file saving share. No methods appear here. Every field, Private ones included,
' can be reached from all other parts of the partial class, so a change of type or meaning here
' affects all of them. Most setting limits and defaults are kept as strings, not numbers.
Imports System.Runtime.InteropServices

Imports IMSSwitch
Imports System.Data.SqlClient
Imports System.Threading
Imports codeReplace = ELLETRO.CodeReplacementsForMainApp
Imports _Codes = ELLETRO.codeReplacements


Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind to these controls' events.
    ''' Assigning a new instance to one of these fields moves those handlers onto the new object and
    ''' detaches them from the old one.
    ''' </summary>
    Friend WithEvents btnSuspendResume As System.Windows.Forms.Button
    Friend WithEvents GrPortName As System.Windows.Forms.GroupBox
    Friend WithEvents LBLWork As System.Windows.Forms.Label
    Friend WithEvents LblWelcome As System.Windows.Forms.Label
    ''' <summary>
    ''' The port object is declared WithEvents like the controls, so its events can also be handled
    ''' through Handles clauses. Replacing the field rebinds those handlers.
    ''' </summary>
    Friend WithEvents m_CommPort As COMport_DirectUSB
    Friend WithEvents ProgressBar_0 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar0 As JalveVex.Win.Widgets.ProgressBar
    Friend WithEvents LbLDecimator As System.Windows.Forms.Label
    Friend WithEvents LbLDecimatorD As System.Windows.Forms.Label
    Friend WithEvents LbLFilter2D As System.Windows.Forms.Label
    Friend WithEvents LbLFilter1D As System.Windows.Forms.Label
    Friend WithEvents ChkFilter2 As System.Windows.Forms.CheckBox
    Friend WithEvents LbLFilter2 As System.Windows.Forms.Label
    Friend WithEvents LbLFilter1 As System.Windows.Forms.Label
    Friend WithEvents Gr_Filters As System.Windows.Forms.GroupBox
    Friend WithEvents MenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents Thermometer1 As JalveVex.Win.Widgets.Thermometer
    Friend WithEvents LBL_In As System.Windows.Forms.Label
    Friend WithEvents Light_In As JalveVex.Win.Widgets.Light
    Friend WithEvents Gr_Analog_Out As System.Windows.Forms.GroupBox
    Friend WithEvents Gr_Outputs As System.Windows.Forms.GroupBox
    Friend WithEvents Gr_Inputs As System.Windows.Forms.GroupBox
    Friend WithEvents btnShow_I_O As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents DLED_A2D As JalveVex.Win.Widgets.DigitalLED
    Friend WithEvents LbLWeight As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread. Its handler can use the controls
    ''' directly, but the form stays unresponsive while the handler runs.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Cbx_Unit As System.Windows.Forms.ComboBox
    Friend WithEvents btnZero As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents Matrix1 As JalveVex.Win.Widgets.Matrix
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents clstPorts As System.Windows.Forms.CheckedListBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnShowHistGraph As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents btnStartSave2file As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents DLED_Weight As JalveVex.Win.Widgets.DigitalLED
    Friend WithEvents btnStart As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents btnStop As JalveVex.Win.Widgets.MultimediaButton

    Friend Counter_WgtInDataLogGraphOutOfRange As Integer

    ''' <summary>
    ''' Two forms of one file name. The bare name is resolved against the process's current
    ''' directory when opened, and the second is fixed at the root of drive C:.
    ''' </summary>
    Public Const csMonitorDataPath_txt As String = "MONITORDATAPATH.TXT"
    Public Const csC_MonitorDataPath_txt As String = "C:\MONITORDATAPATH.TXT"
    Public sMonitorDataDir As String

    Const gcCommon_Card_version As String = "LCIC-WIM/V"
    Const UsersSAMPLINGnotes As String = "User’s MONITOR notes"

    Const csSerial_Number_txt As String = "Serial_Number.txt"
    Private Flag_Allow_Find_Board_Using_AppL As Boolean
    Private iCard_version_EX As Integer

    ''' <summary>
    ''' The value starts with a backslash and ends with a space. Appending it to a folder path gives
    ''' a full path with a separator already in place before anything added after it.
    ''' </summary>
    Friend Const csHistoryGraphEXE As String = "\Hisgraph.exe "
    Friend HistoryGraphEXE_path As String

    Friend HistoryGraphEXE_path_file As String

    Dim StartDataLoggerDateTime As Date
    Dim EndDataLoggerDateTime As Date

    Friend Const csStars As String = "<<<"
    Const csWeight_Out_of_GraphRange2 As String = "Current Weight out of Graph Range"

    Dim sCalibration_Name As String 'This 'Name' is equal to 'Serial_ Number' !!!

    Public Const cSerialNumberPassWord As String = "<SERIAL_NUMBER_PASSWORD>"

    ''' <summary>
    ''' Each command string ends with vbCr, a carriage return. The R and W forms of one command
    ''' carry the same number, here 1065.
    ''' </summary>
    Public Const cR1065_SerialNumberPassWord As String = "R1065" & vbCr
    Public Const cW1065_SerialNumberPassWord As String = "W1065" & vbCr

    ''' <summary>
    ''' Five consecutive numbers, 1066 through 1070, appear here only in their R form.
    ''' </summary>
    Public Const cR1066_SerialNumber1_3 As String = "R1066" & vbCr
    Public Const cR1067_SerialNumber1_3 As String = "R1067" & vbCr
    Public Const cR1068_SerialNumber1_3 As String = "R1068" & vbCr
    Public Const cR1069_SerialNumber1_3 As String = "R1069" & vbCr
    Public Const cR1070_SerialNumber1_3 As String = "R1070" & vbCr

    Dim LbLSerialNumberD_Text As String
    Dim txtSerialNumber_Text As String
    Dim Stability As Double
    Const Show_frequency As Integer = 10
    Dim Cur_A2D As Long
    Dim Stability_Flag As Boolean
    Dim iError_counter As Integer
    Dim sErrorString As String
    Dim sCommand_n_Result As String
    Dim iCommand_n_Result As Integer
    Const ciMinPoints As Integer = 10

    Friend Const csDataLoggerFolder_name As String = "DATA-LOGGER"
    Friend sDataLoggerFolder_Path As String
    Friend iSelectedRange As Integer

    Friend iSamplingRate As Integer
    ''' <summary>
    ''' Codes 1, 2 and 3 for the selected range: inside, outside, or all. They are plain Integer
    ''' constants, so nothing in the type system stops a field from holding any other value.
    ''' </summary>
    Friend Const ciInRange As Integer = 1 ' In Range Mode
    Friend Const ciOutOfRange As Integer = 2 ' Out Of Range Mode
    Friend Const ciALLRange As Integer = 3 ' ALL Range Mode
    Private iRT_W_Counter As Integer
    Private iRT_T_Counter As Integer

    Friend Flag_Stop_RT_Graph As Boolean
    Private iFL_RT As Integer
    Private iStartGetTickCount As Integer

    Public L_StartDate As Date

    Private Const MaxNumberOfChannels As Integer = 8

    ' ####################################################################
    Public GraphStartTime As Integer
    Public GraphCounter As Integer
    Public LStartmSec As Integer
    Dim CurGraph As frmGraph

    Public Counter As Long

    Const csData_Logger_Parameters As String = "Data_Logger_Parameters.txt"

    ''' <summary>
    ''' Each setting of the graph, sampling and log dialogs is held as four strings: an upper bound
    ''' (_Max), the current text, a lower bound (_Min) and a default (_Def). Numeric checks must
    ''' convert them first.
    ''' </summary>
    Friend TxtGraphMaxWgt_Text_Max As String
    Friend TxtGraphMaxWgt_Text As String
    Friend TxtGraphMaxWgt_Text_Min As String
    Friend TxtGraphMaxWgt_Text_Def As String

    Friend TxtGraphMinWgt_Text_Max As String
    Friend TxtGraphMinWgt_Text As String
    Friend TxtGraphMinWgt_Text_Min As String
    Friend TxtGraphMinWgt_Text_Def As String

    ''' <summary>
    ''' Same four-string pattern for the sampling rate in seconds.
    ''' </summary>
    Friend TxtSamplingRate_sec_Text_Max As String
    Friend TxtSamplingRate_sec_Text As String
    Friend TxtSamplingRate_sec_Text_Min As String
    Friend TxtSamplingRate_sec_Text_Def As String

    Friend sLog_Also_Temperature As String

    Friend sTemperatureSumpFactor2 As String

    Friend sGraphHeight4Win7 As String

    Friend fTemperatureSumpRate As Single

    ''' <summary>
    ''' Same four-string pattern for the logging weight limits. Here the current value is named
    ''' _Text, while the bounds and default have no _Text suffix.
    ''' </summary>
    Friend TxtLog_MaxWgt_Max As String
    Friend TxtLog_MaxWgt_Text As String
    Friend TxtLog_MaxWgt_Min As String
    Friend TxtLog_MaxWgt_Def As String

    Friend TxtLog_MinWgt_Max As String
    Friend TxtLog_MinWgt_Text As String
    Friend TxtLog_MinWgt_Min As String
    Friend TxtLog_MinWgt_Def As String

    Friend sSelectedRange As String

    Dim blnfrmGraphOpened As Boolean

    Private Frm_DataLoggerParameters As FrmDataLoggerParameters

    Private StartDateTimeDataLogger As DateTime

    ''' <summary>
    ''' This array is declared without bounds, so it is Nothing until some part of the class uses
    ''' ReDim on it. Indexing it before that throws a NullReferenceException.
    ''' </summary>
    Private fScreen_Shot_Buffer() As Single
    Private iScreen_Shot_index As Integer
    Private iScreen_Shot_Counter As Integer



    Private iGraphSelectedRange As Integer
    Private fGraphLog_MaxWgt As Single
    Private fGraphLog_MinWgt As Single



    Public i_ActivateAutoMode_A_O As Integer

    ''' <summary>
    ''' Each analog output parameter has three constants: the R command, the W command with the same
    ''' number, and a default as text. For example, the user maximum voltage uses 1053 for both
    ''' commands and defaults to "2.5".
    ''' </summary>
    Public Const cR_A_O_MaxVoltageUser_N As String = "R1053" & vbCr
    Public Const cW_A_O_MaxVoltageUser_N As String = "W1053" & vbCr
    Public Const cD_A_O_MaxVoltageUser As String = "2.5"

    ''' <summary>
    ''' The numbers run from 1053 to 1059 but are not declared in order. The absolute maximum
    ''' voltage is 1058, placed between 1053 and 1054, and auto mode is 1059.
    ''' </summary>
    Public Const cR_A_O_MaxVoltageAbs__N As String = "R1058" & vbCr
    Public Const cW_A_O_MaxVoltageAbs__N As String = "W1058" & vbCr
    Public Const cD_A_O_MaxVoltageAbs As String = "2.5"

    ''' <summary>
    ''' The two weight defaults, "-1000" and "10000", span 11000 units from the minimum to the
    ''' maximum weight.
    ''' </summary>
    Public Const cR_A_O_MinWeight__N As String = "R1054" & vbCr
    Public Const cW_A_O_MinWeight__N As String = "W1054" & vbCr
    Public Const cD_A_O_MinWeight As String = "-1000"

    Public Const cR_A_O_MaxWeight__N As String = "R1055" & vbCr
    Public Const cW_A_O_MaxWeight__N As String = "W1055" & vbCr
    Public Const cD_A_O_MaxWeight As String = "10000"

    Public Const cR_A_O_Voltage_Limit_Type__N As String = "R1056" & vbCr
    Public Const cW_A_O_Voltage_Limit_Type__N As String = "W1056" & vbCr
    Public Const cD_A_O_Voltage_Limit_Type As String = "1"

    Public Const cR_A_O_UpdateFreq__N As String = "R1057" & vbCr
    Public Const cW_A_O_UpdateFreq__N As String = "W1057" & vbCr
    Public Const cD_A_O_UpdateFreq As String = "1"

    Public Const cR_A_O_ActivateAutoMode_N As String = "R1059" & vbCr
    Public Const cW_A_O_ActivateAutoMode_N As String = "W1059" & vbCr
    Public Const cD_A_O_ActivateAutoMode As String = "1"

    Private dPBval As Single

    ''' <summary>
    ''' Unlike the other groups, the constant with _N in its name here holds the default value, not
    ''' a command string.
    ''' </summary>
    Public Const cR_304_BoardResetByInp4_N As String = "R304" & vbCr
    Public Const cD_304_BoardResetByInp4_N As String = "5"  '!!!
    Public Const cW_304_BoardResetByInp4_N As String = "W304" & vbCr

    Dim fBoardResetByInp4 As Single
    Dim fBoardResetByInp4_Before As Single
    Dim fBoardResetByInp4_Max As Single
    Dim fBoardResetByInp4_Min As Single

    ''' <summary>
    ''' Text defaults of "0" for four setpoints and their four values. In the names, numbers 111 to
    ''' 114 go with SP1 to SP4 and numbers 101 to 104 with their _VAL entries.
    ''' </summary>
    Const cD_111_SP1 As String = "0"

    Const cD_112_SP2 As String = "0"

    Const cD_113_SP3 As String = "0"

    Const cD_114_SP4 As String = "0"

    Const cD_101_SP1_VAL As String = "0"

    Const cD_102_SP2_VAL As String = "0"

    Const cD_103_SP3_VAL As String = "0"

    Const cD_104_SP4_VAL As String = "0"

    Dim fWgt_Before_zero As Single
    Dim fWgt_After_zero As Single
    ''' <summary>
    ''' Two distinct scan selectors, 1 for inputs and 2 for outputs.
    ''' </summary>
    Const ciFlag_Scan_Inputs As Integer = 1
    Const ciFlag_Scan_Outputs As Integer = 2

    ''' <summary>
    ''' Only R commands exist for the two auto-zero limits, 1048 and 1049. Their text defaults are
    ''' "-10" for the lower limit and "15" for the upper.
    ''' </summary>
    Public Const cR_WIM_AUTOZERO_WGT_LO_N As String = "R1048" & vbCr
    Public Const cD_WIM_AUTOZERO_WGT_LO_N As String = "-10" '!!!
    Dim fAutoZeroMax As Single


    Public Const cR_WIM_AUTOZERO_WGT_UP_N As String = "R1049" & vbCr
    Public Const cD_WIM_AUTOZERO_WGT_UP_N As String = "15" '!!!
    Dim fAutoZeroMin As Single

    Dim fZiro_TimeLimit As Single

    Dim stctxtMinWgtIN_Text As Single


    Dim DTStartTime As System.DateTime

    ''' <summary>
    ''' The baud rate default, "115200", is text like the other defaults and needs converting before
    ''' any numeric use.
    ''' </summary>
    Public Const cR115BaudRate As String = "R115" & vbCr
    Public Const cW115BaudRate As String = "W115" & vbCr
    Public Const cD115BaudRate As String = "115200"

    ''' <summary>
    ''' Private command pair for number 20, with a default of "3".
    ''' </summary>
    Private Const cR20_AutoTransmitIinterval As String = "R20" & vbCr
    Private Const cW20_AutoTransmitIinterval As String = "W20" & vbCr
    Private Const cD20_AutoTransmitIinterval As String = "3"

    Const cSCI_SamplingRate_Mode As Integer = 1

    Private fTransmitReding As Single
    Private fTransmitRedingOld As Single
    Private fTransmitRedingNew As Single
    ''' <summary>
    ''' 52734 is exactly three times cMaxEffectiveRate (3 × 17578), and cMinTansmitImpuls is 3.
    ''' </summary>
    Const cMaxTansmitImpuls As Single = 52734
    Const cMinTansmitImpuls As Single = 3
    Const cMaxEffectiveRate As Single = 17578
    ''' <summary>
    ''' cMinEffectiveRate, 100, matches the value that ends most of the rate lists below.
    ''' </summary>
    Const cMinEffectiveRate As Single = 100


    Dim New_Baudrate_counter As Integer
    Private gCuREffectiveRate As Integer

    Private ShowGraphImmediately_Flag As Boolean

    Private MainLoop_time_ms As Integer
    Private MainLoopStart_time_ms As Integer
    Private MainLoopEnd_time_ms As Integer

    ''' <summary>
    ''' cMaxSamplingRate and cSR17578Max hold the same number, one as Single and one as Integer.
    ''' </summary>
    Const cMaxSamplingRate As Single = 17578
    Const cSR17578Max As Integer = 17578
    Const cSR12500 As Integer = 12500
    Const cSR10000 As Integer = 10000
    Const cSR8500 As Integer = 8500
    Const cSR4000 As Integer = 4000
    Const cSR3000 As Integer = 3000
    Const cSR2000 As Integer = 2000
    Const cSR1500 As Integer = 1500
    Const cSR1000 As Integer = 1000
    Const cSR800 As Integer = 800
    Const cSR400 As Integer = 400
    Const cSR300 As Integer = 300
    Const cSR200 As Integer = 200


    ''' <summary>
    ''' The values 3, 4, 5, 6 and 50 also appear as cSR_Prm20_ constants, and 3 is
    ''' cD20_AutoTransmitIinterval's default. cB__SR005000, 10, has no cSR_Prm20_ counterpart.
    ''' </summary>
    Const cB__SR017578Max As Integer = 3
    Const cB__SR012500 As Integer = 4
    Const cB__SR010000 As Integer = 5
    Const cB__SR008500 As Integer = 6
    Const cB__SR005000 As Integer = 10
    Const cB__SR001000a As Integer = 50

    ''' <summary>
    ''' Auto-stop bounds of 1 and 100.
    ''' </summary>
    Const cMinAutoStop As Integer = 1
    Const cMaxAutoStop As Integer = 100


    ''' <summary>
    ''' Each cs_SR list pairs with the cs_AN list of the same suffix. Both lists have the same
    ''' number of comma-separated values, and entries at the same position belong together. Here
    ''' there are 13 values each: 17500 goes with 1, 8500 with 2, 3000 with 5, and 100 with 150. In
    ''' every pair the rates fall while the cs_AN values start at 1 and rise. The spacing after the
    ''' commas differs from list to list.
    ''' </summary>
    Const cs_SR17500 As String = "17500, 8500, 5800, 4300, 3000, 2000, 1500, 1000, 800, 500, 300, 200, 100"
    Const cs_AN17500 As String = "1,        2,     3,   4,    5,    8,   11,   17,  21,  32,  55,  80, 150"

    Const cs_SR12500 As String = "12500, 6000, 4000, 3000, 2000, 1000,  800, 500, 400, 300, 200, 100"
    Const cs_AN12500 As String = "1,        2,    3,   4,    6,    12,   15,  25,  30,  40,  60, 120"

    Const cs_SR10000 As String = "10000, 5000, 3500, 2500, 2000, 1000,  800, 500, 400, 300, 200, 100"
    Const cs_AN10000 As String = "1,        2,    3,   4,    5,    10,   12,  20,  25,  30,  48, 90"

    Const cs_SR8500 As String = "8500, 4200, 2800, 2100, 1600, 1000,  800, 500, 400, 300, 200, 100"
    Const cs_AN8500 As String = "1,       2,    3,   4,    5,    8,   10,  17,  20,  25,  40, 80"

    Const cs_SR5000 As String = "5000, 2500, 1600, 1200, 1000, 800, 500, 400, 300, 200, 100"
    Const cs_AN5000 As String = "1,        2,    3,   4,    5,    8,  10,  15,  20,  25,  45"

    Const cs_SR4000 As String = "4000, 2000, 1300, 1000, 800, 500, 400, 300, 200, 100"
    Const cs_AN4000 As String = "1,   2,    3,   4,    5,   8,  10,  15,  20,  25"

    Const cs_SR3000 As String = "3000, 1500, 1000, 800, 500, 400, 300, 200, 100"
    Const cs_AN3000 As String = "1,   2,    3,   4,   6,   8,  10,  14,  23"

    Const cs_SR2000 As String = "2000, 1000, 600, 500, 400, 300, 200, 100"
    Const cs_AN2000 As String = "1,   2,    3,   4,  5,   6,  9,  17"

    Const cs_SR1500 As String = "1500, 700,  500,  350, 300, 100"
    Const cs_AN1500 As String = "1,   2,    3,   4,  5,   10"

    Const cs_SR1000 As String = "1000, 500, 300, 200, 100"
    Const cs_AN1000 As String = "1,   2,  3,   4,   5,"

    Const cs_SR1000a As String = "1000, 500, 300, 200, 100"
    Const cs_AN1000a As String = "1,   2,  3,   4,   5,"

    Const cs_SR800 As String = "800, 400, 250, 200, 100"
    Const cs_AN800 As String = "1,   2,  3,   4,   5,"

    Const cs_SR500 As String = "500, 250, 160, 125, 100"
    Const cs_AN500 As String = "1,   2,  3,   4,   5,"

    Const cs_SR400 As String = "400, 200, 130, 100"
    Const cs_AN400 As String = "1,   2,  3,   4"

    Const cs_SR300 As String = "300, 150,  100"
    Const cs_AN300 As String = "1,   2,  3"

    Const cs_SR200 As String = "200, 100"
    Const cs_AN200 As String = "1,   2"

    Const cs_SR100 As String = "100, 50"
    Const cs_AN100 As String = "1,   2"

    ''' <summary>
    ''' The suffixes 3, 4, 5, 6, 50 and 100 match the _p20_ suffixes in the table names below.
    ''' </summary>
    Const cSR_Prm20_3 As Integer = 3
    Const cSR_Prm20_4 As Integer = 4
    Const cSR_Prm20_5 As Integer = 5
    Const cSR_Prm20_6 As Integer = 6
    Const cSR_Prm20_50 As Integer = 50
    Const cSR_Prm20_100 As Integer = 100

    ''' <summary>
    ''' These tables are named by a rate and a baud rate. The rate in each name matches the first
    ''' entry of its list, so the 4800 table at 115200 baud starts at 4800 and pairs it with 1.
    ''' </summary>
    Const cs_SR_1900sci_BR115200x As String = "1900, 920, 600, 450, 360, 250, 100"
    Const cs_AN_1900sci_BR115200x As String = "1,      2,   3,   4,   5,  7,   16"

    Const cs_SR_4800sci_BR115200 As String = "4800, 2400, 1600, 1200, 960, 600, 500, 400, 300, 200, 100"
    Const cs_AN_4800sci_BR115200 As String = "1,      2,   3,   4,    5,     8,   9,   11,  15,  23,  45"

    Const cs_SR_2400sci_BR57600_p20_3 As String = "2400,  1200, 800, 600, 480, 300, 200, 100"
    Const cs_AN_2400sci_BR57600_p20_3 As String = "1,      2,   3,   4,   5,     8,  11, 21"

    Const cs_SR_1500sci_BR38400_p20_3 As String = "1500,  750, 500, 370, 300, 200, 100"
    Const cs_AN_1500sci_BR38400_p20_3 As String = "1,      2,   3,   4,   5,     7,  14"

    Const cs_SR_1200sci_BR28800_p20_3 As String = "1200,  570, 380, 280, 220, 100"
    Const cs_AN_1200sci_BR28800_p20_3 As String = "1,      2,    3,   4,    5,   11"

    Const cs_SR_750sci_BR19200_p20_3 As String = "750,  370, 250, 180, 100"
    Const cs_AN_750sci_BR19200_p20_3 As String = "1,      2,    3,   4,   7"
    '###################
    Const cs_SR_1000sci_BR115200_p20_50 As String = "1000, 500, 330, 250,  200, 100"
    Const cs_AN_1000sci_BR115200_p20_50 As String = "1,      2,   3,   4,   5,    9"
    ''' <summary>
    ''' With _p20_50 the 115200 table tops out at 1000, and with _p20_100 at 500. The plain 115200
    ''' table starts at 4800.
    ''' </summary>
    Const cs_SR_500sci_BR115200_p20_100 As String = "500, 250,  160, 110"
    Const cs_AN_500sci_BR115200_p20_100 As String = "1,      2,   3,   4"
    '###################
    Const cs_SR_950sci_BR57600_p20_3x As String = "950,  450, 300, 230, 180, 100"
    Const cs_AN_950sci_BR57600_p20_3x As String = "1,      2,   3,   4,   5,  8"

    Const cs_SR_620sci_BR38400x As String = "620, 300, 200, 150, 100"
    Const cs_AN_620sci_BR38400x As String = "1,        2,   3,   4,   5"

    ''' <summary>
    ''' Names with both brd and pc carry two baud rates. For example, this table lists 115200 for
    ''' brd and 57600 for pc.
    ''' </summary>
    Const cs_SR_2800sci_BR115200brd_57600pc As String = "2800, 1400, 900, 700, 550, 400, 300, 200, 100"
    Const cs_AN_2800sci_BR115200brd_57600pc As String = "1,        2,   3,   4,   5,  7,   9,  13,  27"

    Const cs_SR_2200sci_BR115200brd_57600pc As String = "2200, 1100, 740,  550, 440, 320, 250, 100"
    Const cs_AN_2200sci_BR115200brd_57600pc As String = "1,        2,   3,   4,   5,  7,   9,  20"

    Const cs_SR_1100sci_BR57600brd_28800pc As String = "1100, 550, 350, 270, 210, 100"
    Const cs_AN_1100sci_BR57600brd_28800pc As String = "1,      2,   3,   4,   5,  10"

    Const cs_SR_750sci_BR38400brd_19600pc As String = "750, 360, 240, 170, 100"
    Const cs_AN_750sci_BR38400brd_19600pc As String = "1,        2,   3,   4,   7"

    Const cs_SR_550sci_BR38400brd_19600pc As String = "550,   270,  180, 130, 100"
    Const cs_AN_550sci_BR38400brd_19600pc As String = "1,        2,   3,   4,   5"

    Const cs_SR_550sci_BR28800brd_14400pc As String = "550,   270,  170, 125, 100"
    Const cs_AN_550sci_BR28800brd_14400pc As String = "1,     2,   3,   4,   5"

    Const cs_SR_360sci_BR19200brd_9200pc As String = "360,  170, 110"
    Const cs_AN_360sci_BR19200brd_9200pc As String = "1,     2,   3"

    Const cs_SR_470sci_BR28800 As String = "460, 220,  140, 100"
    Const cs_AN_470sci_BR28800 As String = "1,     2,   3,   4"

    Const cs_SR_300sci_BR19200x As String = "300, 140, 90,   60"
    Const cs_AN_300sci_BR19200x As String = "1,   2,  3,   4"
    '################################################################################################################3

    Const csPerhaps_card_was_reset As String = "Perhaps card was reset"



    ''' <summary>
    ''' Spike-filter buffer length of 3, stored in a Byte.
    ''' </summary>
    Private Const cFilter_buffer_size_spk As Byte = 3
    Dim StartSpikeFilter_Flag As Boolean

    Private adc_filtered_previous_spk As Single
    Private adc_filtered_spk As Single

    Private LastValue As Single
    Private MaxStartSpike As Single
    Private MinStartSpike As Single

    Dim PrevLbLNext_Text As String

    Dim cExErrorTimeOutCounter As Integer


    Dim Port_Stop_Flag As Boolean
    Dim Port_Cont_Flag As Boolean

    ''' <summary>
    ''' This array is also declared without bounds and stays Nothing until it is given a size with
    ''' ReDim.
    ''' </summary>
    Dim sArrErrMessageStack() As String
    Dim DecSym As String

    Dim LastSavedFile As String
    Dim Last_RAW_File_data As String
    Dim LastErrorMsg As String
    Const cSetpointMsg As String = "This output is defined as a general setpoint, so it can't be changed manually."

    Private Outputcounter As Long ' for show_dots_on_screen procedure

    Dim OutputX As Integer
    Dim OutputY As Integer
    Dim OutputXold As Integer
    Dim OutputYold As Integer

    Dim s_orgWgtIN As String
    Dim s_orgWgtOUT As String
    Dim s_orgDiffer As String
    Dim s_orgUsersNote As String
    Dim s_orgFilter1 As String
    Dim s_orgDecimator As String
    Dim s_orgFilter2 As String
    Dim s_orgNumberOfReadings As String

    Dim fResponse As Double

    Dim fCard_version As Single

    ''' <summary>
    ''' Full load-cell limit, held as a Single.
    ''' </summary>
    Const cMaxFullLoadCell As Single = 160000

    ''' <summary>
    ''' Four outputs and four inputs.
    ''' </summary>
    Const MaxNumberOf_Outputs As Integer = 4
    Const MaxNumberOf_Inputs As Integer = 4

    ''' <summary>
    ''' Decimator bounds of 1 and 1000.
    ''' </summary>
    Const ciDecimatorMin As Integer = 1
    Const ciDecimatorMax As Integer = 1000


    ''' <summary>
    ''' cAppVersion_M2 and cAppVersion hold the same text. Both end with ", Card-Version " so a card
    ''' version can be appended after it. cAppVersionOnly repeats the same version without that
    ''' suffix, so a version change means editing all three.
    ''' </summary>
    Private Const cAppVersion_M2 As String = "V2.28, Card-Version "
    Public Const cAppVersionOnly As String = "V2.28"
    Public Const cAppVersion As String = "V2.28, Card-Version "

    Dim Card_Not_Calibrated_flag As Boolean
    Dim Resolution_Factor As Single
    Dim Resolution_Format As String
    Dim iFilter1 As Integer
    Dim iFilter2 As Integer
    Dim iDecimator As Integer

    ''' <summary>
    ''' Each validated entry has a flag paired with a message string. The flag marks the current
    ''' entry as invalid, and the message holds the text that goes with it.
    ''' </summary>
    Dim cbx_EffectiveRate_Invalid_flag As Boolean
    Dim txt_EffectiveRate_ErrMsg As String

    Dim txt_IN_Invalid_flag As Boolean
    Dim txt_IN_ErrMsg As String

    Dim txt_Out_Invalid_flag As Boolean
    Dim txt_Out_ErrMsg As String

    Dim txt_AutoStop_Invalid_flag As Boolean
    Dim txt_AutoStop_ErrMsg As String

    Dim txt_Diff_Invalid_flag As Boolean
    Dim txt_A_I_O_Out_Invalid_flag As Boolean

    Dim txt_Diff_ErrMsg As String
    Dim txt_A_I_O_Out_ErrMsg As String

    Dim Card_was_Reset_flag As Boolean
    Dim Card_was_Reset_Start As Integer
    Dim PrevErrorMessage As String

    Dim MaxLoadApplied_is_too_big_Flag As Boolean
    Dim High_Speed_Mode_Flag As Boolean
    Friend gCard_Timer_value_ms2 As Double
    Dim Actual_High_Mode_Rate_Readings_per_sec As Integer


    Dim SentString As String
    Dim AnalogOutput_Flag As Boolean

    Dim A_O_Counter As Integer


    Dim OutputNumber As Integer

    Dim Overflow_Flag As Boolean
    Dim Overflow_Zero_Flag As Boolean
    Dim Overflow_Effectle_Weight_Flag As Boolean

    ''' <summary>
    ''' Text shown for readings above or below range. The Overflow_ flags above are kept separately.
    ''' </summary>
    Const csOverflow As String = "Overflow"
    Const csUnderflow As String = "Underflow"

    Dim Timer_counter As Integer
    Dim me_H_without_I_O As Single
    Dim me_H_with_I_O As Single
    Dim NewResolution_Index As Integer
    Dim fCurMaximumLoad As Single
    Dim fCurResolution As Single
    Dim f10CurResolution As Single
    Dim fDeltaFactorResolution As Single

    Friend sCard_version As String
    Dim Detected_Driver As String

    Dim NumDevs As Integer
    Dim LCIC_WIM_CurrentResponse As String

    Friend AutoStop_Time As Integer

    Dim LastPath As String
    Dim AutoFileName As String
    Dim LCICFile_is_Open As Boolean
    Dim iFnum As Integer
    Dim FileName As String
    Dim PreviewFileName As String

    Public Const csdataAreSaving As String = "Data now saved to the file"
    Public SS2Ffc As String

    ''' <summary>
    ''' Like the history graph name, this value starts with a backslash, so it can be appended
    ''' directly to a folder path.
    ''' </summary>
    Public Const cLCIC_Readings As String = "\LCIC_Readings"
    Public NewFileDefined As Boolean
    ''' <summary>
    ''' Declared without bounds like the other unsized arrays. It stays Nothing until it is given a
    ''' size with ReDim.
    ''' </summary>
    Dim CurWeight() As Single
    Dim CurTang() As Single '< for Power Metter

    Dim ArrWGT_ForHistoryFile() As String
    Dim ArrTimeForHistoryFile() As String
    Friend CurIndex As Long
    Dim CurTotalIndex As Long

    Friend LastIndex As Long
    Dim m_strMinWgtIN As String
    Dim m_strMinWgtOUT As String
    Friend EndDateTime As Date
    Dim A2D_WGT_Flag As Boolean

    Private NumberOf_Wgt As Integer 'for A2D_WGT_Stat() procedure

    Dim fIN_Threshold As Single
    Dim fOUT_Threshold As Single
    Dim fAuto_Stop_After As Single
    Dim fDifferential_Limit As Single
    Dim sUnit As String

    ''' <summary>
    ''' Three status codes for the phases around the IN and OUT thresholds. They are distinct from
    ''' each other and from the 1–3 range codes and the 1–2 scan selectors.
    ''' </summary>
    Const ciStatus_After_IN_Threshold As Integer = 222
    Const ciStatus_Between_IN_AND_OUT_Threshold As Integer = 333
    Const ciStatus_After_OUT_Threshold As Integer = 444

    Private components As System.ComponentModel.IContainer

    Dim iLoopPlace As Integer

    ''' <summary>
    ''' Four display choices, numbered 0 to 3, with 0 meaning no details.
    ''' </summary>
    Const ciShowDetails4Garlevik_NoDetails As Integer = 0
    Const ciShowDetails4Garlevik_Stability As Integer = 1
    Const ciShowDetails4Garlevik_SerialNumber As Integer = 2
    Const ciShowDetails4Garlevik_Loop As Integer = 3

    ''' <summary>
    ''' A bare file name, so opening it resolves it against the current directory, like
    ''' csMonitorDataPath_txt.
    ''' </summary>
    Const ContainerCaseFile As String = "ContainerCase.txt"


End Class

' Declares the controls, board command strings, default values and cached parameter state for
' FrmTORLATOS, a Windows Forms window that configures a weighing board over a serial link. Most
' board settings follow one pattern: an address, a read string "R"+address+CR, a write string
' "W"+address+CR and a default value kept as text, with a Single or Integer field alongside to
' hold the current value. The cW2_ constants carry a complete write: the command, CR, a value and
' a closing CR. Because the class is Partial, every field here is shared with all other code of
' FrmTORLATOS, and the WithEvents controls can be bound to handlers through Handles clauses. The
' #Const on this line is file-scoped and only switches #If blocks inside this file.
#Const Append_to_Rx_Tx_file = True

Imports System.Threading
Imports JalveVex
Imports JalveVex.Win.Widgets


'''<summary>
'''Represents the Board form.
'''</summary>
Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' WithEvents lets a method declare Handles MenuExit.Click; assigning a new MenuItem to the
    ''' field moves those handlers to the new instance automatically.
    ''' </summary>
    Friend WithEvents MenuExit As System.Windows.Forms.MenuItem

#Region " Menu_Setup. Define MenuLang() variable "
    ''' <summary>
    ''' The baud-rate items sit under MenuSelectBaudRate; each item's name carries the rate it
    ''' selects, from 19200 up to 115200.
    ''' </summary>
    Friend WithEvents MenuBR28800 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuBR38400 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuBR57600 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuBR115200 As System.Windows.Forms.MenuItem
    Friend WithEvents LbLUnit As System.Windows.Forms.Label
    Friend WithEvents CM_Lang As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The port list is a CheckedListBox, so more than one port can be ticked at once; PortCounter
    ''' and the RS485 counters further down are Integer state that runs alongside it.
    ''' </summary>
    Friend WithEvents clstPorts As System.Windows.Forms.CheckedListBox
    ''' <summary>
    ''' Any value typed here has to fall within ciDecimatorMin..ciDecimatorMax (1..200) for the
    ''' board range declared at the end of the variables region.
    ''' </summary>
    Friend WithEvents txtDecimator As System.Windows.Forms.TextBox
    Friend WithEvents Gr_Start_End_Mode As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The three start/end radio buttons correspond to the mode constants Start_by_PC_only (0),
    ''' StartEnd_by_Input1_on_off (1) and Start_by_Input1_on__End_By_input2_on (3).
    ''' </summary>
    Friend WithEvents RB_Starts_by_PC As System.Windows.Forms.RadioButton
    Friend WithEvents MenuBR19200 As System.Windows.Forms.MenuItem
    Friend WithEvents RB_Starts_Ends_by_input1_on_off As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Starts_Ends_by_input1_on_input2_on As System.Windows.Forms.RadioButton
    Friend WithEvents GrWim_Parameters As System.Windows.Forms.GroupBox
    Friend WithEvents txtMaxSpeed As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnit_MaxSpeed As System.Windows.Forms.Label
    Friend WithEvents LbLMaxSpeed As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents txtScaleWidth As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnit_ScaleWidth As System.Windows.Forms.Label
    Friend WithEvents LbLScaleWidth As System.Windows.Forms.Label
    ''' <summary>
    ''' txtThreshold pairs with f_Threshold; its write prefix cW2_WIM_THRESHOLD_N ends after the CR
    ''' and carries no value, so the caller has to append the number and its closing CR.
    ''' </summary>
    Friend WithEvents txtThreshold As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnit_threshold As System.Windows.Forms.Label
    Friend WithEvents LbLThreshold As System.Windows.Forms.Label
    Friend WithEvents LbLSpeedFilter As System.Windows.Forms.Label
    Friend WithEvents txtKoeff As System.Windows.Forms.TextBox
    Friend WithEvents LbLKoeff As System.Windows.Forms.Label
    Friend WithEvents GrParameters As System.Windows.Forms.GroupBox
    Friend WithEvents GrAutoZero As System.Windows.Forms.GroupBox
    Friend WithEvents LbLUnit_AutoTare_TimeLimit As System.Windows.Forms.Label
    Friend WithEvents MenuSelectBaudRate As System.Windows.Forms.MenuItem
    Friend WithEvents LbLUnit_TareMin As System.Windows.Forms.Label
    Friend WithEvents LbLUnit_TareMax As System.Windows.Forms.Label
    Friend WithEvents LbLZeroMax As System.Windows.Forms.Label
    Friend WithEvents LbLAutoTare_TimeLimit As System.Windows.Forms.Label
    Friend WithEvents LbLZeroMin As System.Windows.Forms.Label
    ''' <summary>
    ''' Two "starts by reset" check boxes exist, ChkmodeStartsByReSet and ChkStartsByReset, which
    ''' differ only in the letters "mode"; the Cow variant is written through register 1074
    ''' (cW_CowmodeStartsByReSet).
    ''' </summary>
    Friend WithEvents ChkmodeStartsByReSet As System.Windows.Forms.CheckBox
    Friend WithEvents GrCowParam As System.Windows.Forms.GroupBox
    Friend WithEvents LbLUnit_SampRate As System.Windows.Forms.Label
    Friend WithEvents ChkStartsByReset As System.Windows.Forms.CheckBox
    Friend WithEvents LbLSanpleRate As System.Windows.Forms.Label
    ''' <summary>
    ''' TxtThreshold_In and TxtThreshold_Out map to registers 1071 and 1072, which default to "350"
    ''' and "250".
    ''' </summary>
    Friend WithEvents TxtThreshold_In As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnit_Out As System.Windows.Forms.Label
    Friend WithEvents LbLThreshold_Out As System.Windows.Forms.Label
    Friend WithEvents TxtThreshold_Out As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnit_In As System.Windows.Forms.Label
    Friend WithEvents LbLThreshold_In As System.Windows.Forms.Label
    ''' <summary>
    ''' The auto-zero text boxes pair with f_AutoZero_TimeLimit, f_AutoZeroMax and f_AutoZeroMin,
    ''' and with the UnReAutoZero_TimeLimit, UnReAutoZeroMax and UnReAutoZeroMin snapshots.
    ''' </summary>
    Friend WithEvents txtAutoZero_TimeLimit As System.Windows.Forms.TextBox
    Friend WithEvents txtZeroMax As System.Windows.Forms.TextBox
    Friend WithEvents txtZeroMin As System.Windows.Forms.TextBox
    Friend WithEvents GrSpecParam As System.Windows.Forms.GroupBox
    Friend WithEvents MenuShowAnalogOutput As System.Windows.Forms.MenuItem
    Friend WithEvents chkAutoZeroAct As System.Windows.Forms.CheckBox
    Friend WithEvents GrFiltering As System.Windows.Forms.GroupBox
    Friend WithEvents LbLDecimator As System.Windows.Forms.Label
    Friend WithEvents txtFilter2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilter1 As System.Windows.Forms.TextBox
    Friend WithEvents ChkGetResultsimmediately As System.Windows.Forms.CheckBox
    Friend WithEvents txtWim_Timeout As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnit_Timeout As System.Windows.Forms.Label
    Friend WithEvents LbLWim_Timeout As System.Windows.Forms.Label
    Friend WithEvents GrPortName As System.Windows.Forms.GroupBox
    Friend WithEvents GrBaudrate As System.Windows.Forms.GroupBox
    Friend WithEvents GrCommunication As System.Windows.Forms.GroupBox
    Friend WithEvents LbLStabilityComments As System.Windows.Forms.Label
    Friend WithEvents LbLStability As System.Windows.Forms.Label
    Friend WithEvents LbLA2DPoints As System.Windows.Forms.Label
    Friend WithEvents GrCurWeight As System.Windows.Forms.GroupBox
    Friend WithEvents MenuSetpoints As System.Windows.Forms.MenuItem
    Friend WithEvents txtRS485address As System.Windows.Forms.TextBox
    Friend WithEvents ChkWithPC As System.Windows.Forms.CheckBox
    Friend WithEvents LbLWork2 As System.Windows.Forms.Label
    ''' <summary>
    ''' The caption of this button can be set from the csStop ("Suspend") and csCont2 ("Resume")
    ''' constants, while Port_Stop_Flag and Port_Cont_Flag hold the matching state.
    ''' </summary>
    Friend WithEvents btnSuspendResume As System.Windows.Forms.Button
    Friend WithEvents GrNewWimParam As System.Windows.Forms.GroupBox
    Friend WithEvents LbLUnitStartUp_ms As System.Windows.Forms.Label
    Friend WithEvents MenuTools As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' MenuLang is an array, and an array field cannot be declared WithEvents, so handlers for its
    ''' items have to be attached with AddHandler rather than Handles.
    ''' </summary>
    Friend MenuLang() As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' The suffixes 1 and 2 on these radio buttons match Filling_By_Weight (1) and Filling_By_Time
    ''' (2), the values that Filling_By holds.
    ''' </summary>
    Friend WithEvents _OptFillingBy_1 As System.Windows.Forms.RadioButton
    Friend WithEvents _OptFillingBy_2 As System.Windows.Forms.RadioButton
    Friend WithEvents txtExpectedSpeed As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnitExpectedSpeed As System.Windows.Forms.Label
    Friend WithEvents LbLExpectedSpeed As System.Windows.Forms.Label
#End Region

#Region "variables etc"
    ''' <summary>
    ''' The context menu's single item ctmShowSimulatorForm relates to the SimulatorForm field,
    ''' which is of type frmWimSimulator and is Friend so other classes in the assembly can reach
    ''' it.
    ''' </summary>
    Friend WithEvents ContextMenuGrParam As System.Windows.Forms.ContextMenu
    Friend WithEvents ctmShowSimulatorForm As System.Windows.Forms.MenuItem


    ''' <summary>
    ''' Each MenuSRnnnn item names a rate that matches the cSRnnnn constant with the same digits;
    ''' MenuSR17578 matches cSR17578Max, the top of the range.
    ''' </summary>
    Friend WithEvents MenuSamplingRate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR12500 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR10000 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR8500 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR5000 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR4000 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR3000 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR2000 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR1500 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR1000 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR800 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR500 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR400 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR300 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR200 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR17578 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The USB and SCI menu items go with two families of rate codes: cSRnnnn_B for the full list
    ''' and the cSR_sci_ constants for the SCI list.
    ''' </summary>
    Friend WithEvents Menu_USB_port As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_SCI_port As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' MenuSR_sci_3, _50 and _100 carry the same numbers as cSR_sci_1900_br115200pc_3_B (3),
    ''' cSR_sci_1000_br115200pc_50_B (50) and cSR_sci_500_br115200pc_100_B (100).
    ''' </summary>
    Friend WithEvents MenuSR_sci_3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR_sci_50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSR_sci_100 As System.Windows.Forms.MenuItem
    Friend WithEvents LbLRS485addressName As System.Windows.Forms.Label
    Friend WithEvents LBLUnitSamplingRate_CW As System.Windows.Forms.Label
    Friend WithEvents LBLSamplingRate_CW As System.Windows.Forms.Label
    ''' <summary>
    ''' The _CW controls pair with the CATCH_W registers: impact level 1209 (default "50"), min time
    ''' on scale 1113 (default "250") and sampling rate 1073 (default "50").
    ''' </summary>
    Friend WithEvents txtImpactLevel_CW As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnitImpactLevel_CW As System.Windows.Forms.Label
    Friend WithEvents LbLImpactLevel_CW As System.Windows.Forms.Label
    Friend WithEvents GrCW_WAM As System.Windows.Forms.GroupBox
    Friend WithEvents chkCW_modeStartsByReSet As System.Windows.Forms.CheckBox
    Friend WithEvents txtSamplingRate_CW As System.Windows.Forms.TextBox
    Friend WithEvents txtMinTimeMS_onScale As System.Windows.Forms.TextBox
    Friend WithEvents LBLUnitMinTimeMS_onScale As System.Windows.Forms.Label
    Friend WithEvents LBLMinTimeMS_onScale As System.Windows.Forms.Label
    Friend WithEvents GrOpticSensor As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' lblErrMessage can be timed with ErrMessageStartTime and ErrMessageDuration_ms, both Integer
    ''' millisecond fields.
    ''' </summary>
    Friend WithEvents lblErrMessage As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so a Tick handler can update these
    ''' controls directly, but a long handler will stall the form.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer


    Friend WithEvents Cbx_Unit As System.Windows.Forms.ComboBox

    Friend WithEvents LBLWork As System.Windows.Forms.Label
    Friend WithEvents LbLWeight As System.Windows.Forms.Label

    ''' <summary>
    ''' sArrExternParams is an unsized String array, so it stays Nothing until it is assigned; check
    ''' for Nothing before taking its length.
    ''' </summary>
    Private sArrExternParams() As String
    Private sExternParam2 As String
    Private Const Do_DefaultParam As String = "Do_DefaultParam"
    Private Const csBoardTimeWgtSimulator_txt As String = "BoardTimeWgtSimulator.txt"
    Private Const csTextTimeWgtSimulator_txt As String = "Time_ms Weight. Max of Dots is 20"
    Private Const csOperation_completed_successfully As String = "Operation completed successfully"
    ''' <summary>
    ''' Friend and Const, so other classes in the assembly can show this message; the key
    ''' combination it names is the only instruction it gives the user.
    ''' </summary>
    Friend Const csBoardIsLocked2 As String = "Board is locked. To release the board by supplying the password, key <Ctrl> + 'P'."
    ''' <summary>
    ''' SamplingRateSENDER and BaudRateSender are typed Object, the same type as the sender argument
    ''' of a Windows Forms event, so either can hold whichever menu item raised a click.
    ''' </summary>
    Private SamplingRateSENDER As Object
    Private iSPI_Baudrate As Integer
    Private Flag_Version_APPL As Boolean
    Private Ctrl_InvalidParamControl As Control
    Private iCard_version_EX As Integer
    Private Const csSerial_Number_txt As String = "Serial_Number.txt"
    Private Flag_Allow_Find_Board_Using_AppL As Boolean
    Private New_Baudrate As Object
    ''' <summary>
    ''' This block follows the address/write/default pattern: cA holds the register number, cW
    ''' spells the same number after "W" and ends with CR, and cD is the default as text. When a
    ''' register number changes, edit cA and cW together, because nothing ties the two constants to
    ''' each other.
    ''' </summary>
    Private Const cA_RecoveryTimeout As Integer = 321
    Private Const cW_RecoveryTimeout As String = "W321" & vbCr
    Private Const cD_RecoveryTimeout As String = "100"
    Private i_RecoveryTimeout As Single
    Private Const cA_MaxZeroShift As Integer = 330
    Private Const cW_MaxZeroShift As String = "W330" & vbCr
    Private Const cD_MaxZeroShift As String = "0"
    Private fMaxZeroShift As Single
    Private Const cA_AllowChangeAZ_Limits As Integer = 329
    Private Const cW_AllowChangeAZ_Limits As String = "W329" & vbCr
    Private Const cD_AllowChangeAZ_Limits As String = "170"
    Private i_AllowChangeAZ_LimitsBRD As Integer
    Private Const cA_AllowByMZ_ChangeAZLimits As Integer = 312
    Private Const cW_AllowByMZ_ChangeAZLimits As String = "W312" & vbCr
    Private Const cD_AllowByMZ_ChangeAZLimits As String = "0"
    Private i_AllowByMZ_ChangeAZLimitsBRD As Integer
    ''' <summary>
    ''' The address constant is named Input3x while its W and D partners are named Input3; all three
    ''' refer to register 317.
    ''' </summary>
    Private Const cA_Input3xStatus As Integer = 317
    Private Const cW_Input3Status As String = "W317" & vbCr
    Private Const cD_Input3Status As String = "0"
    Private i_Input3Status As Single
    Private Const cA_Input4Status As Integer = 333
    Private Const cW_Input4Status As String = "W333" & vbCr
    Private Const cD_Input4Status As String = "0"
    Private i_Input4Status As Single
    ''' <summary>
    ''' The RS485 address has read and write strings but no integer cA_ constant, and its default
    ''' constant is spelled cD_RS485_adress.
    ''' </summary>
    Private Const cR_RS485_address As String = "R301" & vbCr
    Private Const cW_RS485_address As String = "W301" & vbCr
    Private Const cD_RS485_adress As String = "0"
    Private i_RS485_address As Integer
    Private Const ciReadAfterSave_Max As Integer = 5000
    Private Const cA_Auto_Stop_Time_sec As Integer = 902
    Private Const cA_BlockSize As Integer = 904
    Private Const cW_BlockSize As String = "W904" & vbCr
    ''' <summary>
    ''' Unlike most cD_ defaults, this one already ends in CR, so cW_BlockSize &amp; cD_BlockSize
    ''' gives "W904" CR "0" CR, the same shape as a cW2_ constant.
    ''' </summary>
    Private Const cD_BlockSize As String = "0" & vbCr
    ''' <summary>
    ''' The CFT registers 332, 334, 335 and 336 hold a deviation, a table size, a speed and a
    ''' correction factor, with defaults "0.1", "0", "20" and "1.000".
    ''' </summary>
    Private Const cA_CFT_DEVIA As Integer = 332
    Private Const cW_CFT_DEVIA As String = "W332" & vbCr
    Private Const cD_CFT_DEVIA As String = "0.1"
    Private f_CFT_DEVIA As Single
    Private Const cA_CFT_TableSize As Integer = 334
    Private Const cW_CFT_TableSize As String = "W334" & vbCr
    Private Const cD_CFT_TableSize As String = "0"
    Private i_CFT_TableSize As Integer
    Private Const cA_CFT_Speed_CorFacTab As Integer = 335
    Private Const cW_CFT_Speed_CorFacTab As String = "W335" & vbCr
    Private Const cD_CFT_Speed_CorFacTab As String = "20"
    Private fCFT_Speed_CorFacTab As Single
    Private Const cA_CFT_CorrFact_CorFacTab As Integer = 336
    Private Const cW_CFT_CorrFact_CorFacTab As String = "W336" & vbCr
    Private Const cD_CFT_CorrFact_CorFacTab As String = "1.000"
    Private fCFT_CorrFact_CorFacTab As Single
    Private FLAG_Save_Default_Parameters As Boolean
    ''' <summary>
    ''' Two filter/decimator sets write registers 23, 24 and 25. The Wim set sends 256/25/20 and the
    ''' general set sends 256/100/50. Both filter values stay inside ciFilter_Min..ciFilter_Max
    ''' (2..256), where 256 is exactly the upper limit, and both decimators stay inside 1..200.
    ''' </summary>
    Private Const cW2_23_Filter1Wim As String = "W23" & vbCr & "256" & vbCr
    Private Const cW2_24_Filter2Wim As String = "W24" & vbCr & "25" & vbCr
    Private Const cW2_25_DecimatorWim As String = "W25" & vbCr & "20" & vbCr
    Private Const cW2_23_Filter1 As String = "W23" & vbCr & "256" & vbCr
    Private Const cW2_24_Filter2 As String = "W24" & vbCr & "100" & vbCr
    Private Const cW2_25_Decimator As String = "W25" & vbCr & "50" & vbCr
    ''' <summary>
    ''' These 2WIM writes send "5" for registers 1201 to 1207, while the cD_ integer defaults for
    ''' the same registers in the 2WIM region are 10. The two sets are separate values, so changing
    ''' one does not change the other.
    ''' </summary>
    Private Const cW2_Start_WgtAuto_Timeout_ms As String = "W1201" & vbCr & "5" & vbCr
    Private Const cW2_End_WgtAuto_Timeout_ms As String = "W1202" & vbCr & "5" & vbCr
    Private Const cW2_Start_WgtThre_Timeout_ms As String = "W1204" & vbCr & "5" & vbCr
    Private Const cW2_Threshold_TimeoutLo_ms As String = "W1205" & vbCr & "5" & vbCr
    Private Const cW2_Threshold_TimeoutUp_ms As String = "W1206" & vbCr & "5" & vbCr
    Private Const cW2_Threshold_TimeoutLoUp_ms As String = "W1207" & vbCr & "5" & vbCr
    ''' <summary>
    ''' The percentages sent here (25 and 25) fall within cMin_Interval_perc..cMax_Interval_perc
    ''' (1..50) and cMin_StartInterval_perc..cMax_StartInterval_perc (1..40).
    ''' </summary>
    Private Const cW2_Interval_perc As String = "W1208" & vbCr & "25" & vbCr
    Private Const cW2_StartInterval_perc As String = "W1209" & vbCr & "25" & vbCr
    Private Const cW2_AccumulatedDelta As String = "W1210" & vbCr & "1" & vbCr
    Private Const cW2_ExpectedSpeed As String = "W1211" & vbCr & "30" & vbCr
    Private Const cW2_CowmodeStartsByReSet As String = "W1074" & vbCr & "0" & vbCr
    ''' <summary>
    ''' These constants are Public and so can be read from outside the form. The timeout write sends
    ''' "1", while cD2_WIM_TIMEOUT_N keeps "5" as a separate default.
    ''' </summary>
    Public Const cW2_WIM_WITH_PC_N As String = "W1039" & vbCr & "1" & vbCr
    Public Const cW2_WIM_PARAM40_N As String = "W1040" & vbCr & "4" & vbCr
    Public Const cW2_WIM_TIMEOUT_N As String = "W1041" & vbCr & "1" & vbCr
    Public Const cD2_WIM_TIMEOUT_N As String = "5"
    Public Const cW2_WIM_THRESHOLD_N As String = "W1042" & vbCr
    Public Const cW2_WIM_SCALE_WIDTH_N As String = "W1044" & vbCr & "0.85" & vbCr
    Public Const cW2_WIM_MAX_SPEED_N As String = "W1045" & vbCr & "45" & vbCr
    ''' <summary>
    ''' The "1.00" sent here lies inside cf_SpeedCorrectionFactor_Min..cf_SpeedCorrectionFactor_Max
    ''' (0.5..2.0).
    ''' </summary>
    Public Const cW2_SPEED_CORRECTION_FACTOR_N As String = "W316" & vbCr & "1.00" & vbCr
    Public Const cW2_SPEED_FORMAT_N As String = "W315" & vbCr & "0" & vbCr
    ''' <summary>
    ''' Like cW2_WIM_THRESHOLD_N, this write prefix for register 330 carries no value, and it has
    ''' the same text as cW_MaxZeroShift.
    ''' </summary>
    Public Const cW02_MAX_ZERO_SHIFT_N As String = "W330" & vbCr
    Public Const cW2_AXLE_REPORT_LEVEL_N As String = "W331" & vbCr & "90" & vbCr
    Friend frm_Output4 As OUTPUT4
    Private itxtSetPointIndex As Integer
    Private Frm_Sensors As FrmSensors
    Private dPBval As Single
    Private sCommand_n_Result As String
    Private iCommand_n_Result As Integer
    Public iTotalNumber_of_RS485_Adresses As Integer
    Private iRS485_AdressesCounter As Integer
    ''' <summary>
    ''' Four fields for a stabilization check: a start time and a time limit as Integers, and a
    ''' weight window from StabilizationCriteriumMinWgt to StabilizationCriteriumMaxWgt as Singles.
    ''' </summary>
    Private StabilizationCriteriumStartTime As Integer
    Private StabilizationCriteriumTimeLimit As Integer
    Private StabilizationCriteriumMinWgt As Single
    Private StabilizationCriteriumMaxWgt As Single
    Private gsSelsCard_version As String
    ''' <summary>
    ''' Each numbered version string is gcCommon_Card_version followed by one digit from 1 to 9, so
    ''' a prefix test against the common string accepts all nine, and only the final digit tells
    ''' them apart.
    ''' </summary>
    Private Const gcCommon_Card_version As String = "LCIC-WIM/V"
    Private Const gc1FILL_Card_version1 As String = "LCIC-WIM/V1"
    Private Const gc2COW_Card_version2 As String = "LCIC-WIM/V2"
    Private Const gc3WIM_Card_version3 As String = "LCIC-WIM/V3"
    Private Const gc4CATCH_Card_version4 As String = "LCIC-WIM/V4"
    Private Const gc5CHECK_Card_version5 As String = "LCIC-WIM/V5"
    Private Const gc6CATCH_Card_version6 As String = "LCIC-WIM/V6"
    Private Const gc7SORT_Card_version7 As String = "LCIC-WIM/V7"
    Private Const gc8Liw_Card_version8 As String = "LCIC-WIM/V8"
    Private Const gc9FLW_Card_version9 As String = "LCIC-WIM/V9"
    ''' <summary>
    ''' These two Boolean flags record whether every board found, and every board found over RS485,
    ''' reports the same version.
    ''' </summary>
    Private All_Boards_With_TheSameVersion_Flag As Boolean
    Private All_RS485_Boards_With_TheSameVersion_Flag As Boolean
    Private PortCounter As Integer
    Private Const csCont2 As String = "Resume"
    Private Const csStop As String = "Suspend"
    Private Const csBaud_Rate As String = "Baud Rate"
    Private Const csRecovery_Timeout As String = "SCI Refresh Rate"
    ''' <summary>
    ''' A fixed count of 100 machines; the SORT parameters PARAM_RangeSize and
    ''' PARAM_UseAllMachineCard are Integers next to it.
    ''' </summary>
    Private Const ciTotalNumberOfMachines As Integer = 100
    ''' <summary>
    ''' The SORT registers follow the R/W/D pattern for 1149, 1163, 1168 and 1164. Only the
    ''' range-size default "10" lacks a trailing CR, while the other three defaults end in CR.
    ''' </summary>
    Private Const cR_SORT_RANGE_SIZE_N As String = "R1149" & vbCr
    Private Const cW_SORT_RANGE_SIZE_N As String = "W1149" & vbCr
    Private Const cD_SORT_RANGE_SIZE As String = "10"
    Private PARAM_ListboxGroup_SelectedIndex As Integer
    Private PARAM_RangeSize As Integer
    Private PARAM_UseAllMachineCard As Integer
    Private Const cR_SORT_StabilizationTime As String = "R1163" & vbCr
    Private Const cW_SORT_StabilizationTime As String = "W1163" & vbCr
    Private Const cD_SORT_StabilizationTime As String = "303" & vbCr
    Private iStabilizationTime As Integer
    Private Const cR_SORT_StabilizationTimeout As String = "R1168" & vbCr
    Private Const cW_SORT_StabilizationTimeout As String = "W1168" & vbCr
    Private Const cD_SORT_StabilizationTimeout As String = "308" & vbCr
    Private iSortStabilizationTimeout As Integer
    Private Const cR_SORT_StableDeltaWeight As String = "R1164" & vbCr
    Private Const cW_SORT_StableDeltaWeight As String = "W1164" & vbCr
    Private Const cD_SORT_StableDeltaWeight As String = "304" & vbCr
    Private fStableDeltaWeight As Single
    ''' <summary>
    ''' Register 20 defaults to "3". That is the same number as cSR17578Max_B and
    ''' cSR_sci_1900_br115200pc_3_B, so the default selects the first code in both code lists.
    ''' </summary>
    Private Const cR20_SamplingRate As String = "R20" & vbCr
    Private Const cW20_SamplingRate As String = "W20" & vbCr
    Private Const cD20_SamplingRate As String = "3"
    ''' <summary>
    ''' The old and new copies of fTransmitReding allow a value read now to be compared with the
    ''' previous one.
    ''' </summary>
    Private fTransmitReding As Single
    Private fTransmitRedingOld As Single
    Private fTransmitRedingNew As Single
    ''' <summary>
    ''' These are the bounds for transmit readings (3 to 52734) and for sampling rate (100 to
    ''' 17578). The top sampling rate equals cSR17578Max, and the lowest menu rate, cSR200, lies
    ''' above the lower bound.
    ''' </summary>
    Private Const cMaxTansmitImpuls As Single = 52734.0F
    Private Const cMinTansmitImpuls As Single = 3.0F
    Private Const cMaxSamplingRate As Single = 17578.0F
    Private Const cMinSamplingRate As Single = 100.0F
    ''' <summary>
    ''' Sampling rates offered in the menu, in Hz as the names read, listed from highest to lowest.
    ''' </summary>
    Private Const cSR17578Max As Integer = 17578
    Private Const cSR12500 As Integer = 12500
    Private Const cSR10000 As Integer = 10000
    Private Const cSR8500 As Integer = 8500
    Private Const cSR5000 As Integer = 5000
    Private Const cSR4000 As Integer = 4000
    Private Const cSR3000 As Integer = 3000
    Private Const cSR2000 As Integer = 2000
    Private Const cSR1500 As Integer = 1500
    Private Const cSR1000 As Integer = 1000
    Private Const cSR800 As Integer = 800
    Private Const cSR500 As Integer = 500
    Private Const cSR400 As Integer = 400
    Private Const cSR300 As Integer = 300
    Private Const cSR200 As Integer = 200
    ''' <summary>
    ''' Each cSRnnnn_B code belongs to the rate with the same digits. The codes rise as the rate
    ''' falls, for example 17578 gives 3, 1000 gives 52 and 200 gives 263, so do not sort or search
    ''' this list as if it were ascending by rate.
    ''' </summary>
    Private Const cSR17578Max_B As Integer = 3
    Private Const cSR12500_B As Integer = 4
    Private Const cSR10000_B As Integer = 5
    Private Const cSR8500_B As Integer = 6
    Private Const cSR5000_B As Integer = 10
    Private Const cSR4000_B As Integer = 13
    Private Const cSR3000_B As Integer = 17
    Private Const cSR2000_B As Integer = 26
    Private Const cSR1500_B As Integer = 35
    Private Const cSR1000_B As Integer = 52
    Private Const cSR800_B As Integer = 65
    Private Const cSR500_B As Integer = 105
    Private Const cSR400_B As Integer = 131
    Private Const cSR300_B As Integer = 175
    Private Const cSR200_B As Integer = 263
    ''' <summary>
    ''' SCI rates at 115200 baud: 1900 has codes 3 through 7, 1000 has code 50 and 500 has code 100.
    ''' </summary>
    Private Const cSR_sci1900_br115200pc As Integer = 1900
    Private Const cSR_sci1000_br115200pc As Integer = 1000
    Private Const cSR_sci500_br115200pc As Integer = 500
    Private Const cSR_sci_1900_br115200pc_3_B As Integer = 3
    Private Const cSR_sci_1900_br115200pc_4_B As Integer = 4
    Private Const cSR_sci_1900_br115200pc_5_B As Integer = 5
    Private Const cSR_sci_1900_br115200pc_6_B As Integer = 6
    Private Const cSR_sci_1900_br115200pc_7_B As Integer = 7
    Private Const cSR_sci_1000_br115200pc_50_B As Integer = 50
    Private Const cSR_sci_500_br115200pc_100_B As Integer = 100
    Friend SimulatorForm As frmWimSimulator
    ''' <summary>
    ''' Three Integer start times share the LbLWork2 visibility name, so each can time a separate
    ''' display period of that label.
    ''' </summary>
    Private LbLWork2_is_Visible_Start_time As Integer
    Private LbLWork2_is_Visible_Start_time1 As Integer
    Private LbLWork2_is_Visible_Start_time2 As Integer
    ''' <summary>
    ''' The UnRe fields shadow the editable settings one by one, with names that match the controls
    ''' (UnReFilter1 and txtFilter1, UnReWim_Timeout and txtWim_Timeout). Text-box settings are
    ''' typed String and check or radio settings are Boolean, matching the Text and Checked
    ''' properties.
    ''' </summary>
    Private ValidLibName As String
    Private UnReLibName As String
    Private UnReFilter1 As String
    Private UnReFilter2 As String
    Private UnReDecimator As String
    Private UnReAutoZeroMax As String
    Private UnReAutoZeroMin As String
    Private UnReRS485address As String
    Private UnReAutoZero_TimeLimit As String
    Private UnReGetResultsimmediately2 As Boolean
    Private UnReSplitted_1st_Batch As Boolean
    Private UnRemodeStartsByReSet As Boolean
    Private UnReChkRS485address As Boolean
    Private UnReSetpoint1 As String
    Private UnReSetpoint2 As String
    Private UnReSetpoint3 As String
    Private UnReSlowSpeedAmount As String
    Private UnReDeltaTime_ms As String
    Private UnReHiLimit As String
    Private UnReLoLimit As String
    Private UnReStartFromNumber As String
    Private UnReTareHiLimit As String
    Private UnReTareLoLimit As String
    Private UnReBufferSize As String
    Private UnReStabilizationTimeout As String
    Private UnReFill_Timeout As String
    Private UnReWeightInterval As String
    Private UnReWim_Timeout As String
    Private UnReWithPC As String
    Private UnReAutoZeroAct As Boolean
    Private UnRe_OptFillingBy_1 As Boolean
    Private UnRe_OptFillingBy_2 As Boolean
    Private UnRe_Option1_1 As Boolean
    Private UnRe_Option1_2 As Boolean
    Private UnReSetPointIndex As String
    Private UnReAutoCorrection As Boolean
    Private UnReAutoTare As Boolean
    Private UnReLazyFillingActive As Boolean
    ''' <summary>
    ''' These are Microsoft.VisualBasic.Collection objects, so items are indexed from 1, and adding
    ''' the same key twice throws an ArgumentException.
    ''' </summary>
    Friend Coll As Collection
    Friend Coll_Common As Collection
    Friend Coll_Wim As Collection
    Friend Coll_FILL As Collection
    Private PrevLbLNext_Text As String
    Private Port_Stop_Flag As Boolean
    Private Port_Cont_Flag As Boolean
    ''' <summary>
    ''' Three sets of label-text caches exist: the plain set, the set ending in D_Text and the set
    ''' ending in D__Text with a double underscore. Only the underscore count separates the last
    ''' two, so take care when editing.
    ''' </summary>
    Private LbLFilter1_Text As String
    Private LbLFilter2_Text As String
    Private lblDecimator_Text As String
    Private LbLFilter1D_Text As String
    Private LbLFilter2D_Text As String
    Private lblDecimatorD_Text As String
    Private i_Wim_TimeoutD_Text As String
    Private LbLFilter1D__Text As String
    Private LbLFilter2D__Text As String
    Private lblDecimatorD__Text As String
    Private i_Wim_TimeoutD__Text As String
    ''' <summary>
    ''' This flag is True between a mouse down and the next mouse up, as its name spells out.
    ''' </summary>
    Private MouseDown_True__Up_False_Flag As Boolean
    Private Control_B As Boolean
    Private Const Show_frequency As Integer = 5
    ''' <summary>
    ''' The card version is kept in four forms: fCard_version as a Single, sCard_version and
    ''' gsSelsCard_version as Strings, and iCard_version_EX as an Integer.
    ''' </summary>
    Private fCard_version As Single
    Private contr As Control
    Private fResponse As Double
    Private Timer_counter As Integer
    Private Cursor_X_CFT As Integer
    Private Cursor_Y_CFT As Integer
    Private Cursor_Xb As Integer
    Private Cursor_Yb As Integer
    Private User_Clicked_on_Form_Flag As Boolean
    ''' <summary>
    ''' Separate change flags (Data1, Data2, DataD and the overall Data_are_changed_Flag) let
    ''' different groups of settings be marked dirty on their own.
    ''' </summary>
    Private Save_Board_Flag As Boolean
    Private Data1_are_changed_Flag As Boolean
    Private Data2_are_changed_Flag As Boolean
    Private DataD_are_changed_Flag As Boolean
    Private Data_are_changed_Flag As Boolean
    Private Stability_Flag As Boolean
    Private sLibName As String
    ''' <summary>
    ''' The filter limits are 2..256 and the decimator limits are 1..200, and both defaults are 100,
    ''' so the default decimator sits at half its range while the default filter sits near the lower
    ''' part of its range.
    ''' </summary>
    Private iFilter1 As Integer
    Private iFilter2 As Integer
    Private iDecimator As Integer
    Private Const ciDecimatorMin As Integer = 1
    Private Const ciDecimatorMax As Integer = 200
    Private Const ciDecimator_default As Integer = 100
    Private Const ciFilter_Min As Integer = 2
    Private Const ciFilter_Max As Integer = 256
    Private Const ciFilter_default As Integer = 100
#End Region


#Region "PC -> Circuit Payment Board.   Parameters refering to General"


#End Region

#Region " 2WIM Start_by_PC_only & Start_by_Input1_on__End_By_input2_on & SendResultImmediatelly "
    ''' <summary>
    ''' These start/end modes take the values 0, 1, 3 and 4, which are not consecutive. They cannot
    ''' serve directly as indexes into a list of the radio buttons; map them explicitly.
    ''' </summary>
    Private Const Start_by_PC_only As Integer = 0
    Private Const StartEnd_by_Input1_on_off As Integer = 1
    Private Const Start_by_Input1_on__End_By_input2_on As Integer = 3
    Private Const SendResultImmediatelly As Integer = 4
    ''' <summary>
    ''' The radio-button indexes are Bytes, so they hold 0 to 255, which covers every mode value
    ''' above.
    ''' </summary>
    Private PrevRadioButtonIndex As Byte
    Private CurrRadioButtonIndex As Byte
    Private sCard_version As String
    Private Detected_Driver As String
    Private NumDevs As Integer
    Private iNewBaudRate As Integer
    Private BaudRateSender As Object
    Private Filling_By As Integer
    Private Const Filling_By_Weight As Integer = 1
    Private Const Filling_By_Time As Integer = 2
    ''' <summary>
    ''' In Windows Forms control text, "&amp;&amp;" displays a single ampersand because a lone
    ''' "&amp;" marks a mnemonic key, so this reads "Tare &amp; Stop" on screen.
    ''' </summary>
    Private Const csStabilizationCriterionTareStop As String = "Stabilization Criterion (Tare && Stop)"
    Private Const csStabilizationCriterionStop As String = "Stabilization Criterion (Stop)"
    Private Setpoint_toolTip_Flag As Boolean
    ''' <summary>
    ''' The current resolution is held twice, as a format string and as a Single step.
    ''' </summary>
    Private gsCurResolutionFormat As String
    Private gfCurResolution As Single
    ''' <summary>
    ''' These setpoint and filling values are Public Singles, so code outside the form can read and
    ''' change them. i_Setpoint_Index is a Single too, despite its i prefix.
    ''' </summary>
    Public f_BufferSize As Single
    Public f_Setpoint1 As Single
    Public f_Setpoint2 As Single
    Public f_Setpoint3 As Single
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
    ''' <summary>
    ''' f_Fill_Timeout is Public, while this _sec companion is private; they are separate fields
    ''' with no link kept between them.
    ''' </summary>
    Private f_Fill_Timeout_sec As Single
    ''' <summary>
    ''' The filling options come in pairs, a Public i_ field and a private txt_ field, both
    ''' Integers. This gives two values per option that can be compared with each other.
    ''' </summary>
    Public i_AutoTareAct_Fill As Integer
    Private txt_AutoTareAct_Fill As Integer
    Public i_LazyAct_Fill As Integer
    Private txt_LazyTareAct_Fill As Integer
    Public i_AutoCorrection As Integer
    Private txt_AutoCorrection As Integer
    Public i_Splitted1stBatch As Integer
    Private txt_Splitted1stBatch As Integer
    Private f_Threshold As Single
    Private f_ScaleWidth As Single
    Private i_Wim_Timeout As Integer
    Private f_WIM_KOEF As Single
    Private i_SpeedFilter As Integer
    Private i_ZeroFilter As Integer
    Private f_MaxSpeed As Single
    ''' <summary>
    ''' The maximum speed has an upper bound of 999.9; the default written by cW2_WIM_MAX_SPEED_N is
    ''' "45".
    ''' </summary>
    Private Const cf_MaxSpeed_Max As Single = 999.9F
    Private f_SpeedCorrectionFactor As Single
    Private Const cf_SpeedCorrectionFactor_Min As Single = 0.5F
    Private Const cf_SpeedCorrectionFactor_Max As Single = 2.0F
    Private i_WIM_WITH_PC_D As Integer
    Private i_WIM_PARAM40_D As Integer
    Private f_AutoZero_TimeLimit As Single
    Private i_AutoZeroAct As Integer
    Private txt_AutoZeroAct As Integer
    Private f_AutoZeroMin As Single
    Private f_AutoZeroMax As Single
    ''' <summary>
    ''' The Cow registers 1071, 1072, 1073 and 1074 default to 350, 250, 50 and 0. The CATCH_W block
    ''' reuses 1071 and 1073 with the same defaults, so both groups read and write the same
    ''' registers.
    ''' </summary>
    Private Const cR_CowThreshold_In As String = "R1071" & vbCr
    Private Const cW_CowThreshold_In As String = "W1071" & vbCr
    Private Const cD_CowThreshold_In As String = "350"
    Private Const cR_CowThreshold_Out As String = "R1072" & vbCr
    Private Const cW_CowThreshold_Out As String = "W1072" & vbCr
    Private Const cD_CowThreshold_Out As String = "250"
    Private Const cR_CowSamplingRate As String = "R1073" & vbCr
    Private Const cW_CowSamplingRate As String = "W1073" & vbCr
    Private Const cD_CowSamplingRate As String = "50"
    Private Const cR_CowmodeStartsByReSet As String = "R1074" & vbCr
    Private Const cW_CowmodeStartsByReSet As String = "W1074" & vbCr
    Private Const cD_CowmodeStartsByReSet As String = "0"
    Private f_CowThreshold_In As Single
    Private f_CowThreshold_Out As Single
    Private f_CowSamplingRate As Single
    Private f_CowmodeStartsByReSet As Single
    ''' <summary>
    ''' The With_PC, results-immediately, auto-tare and start-by-reset settings each have a txt_ and
    ''' an i_ Integer pair. The WIM start-by-reset setting instead has separate _PC and _BRD fields.
    ''' </summary>
    Private txt_With_PC As Integer
    Private i_With_PC As Integer
    Private txt_Resultsimmediatelly As Integer
    Private i_Resultsimmediatelly As Integer
    Private txt_Acttivate_Auto_Tare As Integer
    Private i_Acttivate_Auto_Tare As Integer
    Private txt_CowStartByReSet As Integer
    Private i_CowStartByReSet As Integer
    Private txt_CwStartByReSet As Integer
    Private i_WiMStartByReSet_PC As Integer
    Private i_WIMStartByReSet_BRD As Integer
    Private txt_RS485_address As Integer
    Private i_RS485_address1 As Integer
    Private txt_RS485_address1 As Integer
    Private Frequency_Start As Integer
    Public Frequency_A_O_ms As Integer
    Private NewResolution_Index As Integer
    ''' <summary>
    ''' The CATCH_W defaults for optic sensor in use ("0") and optic sensor timeout ("10000") end in
    ''' CR, unlike the other CATCH_W defaults.
    ''' </summary>
    Private Const cR_CATCH_W_OpticSensorInUse As String = "R1105" & vbCr
    Private Const cW_CATCH_W_OpticSensorInUse As String = "W1105" & vbCr
    Private Const cD_CATCH_W_OpticSensorInUse As String = "0" & vbCr
    Private Const cR_CATCH_W_OpticSensorTimeout As String = "R1107" & vbCr
    Private Const cW_CATCH_W_OpticSensorTimeout As String = "W1107" & vbCr
    Private Const cD_CATCH_W_OpticSensorTimeout As String = "10000" & vbCr
    Private Const cR_CATCH_W_ImpactLevel As String = "R1209" & vbCr
    Private Const cW_CATCH_W_ImpactLevel As String = "W1209" & vbCr
    Private Const cD_CATCH_W_ImpactLevel As String = "50"
    Private Const cR_CATCH_W_Threshold_In As String = "R1071" & vbCr
    Private Const cW_CATCH_W_Threshold_In As String = "W1071" & vbCr
    Private Const cD_CATCH_W_Threshold_In As String = "350"
    Private Const cR_CATCH_W_MinTimeMS_onScale As String = "R1113" & vbCr
    Private Const cW_CATCH_W_MinTimeMS_onScale As String = "W1113" & vbCr
    Private Const cD_CATCH_W_MinTimeMS_onScale As String = "250"
    Private Const cR_CATCH_W_SamplingRate As String = "R1073" & vbCr
    Private Const cW_CATCH_W_SamplingRate As String = "W1073" & vbCr
    Private Const cD_CATCH_W_SamplingRate As String = "50"
    Private Const cR_CATCH_W_Average_factor As String = "R1104" & vbCr
    Private Const cW_CATCH_W_Average_factor As String = "W1104" & vbCr
    Private Const cD_CATCH_W_Average_factor As String = "50"
    Private f_CATCH_W_Threshold_In As Single
    Private f_CATCH_W_OpticSensorTimeout As Single
    Private f_CATCH_W_ImpactLevel As Single
    Private f_CATCH_W_MinTimeMS_onScale As Single
    Private f_CATCH_W_SamplingRate As Single
    Private f_CATCH_W_modeStartsByReSet As Single
    Private txt_CATCH_W_StartByReSet As Integer
    Private i_CATCH_W_StartByReSet As Integer
    Private txt_Fill_W_StartByReSet As Integer
    Private i_Fill_W_StartByReSet As Integer
    Private iReaD_CATCH_W_OpticSensorInUse As Integer
#End Region

#Region "2WIM parameters."
    ''' <summary>
    ''' The 2WIM start timeout is a Single bounded by 0.01 and 999.99, while its default
    ''' cD_Start_WgtAuto_Timeout_ms is the Integer 10, which lies inside that range.
    ''' </summary>
    Private Const cR_Start_WgtAuto_Timeout_ms As String = "R1201" & vbCr
    Private Const cW_Start_WgtAuto_Timeout_ms As String = "W1201" & vbCr
    Private Const cD_Start_WgtAuto_Timeout_ms As Integer = 10
    Private Const cMin_Start_WgtAuto_Timeout_ms As Single = 0.01F
    Private Const cMax_Start_WgtAuto_Timeout_ms As Single = 999.99F
    Private fStart_WgtAuto_Timeout_ms As Single
    Private Const cW_End_WgtAuto_Timeout_ms As String = "W1202" & vbCr
    Private Const cD_End_WgtAuto_Timeout_ms As Integer = 10
    Private iEnd_WgtAuto_Timeout_ms As Integer
    Private Const cR_Start_WgtThre_Timeout_ms As String = "R1204" & vbCr
    Private Const cW_Start_WgtThre_Timeout_ms As String = "W1204" & vbCr
    Private Const cD_Start_WgtThre_Timeout_ms As Integer = 10
    Private iStart_WgtThre_Timeout_ms As Integer
    Private Const cR_Threshold_TimeoutLo_ms As String = "R1205" & vbCr
    Private Const cW_Threshold_TimeoutLo_ms As String = "W1205" & vbCr
    Private Const cD_Threshold_TimeoutLo_ms As Integer = 10
    Private iThreshold_TimeoutLo_ms As Integer
    Private Const cR_Threshold_TimeoutUp_ms As String = "R1206" & vbCr
    Private Const cW_Threshold_TimeoutUp_ms As String = "W1206" & vbCr
    Private Const cD_Threshold_TimeoutUp_ms As Integer = 10
    Private Const cR_Threshold_TimeoutLoUp_ms As String = "R1207" & vbCr
    Private Const cW_Threshold_TimeoutLoUp_ms As String = "W1207" & vbCr
    Private Const cD_Threshold_TimeoutLoUp_ms As Integer = 10
    Private iThreshold_TimeoutLoUp_ms As Integer
    Private Const cR_Interval_perc As String = "R1208" & vbCr
    Private Const cW_Interval_perc As String = "W1208" & vbCr
    ''' <summary>
    ''' The interval default of 25 is within both ranges: 1..50 for the interval and 1..40 for the
    ''' start interval.
    ''' </summary>
    Private Const cD_Interval_perc As Single = 25.0F
    Private fInterval_perc As Single
    Private Const cMin_Interval_perc As Single = 1.0F
    Private Const cMax_Interval_perc As Single = 50.0F
    Private Const cR_StartInterval_perc As String = "R1209" & vbCr
    Private Const cW_StartInterval_perc As String = "W1209" & vbCr
    Private Const cD_StartInterval_perc As Single = 25.0F
    Private fStartInterval_perc As Single
    Private Const cMin_StartInterval_perc As Single = 1.0F
    Private Const cMax_StartInterval_perc As Single = 40.0F
    Private Const cSampling_rate_sec As Double = 9.48155E-05
    Private Const MAX_LOCAL_MAX As Integer = 500
    Private Const cR_AccumulatedDelta As String = "R1210" & vbCr
    Private Const cW_AccumulatedDelta As String = "W1210" & vbCr
    Private Const cD_AccumulatedDelta As Integer = 1
    Private iAccumulatedDelta As Integer
    Private Const cR_ExpectedSpeed As String = "R1211" & vbCr
    Private Const cW_ExpectedSpeed As String = "W1211" & vbCr
    ''' <summary>
    ''' The expected-speed default of 30 lies within cMin_ExpectedSpeed..cMax_ExpectedSpeed
    ''' (0.1..999.9) and matches the "30" sent by cW2_ExpectedSpeed.
    ''' </summary>
    Private Const cD_ExpectedSpeed As Single = 30.0F
    Private fExpectedSpeed As Single
    Private Const cMin_ExpectedSpeed As Single = 0.1F
    Private Const cMax_ExpectedSpeed As Single = 999.9F
    Private AutoTx_Timer As Integer
    ''' <summary>
    ''' iSTABILIZATION_TIMEOUT, iDELTA_TIME and the two iStabilization_Start fields sit next to four
    ''' constant levels: 1500, 500, 50 and 5.
    ''' </summary>
    Private iSTABILIZATION_TIMEOUT As Integer
    Private iDELTA_TIME As Integer
    Private iEND_STABILIZATION_WGT As Integer
    Private iStabilization_Start_Timeout As Integer
    Private iStabilization_Start_Delta_Time As Integer
    Private Const cStabilizationTimeout As Integer = 1500
    Private Const cStabilizationIsDeltaTime As Integer = 500
    Private Const cStabilizationIsTrue As Integer = 50
    Private Const cStabilizationIsNotDefined As Integer = 5
    Private Const cStabilizationCriterionIsToStrict As String = "Warning: Current readings indicate that your Stabilization Criterion is too strong." & vbLf & vbCr & " Recommendation: Increase Delta Weight and/or decrease Delta Time."
    Private Const cSave_Board_SORT_RANGE_Flag_txt As String = "Save_Board_SORT_RANGE_Flag.txt"
    ''' <summary>
    ''' cLess (0) and cLess_and_EQ (1) select between a strict and a non-strict comparison, as their
    ''' names spell out.
    ''' </summary>
    Private Const cLess As Integer = 0
    Private Const cLess_and_EQ As Integer = 1
    Private GrWim_Parameters_Flag As Boolean
    Private oldtxtWeigh As String
    Private A2D_WGT_Flag As Boolean
    Private WGT_Flag As Boolean
    Private Activated_form_End_Flag As Boolean
    ''' <summary>
    ''' Three separate overflow flags are kept: general, zero and sample weight.
    ''' </summary>
    Private Overflow_Flag As Boolean
    Private Overflow_Zero_Flag As Boolean
    Private Overflow_Sample_Weight_Flag As Boolean
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' The previous mouse coordinates are kept next to the current ones so that movement can be
    ''' measured as the difference between them.
    ''' </summary>
    Private MouseX As Integer
    Private MouseY As Integer
    Private MouseXprev As Integer
    Private MouseYprev As Integer
    ''' <summary>
    ''' The old and new PARAM40 values allow a change to be detected; cW2_WIM_PARAM40_N writes "4"
    ''' to register 1040.
    ''' </summary>
    Private iWIM_PARAM40_OLD As Integer
    Private iWIM_PARAM40_NEW As Integer
    Private ErrMessageDuration_ms As Integer
    Private ErrMessageStartTime As Integer
    ''' <summary>
    ''' The captions "More" and "Less" are available for btnMore.
    ''' </summary>
    Private Const csMore2 As String = "More"
    Private Const csLess As String = "Less"
    ''' <summary>
    ''' Three mode values from 1 to 3 (fixed, floating, semi-floating). 0 is not among them, so an
    ''' Integer left at its default of 0 matches none of these modes.
    ''' </summary>
    Private Const ciFixed As Integer = 1
    Private Const ciFloating As Integer = 2
    Private Const ciSemiFloating As Integer = 3
    ''' <summary>
    ''' Previous and current times in milliseconds, both Integers, allow an elapsed time to be taken
    ''' as CurTime_ms - PrevTime_ms.
    ''' </summary>
    Private PrevTime_ms As Integer
    Private CurTime_ms As Integer
#End Region

#Region " 10->Light_in_weigh.  Read before save parameters from Circuit Board "


    ''' <summary>
    ''' This button's caption can switch between csMore2 and csLess.
    ''' </summary>
    Friend WithEvents btnMore As System.Windows.Forms.Button
#End Region


End Class

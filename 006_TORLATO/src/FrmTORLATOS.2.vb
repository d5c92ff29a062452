' Holds the per-form state of the FrmTORLATOS window: boolean flags, counters, working arrays, and
' many numeric settings stored as a lower and upper bound in a _Min/_Max pair of fields. Several
' bounds and array sizes come from shared constants rather than literals, so changing one of those
' constants moves every field built from it. Field initializers run in declaration order inside
' the constructor, after the base Form constructor and before InitializeComponent, so a later
' field may copy an earlier one. Dispose releases the designer's components container only on an
' explicit dispose, then always hands off to the base Form.
Imports JalveVex.Win.Widgets.DataGridView
Imports Microsoft.VisualBasic
Imports JalveVex.Win.Widgets.DataGridView.NiGridCommon
Imports System
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Forms
Imports System.Math
Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared Friend rather than Private, so other code in the same assembly can read and set
    ''' this field and the other Friend fields below directly.
    ''' </summary>
    Friend FlagUpdate_simData As Boolean = False
    Friend NumberOfpoints_simData As Integer = 0
    Friend Flag_Locked_Forever As Boolean = False
    Private Flag_Do_DefaultParam As Boolean = False
    Private Prev_Name_Suspend_Resune As String = ""
    Private Curr_Name_Suspend_Resune As String = ""
    Private Flag_Open_ButtonWCF As Boolean = False
    Private Flag_Open_ButtonSDF As Boolean = False
    Private iFlag_SaveToBoardStarted As Integer = 0
    Private sFull_Library_File_name As String = ""
    Private Flag_frm_Output4_BringToFront As Boolean = False
    Friend Flag_Are_Data_Changed As Boolean = False
    Friend Flag_Before_OUTPUT4_Formload As Boolean = False
    Private iCommunication_Error_Counter As Integer = 0
    Friend Flag_Show_Password_window_by_CtrL_P As Boolean = False
    Private Flag_Apllication_Send_to_board_Hello As Boolean = False
    Private sTTT_AfterBoardReset_runs As String = ""
    Private Flag_Do_txt_enabled As Boolean = False
    Private i_RecoveryTimeout_Min As Integer = 0
    ''' <summary>
    ''' Recovery timeout bounds cover 0 to 100000 inclusive. The other _Min/_Max pairs below follow
    ''' the same pattern, one pair per setting.
    ''' </summary>
    Private i_RecoveryTimeout_Max As Integer = 100000
    Private fMaxZeroShift_Min As Single = 0.0F
    Private fMaxZeroShift_Max As Single = 10000.0F
    Private i_AllowChangeAZ_Limits_Min As Integer = 0
    ''' <summary>
    ''' An upper bound of 255 is the largest value an unsigned byte can hold, so any value in this
    ''' range fits in a single byte.
    ''' </summary>
    Private i_AllowChangeAZ_Limits_Max As Integer = 255
    Private i_AllowByMZ_ChangeAZLimits_Min As Integer = 0
    Private i_AllowByMZ_ChangeAZLimits_Max As Integer = 1
    Private i_Input3Status_Min As Integer = 0
    Private i_Input3Status_Max As Integer = 2
    Private i_Input4Status_Min As Integer = 0
    Private i_Input4Status_Max As Integer = 2
    Private i_RS485_address_Min As Integer = 0
    Private i_RS485_address_Max As Integer = 64
    ''' <summary>
    ''' VB array declarations give the upper index, not the length, so this array has 5001 elements,
    ''' indexed 0 to 5000.
    ''' </summary>
    Friend bReadAfterSave_Flag(5000) As Byte
    Private fAuto_Stop_Time_sec As Single = 0.0F
    ''' <summary>
    ''' The lower bound is taken from a shared constant rather than a literal, so editing that
    ''' constant changes the range accepted here.
    ''' </summary>
    Private fAuto_Stop_Time_sec_min As Single = cD_ExpectedSpeed
    Private fAuto_Stop_Time_sec_max As Single = 1000.0F
    Private fBlockSize As Single = 0.0F
    Private fBlockSize_min As Single = 0.0F
    Private fBlockSize_max As Single = 50000.0F
    Friend Flag_Save_Correction_Factor_table As Boolean = False
    Friend Flag_Save_SimDots_table As Boolean = False
    Private f_CFT_DEVIA_min As Single = cMin_ExpectedSpeed
    Private f_CFT_DEVIA_max As Single = 10.0F
    Private i_CFT_TableSize_Min As Integer = 0
    Private i_CFT_TableSize_Max As Integer = 5
    Private fCFT_Speed_CorFacTab_Min As Single = 0.0F
    Private fCFT_Speed_CorFacTab_Max As Single = cMinSamplingRate
    Private Save_Default_Parameters_Counter As Integer = 0
    ''' <summary>
    ''' Starts at -1, while the size field below starts at 10 and the save counter above starts at
    ''' 0.
    ''' </summary>
    Private Total_Default_Parameters_Counter As Integer = -1
    Private Total_Default_Parameters_Size As Integer = 10
    Private fProgressBarDeltaValue As Single = 1.0F
    Private Flag_Create_Output4_Form As Boolean = False
    Private Flag_Output4_Form_is_open2 As Boolean = False
    Friend Flag_User_is_Closing_Output4Form As Boolean = False
    Private Flag_Read_Sensors_parameters As Boolean = False
    Friend Flag_Save_To_Board_Sensors_parameters As Boolean = False
    Private iProgressBAR_Save_Delay As Integer = 50
    Private cDefaultValueBackColor As System.Drawing.Color = System.Drawing.Color.YellowGreen
    Private sA2DFile As String = "sA2DFile.txt"
    Private iA2DFile As Integer = 1
    ''' <summary>
    ''' The size is written as the constant minus one, so the array holds exactly cSR800_B elements,
    ''' indexed 0 to cSR800_B - 1.
    ''' </summary>
    Private MenuItem64(cSR800_B - 1) As System.Windows.Forms.MenuItem
    Private StabilizationCriterium_Flag As Boolean = False
    Private First_Save_To_All_Boards As Boolean = False
    Private m_LCICPort As Integer = 0
    Private iTotalNumberOfMachines As Integer = 100
    Private RunSortRangesForm_Flag As Boolean = False
    ''' <summary>
    ''' Uses the same ciFilter_Max - 1 upper index as iPortGroupe and Serial_Number below, so all
    ''' three hold ciFilter_Max elements. They stay the same length only while they share that
    ''' expression.
    ''' </summary>
    Private iPortListTemp(ciFilter_Max - 1) As Integer
    ''' <summary>
    ''' An upper index of 65 gives 66 slots, 0 to 65, which covers every address in the 0 to 64
    ''' range set by i_RS485_address_Min and _Max.
    ''' </summary>
    Private iRS485AddressListTemp(65) As Integer
    Private CurrRS485Address As Integer = 1
    ''' <summary>
    ''' An upper index of 100 gives 101 slots, so an index equal to iTotalNumberOfMachines (100) is
    ''' still in range.
    ''' </summary>
    Private Machine(100) As FrmTORLATOS.MachinePortsList
    Private PARAM_PortNumber As Integer = 1
    Private PARAM_Baudrate As Integer = 115200
    Private iPortGroupe(ciFilter_Max - 1) As Integer
    Private PARAM_FirstActiveRS485address As Integer = 1
    Private iStabilizationTimeMin As Integer = 1
    Private iStabilizationTimeMax As Integer = 100000
    Private iSortStabilizationTimeoutMin As Integer = 1
    Private iSortStabilizationTimeoutMax As Integer = 100000
    Private fStableDeltaWeightMin As Single = 0.00001F
    Private fStableDeltaWeightMax As Single = 100000.0F
    Friend fMaximumLoad As Single = 10000.0F
    Private RS485address_Flag As Boolean = False
    Private iNewSamplingRate As Integer = 0
    Private New_SampRate_Flag As Boolean = False
    ''' <summary>
    ''' Sampling-rate limits are copied from constants into instance fields at construction, so
    ''' later changes to these fields do not affect the constants.
    ''' </summary>
    Private iMaxSamplingRate As Integer = cMaxSamplingRate
    Private iMinSamplingRate As Integer = cMinSamplingRate
    Private Invalid_FileName_Flag As Boolean = False
    ''' <summary>
    ''' Inside a VB string literal, a doubled quote stands for one quote character. The forbidden
    ''' characters are therefore slash, backslash, quote, comma, greater-than, less-than, pipe,
    ''' colon, asterisk and question mark, separated by spaces.
    ''' </summary>
    Private sInvalidChars As String = " /  \  ""  ,  >  <  |  :  *  ?"
    Private Board_isBuzy_by_another_Application As Boolean = False
    Private sOld_Value_flag As Boolean = False
    Private Is_Default_Value As Boolean = False
    ''' <summary>
    ''' The running extremes are seeded inverted, with the max very low and the min very high. Any
    ''' reading between -99999999 and 99999999 therefore replaces both on its first comparison.
    ''' </summary>
    Private Max_A2D As Long = -99999999L
    Private Min_A2D As Long = 99999999L
    Private iFilter1Min As Integer = 2
    Private iFilter2Min As Integer = 2
    Private iDecimatorMin As Integer = 2
    ''' <summary>
    ''' The filter upper bounds use ciFilter_Max, the same constant that sizes the per-port arrays.
    ''' </summary>
    Private iFilter1Max As Integer = ciFilter_Max
    Private iFilter2Max As Integer = ciFilter_Max
    Private iDecimatorMax As Integer = 200
    Private ProgressBar_max As Integer = 0
    ''' <summary>
    ''' The start-mode codes for the card side and the PC side use the same numbers, 0, 1, 3 and 4.
    ''' No code 2 is declared in either set.
    ''' </summary>
    Private iStart_by_PC_only_Card As Integer = 0
    Private iStartEnd_by_Input1_on_off_Card As Integer = 1
    Private iStartByInp1on_EndByInp2onCard As Integer = 3
    Private iSendResultImmediatelly_Card As Integer = 4
    Private iStart_by_PC_only_PC As Integer = 0
    Private iStartEnd_by_Input1_on_off_PC As Integer = 1
    Private iStartByInp1on_EndByInp2on_PC As Integer = 3
    Private iSendResultImmediatelly_PC As Integer = 4
    Private Activated_form_Flag As Boolean = False
    Private m_IsLCICFound As Boolean = False
    Private cMaxNumberOfPorts As Integer = 255
    Private RealMaxNumberOfPorts As Integer = 255
    Private Serial_Number(ciFilter_Max - 1) As String
    Private PortType As String = "COM"
    Private CommunicationStatus As Boolean = False
    Private NotNumberCounter As Integer = 0
    Private New_baudRate_Flag As Boolean = False
    Private i_FiLL_by As Integer = 0
    Private i_FiLL_by_Start As Integer = 0
    Private i_Option1 As Integer = 0
    Private i_Option1_Start As Integer = 0
    Private Save_all_parameters_Flag As Boolean = False
    Private Save_all_parameters_Flag2 As Boolean = False
    Private f_BufferSize_Min As Single = 2.0F
    Private f_BufferSize_Max As Single = 20.0F
    Private f_Setpoint1_Min As Single = 0.0001F
    Private f_Setpoint1_Max As Single = 150000.0F
    Private f_Setpoint2_Min As Single = 0.0001F
    Private f_Setpoint2_Max As Single = 150000.0F
    Private f_Setpoint3_Min As Single = 0.0001F
    Private f_Setpoint3_Max As Single = 150000.0F
    Private i_Setpoint_Index_Min As Single = 1.0F
    Private i_Setpoint_Index_Max As Single = 3.0F
    Private f_SlowSpeedAmount_Min As Single = 0.0F
    Private f_SlowSpeedAmount_Max As Single = 99.0F
    Private f_StartFromNumber_Min As Single = 1.0F
    Private f_StartFromNumber_Max As Single = 16000.0F
    Private f_TareHiLimit_Min As Single = -50000.0F
    Private f_TareHiLimit_Max As Single = 150000.0F
    Private f_TareLoLimit_Min As Single = -50000.0F
    Private f_TareLoLimit_Max As Single = 150000.0F
    Private f_TareTime_Min As Single = 1.0F
    Private f_TareTime_Max As Single = 100000.0F
    Private f_TareTimeout_Min As Single = 2.0F
    Private f_TareTimeout_Max As Single = 100000.0F
    Private f_Limit_in_procent_Min As Single = 0.0F
    Private f_Limit_in_procent_Max As Single = 99.0F
    Private f_WeightInterval_Min As Single = 0.0F
    Private f_WeightInterval_Max As Single = 99.0F
    Private f_Fill_Timeout_Min As Single = 1.0F
    Private f_Fill_Timeout_Max As Single = 10000000.0F
    Private Library_File_name As String = "Library_File_name.Lbr"
    Private f_Threshold_Min As Single = 0.0F
    Private f_Threshold_Max As Single = 50000.0F
    Private f_ScaleWidth_Min As Single = cMin_Start_WgtAuto_Timeout_ms
    Private f_ScaleWidth_Max As Single = 1000.0F
    Private i_Wim_Timeout_Min As Integer = 0
    Private i_Wim_Timeout_Max As Integer = 100000
    Private f_WIM_KOEF_Min As Single = 1.1F
    Private f_WIM_KOEF_Max As Single = 2.0F
    Private i_SpeedFilter_Min As Integer = 10
    Private i_SpeedFilter_Max As Integer = 700
    Private i_ZeroFilter_Min As Integer = 10
    Private i_ZeroFilter_Max As Integer = 1500
    Private f_MaxSpeed_Min As Single = cMin_ExpectedSpeed
    Private f_AutoZero_TimeLimit_Min As Single = 5.0F
    Private f_Autozero_TimeLimit_Max As Single = 1000.0F
    Private i_AutoZeroAct_Min As Integer = 0
    Private i_AutoZeroAct_Max As Integer = 1
    Private f_AutoZeroMin_Min As Single = -100000.0F
    Private f_AutoZeroMin_Max As Single = 100000.0F
    ''' <summary>
    ''' Initializers run top to bottom, so f_AutoZeroMin_Min and f_AutoZeroMin_Max are already
    ''' -100000 and 100000 here. The max setting therefore gets the same range as the min setting.
    ''' </summary>
    Private f_AutoZeroMax_Min As Single = f_AutoZeroMin_Min
    Private f_AutoZeroMax_Max As Single = f_AutoZeroMin_Max
    Private f_CowThreshold_In_Min As Single = 0.0F
    Private f_CowThreshold_In_Max As Single = 2000.0F
    Private f_CowThreshold_Out_Min As Single = 0.0F
    Private f_CowThreshold_Out_Max As Single = 2000.0F
    Private f_CowSamplingRate_Min As Single = 2.0F
    Private f_CowSamplingRate_Max As Single = 5000.0F
    Private f_CowmodeStartsByReSet_Min As Single = 0.0F
    Private f_CowmodeStartsByReSet_Max As Single = 1.0F
    ''' <summary>
    ''' The current and previous status strings start with different values, "3333" and "4444". A
    ''' comparison between them reports a difference on the first check, before either has been
    ''' updated.
    ''' </summary>
    Private Cur__Output_Status_String As String = "3333"
    Private Prev_Output_Status_String As String = "4444"
    Private f_CATCH_W_Threshold_In_Min As Single = 0.0F
    Private f_CATCH_W_Threshold_In_Max As Single = 2000.0F
    Private f_CATCH_W_OpticSensorTimeout_Min As Single = 0.0F
    Private f_CATCH_W_OpticSensorTimeout_Max As Single = 20000.0F
    Private f_CATCH_W_ImpactLevel_Min As Single = 0.0F
    Private f_CATCH_W_ImpactLevel_Max As Single = cMinSamplingRate
    Private f_CATCH_W_MinTimeMS_onScale_Min As Single = cMinSamplingRate
    Private f_CATCH_W_MinTimeMS_onScale_Max As Single = 9999.0F
    Private f_CATCH_W_SamplingRate_Min As Single = cMax_Interval_perc
    Private f_CATCH_W_SamplingRate_Max As Single = 5000.0F
    Private f_CATCH_W_modeStartsByReSet_Min As Single = 0.0F
    Private f_CATCH_W_modeStartsByReSet_Max As Single = 1.0F
    Private Weight_width_M As Single = 0.5F
    Private f_WIM_MAX_SPEED As Single = 10.0F
    Private Min_Ind_Limit As Integer = 1
    Private AccumulatedDelta As Integer = 222
    Private AccumulatedDelta2 As Integer = 222
    Private cMin_AccumulatedDelta As Integer = 0
    Private cMax_AccumulatedDelta As Integer = 1000
    Private f_ExpectedSpeed As Single = 1.0F
    Private DLT_F2 As Integer = 9999999
    Private iA_T_Counter As Integer = 0
    ''' <summary>
    ''' These use the same inverted seeding as Max_A2D and Min_A2D: the current max starts at
    ''' -9999999 and the current min at 9999999.
    ''' </summary>
    Private iF_A_T_A2D_CurMax As Integer = -9999999
    Private iF_A_T_A2D_CurMin As Integer = 9999999
    Private chF_A_T_A2D_MinMaxCount As Integer = 0
    Private StabilizationStatus As Integer = 0
    Private iCalibZero As Integer = 0
    Private fCalibGain As Single = 0.1234F
    Friend Read_Simulator_Param_Flag As Boolean = False
    Friend Save_Simulator_Param_Flag As Boolean = False
    Private DefaultParamFlag As Boolean = False
    ''' <summary>
    ''' Both tooltips are created by field initializers, so they already exist when
    ''' InitializeComponent runs and can be used by anything it sets up.
    ''' </summary>
    Private toolTip1 As New System.Windows.Forms.ToolTip
    Friend toolTip_Big As New System.Windows.Forms.ToolTip
    Private iFlag_txtError As Integer = 0
    Private bFlag_toAllowToDoNewMemTest As Boolean = False
    Private Flag_Default_baudrate As Boolean = False
    Private Flag_Sampling_Rate As String = ""
    Private Flag_Default_paparm_Operation_completed_successfully As Boolean = False
    Private MinMaxLimitationTypeBRD As Integer = 0
    Private ic As Long = 0L
    Private iLoopPlace As Integer = 0
    Private Dfc As Integer = 0

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' The order here is the base Form constructor, then the implicit field initializers above,
    ''' then InitializeComponent. Any code added after InitializeComponent can rely on both the
    ''' fields and the designer controls.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The flag is True only when Dispose is called explicitly. The designer's container is
        ' released only in that case, and only if InitializeComponent created one.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whatever the flag is, so the base Form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class

' Holds the state of a Windows Forms parameter window as private fields that the form's other
' partial pieces read and write: acceptance ranges for device parameters, status flags, running
' statistics, display colors and buffers. The field initializers run when the form is constructed,
' before the constructor body calls InitializeComponent. So every default here is in place by the
' time the designer-created controls exist. Disposal releases the designer's component container
' only on an explicit dispose, then hands off to the base form.
#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.Threading

Imports System.Runtime.Serialization.Formatters.Binary
Imports LCIC_WIM_PARAM.KalmanR2
Imports JalveVex.Win.Widgets
Imports System.Runtime.CompilerServices

#End Region


#Region " Enums "


#End Region

Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
    Inherits System.Windows.Forms.Form

#Region " Constants "

    ''' <summary>
    ''' Two Date constants hold one and the same value, one for calibration and one for settings. A
    ''' VB literal between # signs is read month first, whatever the machine's culture.
    ''' </summary>
    Private Const cdt_1stCALIBRATION_DateWithLock As Date = #4/30/2012#
    Private Const cdt_1stSETTINGS_DateWithLock As Date = #4/30/2012#

#End Region

#Region " Fields "

    ''' <summary>
    ''' VB array bounds are upper indices, not lengths, so this holds 65 menu items, indices 0
    ''' through 64. The same rule sizes every array below.
    ''' </summary>
    Private MenuItem64(64) As System.Windows.Forms.MenuItem
    Private Flag_New_Param_lock_PW As Boolean = False
    Private FileFromBrowse As String = ""
    Private iFlag_End_Status As Integer = 0
    Private User_wants_to_Terminate_The_Process As Boolean = False
    Private sApplDir As String = ""
    Private sLibraryDir As String = ""
    Private sVersionName As String = ""
    ''' <summary>
    ''' 2048 string slots, indices 0 through 2047, all Nothing until assigned.
    ''' </summary>
    Private sSaveBoard_ALL_param(2047) As String
    Private Flag_Cancel As Boolean = False
    Private iFlag_Bad_SerialNumberOR_version As Integer = 0
    Private iStartTimeCurrentPassword As Integer = 0
    Private iCard_version_EX As Integer = 0
    Private sUploadFile As String = ""
    Private iGraphNoiseSize As Integer = 2000
    Private iLastTimingIndex As Integer = 0
    Private sModule As String = "FrmLCIC_WIM_CATCH_WEIGHER"
    Private iStart_Pause_time As Integer = 0
    Private sCard_VersionfromMode As String = ""
    Private Flag_Manual_zero As Boolean = False
    Private LbLInfo_Left_L As Integer = N_Flag_No
    Private LbLInfo_Left_R As Integer = 12
    Private iMode_flag As Boolean = False
    Private iStartError As Integer = 0
    Private Stop_Operate_Log_File_Time As Integer = 0
    Private fTotalWgt_result As Single = 0.0F
    Private SaveCorrectionFactorToboard_Flag As Boolean = False
    ''' <summary>
    ''' 5001 bytes, indices 0 through 5000, each starting at zero.
    ''' </summary>
    Private bReadAfterSave_Flag(5000) As Byte
    Private iProgressBAR_Save_Delay As Integer = ci_MaxItemsLastGraph
    ''' <summary>
    ''' 121 integer slots, indices 0 through 120.
    ''' </summary>
    Private iTime_SavetoBoard(120) As Integer
    Private m_LCICPort As Integer = 0
    ''' <summary>
    ''' Lower and upper bounds for a stable-weight delta. The minimum sits just above zero rather
    ''' than at zero.
    ''' </summary>
    Private fStableDeltaWeightMin As Single = 0.00001F
    Private fStableDeltaWeightMax As Single = 100000.0F
    Private f_AutoZero_TimeLimit_Min As Single = fZERO
    Private f_Autozero_TimeLimit_Max As Single = 10000.0F
    Private fMaximumLoad As Single = 100000.0F
    Private RS485address_Flag As Boolean = False
    Private Flag_User_clicked_Stop_Operate As Boolean = False
    Private Flag_CreateLogFile_Name As Boolean = False
    Private Flag_UserClosesApplication As Boolean = False
    Private Flag_UserClosesApplLogUnsaved As Boolean = False
    Private Flag_CreateLogFile As Boolean = False
    Private sPL_MN As String = " "
    Private btnStartLog_StartFaceColor As System.Drawing.Color = System.Drawing.Color.Green
    Private SaveToLog_Flag2 As Boolean = False
    Private sLogCur_Timing_Err As String = " FIMA"
    Private sLogCur_Err As String = " FIMAERR"
    Private LogCaW_Auto_Name_Message2 As String = "CaW_Log_File_Name.txt"
    Private bStartOperate_Was_True As Boolean = False
    Private fBoardCorrFactor As Single = 1.0F
    ''' <summary>
    ''' Six counters and six standard-deviation values, indices 0 through 5, paired by index with
    ''' the array below.
    ''' </summary>
    Private iStDevCounter(5) As Integer
    Private fCurStDev(5) As Single
    ''' <summary>
    ''' Five measures are tracked, each with a current value, an Aver variant and a Sum2 variant,
    ''' fifteen Single fields in all, every one starting at 0.0.
    ''' </summary>
    Private fMaxAvYefim As Single = 0.0F
    Private fAverJacob As Single = 0.0F
    Private fMinAv As Single = 0.0F
    Private fMaxKalman As Single = 0.0F
    Private fAverKalman As Single = 0.0F
    Private fMaxAvYefimAver As Single = 0.0F
    Private fAverJacobAver As Single = 0.0F
    Private fMinAvAver As Single = 0.0F
    Private fMaxKalmanAver As Single = 0.0F
    Private fAverKalmanAver As Single = 0.0F
    Private fMaxAvYefimSum2 As Single = 0.0F
    Private fAverJacobSum2 As Single = 0.0F
    Private fMinAvSum2 As Single = 0.0F
    Private fMaxKalmanSum2 As Single = 0.0F
    Private fAverKalmanSum2 As Single = 0.0F
    Private sTab As String = vbTab
    Private X_TabOperate As Integer = 0
    Private Y_TabOperate As Integer = 0
    Private XShowDetails_TabOperate As Integer = 0
    Private YShowDetails_TabOperate As Integer = 0
    Private ClearTotalSummery_Flag As Boolean = False
    ''' <summary>
    ''' Room for four colors, indices 0 through 3; entries stay the default empty Color until
    ''' assigned.
    ''' </summary>
    Private LevelBarColors(3) As System.Drawing.Color
    Private NumberOfLevelBars As Integer = 0
    Private ErrorClear_Flag As Boolean = False
    Private iSP_Changed_StartTime As Integer = 0
    Private OutputColorON As System.Drawing.Color = System.Drawing.Color.Red
    Private OutputColorOFF As System.Drawing.Color = System.Drawing.Color.Gray
    Private InputColorON As System.Drawing.Color = System.Drawing.Color.Red
    Private InputColorOFF As System.Drawing.Color = System.Drawing.Color.Gray
    ''' <summary>
    ''' The general info text below ends mid-sentence with "first select the ", and each of these
    ''' two strings reads as its ending by naming a tab and the button to click there.
    ''' </summary>
    Private LbLGeneralInfo_Text_EndOperate As String = "'Operate' tab and click 'Stop'."
    Private LbLGeneralInfo_Text_EndAdvanced As String = "'Addvanced' tab and click 'Stop Statistics'."
    Private LbLGeneralInfo_Text As String = "Please note:" & vbLf & vbCr & "Currently the parameters are 'view only'." & vbLf & vbCr & "In order to change any parameter, " & vbLf & vbCr & "first select the "
    Private iStartWgt_result_counter As Integer = 0
    Private miOuputResult As Integer = 0
    Private sOutputsPrev As String = "2345"
    Private sInputsPrev As String = "2345"
    Private sInput2Prev As String = "5"
    Private sInput2Curr As String = "5"
    Private Flag_Static_Mode As Boolean = False
    ''' <summary>
    ''' Running sums and counters grouped by result class, in a T set and a Last set. The T set
    ''' covers pass, fail, under and total, with no counter for fail. The Last set adds over and has
    ''' matching average fields.
    ''' </summary>
    Private fSumPassT As Single = 0.0F
    Private iCounterPassT2 As Integer = 0
    Private fSumFailT As Single = 0.0F
    Private fSumUnderT As Single = 0.0F
    Private iCounterUnderT As Integer = 0
    Private fSumTotalT As Single = 0.0F
    Private iCounterTotalT As Integer = 0
    Private fSumPassLast As Single = 0.0F
    Private iCounterPassLast As Integer = 0
    Private fSumFailLast As Single = 0.0F
    Private iCounterFailLast As Integer = 0
    Private fSumOverLast As Single = 0.0F
    Private iCounterOverLast As Integer = 0
    Private fSumUnderLast As Single = 0.0F
    Private iCounterUnderLast As Integer = 0
    Private fAverageTotalLast As Single = 0.0F
    Private fSumTotalLast As Single = 0.0F
    Private iCounterTotalLast As Integer = 0
    Private fAveragePassLast As Single = 0.0F
    Private fAverageFailLast As Single = 0.0F
    Private fAverageUnderLast As Single = 0.0F
    Private fAverageOverLast As Single = 0.0F
    Private gfWgt_current As Single = 0.0F
    Private gfWgt_prev As Single = 0.0F
    ''' <summary>
    ''' 201 Singles, indices 0 through 200, with a separate buffer-full flag that starts False.
    ''' </summary>
    Private fExtFTR_WGT(200) As Single
    Private bExtFTR_WGT_BufferFULL_Flag As Boolean = False
    ''' <summary>
    ''' 201 strings, indices 0 through 200, the same size as the weight buffer above.
    ''' </summary>
    Private Glob_sR(200) As String
    Private fSumStaticWeight As Single = 0.0F
    Private fCurStaticWeight As Single = 0.0F
    Private TimeoutCounter As Integer = 0
    Private Is_Default_Value As Boolean = False
    Private Timer_counter As Integer = 100
    ''' <summary>
    ''' Max starts at the bottom and Min at the top of the span plus or minus 99,999,999. So a
    ''' reading of 500 is above the starting maximum and below the starting minimum.
    ''' </summary>
    Private Max_A2D As Long = -99999999L
    Private Min_A2D As Long = 99999999L
    ''' <summary>
    ''' Filter and decimator lower bounds are fixed at 2, while their upper bounds come from shared
    ''' constants.
    ''' </summary>
    Private iFilter1Min As Integer = 2
    Private iFilter2Min As Integer = 2
    Private iDecimatorMin As Integer = 2
    Private iFilter1Max As Integer = ciFilter_Max
    Private iFilter2Max As Integer = ciFilter_Max
    Private iDecimatorMax As Integer = ciDecimatorMax
    Private ProgressBar_max As Integer = 0
    ''' <summary>
    ''' The card and PC start-mode fields use the same four values, 0, 1, 3 and 4, so a card code
    ''' can be compared with its PC counterpart directly. No field here uses 2.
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
    ''' <summary>
    ''' Both port counts start at 255. They are ordinary fields, not constants, so either can change
    ''' at run time.
    ''' </summary>
    Private cMaxNumberOfPorts As Integer = 255
    Private RealMaxNumberOfPorts As Integer = 255
    ''' <summary>
    ''' ciFilter_Max elements, indices 0 through ciFilter_Max - 1.
    ''' </summary>
    Private Serial_Number(ciFilter_Max - 1) As String
    Private PortType As String = "COM"
    Private CommunicationStatus As Boolean = False
    Private NotNumberCounter As Integer = 0
    Private New_baudRate_Flag As Boolean = False
    ''' <summary>
    ''' RS-485 addresses span 0 through 64, 65 values.
    ''' </summary>
    Private i_RS485_address_Min As Integer = 0
    Private i_RS485_address_Max As Integer = 64
    Private i_FiLL_by As Integer = 0
    Private i_FiLL_by_Start As Integer = 0
    Private i_Option1 As Integer = 0
    Private i_Option1_Start As Integer = 0
    ''' <summary>
    ''' From here on, most parameters get a Min field and a Max field that together give the span
    ''' allowed for that parameter.
    ''' </summary>
    Private f_BufferSize_Min As Single = 1.0F
    Private f_BufferSize_Max As Single = 20.0F
    Private f_Setpoint1_Min As Single = fZERO
    Private f_Setpoint1_Max As Single = 150000.0F
    Private f_Setpoint2_Min As Single = fZERO
    Private f_Setpoint2_Max As Single = 150000.0F
    Private f_Setpoint3_Min As Single = fZERO
    Private f_Setpoint3_Max As Single = 150000.0F
    ''' <summary>
    ''' Declared Single although it holds an index. The 1 to 3 span matches the three setpoint
    ''' ranges just above.
    ''' </summary>
    Private i_Setpoint_Index_Min As Single = 1.0F
    Private i_Setpoint_Index_Max As Single = 3.0F
    Private f_SlowSpeedAmount_Min As Single = 0.0F
    Private f_SlowSpeedAmount_Max As Single = 100.0F
    Private f_StartFromNumber_Min As Single = 1.0F
    Private f_StartFromNumber_Max As Single = 16000.0F
    ''' <summary>
    ''' Tare limits may go negative, down to -50000, while their upper ends reach 150000.
    ''' </summary>
    Private f_TareHiLimit_Min As Single = -50000.0F
    Private f_TareHiLimit_Max As Single = 150000.0F
    Private f_TareLoLimit_Min As Single = -50000.0F
    Private f_TareLoLimit_Max As Single = 150000.0F
    Private f_TareTime_Min As Single = 1.0F
    Private f_TareTime_Max As Single = 100000.0F
    Private f_TareTimeout_Min As Single = 2.0F
    Private f_TareTimeout_Max As Single = 100000.0F
    Private f_Limit_in_procent_Min As Single = 0.0F
    Private f_Limit_in_procent_Max As Single = 100000.0F
    Private f_WeightInterval_Min As Single = 0.0F
    Private f_WeightInterval_Max As Single = 99.0F
    Private f_Fill_Timeout_Min As Single = 1.0F
    Private f_Fill_Timeout_Max As Single = 10000000.0F
    Private Library_File_name As String = "Library_File_name.Lbr"
    Private Flag_Stop_Delay_with_flash As Boolean = False
    Private f_Threshold_Min As Single = 0.0F
    Private f_Threshold_Max As Single = 50000.0F
    Private f_ScaleWidth_Min As Single = 0.01F
    Private f_ScaleWidth_Max As Single = 1000.0F
    Private i_Wim_Timeout_Min As Integer = 0
    Private i_Wim_Timeout_Max As Integer = 1000000
    ''' <summary>
    ''' The allowed span for this factor, 1.1 through 2.0, lies wholly above one.
    ''' </summary>
    Private f_WIM_KOEF_Min As Single = 1.1F
    Private f_WIM_KOEF_Max As Single = 2.0F
    Private i_SpeedFilter_Min As Integer = N_Flag_No
    Private i_SpeedFilter_Max As Integer = 700
    Private i_ZeroFilter_Min As Integer = N_Flag_No
    Private i_ZeroFilter_Max As Integer = 1500
    Private f_MaxSpeed_Min As Single = 10.0F
    Private f_MaxSpeed_Max As Single = 50.0F
    Private i_AutoZero_TimeLimit_Min As Integer = 2
    Private i_Autozero_TimeLimit_Max As Integer = ciDecimatorMax
    ''' <summary>
    ''' The auto-zero lower bound may range from -1000 to 0 and the upper bound from 0 to 1000. So
    ''' the lower bound is never positive, the upper never negative, and they can meet only at 0.
    ''' </summary>
    Private f_AutoZeroMin_Min As Single = -1000.0F
    Private f_AutoZeroMin_Max As Single = 0.0F
    Private f_AutoZeroMax_Min As Single = 0.0F
    Private f_AutoZeroMax_Max As Single = 1000.0F
    Private f_CowThreshold_In_Min As Single = 0.0F
    Private f_CowThreshold_In_Max As Single = 2000.0F
    Private f_CowThreshold_Out_Min As Single = 0.0F
    Private f_CowThreshold_Out_Max As Single = 2000.0F
    Private f_CowSamplingRate_Min As Single = 2.0F
    Private f_CowSamplingRate_Max As Single = 5000.0F
    ''' <summary>
    ''' Bounded only by 0 and 1, though stored as Single.
    ''' </summary>
    Private f_CowModeStartsByReset_Min As Single = 0.0F
    Private f_CowModeStartsByReset_Max As Single = 1.0F
    Private Wgt_is_Hi_counter As Integer = 0
    Private Wgt_is_Normal_counter As Integer = 0
    Private Wgt_is_Lower_counter As Integer = 0
    Private cDefaultValueBackColor As System.Drawing.Color = System.Drawing.Color.YellowGreen
    Private G_Flag As Boolean = False
    Private P_Flag2 As Integer = 0
    Private Flag_Last_Box_File_Does_Not_exist As Boolean = False
    Private N_Flag As Integer = 0
    Private Board_isBuzy_by_another_Application As Boolean = False
    Private sOld_Value_flag As Boolean = False
    Private DefaultParamFlag As Boolean = False
    Private toolTip1 As New System.Windows.Forms.ToolTip()
    Private toolTip_Big As New System.Windows.Forms.ToolTip()
    Private FLAG_Save2Board_New_Corr_Factor As Boolean = False
    Private Flag_ClickStopStatistic As Boolean = False
    Private Save_all_parameters_Flag As Boolean = False
    Private Save_all_parameters_Flag2 As Boolean = False
    ''' <summary>
    ''' fMaximumLoad starts at 100000, inside this 1 to 150000 range.
    ''' </summary>
    Private fMaximumLoad_Max As Single = 150000.0F
    Private fMaximumLoad_min As Single = 1.0F
    Private iSensorMaxTime_Max As Integer = 200000
    Private iSensorMaxTime_min As Integer = 0
    Private iSensorMinTime_Max As Integer = 200000
    Private iSensorMinTime_min As Integer = 0
    Private fMinTimeOnScale_Max As Single = 100000.0F
    Private fMinTimeOnScale_min As Single = 0.0F
    Private fMaxTimeOnScale_Max As Single = 100000.0F
    Private fMaxTimeOnScale_min As Single = 0.0F
    Private fNoiseCycle_Max As Single = 100000.0F
    Private fNoiseCycle_min As Single = 0.0F
    Private fMaxWeight_Max As Single = 100000.0F
    Private fMaxWeight_min As Single = 0.0F
    Private fSensorTimeout_Max As Single = 100000.0F
    Private fSensorTimeout_min As Single = 0.0F
    ''' <summary>
    ''' Correction factor allowed from 0.001 to 100. fBoardCorrFactor starts at 1.0, the value that
    ''' leaves a weight unchanged when used as a multiplier.
    ''' </summary>
    Private fCorrectionFactor_Max As Single = 100.0F
    Private fCorrectionFactor_min As Single = 0.001F
    ''' <summary>
    ''' Same 1 to 20 span as f_BufferSize_Min and f_BufferSize_Max above.
    ''' </summary>
    Private fBufferSize_Max As Single = 20.0F
    Private fBufferSize_min As Single = 1.0F
    ''' <summary>
    ''' iGraphNoiseSize starts at 2000, inside this 1000 to 5000 range.
    ''' </summary>
    Private fGraphNoiseSize_Max As Single = 5000.0F
    Private fGraphNoiseSize_min As Single = 1000.0F
    Private fVolumeItems_Max As Single = 30.0F
    Private fVolumeItems_min As Single = 1.0F
    Private fSensorEndDelay_Max As Single = 65000.0F
    Private fSensorEndDelay_min As Single = 50.0F
    ''' <summary>
    ''' Only 0 and 1 are allowed here.
    ''' </summary>
    Private iShow_Reliability_Estimate_Max As Integer = 1
    Private iShow_Reliability_Estimate_Min As Integer = 0
    Private iShow_ReJecting As Integer = 1
    Private fImpact_In_Max As Single = 100000.0F
    Private fImpact_In_min As Single = 0.0F
    Private fMULTI_RAZFactor_Max As Integer = 100
    Private fMULTI_RAZFactor_min As Integer = 0
    Private fExtra_Time_Max As Single = 40.0F
    Private fExtra_Time_min As Single = 0.0F
    Private fTBS_Max As Single = 10000.0F
    Private fTBS_min As Single = 0.0F
    Private fMinTBS_Max As Single = 10000.0F
    Private fMinTBS_min As Single = 0.0F
    Private fIgnoreOUT_time_ms_Max As Single = 10000.0F
    Private fIgnoreOUT_time_ms_min As Single = 0.0F
    Private fMinWeight_Max As Single = 100000.0F
    Private fMinWeight_min As Single = 0.0F
    Private fRejectLowLimit_Max As Single = 100000.0F
    Private fRejectLowLimit_min As Single = 0.0F
    Private fRejectHighLimit_Max As Single = 100000.0F
    Private fRejectHighLimit_min As Single = 0.0F
    Private fDelayInRange_Max As Single = 60000.0F
    Private fDelayInRange_min As Single = 0.0F
    Private fDurationInRange_Max As Single = 60000.0F
    Private fDurationInRange_min As Single = 0.0F
    Private fDelayOutOfRange_Max As Single = 60000.0F
    Private fDelayOutOfRange_min As Single = 0.0F
    Private fDurationOutOfRange_Max As Single = 60000.0F
    Private fDurationOutOfRange_min As Single = 0.0F
    Private ManualZerobackColorON As System.Drawing.Color = System.Drawing.Color.Yellow
    ''' <summary>
    ''' 13 labels, indices 0 through 12, all Nothing until created.
    ''' </summary>
    Private LbLElectron2(12) As System.Windows.Forms.Label
    Private Flag_Electrons2 As Boolean = False
    Private iSetting2_And_Calibration1_Status As Integer = 0
    Private msgCalibSet_Text As String = ""

#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets handlers in this class attach through Handles clauses. Assigning a new label
    ''' to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Public WithEvents LbLShortPortName As System.Windows.Forms.Label
    Public WithEvents LbLBaudRate As System.Windows.Forms.Label
    Public WithEvents LbLResolution As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' True only on an explicit Dispose call. From a finalizer the managed component container
        ' may already be collected, so it is left alone.
        If disposing Then
            ' The container is Nothing when the designer added no components that need it.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs in both cases so the base form releases its own window handle and controls.
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region " Constructor "


    ''' <summary>
    ''' VB runs the field initializers above after the base Form constructor and before this body.
    ''' So every default and both tooltips exist before InitializeComponent builds the designer's
    ''' controls, and code that touches those controls must come after the call.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

    End Sub

#End Region

End Class
End Namespace

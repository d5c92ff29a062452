' Gives every field of the form a starting value before the designer builds its controls, and
' releases the form's components when it is disposed. The constructor clears flags and counters
' and zeroes the running sums. It allocates fixed-size arrays whose slots hold the type default
' until other code fills them. It also sets many Min/Max pairs used as bounds for board
' parameters. Because all of this runs before InitializeComponent, later handlers that read these
' fields find them set even if a control event fires during designer setup.
Option Strict Off  'This statement must be the first statement

Imports LCIC_WIM_PARAM
Imports System
Imports System.Drawing.Point
Imports System.Drawing
Imports System.Convert
Imports Microsoft.Win32

    Partial Public Class FrmLCIC_WIM_PARAM
        Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

        ''' <summary>
        ''' Runs once per form instance, and the order is fixed: the base Form constructor, then
        ''' field defaults, then InitializeComponent.
        ''' </summary>
        Public Sub New()
            ' Calling the base Form constructor first gives the window and the base class state a
            ' valid starting point before any derived field is assigned.
            MyBase.New()
            ' Every assignment in this constructor runs before InitializeComponent, so none of
            ' them may touch a control of the form; those fields are still Nothing at this
            ' point.
            Flag_Selected_File_by_Key_Enter = False
            ' Path, library and version strings start as empty strings rather than Nothing, so
            ' string comparisons and concatenations on them do not meet a null.
            FileFromBrowse = ""
            iFlag_End_Status = 0
            User_wants_to_Terminate_The_Process = False
            ' CurDir() is read once, here, so sApplDir keeps the working directory of the process
            ' at the moment the form is created, even if the current directory changes later.
            sApplDir = CurDir()
            sLibraryDir = ""
            sVersionName = ""
            ' VB array bounds are upper indices, so String(1999) holds 2000 slots, indexed 0 to
            ' 1999, each Nothing until assigned.
            sSaveBoard_ALL_param = New String(1999) {}
            Flag_Cancel = False
            ' These three arrays run in parallel, each with five slots (0 to 4): one array of Long
            ' and two arrays of String.
            iCalib_SerialNumber = New Long(4) {}
            iCalib_SerialNumberR = New String(4) {}
            iCalib_SerialNumberW = New String(4) {}
            iFlag_Bad_SerialNumberOR_version = 0
            ' This allocates 65 empty slots (0 to 64) and creates no menu items; each element
            ' stays Nothing until code puts an item there.
            MenuItem64 = New System.Windows.Forms.MenuItem(64) {}
            sUploadFile = ""
            ' The starting value of 2000 lies inside the 1000 to 5000 range set later in
            ' fGraphNoiseSize_min and fGraphNoiseSize_Max.
            iGraphNoiseSize = 2000
            iLastTimingIndex = 0
            sModule = "FrmELRELIO_WIM_CATCH_WEIGHER"
            iStart_Pause_time = 0
            sCard_VersionfromMode = ""
            Flag_Manual_zero = False
            LbLInfo_Left_L = N_Flag_No
            LbLInfo_Left_R = 12
            iMode_flag = False
            iStartError = 0
            Stop_Operate_Log_File_Time = 0
            fTotalWgt_result = 0.0F
            SaveCorrectionFactorToboard_Flag = False
            ' Byte(5000) yields 5001 bytes, all zero; the timing array on the next assignment but
            ' one holds 121 integers (0 to 120).
            bReadAfterSave_Flag = New Byte(5000) {}
            iProgressBAR_Save_Delay = ci_MaxItemsLastGraph
            iTime_SavetoBoard = New Integer(120) {}
            m_LCICPort = 0
            ' These bounds span 0.00001 to 100000 for the stable-weight delta.
            fStableDeltaWeightMin = 0.00001F
            fStableDeltaWeightMax = 100000.0F
            f_AutoZero_TimeLimit_Min = fZERO
            f_Autozero_TimeLimit_Max = 10000.0F
            fMaximumLoad = 100000.0F
            RS485address_Flag = False
            Flag_User_clicked_Stop_Operate = False
            Flag_CreateLogFile_Name = False
            Flag_UserClosesApplication = False
            Flag_UserClosesApplLogUnsaved = False
            Flag_CreateLogFile = False
            sPL_MN = " "
            btnStartLog_StartFaceColor = System.Drawing.Color.Green
            SaveToLog_Flag2 = False
            sLogCur_Timing_Err = " FIMA"
            sLogCur_Err = " FIMAERR"
            LogCaW_Auto_Name_Message2 = "CaW_Log_File_Name.txt"
            bStartOperate_Was_True = False
            fBoardCorrFactor = 1.0F
            ' Each of these arrays has six slots (0 to 5), so counters and standard deviations are
            ' kept per index up to 5.
            iStDevCounter = New Integer(5) {}
            fCurStDev = New Single(5) {}
            ' All statistic accumulators (maxima, averages, sums of squares) start at 0.0 so that
            ' a new statistics run begins from an empty state.
            fMaxAvYefim = 0.0F
            fAverJacob = 0.0F
            fMinAv = 0.0F
            fMaxKalman = 0.0F
            fAverKalman = 0.0F
            fMaxAvYefimAver = 0.0F
            fAverJacobAver = 0.0F
            fMinAvAver = 0.0F
            fMaxKalmanAver = 0.0F
            fAverKalmanAver = 0.0F
            fMaxAvYefimSum2 = 0.0F
            fAverJacobSum2 = 0.0F
            fMinAvSum2 = 0.0F
            fMaxKalmanSum2 = 0.0F
            fAverKalmanSum2 = 0.0F
            sTab = vbTab
            X_TabOperate = 0
            Y_TabOperate = 0
            XShowDetails_TabOperate = 0
            YShowDetails_TabOperate = 0
            ClearTotalSummery_Flag = False
            ' Four Color slots (0 to 3) start as Color.Empty, and NumberOfLevelBars starts at 0.
            LevelBarColors = New System.Drawing.Color(3) {}
            NumberOfLevelBars = 0
            ErrorClear_Flag = False
            iSP_Changed_StartTime = 0
            ' Active outputs and inputs share red and inactive ones share gray.
            OutputColorON = System.Drawing.Color.Red
            OutputColorOFF = System.Drawing.Color.Gray
            InputColorON = System.Drawing.Color.Red
            InputColorOFF = System.Drawing.Color.Gray
            LbLGeneralInfo_Text_EndOperate = "'Operate' tab and click 'Stop'."
            LbLGeneralInfo_Text_EndAdvanced = "'Addvanced' tab and click 'Stop Statistics'."
            ' The message stops after "first select the ", and each of the two strings above reads
            ' as the end of that sentence.
            LbLGeneralInfo_Text = "Please note:" & vbLf & vbCr & "Currently the parameters are 'view only'." & vbLf & vbCr & "In order to change any parameter, " & vbLf & vbCr & "first select the "
            iStartWgt_result_counter = 0
            miOuputResult = 0
            sOutputsPrev = "2345"
            sInputsPrev = "2345"
            sInput2Prev = "5"
            sInput2Curr = "5"
            Flag_Static_Mode = False
            ' Pass, fail, over, under and total sums and counts, for both the totals and the last
            ' batch, all start at zero together, so no category begins with stale data.
            fSumPassT = 0.0F
            iCounterPassT2 = 0
            fSumFailT = 0.0F
            fSumUnderT = 0.0F
            iCounterUnderT = 0
            fSumTotalT = 0.0F
            iCounterTotalT = 0
            fSumPassLast = 0.0F
            iCounterPassLast = 0
            fSumFailLast = 0.0F
            iCounterFailLast = 0
            fSumOverLast = 0.0F
            iCounterOverLast = 0
            fSumUnderLast = 0.0F
            iCounterUnderLast = 0
            fAverageTotalLast = 0.0F
            fSumTotalLast = 0.0F
            iCounterTotalLast = 0
            fAveragePassLast = 0.0F
            fAverageFailLast = 0.0F
            fAverageUnderLast = 0.0F
            fAverageOverLast = 0.0F
            gfWgt_current = 0.0F
            gfWgt_prev = 0.0F
            ' The weight buffer and Glob_sR each hold 201 slots (0 to 200), and the full-buffer
            ' flag starts False.
            fExtFTR_WGT = New Single(200) {}
            bExtFTR_WGT_BufferFULL_Flag = False
            Glob_sR = New String(200) {}
            fSumStaticWeight = 0.0F
            fCurStaticWeight = 0.0F
            TimeoutCounter = 0
            Is_Default_Value = False
            Timer_counter = 100
            ' Max starts at the low end and Min at the high end of the same ±99999999 span, so the
            ' first reading compared against them replaces both.
            Max_A2D = -99999999L
            Min_A2D = 99999999L
            ' Both filters and the decimator share a lower bound of 2; their upper bounds come
            ' from ciFilter_Max and ciDecimatorMax.
            iFilter1Min = 2
            iFilter2Min = 2
            iDecimatorMin = 2
            iFilter1Max = ciFilter_Max
            iFilter2Max = ciFilter_Max
            iDecimatorMax = ciDecimatorMax
            ProgressBar_max = 0
            ' The Card and PC start modes use the same codes: 0 for PC only, 1 for Input1 on/off,
            ' 3 for Input1 on with Input2 on to end, and 4 for sending the result at once. No mode
            ' here is assigned code 2.
            iStart_by_PC_only_Card = 0
            iStartEnd_by_Input1_on_off_Card = 1
            iStartByInp1on_EndByInp2onCard = 3
            iSendResultImmediatelly_Card = 4
            iStart_by_PC_only_PC = 0
            iStartEnd_by_Input1_on_off_PC = 1
            iStartByInp1on_EndByInp2on_PC = 3
            iSendResultImmediatelly_PC = 4
            Activated_form_Flag = False
            m_IsLCICFound = False
            ' Both the configured and the detected port limit start at 255.
            cMaxNumberOfPorts = 255
            RealMaxNumberOfPorts = 255
            ' The upper bound is ciFilter_Max - 1, so the array holds exactly ciFilter_Max
            ' entries.
            Serial_Number = New String(ciFilter_Max - 1) {}
            PortType = "COM"
            CommunicationStatus = False
            NotNumberCounter = 0
            New_baudRate_Flag = False
            ' The valid RS485 address range is 0 to 64 inclusive.
            i_RS485_address_Min = 0
            i_RS485_address_Max = 64
            i_FiLL_by = 0
            i_FiLL_by_Start = 0
            i_Option1 = 0
            i_Option1_Start = 0
            ' Each f_…_Min/f_…_Max pair bounds one parameter. For example, the tare limits may
            ' range from -50000 to 150000, so a negative tare is allowed, while the tare time must
            ' be at least 1.
            f_BufferSize_Min = 1.0F
            f_BufferSize_Max = 20.0F
            f_Setpoint1_Min = fZERO
            f_Setpoint1_Max = 150000.0F
            f_Setpoint2_Min = fZERO
            f_Setpoint2_Max = 150000.0F
            f_Setpoint3_Min = fZERO
            f_Setpoint3_Max = 150000.0F
            i_Setpoint_Index_Min = 1.0F
            i_Setpoint_Index_Max = 3.0F
            f_SlowSpeedAmount_Min = 0.0F
            f_SlowSpeedAmount_Max = 100.0F
            f_StartFromNumber_Min = 1.0F
            f_StartFromNumber_Max = 16000.0F
            f_TareHiLimit_Min = -50000.0F
            f_TareHiLimit_Max = 150000.0F
            f_TareLoLimit_Min = -50000.0F
            f_TareLoLimit_Max = 150000.0F
            f_TareTime_Min = 1.0F
            f_TareTime_Max = 100000.0F
            f_TareTimeout_Min = 2.0F
            f_TareTimeout_Max = 100000.0F
            f_Limit_in_procent_Min = 0.0F
            f_Limit_in_procent_Max = 100000.0F
            f_WeightInterval_Min = 0.0F
            f_WeightInterval_Max = 99.0F
            f_Fill_Timeout_Min = 1.0F
            f_Fill_Timeout_Max = 10000000.0F
            Library_File_name = "Library_File_name.Lbr"
            Flag_Stop_Delay_with_flash = False
            f_Threshold_Min = 0.0F
            f_Threshold_Max = 50000.0F
            f_ScaleWidth_Min = 0.01F
            f_ScaleWidth_Max = 1000.0F
            i_Wim_Timeout_Min = 0
            i_Wim_Timeout_Max = 1000000
            f_WIM_KOEF_Min = 1.1F
            f_WIM_KOEF_Max = 2.0F
            i_SpeedFilter_Min = N_Flag_No
            i_SpeedFilter_Max = 700
            i_ZeroFilter_Min = N_Flag_No
            i_ZeroFilter_Max = 1500
            f_MaxSpeed_Min = 10.0F
            f_MaxSpeed_Max = 50.0F
            i_AutoZero_TimeLimit_Min = 2
            i_Autozero_TimeLimit_Max = ciDecimatorMax
            ' AutoZeroMin may only range from -1000 to 0 and AutoZeroMax only from 0 to 1000, so
            ' the lower auto-zero limit is never positive and the upper one is never negative.
            f_AutoZeroMin_Min = -1000.0F
            f_AutoZeroMin_Max = 0.0F
            f_AutoZeroMax_Min = 0.0F
            f_AutoZeroMax_Max = 1000.0F
            f_CowThreshold_In_Min = 0.0F
            f_CowThreshold_In_Max = 2000.0F
            f_CowThreshold_Out_Min = 0.0F
            f_CowThreshold_Out_Max = 2000.0F
            f_CowSamplingRate_Min = 2.0F
            f_CowSamplingRate_Max = 5000.0F
            f_CowModeStartsByReset_Min = 0.0F
            f_CowModeStartsByReset_Max = 1.0F
            Wgt_is_Hi_counter = 0
            Wgt_is_Normal_counter = 0
            Wgt_is_Lower_counter = 0
            cDefaultValueBackColor = System.Drawing.Color.YellowGreen
            G_Flag = False
            P_Flag2 = 0
            Flag_Last_Box_File_Does_Not_exist = False
            N_Flag = 0
            Board_isBuzy_by_another_Application = False
            sOld_Value_flag = False
            DefaultParamFlag = False
            ' Both tooltips are created here, before InitializeComponent, and are not placed in
            ' the designer's components container.
            toolTip1 = New System.Windows.Forms.ToolTip()
            toolTip_Big = New System.Windows.Forms.ToolTip()
            FLAG_Save2Board_New_Corr_Factor = False
            Flag_ClickStopStatistic = False
            Save_all_parameters_Flag = False
            Save_all_parameters_Flag2 = False
            ' This is a second bounds table for the catch-weigher parameters. For example, the
            ' correction factor may range from 0.001 to 100 and the sensor end delay from 50 to
            ' 65000.
            fMaximumLoad_Max = 150000.0F
            fMaximumLoad_min = 1.0F
            iSensorMaxTime_Max = 200000
            iSensorMaxTime_min = 0
            iSensorMinTime_Max = 200000
            iSensorMinTime_min = 0
            fMinTimeOnScale_Max = 100000.0F
            fMinTimeOnScale_min = 0.0F
            fMaxTimeOnScale_Max = 100000.0F
            fMaxTimeOnScale_min = 0.0F
            fNoiseCycle_Max = 100000.0F
            fNoiseCycle_min = 0.0F
            fMaxWeight_Max = 100000.0F
            fMaxWeight_min = 0.0F
            fSensorTimeout_Max = 100000.0F
            fSensorTimeout_min = 0.0F
            fCorrectionFactor_Max = 100.0F
            fCorrectionFactor_min = 0.001F
            fBufferSize_Max = 20.0F
            fBufferSize_min = 1.0F
            fGraphNoiseSize_Max = 5000.0F
            fGraphNoiseSize_min = 1000.0F
            fVolumeItems_Max = 30.0F
            fVolumeItems_min = 1.0F
            fSensorEndDelay_Max = 65000.0F
            fSensorEndDelay_min = 50.0F
            iShow_Reliability_Estimate_Max = 1
            iShow_Reliability_Estimate_Min = 0
            iShow_ReJecting = 1
            fImpact_In_Max = 100000.0F
            fImpact_In_min = 0.0F
            fMULTI_RAZFactor_Max = 100
            fMULTI_RAZFactor_min = 0
            fExtra_Time_Max = 40.0F
            fExtra_Time_min = 0.0F
            fTBS_Max = 10000.0F
            fTBS_min = 0.0F
            fMinTBS_Max = 10000.0F
            fMinTBS_min = 0.0F
            fIgnoreOUT_time_ms_Max = 10000.0F
            fIgnoreOUT_time_ms_min = 0.0F
            fMinWeight_Max = 100000.0F
            fMinWeight_min = 0.0F
            fRejectLowLimit_Max = 100000.0F
            fRejectLowLimit_min = 0.0F
            fRejectHighLimit_Max = 100000.0F
            fRejectHighLimit_min = 0.0F
            fDelayInRange_Max = 60000.0F
            fDelayInRange_min = 0.0F
            fDurationInRange_Max = 60000.0F
            fDurationInRange_min = 0.0F
            fDelayOutOfRange_Max = 60000.0F
            fDelayOutOfRange_min = 0.0F
            fDurationOutOfRange_Max = 60000.0F
            fDurationOutOfRange_min = 0.0F
            ManualZerobackColorON = System.Drawing.Color.Yellow
            ' This creates 13 empty Label slots (0 to 12) and no labels.
            LbLElectron2 = New System.Windows.Forms.Label(12) {}
            Flag_Electrons2 = False
            'This call is required by the Windows Form Designer.
            InitializeComponent()

        End Sub

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            ' disposing is True only for an explicit Dispose call. From the finalizer it is False,
            ' and the managed components are left alone.
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            ' The base Form is disposed in both cases, so its window handle is released whatever
            ' disposing is.
            MyBase.Dispose(disposing)

        End Sub

#End Region

    End Class


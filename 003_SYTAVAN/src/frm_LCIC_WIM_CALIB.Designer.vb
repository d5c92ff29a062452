Imports System.IO.Ports
Imports System.Threading
Imports System.ComponentModel
Imports System.Messaging



Partial Public Class frm_LCIC_WIM_CALIB

#Region "WINDOWS Designer form"

    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Flag_Locked_Forever = False
        Flag_Do_LibCalib_Only = False
        Flag_VersionLockForever = False
        iFlag_CurrZeroNLSAStatus = 0
        StartCalibCounter = 0
        Flag_AutoExit_From_Mode = False
        Flag_User_Clicked_save_Lib = False
        Flag_End_CALIb_NoExit = False
        bReadAfterSave_Flag = New Byte(5000) {}
        Flag_User_Clicked_Cancel_Lib = False
        Flag_Fast_dig_Bad_Pram = False
        Flag_Fast_dig_calibInProcess = False
        Flag_Fast_dig_calibRead = False
        Flag_Vibration_for_txt_OutputLoadcell = False
        Flag_Vibration_for_TimeoutMessage = False
        LbLNext__Text = ""
        i_RS485_address_Min = 0
        i_RS485_address_Max = 64
        sUp1_PathFileName = ""
        Flag_Allow_Find_Board_Using_AppL = False
        Flag_Apllication_Send_to_board_Hello = False
        Flag_Data_are_canged2 = False
        csBoard_Timing_Error = "Board Timing Error"
        Flag_Try_To_save_Calib = False
        Flag_Try_To_save_Calib_From_Library = False
        sA2DFile = "sA2DFile.txt"
        iA2DFile = 1
        iCalibCounter = 0
        Library_File_name = "Library_File_name.Lbr"
        MenuItem64 = New System.Windows.Forms.MenuItem(64) {}
        CurrRS485Address = 1
        RS485address_Flag = False
        fZeroBalance_REAL_Max = 10
        fZeroBalance_REAL_Min = -10
        fLoadCellmV_V_REAL_Max = 3
        fLoadCellmV_V_REAL_Min = 0.5
        fLoadCellOutput_SIM = 1
        fLoadCellOutput_SIM_Max = 3
        fLoadCellOutput_SIM_Min = 0.5
        Save_Default_Parameters_Counter = 0
        Weight_width_M = 0.5
        f_WIM_MAX_SPEED = 10
        Min_Ind_Limit = 1
        AccumulatedDelta = ciFlag_WgtZeroNLSAStatus
        AccumulatedDelta2 = ciFlag_WgtZeroNLSAStatus
        iProgressBAR_Save_Delay = 50
        Save_all_parameters_Flag = False
        Save_all_parameters_Flag2 = False
        cDefaultValueBackColor = Color.YellowGreen
        Timing_Flag = False
        Board_isBuzy_by_another_Application = False
        TimeoutCounter2 = 0
        iCard_version_EX = 0
        adc_filtered = 0
        adc_filtered_previous = 0
        samples = New Integer(ciFlag_StartZeroNLSAStatus - 1) {}
        youngest_index = 0
        oldest_index = 1
        At_least_1_calib_param_changed_Flag = False
        Invalid_sample_weight_Flag = False
        VirtTimerInterval = 25
        cGraph_Max_Limit_Exceeded_Flag = False
        cGraph_Min_Limit_Exceeded_Flag = False
        MinTemp = CStr(-8388608)
        MaxTemp = CStr(8388608)
        CurToolTipText_FlagUp = False
        Virtual_counter = 0
        b_LoadCell_mV_V_Flag = False
        b_Unit_Flag = False
        b_TotalLoadCellCapacity_Flag = False
        b_MaximumLoad_Flag = False
        b_Resolution_Flag = False
        b_Zero_A2D_Flag = False
        b_Gain_Flag = False
        CurBackColor = Color.White
        iZeroA2D_new = 9999999
        Weight_defined_flag = False
        Max_A2D = -99999999
        Min_A2D = 99999999
        Max2_A2D = -99999999
        Min2_A2D = 99999999
        Zero_A2D_Flag = False
        Zero_SkipTrue_NextFalse_Flag = False
        Weight_SkipTrue_NextFalse_Flag = False
        Weight_SkipTrue_NextFalse_Flag2 = False
        End_Reading_Flag = False
        Activated_form_Flag = False
        m_IsLCICFound = False
        m_LCICPort = 0
        cMaxNumberOfPorts = 255
        RealMaxNumberOfPorts = 255
        Serial_Number = New String(255) {}
        PortType = "COM"
        CommunicationStatus = False
        oldtxtWeigh = ""
        toolTip1 = New System.Windows.Forms.ToolTip()
        toolTip_Big = New System.Windows.Forms.ToolTip()
        MaxFactor = System.Convert.ToDouble(1.2636185E-06F)
        CurStep = 1
        Flag_AppLSupports_NonLinearScale = False
        NLC_TableSize = 0
        NLC_TableSize_min = 0
        LbLGainStep1Val_Text = 0
        NLC_CardTableSize = 0
        NLC_TableSizeUser = 0
        NLC_TableSizeUser_min = 0
        iA2Dpoints = New Integer(9) {}
        fGainPoints = New Single(9) {}
        cW_NLC_A2Dpoints = New String(9) {}
        cW_NLC_Gainpoints = New String(9) {}
        fWGT_SPreal = New Single(9) {}
        fWGT_SPreal_Min = CStr(0)
        fWGT_SPreal_Max = CStr(9999999)
        fWGT_SPcard = New Single(9) {}
        fWGT_SPcard_Min = CStr(0)
        fWGT_SPcard_Max = CStr(9999999)
        Flag_Ready = False
        fMinDeltaGain = 0.0000001
        sZero7String = "0.0000000000"
        Flag_No_Red_After_Calib = False
        fLoadCellmV_V_REAL_Old = 0
        fZeroBalance_REAL_Old = 0
        iZERO_A2D_REAL_old = 0
        txtGAIN_Text_Old = 0
        FlagOpenNonLinearScaleAdjustment = False
        StartTimeAverA2D = 0
        Flag_AverA2D = False
        AverA2DCounter = 0
        AverA2DTotalSum = 0
        Flag_SaveToBoard_NLCParameters = False
        First_Bad_Line = 0
        iA2D_Counter2 = 0
        Stability = 99.9
        InitializeComponent()
    End Sub

    ' Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Friend WithEvents GrBoxParameters As System.Windows.Forms.GroupBox
    Friend WithEvents LbLLoadCellmV_V As System.Windows.Forms.Label
    Friend WithEvents Cbx_Unit As System.Windows.Forms.ComboBox
    Friend WithEvents LbL_Unit As System.Windows.Forms.Label
    Friend WithEvents LbLLoadCellsCapacity As System.Windows.Forms.Label
    Friend WithEvents LbLMaximumLoad As System.Windows.Forms.Label
    Friend WithEvents txtMaximumLoad As System.Windows.Forms.TextBox
    Friend WithEvents LbLResolution As System.Windows.Forms.Label
    Friend WithEvents txtLoadCellsCapacity As System.Windows.Forms.TextBox
    Friend WithEvents CbxResolution As System.Windows.Forms.ComboBox
    Friend WithEvents TmrLCIC_ResponceSimulator As System.Windows.Forms.Timer
    Friend WithEvents LbLmV_V As System.Windows.Forms.Label
    Friend WithEvents LbLFullUnit As System.Windows.Forms.Label
    Friend WithEvents LbLMaxUnit As System.Windows.Forms.Label
    Friend WithEvents LbLResolutionUnit As System.Windows.Forms.Label
    Friend WithEvents LbLDate As System.Windows.Forms.Label
    Friend WithEvents LbLTime As System.Windows.Forms.Label
    Friend WithEvents GrNewCalibration As System.Windows.Forms.GroupBox
    Friend WithEvents LbLZeroA2D As System.Windows.Forms.Label
    Friend WithEvents LbLZeroA2DC As System.Windows.Forms.Label
    Friend WithEvents LbLGainC_NC As System.Windows.Forms.Label
    Friend WithEvents LbLGain_NC As System.Windows.Forms.Label
    Friend WithEvents LbLZeroA2D_C_LC As System.Windows.Forms.Label
    Friend WithEvents LbLZeroA2D_LC As System.Windows.Forms.Label
    Friend WithEvents GrCurrentReading As System.Windows.Forms.GroupBox
    Friend WithEvents LbLUnitWgt As System.Windows.Forms.Label
    Friend WithEvents LbLA2DPoints As System.Windows.Forms.Label
    Friend WithEvents GrZero As System.Windows.Forms.GroupBox
    Friend WithEvents btnZero As System.Windows.Forms.Button
    Friend WithEvents GrSteps As System.Windows.Forms.GroupBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GrWeight As System.Windows.Forms.GroupBox
    Friend WithEvents LbLSpecifyWeight As System.Windows.Forms.Label
    Friend WithEvents txtSpecifyWeight As System.Windows.Forms.TextBox
    Friend WithEvents LbLClickWeight As System.Windows.Forms.Label
    Friend WithEvents LbLWeight_C As System.Windows.Forms.Label
    Friend WithEvents LbLCounter As System.Windows.Forms.Label
    Friend WithEvents LbLCounterD As System.Windows.Forms.Label
    Friend WithEvents LbLNext As System.Windows.Forms.Label
    Friend WithEvents LbLUnitZero As System.Windows.Forms.Label
    Friend WithEvents LbLZeroZeroA2D As System.Windows.Forms.Label
    Friend WithEvents LbLWarning As System.Windows.Forms.Label
    Friend WithEvents LbLWeight As System.Windows.Forms.Label

#End Region

End Class

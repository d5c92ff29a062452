' Holds the instance-wide state of a Windows Forms weighing window: mode and status flags,
' serial-port and RS485 settings, setpoint and output arrays, parameter limits kept as strings,
' and sample and weight buffers. Other parts of the partial class read and write these fields. The
' constructor runs the base form constructor and then InitializeComponent, which creates the
' WithEvents controls declared at the end. Dispose releases the component container and then
' defers to the base form.
Imports System.Threading
Imports System.Timers
Imports System.Math
Imports System.ComponentModel
Imports IMSSwitch.IMSSwitch

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    Dim iFlag_Work_In_Wim_mode As Integer = 0
    Dim Flag_WgtInDataLogGraphOutOfRange As Boolean = False
    Dim Flag_Do_SimDots As Boolean = False
    Friend Flag_Locked_Forever As Boolean = False
    Dim i_RS485_address_Min As Integer = 0
    Dim i_RS485_address_Max As Integer = 64
    Dim Flag_Version_APPL As Boolean = False
    ''' <summary>
    ''' Declared with upper bound 100, so it holds 101 elements, while iVersion_APPL_size starts at
    ''' 8.
    ''' </summary>
    Dim iVersion_APPL(100) As Integer
    Dim iVersion_APPL_size As Integer = 8
    Dim Flag_Only_For_Garlevik_Use As Boolean = False
    Dim Flag_Apllication_Send_to_board_Hello As Boolean = False
    Dim iFlag_Apll_Sends2Board_HelloStart As Integer = 0
    Dim ApplicationFolder As String = ""
    Dim Flag_Show_again_Temperature_msg As Boolean = True
    Dim Flag_Show_again_Weight_msg As Boolean = True
    Dim Flag_First_Load_DataLoggerParam As Boolean = False
    Dim C_unit As String = Chr(176) & "C" 'string with unit sumbol in it
    Dim Total_History_Start As Integer = 0
    Dim Total_History_Time_ms As Integer = 0
    Friend sLastSampleValue As String = ""
    Dim iAntiSpikeIndex As Integer = 0
    Friend Flag_Correct_TemperaratureFactor As Boolean = False
    Friend FlagDataLoggerParameters_Closing As Boolean = False
    Dim iCalib_SerialNumber(4) As Long
    Dim iCalib_SerialNumberR(4) As String
    Dim iCalib_SerialNumberW(4) As String
    ''' <summary>
    ''' Max starts at the low extreme and Min at the high one, so the first value between these
    ''' bounds that is compared against them replaces both.
    ''' </summary>
    Dim Max_A2D As Long = -99999999, Min_A2D As Long = 99999999
    Dim sFL_RT_Name2 As String = "RT_Name.txt"
    Dim UserWantToCloseMDIf As Boolean = False
    Dim GlobalStop As Boolean = False
    Friend GraphFormExistsFlag As Boolean = False
    Dim GraphFormExistsFlagFlag As Boolean = False

    Dim sLog_Also_Temperature_Max As String = "1"
    Dim sLog_Also_Temperature_Min As String = "0"
    Dim sLog_Also_Temperature_Def As String = "1"

    ''' <summary>
    ''' Field initializers run for each new instance before InitializeComponent, so these limits are
    ''' set by the time any control exists.
    ''' </summary>
    Friend sTemperatureSumpFactor_Max As String = cD_A_O_MaxWeight
    Friend sTemperatureSumpFactor_Min As String = "0"
    Dim sTemperatureSumpFactor_Def As String = "100"

    Dim sGraphHeight4Win7_Max As String = cSR300
    ''' <summary>
    ''' Integer literals are assigned to String fields here by implicit conversion, giving "150" and
    ''' "240", which only compiles with Option Strict off.
    ''' </summary>
    Dim sGraphHeight4Win7_Min As String = 150
    Friend sGraphHeight4Win7_Def As String = 240
    Dim iScreen_Shot_Size As Integer = cSR2000
    Dim i_MaxActivateAutoMode_A_O As Integer = 1, i_MinActivateAutoMode_A_O As Integer = 0
    Dim iProgressBAR_Save_Delay As Integer = 50 'delay for progress bar is 50 ms
    Dim Save_all_parameters_Flag As Boolean = False
    Dim Save_all_parameters_Flag2 As Boolean = False
    Dim cDefaultValueBackColor As System.Drawing.Color = System.Drawing.Color.YellowGreen
    ''' <summary>
    ''' VB arrays take an upper bound, so each (4) array holds five elements, indices 0 to 4.
    ''' </summary>
    Dim Flag_SP(4) As Boolean ' to protect against wrong value reading from board into TXT SP
    Dim fSP_Value(4) As Single
    Dim sErrorsFile_txt As String = "ErrorsFile.txt"
    Dim iA2DFile As Integer = 1
    Dim Flag_Scan_IOWA2DAOT As Integer = 0
    Friend Ziro_Flag As Boolean = False
    Dim Ziro_Success_Flag As Boolean = False
    Dim CalibZiro_Flag As Boolean = False
    Friend New_Ziro_Flag As Boolean = False
    ''' <summary>
    ''' Upper bound cB__SR000800 - 1 gives exactly cB__SR000800 menu items, indexed from 0.
    ''' </summary>
    Dim MenuItem64(cB__SR000800 - 1) As MenuItem
    ''' <summary>
    ''' Captured once, when the form instance is created, as ticks of 100 nanoseconds each.
    ''' </summary>
    Dim dtlStartTime As Long = DTStartTime.Ticks
    Dim CurrRS485Address As Integer = 1
    Dim RS485address_Flag As Boolean = False
    Dim iMaxEffectiveRate As Single = 17578, iMinEffectiveRate As Single = cMinEffectiveRate
    Dim fUSB_or_SCI_port_Factor As Single = 1
    Dim boolCbxEffectiveRateFocus As Boolean = False
    Dim Save2BoardEffectleRate_Flag As Boolean = False
    Dim iB__SR(20) As Integer
    Dim s_AN_XXX(20) As String, s_Eff_R_XXX(20) As String
    Dim sMaxEffectiveRate As String = cs_SR17500
    Dim sMaxAverNumber As String = cs_AN17500
    Dim iMinAutoStop As Integer = 1, iMaxAutoStop As Integer = 100
    ''' <summary>
    ''' Four-element ring for spike samples, with the youngest and oldest positions starting at 0
    ''' and 1.
    ''' </summary>
    Dim youngest_index_spk As Integer = 0, oldest_index_spk As Integer = 1, samples_spk(3) As Single
    Dim cFilter_buffer_size_spk_1 As Integer = 2 'for detection a spike
    Dim DeltaSpike As Single = 0.1, SpikeCounter As Integer = 0, StartSpikeSum As Single = 0
    Dim Board_isBuzy_by_another_Application As Boolean = False
    Dim iErrMessageStackSize As Integer = 0
    Dim TimeoutCounter As Integer = 0
    Dim Setpoint_is_defined_Flag(4) As Boolean
    Dim LastSavedFile_2 As String = ""
    Dim OutputMode(4) As Byte
    Dim OutputLeft(4) As Integer, OutputTop(4) As Integer, OutputRight(4) As Integer, OutputBottom(4) As Integer
    Dim LWM_Config_txt As String = "LWM_Config.txt"
    Dim DefaultFolderMonitorData As String = "..\MonitorData"
    Dim ProgressBar_0_flag As Boolean = False
    Dim Inp_BackColor_On As Color = Color.Red
    Dim Inp_ForeColor_On As Color = Color.Yellow
    Dim Inp_BackColor_Off As Color = Color.Brown
    Dim Inp_ForeColor_Off As Color = Color.Violet
    ''' <summary>
    ''' Current and previous strings start with different values, so a comparison between them
    ''' reports a change until both have been updated.
    ''' </summary>
    Dim Cur__Input_Status_String As String = "2222", Prev_Input_Status_String As String = "1111"
    Dim Cur__Output_Status_String As String = "3333", Prev_Output_Status_String As String = "4444"
    Dim swtOutput(4) As IMSSwitch.IMSSwitch
    Dim LBL_In_Arr(4) As System.Windows.Forms.Label
    Dim Light_In_Arr(4) As JalveVex.Win.Widgets.Light
    Dim SentStringOut(4) As String
    Dim Output_button_Clicked_Flag(4) As Integer
    Dim Max_voltage As Single = 2.5, End_Reading_Flag As Boolean = False
    Dim Activated_form_Flag As Boolean = False
    Dim m_IsLCICFound As Boolean = False ' Flag to show that LCIC was found
    Dim m_LCICPort As Integer = 0

    ''' <summary>
    ''' Serial_Number has upper bound 255 and so 256 slots, which lets an index from 0 to 255
    ''' address an entry directly.
    ''' </summary>
    Dim cMaxNumberOfPorts As Integer = 255
    Dim RealMaxNumberOfPorts As Integer = 255
    Dim Serial_Number(255) As String
    Dim PortType As String = "COM"
    Dim CommunicationStatus As Boolean = False
    Friend Start_FastMode_Flag As Boolean = False
    Dim Flag_Start_Button As Boolean = False
    Dim Flag_Start_By_IN_Thresh As Boolean = False
    Dim Stop_Flag As Boolean = False
    Dim StartSave2FileInGroup_Flag As Boolean = False
    Dim Inputs_Caption_in_File As String = ""
    Dim New_Inputs_Caption_in_File As String = ""
    Dim toolTip1 As New ToolTip
    Dim StartSave2File_Flag As Boolean = False
    ''' <summary>
    ''' Chr(Asc(x)) gives back x, so this builds " COM13", with a leading space.
    ''' </summary>
    Dim PortNumber As String = " " + Chr(Asc("C")) + Chr(Asc("O")) + Chr(Asc("M")) + "13"

    Dim cStopDateANDtime As String = "Stop date & time: "
    Dim iMax As Integer = cFastModeBlockSize
    ''' <summary>
    ''' rd holds 20001 strings and iRd 2001, both indexed from 0.
    ''' </summary>
    Friend rd(20000) As String
    Dim iRd(2000) As String
    Friend StartDateTime As DateTime = Now
    Dim iStatus_Threshold As Integer = ciStatus_Before_IN_Threshold
    Dim ic As Long = 0
    Dim iT As Integer = 1
    Dim UsersNotesTooLong As Boolean = False
    Dim sUsersNotesTooLong As String = ""
    Dim iFlag_Show_Details4Garlevik As Integer = 0
    Dim ContainerIntegration As Integer = 1
    Friend iBufferSize As Integer = 0
    ''' <summary>
    ''' Holds 5001 weights, while iBufferSize and iReadBufferSize both start at zero.
    ''' </summary>
    Friend fWgtBuffer(5000) As Single
    Friend iReadBufferSize As Integer = 0
    Dim PrevLastWheel As Integer = 0
    Dim iBufferConter As Integer = 0
    Dim Flag_ContainerCase As Boolean = False

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' MyBase.New must run first so that the base form exists before InitializeComponent creates
    ''' its controls. Until that call the WithEvents fields below are Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call (disposing True), not
        ' on the finalizer path.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Always called, whichever path led here, so the base form frees its own resources.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields, and assigning a new control to a field
    ''' moves its handlers to that control.
    ''' </summary>
    Public WithEvents fraParameters As System.Windows.Forms.GroupBox
    Public WithEvents cmbFilterLevel As System.Windows.Forms.ComboBox
    Public WithEvents txtMinPoints2 As System.Windows.Forms.TextBox
    Public WithEvents txtProcentOfMaxWeight As System.Windows.Forms.TextBox
    Public WithEvents LbLMinWgtOut As System.Windows.Forms.Label
    Public WithEvents lblMinPoints As System.Windows.Forms.Label
    Public WithEvents lblProcentofMaxWeight As System.Windows.Forms.Label
    Public WithEvents LblMinWeight As System.Windows.Forms.Label
    Public WithEvents lblUnitNameWGT As System.Windows.Forms.Label
    Public WithEvents GrCurrentReading As System.Windows.Forms.GroupBox
    Public WithEvents LbLWeight2 As System.Windows.Forms.Label
    Public WithEvents LbLUnitIn As System.Windows.Forms.Label
    Public WithEvents LbLUnitOut As System.Windows.Forms.Label
    Public WithEvents LbLCounterD As System.Windows.Forms.Label
    Public WithEvents LBLCurA2D As System.Windows.Forms.Label
    Public WithEvents LbLShortPortName As System.Windows.Forms.Label
    Public WithEvents LbLSecUnit As System.Windows.Forms.Label

#End Region

End Class

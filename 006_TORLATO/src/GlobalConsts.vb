Imports System.IO
Imports System.Globalization

''' <summary>
''' Program-wide state of the settings editor: the main form and the sub-forms, the board's port,
''' the values the forms share while they edit the board's parameters, and small helpers that every
''' form calls.
''' </summary>
Module GlobalConsts

#Region " Forms "
    ''' <summary>
    ''' The main form. My.MyApplication sets it before any other form is made.
    ''' </summary>
    Public Master_M_Form As FrmTORLATOS
    ''' <summary>
    ''' The port chooser and the splash; My.MyApplication makes them right after the main form.
    ''' </summary>
    Public F_SEL_PRT As FrmSelectPort
    ''' <summary>
    ''' The RS-485 address form; Nothing until the address menu or the port check opens it.
    ''' </summary>
    Public F_SEL_RS485Address As FrmRS485Address
    Public zast As frmWelcome
    Public Zast_Close_Flag As Boolean = False
    Public SetpointForm As frmSetPoints
    Public FrmA_O As Frm_Analog_Output
    Public frm_SimDotsTable As frmSimDotsTable
    Public frm_CorrFactorTable2 As frmCorrFactorTable
    Public OUTSTR(4) As ClsSetPoint

    Public MasterForm_Flag As Boolean = False
    Public Master_M_Form_Flag As Boolean = False
    Public SetPointForm_Flag As Boolean = False
    Public bo_Analog_Output_Frm_is_Open As Boolean = False
    Public SortingForm_Is_Opened_Flag As Boolean = False

    ' The splash texts.
    Public WLWelcomeTo_Text As String = "Welcome to"
    Public WL_ELRELIO_WIM_Text As String = "LCIC-WIM"
    Public WLCalibration_Text As String = "Settings"
    Public cNext1_Card_is_Locked_Forever As String = "The card is locked forever."
    Public gsFirst_Warning As String = ""
#End Region

#Region " Port and board "
    Public m_CommPort As New COMport_DirectUSB
    Public iBaudRateCur As Integer = 115200
    Public Good_baudrate As Boolean = False
    Public sShortPortName As String = ""
    Public gSelectedPort As Integer = 0
    Public Last_LCIC_Port As Integer = 0
    Public Virtual_LCIC_Flag As Boolean = False
    Public SerialPortAddr0_FLag As Boolean = False

    ' RS-485 addresses: the first one to talk to, the one before it, and the scan form's state.
    Public iFirstRS485Address As Integer = 0
    Public sFirstRS485Address As String = "0"
    Public iPrev_RS485Address As Integer = 0
    Public iDefault_Active_Address As Integer = 0
    Public Const giMaximalAddress As Integer = 64
    Public iFirstSwitchAddress(giMaximalAddress) As Integer
    Public TotalAddressNumber As Integer = 0
    Public TotalAddressNumberMax As Integer = 0
    Public New_address_Flag As Boolean = False
    Public AddressChanged_Flag As Boolean = False
    Public SelectAddress_Flag As Boolean = False
    Public gAddressesCsan_Flag As Boolean = False
    Public Flag_UserStoppedAddressScanning As Boolean = False
    Public iAutoContinuationStart As Integer = 0
    Public iAutoContinuationLimit As Integer = 0
    Public ColUnchecked As Color = Color.White
    Public ColChecked_And_Detected As Color = Color.LightGreen
    Public ColChecked_And_Not_Detected As Color = Color.LightPink
    Public ColMarkedToBeAccessedFirst As Color = Color.Blue

    ''' <summary>
    ''' 1: a board that does not answer ends the program; 0: it is ignored.
    ''' </summary>
    Public iEnd1_or_Ignore0 As Integer = 1
    Public Const CR As String = vbCr
    ''' <summary>
    ''' The decimal symbol of the culture; the board always sends ".".
    ''' </summary>
    Public DecSym As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
#End Region

#Region " Files "
    Public ApplicationFolder As String = Directory.GetCurrentDirectory()
    Public Appldir As String = Directory.GetCurrentDirectory()
    Public Const sFileSortOpen As String = "SortingFormIsOpen.txt"
    Public Const DefaultFolderSimDotsData As String = "SimDotsData"
    Public HistoryGraphEXE_path As String = ""
    Public HistoryGraphEXE_path_file As String = ""
    Public sTotalCheckSum As String = ""
    Private Const csLogFile As String = "TORLATO_Log.txt"
    Private Const csErrorLogFile As String = "ErrorLog.txt"

    ''' <summary>
    ''' The folder of the parameter library (*.Lbr), beside the program.
    ''' </summary>
    Public ReadOnly Property Full_Library_Dir_name() As String
        Get
            Return ApplicationFolder & "\Library"
        End Get
    End Property
#End Region

#Region " Messages "
    Public cData_not_changed As String = "Data not changed"
    Public gsOld_Value As String = "Old value: "
    Public gsOriginalValue As String = "-1.797693e+308"
    Public sDefaultValueMessage As String = "Parameters in yellow are set to default."
    Public cManual As String = "Manual"
    Public cSetpoint As String = "Setpoint"
    Public SDT_Me_Txt As String = "Simulator Dots Table"
    Public UnexpStopMsg1 As String = "The application stopped unexpectedly."
    Public UnexpStopMsg2 As String = ""
    Public UnexpStopMsg3 As String = ""
    Public UnexpStopMsg4 As String = ""
    Public UnexpStopMsg5 As String = ""
    Public UnexpStopMsg6 As String = ""
    Public UnexpStopMsg7 As String = ""
    Public sTT_Auto_PortSelection As String = "Automatic port selection"
    Public sTT_Manual_PortSelection As String = "Manual port selection"
    Public sTTFast_start_param As String = "Fast start with the selected port"
    Public ErrorHiControl As Control = New Label
    Public ErrorLoControl As Control = New Label
    Public StartSender_BackColor As Color = Color.White
    Public StartSender_ForeColor As Color = Color.Black
    Public Cursor_X As Integer
    Public Cursor_Y As Integer
    Public Data_not_changed_Start As Integer = 0
#End Region

#Region " Parameters shared by the forms "
    Public Unit_Text As String = "kg"
    Public Caption_defined_Flag As Boolean = False
    Public sCurResolutionFormat As String = "0.0"
    Public sWeight_SDT_Format As String = "0.0"
    Public Const LastResolutionIndex As Integer = 17
    Public ResolutionCalib(LastResolutionIndex) As String
    Public RealArraySortRangeSize As Integer = 10

    ' Zero-reset times (FrmTORLATOS reads them into its boxes and checks them against these ranges).
    Public fAverZeroTime_ms As Single
    Public fAverZeroTime_ms_min As Single = 0
    Public fAverZeroTime_ms_max As Single = 60000
    Public fInput3_ZT_sec As Single
    Public fInput3_ZT_sec_min As Single = 0
    Public fInput3_ZT_sec_max As Single = 3600
    Public fResetInp4Time As Single
    Public fResetInp4Time_min As Single = 0
    Public fResetInp4Time_max As Single = 3600

    ' Set-points: the outputs' mode and value registers, R11i/W11i and R10i/W10i (Init_Setpoints).
    Public R_OutputMode(4) As String
    Public W_OutputMode(4) As String
    Public D_OutputMode(4) As String
    Public R_Setpoint(4) As String
    Public W_Setpoint(4) As String
    Public D_Setpoint(4) As String
    Public CbxOutputMode_OldText(4) As String
    Public SPCurrIndex As Integer = 1
    Public SPchecked As Boolean = False
    Public SPActive_Flag As Boolean = False
    Public Flag_Read_Setpoint_parameters As Boolean = False
    Public Flag_SP_form_ready As Boolean = False
    Public ReadFromBoard_SetPoints_Flag As Boolean = False
    Public ReadFromBoard_SetPoints_Counter As Integer = 0
    Public SaveToBoard_SetPoints_Flag As Boolean = False
    Public UserClickedOutputButManualNotSaved_Flag As Boolean = False
    Public UserClickedSetPoint_Flag As Boolean = False
    Public iWiMmodeIndication As Integer = 0
    Public iWiMmodeIndication_Min As Integer = 0
    Public iWiMmodeIndication_Max As Integer = 4
    Public iOldEnabledSPinWiMmode As Integer = 0
    Public iNewEnabledSPinWiMmode As Integer = 0

    ' Analog output (Frm_Analog_Output).
    Public Save_Board_A_O_Flag As Boolean = False
    Public Show_LED_Data_Flag As Boolean = False
    Public f_MaxVoltageUser As Single
    Public f_MaxVoltage_maxAbs As Single = 10
    Public f_MaxVoltage_minUser As Single = 0
    Public f_MaxVoltage_maxUser As Single = 10
    Public f_MaxWeight As Single
    Public f_MaxWeight_min As Single = -10000
    Public f_MaxWeight_max As Single = 10000
    Public f_MinWeight As Single
    Public f_MinWeight_min As Single = -10000
    Public f_MinWeight_max As Single = 10000
    Public f_UpdFreq As Single
    Public f_UpdFreq_min As Single = 1
    Public f_UpdFreq_max As Single = 1000
    Public i_ActivateAutoMode_A_O As Integer = 0
    Public Const i_MinActivateAutoMode_A_O As Integer = 0
    Public Const i_MaxActivateAutoMode_A_O As Integer = 1

    ' Output 4 (OUTPUT4).
    Public SaveToBoard_OUTPUT4_Flag As Boolean = False
    Public UnReDoCounter As Integer = 0

    ' Weight correction-factor table (332, 334, 335+2k, 336+2k) and simulator dot table (819, 820+k, 840+k).
    Public Const iCFT_SIZE_Max As Integer = 10
    Public iCFT_SIZE As Integer = 0
    Public gf_CFT_DEVIA As Single = 0.1
    Public CFT_fSpeed_CorFacTab(iCFT_SIZE_Max) As Single
    Public CFT_fCorrFact_CorFacTab(iCFT_SIZE_Max) As Single
    Public fSpeed_CorFacTab_Max As Single
    Public fCorrFact_CorFacTab_Min As Single = 0.9
    Public fCorrFact_CorFacTab_Max As Single = 1.1
    Public Const iSDT_SIZE_Max As Integer = 20
    Public iSDT_SIZE As Integer = 0
    Public i_SDT_TableSize As Single = 0
    Public SDT_fTimeMS2(iSDT_SIZE_Max) As Single
    Public SDT_fWgt2(iSDT_SIZE_Max) As Single
    Public fSDT_TimeMS_SimDotsTab_Min As Single = 0
    Public fSDT_TimeMS_SimDotsTab_Max As Single = 60000
    Public fSDT_Wgt_SimDotsTab_Min As Single = -100000
    Public fSDT_Wgt_SimDotsTab_Max As Single = 100000
#End Region

    ''' <summary>
    ''' The states of the parameter lock: not unlocked, unlocked by the password, free (no password).
    ''' </summary>
    Public Enum iPARAM_LOCK_Status_Enum
        NotUnlocked = 0
        OpenForParameters = 1
        Open = 2
    End Enum

#Region " Helpers "
    ''' <summary>
    ''' The set-point registers: output i's mode R11i/W11i (0 manual, 1 set-point) and its value
    ''' R10i/W10i, both 0 by default, as the defaults (Save_Default_Setpoints_Parameters) write them.
    ''' </summary>
    Public Sub Init_Setpoints()
        For i As Integer = 1 To 4
            R_OutputMode(i) = "R11" & CStr(i) & vbCr
            W_OutputMode(i) = "W11" & CStr(i) & vbCr
            D_OutputMode(i) = "0"
            R_Setpoint(i) = "R10" & CStr(i) & vbCr
            W_Setpoint(i) = "W10" & CStr(i) & vbCr
            D_Setpoint(i) = "0"
        Next
    End Sub

    ''' <summary>
    ''' A number written with "." (as the board writes it), with or without an exponent, whatever
    ''' the culture.
    ''' </summary>
    Public Function IsNumeric2(ByVal s As Object) As Boolean
        If s Is Nothing Then Return False
        Dim d As Double
        Return Double.TryParse(CStr(s).Replace(DecSym, "."), NumberStyles.Float, CultureInfo.InvariantCulture, d)
    End Function

    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function

    Public Sub Delay(ByVal iTime As Integer)
        Threading.Thread.Sleep(iTime)
    End Sub

    ''' <summary>
    ''' Where the code meets a state it does not expect: noted in the log, the program goes on.
    ''' </summary>
    Public Sub DoStop()
        Add_to_LogFile("DoStop: " & New StackTrace(1).GetFrame(0).GetMethod().Name)
    End Sub

    Public Sub DeleteFile(ByVal sFileName As String)
        Try
            If File.Exists(sFileName) Then File.Delete(sFileName)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Add_to_LogFile(ByVal sText As String)
        Try
            File.AppendAllText(Path.Combine(ApplicationFolder, csLogFile), Now.ToString("yyyy-MM-dd HH:mm:ss.fff ") & sText & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub App_To_ErrorLogFile(ByVal sText As String, ByVal iLevel As Integer)
        Try
            File.AppendAllText(Path.Combine(ApplicationFolder, csErrorLogFile), Now.ToString("yyyy-MM-dd HH:mm:ss ") & iLevel & " " & sText & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Do_End_Application()
        Try
            m_CommPort.Close()
        Catch ex As Exception
        End Try
        End
    End Sub

    ''' <summary>
    ''' Asks the exit question Messages.gsAreUsureUwant2Exit (the caller sets it); True lets the form close.
    ''' </summary>
    Public Function gWarningBeforeExit(ByVal frm As Form, ByVal sAdd As String) As Boolean
        Return MessageBox.Show(frm, Messages.gsAreUsureUwant2Exit & sAdd, CommonMessages.cAttention, MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function

    ''' <summary>
    ''' A save button of the forms: enabled in black on steel blue, disabled in grey on white.
    ''' </summary>
    Public Sub Do_mm_button_Enabled(ByVal btn As JalveVex.Win.Widgets.MultimediaButton, ByVal FT As Boolean)
        btn.Enabled = FT
        If FT Then
            btn.ForeColor = Color.Black
            btn.FaceColor = Color.LightSteelBlue
        Else
            btn.ForeColor = Color.LightGray
            btn.FaceColor = Color.White
        End If
    End Sub

    Public Sub Do_Button9rays_Enabled(ByVal btn As JalveVex.Win.Widgets.MultimediaButton, ByVal FT As Boolean)
        Do_mm_button_Enabled(btn, FT)
    End Sub

    ''' <summary>
    ''' The "data not changed" hint of a sub-form: shown when the user clicked while its save button
    ''' is disabled and nothing was changed; Data_not_changed_Start times it out.
    ''' </summary>
    Public Sub Show_data_not_changed(ByRef User_Clicked_Flag As Boolean, ByVal btnSave As Control,
                                     ByVal Data_was_changed As Boolean, ByVal lblErrMessage As Label)
        If Not User_Clicked_Flag Then Exit Sub
        User_Clicked_Flag = False
        If Data_was_changed Or btnSave.Enabled Then Exit Sub
        If lblErrMessage.Text = "" Then lblErrMessage.Text = cData_not_changed
        lblErrMessage.Visible = True
        Data_not_changed_Start = GetTickCount()
    End Sub

    ''' <summary>
    ''' Flashes Control_Err while Condition holds: black every 2*Min_nod ticks, red every Min_nod.
    ''' </summary>
    Public Sub Do_Flash_Text(ByVal Condition As Boolean, ByVal Counter_ As Integer,
                             ByVal Control_Err As Control, ByVal ErrText As String,
                             Optional ByVal Min_nod As Integer = 2)
        If Not Condition Then Exit Sub
        If (Counter_ Mod (Min_nod * 2)) = 0 Then
            Control_Err.ForeColor = Color.Black
        ElseIf (Counter_ Mod Min_nod) = 0 Then
            Control_Err.ForeColor = Color.Red
        End If
    End Sub

    Public Sub Increase_ProgressBar_Value(ByVal pb As ProgressBar, ByVal iStep As Integer)
        pb.Value = Math.Min(pb.Maximum, pb.Value + iStep)
    End Sub

    ''' <summary>
    ''' A check box standing for a number: checked gives 10, unchecked 0; grey while it differs
    ''' from the value read from the board.
    ''' </summary>
    Public Sub CheckBox__Click2(ByVal frm As Form, ByVal chk As CheckBox, ByRef iNewValue As Integer, ByRef iOldValue As Integer)
        ParamLockPW.Update_PW_Timeout()
        If chk.Checked Then iNewValue = 10 Else iNewValue = 0
        If iNewValue <> iOldValue Then chk.BackColor = Color.LightGray Else chk.BackColor = frm.BackColor
    End Sub

    ''' <summary>
    ''' Puts the bottom of a label level with the bottom of its box.
    ''' </summary>
    Public Sub Do_Align_Bottom(ByVal lbl As Control, ByVal txt As Control)
        lbl.Top = txt.Top + txt.Height - lbl.Height
    End Sub

    ''' <summary>
    ''' The text after the first sep, or "" when there is none.
    ''' </summary>
    Public Function Get_RightPart(ByVal s As String, ByVal sep As String) As String
        Dim i As Integer = s.IndexOf(sep)
        If i < 0 Then Return ""
        Return s.Substring(i + sep.Length)
    End Function

    ''' <summary>
    ''' A file name part made of the date and time, e.g. "2024_03_05_14_07_09".
    ''' </summary>
    Public Function GetAutoDateTimeName(ByVal TodayDate As Date) As String
        Return TodayDate.ToString("yyyy_MM_dd_HH_mm_ss")
    End Function

    ''' <summary>
    ''' "WinXP" on Windows XP (NT 5.1), else the platform and version.
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim os As OperatingSystem = Environment.OSVersion
        If os.Platform = PlatformID.Win32NT AndAlso os.Version.Major = 5 AndAlso os.Version.Minor = 1 Then Return "WinXP"
        Return os.Platform.ToString() & " " & os.Version.ToString()
    End Function

    ''' <summary>
    ''' True when the library folder holds at least one *.Lbr file.
    ''' </summary>
    Public Function Library_File_Exists() As Boolean
        If Not Directory.Exists(Full_Library_Dir_name) Then Return False
        Return Directory.GetFiles(Full_Library_Dir_name, "*.Lbr").Length > 0
    End Function

    ''' <summary>
    ''' True when the board's serial number is not set (it reads "_____", see Get_Serial_Number):
    ''' the defaults then give it one.
    ''' </summary>
    Public Function Set_Serial_Number() As Boolean
        Dim s As String = ParamLockPW.LbLSerialNumberD__Text
        Return s IsNot Nothing AndAlso s.StartsWith("_____")
    End Function

    ''' <summary>
    ''' Writes the texts of a form's controls as lines of a language file (Var(1) name = "text"),
    ''' to &lt;form name&gt;_Controls.txt beside the program, for a translator to start from.
    ''' </summary>
    Public Sub Controls_Text_Define_Var_forForm(ByVal frm As Form)
        Dim sb As New Text.StringBuilder
        Dim Add As Action(Of Control) = Nothing
        Add = Sub(c As Control)
                  For Each cc As Control In c.Controls
                      If cc.Name <> "" AndAlso cc.Text <> "" Then sb.AppendLine("Var(1) " & cc.Name & "_Txt = """ & cc.Text & """")
                      Add(cc)
                  Next
              End Sub
        sb.AppendLine("Var(1) " & frm.Name & "_Me_Txt = """ & frm.Text & """")
        Add(frm)
        File.WriteAllText(Path.Combine(ApplicationFolder, frm.Name & "_Controls.txt"), sb.ToString())
    End Sub
#End Region

End Module

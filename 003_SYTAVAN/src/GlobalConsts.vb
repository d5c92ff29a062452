Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' State and helpers shared by the calibration wizard's forms: the forms themselves, the board
''' link, the RS-485 address scan state, the logs, the resolution table and the texts that the
''' Messages readers fill from the language files (each starts with its English default).
''' </summary>
Public Module GlobalConsts

#Region " forms and the board link "
    ''' <summary>The main form; set by the start (My.MyApplication) before it is shown.</summary>
    Public Master_M_Form As frm_LCIC_WIM_CALIB
    ''' <summary>The splash; the main form's Load shows it.</summary>
    Public Zast As frmWelcome
    Public Lib_Calib_Form As Lib_CalibForm
    Public F_SEL_PRT As New FrmSelectPort
    ''' <summary>The RS-485 address form; Nothing until an address scan creates it.</summary>
    Public F_SEL_RS485Address As FrmRS485Address
    Public m_CommPort As New COMport_DirectUSB
    Public iBaudRateCur As Integer = 115200
    Public Driver_TYPE As String = ""
    Public DecSym As String = "."
    Public sShortPortName As String = ""
    Public PortNumber As String = ""
    Public gSelectedPort As Integer
    Public RealNumberOfPorts As Integer
    Public m_IsModemFound As Boolean
    Public m_ModemPort As Integer
    Public m_ModemPortNumber As Integer
    Public MasterForm_Flag As Boolean
    Public ContinueMode As Boolean
    Public Zast_Close_Flag As Boolean
    Public sCurrentStopMessage As String = ""
    ''' <summary>1: a failed board exchange ends the program; 0: it is ignored (mode probe).</summary>
    Public iEnd1_or_Ignore0 As Integer = 1
    Public gCaption_origin As String = ""
    Public ProgressCounter As Integer
#End Region

#Region " RS-485 addresses "
    Public iFirstRS485Address As Integer
    Public iPrev_RS485Address As Integer
    Public sFirstRS485Address As String = ""
    Public New_address_Flag As Boolean
    Public TotalAddressNumber As Integer
    Public TotalAddressNumberMax As Integer
    Public iDefault_Active_Address As Integer
    Public giMaximalAddress As Integer = 64
    Public SerialPortAddr0_FLag As Boolean
    Public Flag_UserStoppedAddressScanning As Boolean
    Public gAddressesCsan_Flag As Boolean
    Public SelectAddress_Flag As Boolean
    Public iFirstSwitchAddress(64) As Integer
    Public iAutoContinuationStart As Integer
    Public iAutoContinuationLimit As Integer
    Public ColUnchecked As Color = Color.White
    Public ColChecked_And_Detected As Color = Color.LightGreen
    Public ColChecked_And_Not_Detected As Color = Color.LightGray
    Public ColMarkedToBeAccessedFirst As Color = Color.Red
#End Region

#Region " calibration state shared with the library and NLSA forms "
    Public Save_Calibration_Flag As Boolean
    Public SimNext_calib_counter As Integer
    Public iCalibrationNnumber As Integer
    Public Calib_From_Library_Flag As Boolean
    Public Library_Zero_A2D As Integer
    Public Library_Gain As Double
    Public sLibraryCheckSum As String = ""
    Public SpecifyWeight_counter As Integer
    ''' <summary>Set by the NLSA form when a table value was changed by hand.</summary>
    Public Flag_XXXX As Boolean
    ''' <summary>The calibration name as 3-character words for R/W 1024..1035, 0 ends it.</summary>
    Public iCalib_Name(11) As Integer
    Public iCalib_NameR(11) As String
    Public iCalib_NameW(11) As String
    ''' <summary>Resolution index 0..17 -> step: 1, 2, 5 times 10^(index \ 3 - 4).</summary>
    Public ResolutionCalib(17) As String
    Public Const LastResolutionIndex As Integer = 17
#End Region

#Region " files "
    Public Appldir As String = Application.StartupPath
    Public Full_Library_Dir_name As String = "Library"
    Public sFileNameUserActionsLog As String = "UserActionsLog.txt"
    Public Const csErrorLogFile As String = "ErrorLog.txt"
    Public iErrLogFileCounter As Integer
#End Region

#Region " texts (the Messages readers fill them from the language files) "
    Public UnexpStopMsg1 As String = "The application stopped unexpectedly."
    Public UnexpStopMsg2 As String = ""
    Public UnexpStopMsg3 As String = ""
    Public UnexpStopMsg4 As String = ""
    Public UnexpStopMsg5 As String = ""
    Public UnexpStopMsg6 As String = ""
    Public UnexpStopMsg7 As String = ""
    Public sTT_Auto_PortSelection As String = "The port is selected automatically"
    Public sTT_Manual_PortSelection As String = "Select the port by hand"
    Public sTTFast_start_param As String = "Start at once with the port used last time"

    Public WLWelcomeTo_Text As String = "Welcome to"
    Public WL_ELRELIO_WIM_Text As String = "LCIC-WIM"
    Public WLCalibration_Text As String = "Calibration"
    Public WLCbtnOk_Text As String = "Ok"
    Public gsFirst_Warning As String = "Please note: the calibration on the board stays in effect until you save a new one."
    Public gsFirst_WarningMaxStr As String = gsFirst_Warning
    Public BadExternalMemory As String = "Bad external memory"

    Public GrSteps_Text1_of_5 As String = "Step 1 of 5"
    Public GrSteps_Text2_of_5 As String = "Step 2 of 5"
    Public GrSteps_Text3_of_5 As String = "Step 3 of 5"
    Public GrSteps_Text4_of_5 As String = "Step 4 of 5"
    Public GrSteps_Text5_of_5 As String = "Step 5 of 5"
    Public GrSteps_Text1_of_2 As String = "Step 1 of 2"
    Public GrSteps_Text2_of_2 As String = "Step 2 of 2"

    Public btnBack_Text As String = "Back"
    Public btnCancel_Text As String = "Cancel"
    Public btnNext_Text As String = "Next"
    Public btnNextSave2Board_Text As String = "Save to Board"
    Public btnSkip_Text As String = "Skip"
    Public btnZero_Text As String = "Zero"
    Public btnReady_Text As String = "Ready"
    Public btnLibrary_Text As String = "Library"
    Public btnDelete_Text As String = "Delete"
    Public btnSaveToBoard_Text As String = "&Save to Board and Exit"
    Public ChkSave2Library_Text As String = "Save to Library"
    Public ChkFast_digital_calibration_Text As String = "Fast Digital Calibration"
    Public GrBoxParameters_Text As String = "Parameters"
    Public GrBoxLibraryParameters_Text As String = "Library Parameters"
    Public GrLastCalibration_Text As String = "Current Board Calibration"
    Public GrLibraryFiles_Text As String = "Library Files"
    Public GrSort_Text As String = "Sort"
    Public RB_Name_Text As String = "Name"
    Public RB_Date_Text As String = "Date"
    Public Lib_Me_Text As String = "Calibration Library"
    Public LbLCalibName_Text As String = "Name"
    Public LbLResolution_Text As String = "Display Resolution"
    Public LbLMaximumLoad_Text As String = "Maximum Applied Capacity"
    Public LbLLoadCellsCapacity_Text As String = "Full Load Cell(s) Capacity"
    Public LbL_Unit_Text As String = "Unit"
    Public LbLLoadCellmV_V_Text As String = "Load Cell Output"
    Public LbLZeroBalance_Text As String = "Zero Balance"
    Public LBLCalib_SerialNumber As String = "Card Serial Number"
    Public LbLCalibrationName As String = "Calibration Name"
    Public LbLMaximumLoad_S1 As String = "Maximum Applied Capacity"
    Public LbLLoadCellsCapacity_S1 As String = "Full Load Cell(s) Capacity"
    Public LbLLoadCellmV_V_S1 As String = "Load Cell Output"
    Public LbLResolution_S1 As String = "Display Resolution"
    Public LbLCalibTime As String = "Calibration Time"
    Public LbLCalibDate As String = "Calibration Date"
    Public LbLCalibEfficiencyOld As String = "Calibration Efficiency"
    Public LbLCounter As String = "Calibration Counter"
    Public sLbLZeroA2D_C_LC As String = "Zero A / D"
    Public LbLGainStep1Cap_Text As String = "Gain"
    Public csLastFastDigitalCalibration As String = "Current Board Calibration (Fast Digital)"

    Public cClick_Skip_Weight As String = "Click 'Skip' to keep the previous span"
    Public cClick_Next_Weight As String = "Click 'Next' to confirm the new span"
    Public cClick_Skip_or_Next_Weight As String = cClick_Skip_Weight & " or " & cClick_Next_Weight & "."
    Public LbLNext_Text As String = cClick_Skip_or_Next_Weight
    Public cNext1 As String = "Click 'Next' to start a new calibration"
    Public cNext1_1Card_is_Locked_Forever As String = "The board's calibration is locked."
    Public cNext1_2Card_is_Locked_Forever As String = "It cannot be changed."
    Public cNext1_Card_is_Locked_Forever As String = cNext1_1Card_is_Locked_Forever & vbCrLf & vbCrLf & cNext1_2Card_is_Locked_Forever
    Public cNext1_NO_PW As String = "The board's parameters are locked: enter the password (Ctrl+P) to calibrate"
    Public cNext2 As String = "Specify the parameters and click 'Next'"
    Public cNext2_NO_PW As String = "The parameters cannot be changed without the password"
    Public cNext2_XXXXX As String = "Specify the load cell's output and zero balance and click 'XXXXX'"
    Public cNext3 As String = "Click 'Zero' when the scale is empty and stable"
    Public cNext3_NO_PW As String = cNext2_NO_PW
    Public cNext4 As String = "Put a known weight on the scale, specify it and click 'Ready'"
    Public cNext4_NO_PW As String = cNext2_NO_PW
    Public cNext5 As String = "Click 'Save to Board' to save the new calibration"
    Public csYouDidNotType_NO_PW As String = " (you did not type the correct password)"
    Public cNext5_NO_PW As String = "The calibration cannot be saved" & csYouDidNotType_NO_PW
    Public csLbLClickZero_Text_NO_PW As String = "Zero is not available" & csYouDidNotType_NO_PW
    Public csLbLClickReady_Text_NO_PW As String = "Ready is not available" & csYouDidNotType_NO_PW
    Public cAreUsureUwant2Calibrate As String = "Are you sure you want to save" & vbCr & "the new calibration to the board?"
    Public AreUwant2saveNewCalib As String = "Do you want to save the new calibration?"
    Public IfYouSaveNewCalibration As String = "If you save the new calibration, the previous one is overwritten."
    Public BoardsPreviousCalibration As String = "The board's previous calibration"
    Public sBad_Resolution As String = "The resolution does not suit the maximum applied capacity"
    Public sWgtIsTooLarge As String = "The weight is too large"
    Public sClick As String = "Click"
    Public ToConfirm As String = "to confirm"
    Public sNow As String = "now"
    Public gsErrorString1 As String = "The value must not exceed XXXXX"
    Public gsValueNotNumeric As String = " is not a number"
    Public gsMustBeAtLeast As String = "'XXXXX' must be at least YYYYY"
    Public gsUndo As String = "Undo"
    Public BoardNotSuportsNLSA As String = "The board does not support the non-linear scale adjustment"
    Public frmNLC_Adjustment As String = "Non-Linear Scale Adjustment"
    Public sNLSACalibWasChanged1 As String = "The calibration was changed."
    Public sNLSACalibWasChanged2 As String = "The non-linear table no longer fits it"
    Public sNLSACalibWasChanged3 As String = "and has to be made again."
    Public LbLTableSize_txt As String = "Table Size"
    Public txtWGTpointBase_txt As String = "Real Weight"
    Public txtWGTcardBase_txt As String = "Board Weight"
    Public LbLResolution_txt As String = "Resolution"
    Public LbLGainPointBase_Txt As String = "Gain"
    Public LbLA2DpointBase_Txt As String = "A / D"
    Public clbLCalib_Efficiency_Tip As String = "How much of the A/D range the maximum applied capacity uses"
    Public clbLCalib_Efficiency1_Tip As String = "Efficiency:"
    Public clbLCalib_Efficiency2_Tip As String = ""
    Public clbLCalib_Efficiency3_Tip As String = ""
    Public clbLCalib_Efficiency4_Tip As String = ""
    Public clbLCalib_Efficiency5_Tip As String = ""
    Public clbLCalib_Efficiency6_Tip As String = ""
    Public clbLCalib_Efficiency7_Tip As String = ""
    Public clbLCalib_Efficiency8_Tip As String = ""
    Public clbLCalib_Efficiency9_Tip As String = ""
#End Region

#Region " time "
    ''' <summary>Milliseconds since the system started, as kernel32's GetTickCount.</summary>
    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function

    ''' <summary>Sleeps on the calling thread; the forms do not repaint meanwhile.</summary>
    Public Sub Delay(ByVal iTime As Integer)
        System.Threading.Thread.Sleep(iTime)
    End Sub

    ''' <summary>Waits iTime ms while the forms keep handling their messages.</summary>
    Public Sub DelayWithDoEvents(ByVal iTime As Integer)
        Dim iStart As Integer = GetTickCount()
        Do While GetTickCount() - iStart < iTime
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>"YYYY-MM-DD  HH:mm:ss", 20 characters, most significant first, so that the text
    ''' sorts as the time does (the library list relies on both).</summary>
    Public Function Get_DateTime(ByVal dt As DateTime) As String
        Return dt.ToString("yyyy-MM-dd  HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

#Region " numbers and texts "
    ''' <summary>True for a plain number with "." as decimal point (sign, digits, exponent).</summary>
    Public Function IsNumeric2(ByVal Expression As Object) As Boolean
        If Expression Is Nothing Then Return False
        Dim d As Double
        Return Double.TryParse(CStr(Expression).Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d)
    End Function

    ''' <summary>The text after the first Separator, "" when it is missing.</summary>
    Public Function Get_RightPart(ByVal s As String, ByVal Separator As String) As String
        Dim i As Integer = s.IndexOf(Separator)
        If i < 0 Then Return ""
        Return s.Substring(i + Separator.Length)
    End Function

    ''' <summary>Fills ResolutionCalib: "0.0001", "0.0002", "0.0005", "0.001" ... "50".</summary>
    Public Sub Init_Resolution()
        Dim i As Integer
        For i = 0 To LastResolutionIndex
            ResolutionCalib(i) = CDec(New Integer() {1, 2, 5}(i Mod 3) * 10 ^ (i \ 3 - 4)).ToString(Globalization.CultureInfo.InvariantCulture)
        Next
    End Sub

    ''' <summary>The index of a resolution step in ResolutionCalib, -1 when it holds none.</summary>
    Public Function Get_Resolution_Index(ByVal fResolution As Single) As Integer
        If ResolutionCalib(0) Is Nothing Then Init_Resolution()
        For i As Integer = 0 To LastResolutionIndex
            If CSng(ResolutionCalib(i)) = fResolution Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The weight rounded to a whole number of resolution steps, as text.</summary>
    Public Function Get_Wgt_with_Resolution(ByVal Wgt As Single, ByVal fResolution As Single) As String
        If fResolution <= 0 Then Return Wgt.ToString
        Return CSng(Math.Round(CDec(Wgt) / CDec(fResolution)) * CDec(fResolution)).ToString
    End Function

    Public Sub Init_Calib_Name_R_Command()
        For i As Integer = 0 To 11
            iCalib_NameR(i) = "R" & CStr(1024 + i) & vbCr
        Next
    End Sub

    Public Sub Init_Calib_Name_W_Command()
        For i As Integer = 0 To 11
            iCalib_NameW(i) = "W" & CStr(1024 + i) & vbCr
        Next
    End Sub

    ''' <summary>Pads the label's text with dots up to the label's width.</summary>
    Public Sub AddDots2end(ByVal Lb As Label)
        Dim s As String = Lb.Text.TrimEnd(" "c, "."c)
        Dim sDots As String = s
        Do While TextRenderer.MeasureText(sDots & " .", Lb.Font).Width < Lb.Width
            sDots &= " ."
        Loop
        Lb.Text = sDots
    End Sub

    ''' <summary>The two texts in turn, each for iPeriod ms, so that a message too long for one
    ''' label shows in two halves.</summary>
    Public Function Do_DoubleParkenson(ByVal s1 As String, ByVal s2 As String, ByVal iPeriod As Integer) As String
        If (GetTickCount() \ iPeriod) Mod 2 = 0 Then Return s1
        Return s2
    End Function

    ''' <summary>True when the library folder holds at least one *.Lbr file.</summary>
    Public Function Library_File_Exists() As Boolean
        If Not Directory.Exists(Full_Library_Dir_name) Then Return False
        Return Directory.GetFiles(Full_Library_Dir_name, "*.Lbr").Length > 0
    End Function

    ''' <summary>Shows FrmMsgBox as the dialog MessageBox would show, with the buttons, the focused
    ''' button and the icon named, and returns the button clicked.</summary>
    Public Function yefMsgBox(ByVal sTitle As String, ByVal sText As String, ByVal Buttons As MBX.MsgBxBtn, ByVal Focus As MBX.MsgBxFocus, ByVal Icon As MBX.MsgBxIcon) As DialogResult
        Dim frm As New FrmMsgBox
        frm.Text = sTitle
        frm.LbLTotalMsg.Text = sText.Replace(vbCrLf, vbCr) & vbCr
        frm.LbLParameters.Text = "~Button" & CInt(Focus)
        frm.CreateTotalMsg()
        Select Case Buttons
            Case MBX.MsgBxBtn.YesNo : frm.Do_Buttons_YesNo()
            Case MBX.MsgBxBtn.YesNoCancel : frm.Do_Buttons_YesNoCancel()
            Case MBX.MsgBxBtn.OkCancel : frm.Do_Buttons_OkCancel()
            Case Else : frm.Do_Buttons_Ok()
        End Select
        frm.Do_Icon("pic" & If(Icon = MBX.MsgBxIcon.iError, "Error", Icon.ToString()))
        ParamLockPW.Update_PW_Timeout()
        Dim Res As DialogResult = frm.ShowDialog()
        ParamLockPW.Update_PW_Timeout()
        frm.Dispose()
        Return Res
    End Function
#End Region

#Region " languages "
    ''' <summary>
    ''' Reads the texts of the language that LANGS\Lang.txt (beside the program) names: the
    ''' suite's _Common_Messages.txt and the wizard's Calibration_*.txt in that language's folder,
    ''' then fills the language menu of the main form. Without a LANGS folder, or when no file of
    ''' the language is found, the built-in English texts stay. A choice made in the menu is
    ''' written to Lang.txt and takes effect at the next start.
    ''' </summary>
    Public Sub Read_Language_Files()
        CommonMessages.sLangDir = Appldir & CommonMessages.csLangDir
        CommonMessages.sFull_Path_Lang_txt = CommonMessages.sLangDir & CommonMessages.csLangStart
        If Not Directory.Exists(CommonMessages.sLangDir) Then Exit Sub
        Dim Langs As New List(Of String)
        For Each sDir As String In Directory.GetDirectories(CommonMessages.sLangDir)
            Langs.Add(CommonMessages.sLangDir & Path.GetFileName(sDir))
        Next
        CommonMessages.LangDirs = Langs.ToArray()
        CommonMessages.sStart_Lang = CommonMessages.GetStartLang()
        If CommonMessages.sStart_Lang = "" Then Exit Sub
        Dim sFolder As String = CommonMessages.sLangDir & CommonMessages.sStart_Lang & "\"
        CommonMessages.sCommon_Messages_txt = sFolder & CommonMessages.csCommon_Messages_txt
        Messages.sApplication_Messages_txt = sFolder & Messages.csApplication_Messages_txt
        Messages.sApplication_Tooltips_txt = sFolder & Messages.csApplication_Tooltips_txt
        Messages.sApplication_Controls_txt = sFolder & Messages.csApplication_Controls_txt
        CommonMessages.iStart_Lang = ""
        CommonMessages.sLang_Missing_files = ""
        CommonMessages.sLang_Faulty_files = ""
        CommonMessages.TipStringNumber = 0
        CommonMessages.Read_CommonMessages_Text_InRef()
        CommonMessages.TipStringNumber = 0
        Messages.Read_Messages_Text_InRef()
        CommonMessages.TipStringNumber = 0
        Messages.Read_Tooltips_Text_InRef()
        CommonMessages.TipStringNumber = 0
        Messages.Read_Controls_Text_InRef()
        If CommonMessages.iStart_Lang = "" Then Exit Sub
        Master_M_Form.btnLang.Text = CommonMessages.sStart_Lang.Substring(0, Math.Min(2, CommonMessages.sStart_Lang.Length))
        Master_M_Form.CreateItems4LangCMenu()
        For Each mnu As MenuItem In Master_M_Form.MenuLang
            mnu.Checked = (mnu.Text = CommonMessages.sStart_Lang)
        Next
        Master_M_Form.toolTip_Big.SetToolTip(Master_M_Form.btnLang, CommonMessages.sStart_Lang)
    End Sub
#End Region

#Region " logs and the end "
    ''' <summary>Appends one line to the user-action log (the main form starts it afresh).</summary>
    Public Sub Do_current_protocoll(ByVal sAction As String)
        Try
            File.AppendAllText(sFileNameUserActionsLog, Now.ToString("HH:mm:ss") & "  " & sAction & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Appends a line to the error log: level 1 counts an error, level 0 only records.
    ''' The first line of a run starts the file afresh.</summary>
    Public Sub App_To_ErrorLogFile(ByVal sText As String, ByVal iLevel As Integer)
        Try
            iErrLogFileCounter += 1
            If iErrLogFileCounter = 1 Then
                File.WriteAllText(csErrorLogFile, Now.ToString() & vbCrLf)
            End If
            File.AppendAllText(csErrorLogFile, If(iLevel = 1, "Error: ", "") & sText & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Add_to_LogFile(ByVal sText As String)
        App_To_ErrorLogFile(sText, 0)
    End Sub

    ''' <summary>Stops in the debugger where the code met what it did not expect.</summary>
    Public Sub DoStop()
        If Debugger.IsAttached Then Debugger.Break()
    End Sub

    ''' <summary>Ends the program the way the main form does (port closed, log written).</summary>
    Public Sub Do_End_Application()
        If Master_M_Form Is Nothing Then End
        Master_M_Form.End_Application()
    End Sub
#End Region

#Region " host "
    <DllImport("kernel32", EntryPoint:="GetWindowsDirectoryA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Public Function GetWindowsDirectory(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpBuffer As String, ByVal nSize As Integer) As Integer
    End Function

    ''' <summary>"WinXP" on Windows XP (5.1); else the system's version text.</summary>
    Public Function GetOSVersion() As String
        Dim os As OperatingSystem = Environment.OSVersion
        If os.Platform = PlatformID.Win32NT AndAlso os.Version.Major = 5 AndAlso os.Version.Minor = 1 Then Return "WinXP"
        Return os.VersionString
    End Function

    Public Sub Beep(ByVal iFrequency As Integer, ByVal iDuration As Integer)
        Try
            Console.Beep(iFrequency, iDuration)
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Module

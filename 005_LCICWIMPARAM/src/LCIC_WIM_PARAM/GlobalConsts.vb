Namespace LCIC_WIM_PARAM
''' <summary>
''' The program-wide state of LCIC-WIM-PARAM-LOCK that is its own: its names and texts and its main form.
''' The rest, which 001 and 005 share, is in 005's LCIC_WIM_PARAM/GlobalConsts.Shared.vb. The forms
''' call both parts unqualified or as GlobalConsts.X.
''' </summary>
Partial Module GlobalConsts

    Public Const sApplicationName As String = "LCIC-WIM-PARAM-LOCK"
    Public Const HeadLine_Text As String = "Board Parameters Lock"
    ''' <summary>
    ''' gWarningBeforeExit appends its second argument, "?" for the close of the main form.
    ''' </summary>
    Public Const sAreUsureUwant2ExitFromLCW As String = "Are you sure you want to exit the LCIC-WIM-PARAM-LOCK application"

    ' Texts of the splash (Zast).
    Public Const WLWelcomeTo_Text As String = "Welcome to"
    Public Const WL_ELRELIO_WIM_Text As String = "LCIC-WIM"
    Public Const WLCalibration_Text As String = "PARAM-LOCK"
    Public Const cNext1_Card_is_Locked_Forever As String = "The board is locked."
    Public gsFirst_Warning As String = ""
    Public Zast_Close_Flag As Boolean = False

    ''' <summary>
    ''' The main form, set by the start (My.MyApplication.OnCreateMainForm).
    ''' </summary>
    Public Master_M_Form As FrmLCIC_WIM_PARAM_LOCK
    Public AddressChanged_Flag As Boolean = False
    ''' <summary>
    ''' "WinXP", "Win2000", "Vista", "Win7", "Win8" or "Win10" on Windows, else the platform's name.
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim os As OperatingSystem = Environment.OSVersion
        If os.Platform <> PlatformID.Win32NT Then Return os.Platform.ToString()
        Select Case os.Version.Major * 10 + os.Version.Minor
            Case 50 : Return "Win2000"
            Case 51, 52 : Return "WinXP"
            Case 60 : Return "Vista"
            Case 61 : Return "Win7"
            Case 62, 63 : Return "Win8"
            Case Else : Return "Win10"
        End Select
    End Function

End Module
End Namespace

Imports System.Runtime.InteropServices

''' <summary>
''' The program-wide state of LCIC-WIM-PARAM that is its own: its names and texts and its main form.
''' The rest, which 001 and 005 share, is in 005's LCIC_WIM_PARAM/GlobalConsts.Shared.vb. The forms
''' call both parts unqualified or as GlobalConsts.X.
''' </summary>
Partial Module GlobalConsts

    Public Const sApplicationName As String = "LCIC-WIM-PARAM"
    ''' <summary>
    ''' gWarningBeforeExit appends its second argument, "?" for the close of the main form.
    ''' </summary>
    Public Const sAreUsureUwant2ExitFromLCW As String = "Are you sure you want to exit the LCIC-WIM-PARAM application"

    ' Texts of the splash (Zast).
    Public Const WLWelcomeTo_Text As String = "Welcome to"
    Public Const WL_ELRELIO_WIM_Text As String = "LCIC-WIM"
    Public Const WLCalibration_Text As String = "PARAM"
    Public Const cNext1_Card_is_Locked_Forever As String = "The board is locked."
    Public gsFirst_Warning As String = ""
    Public Zast_Close_Flag As Boolean = False

    ''' <summary>
    ''' The main form, set by the start (My.MyApplication.OnCreateMainForm).
    ''' </summary>
    Public Master_M_Form As FrmLCIC_WIM_PARAM
    ''' <summary>
    ''' Set before a "Stop" message box, which shows it.
    ''' </summary>
    Public sCurrentStopMessage As String = ""
    ''' <summary>
    ''' "COM", "USB" or "NONE": the board's driver as the start finds it.
    ''' </summary>
    Public Driver_TYPE As String = ""

    ''' <summary>
    ''' As 002's WinAPI declares it: the string is an existing buffer, padded to nSize characters,
    ''' that the path is written into.
    ''' </summary>
    <DllImport("kernel32", EntryPoint:="GetWindowsDirectoryA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> Public Function GetWindowsDirectory(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpBuffer As String, ByVal nSize As Integer) As Integer
    End Function

End Module

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace Global.LCIC_WIM_PARAM

''' <summary>
''' What LCIC-WIM-PARAM (001) and LCIC-WIM-PARAM-LOCK (005) hold alike in their GlobalConsts: the
''' board's port, the shared forms, the RS-485 selection, texts and colours, the small helpers and
''' the log. Each program's GlobalConsts.vb holds its own names, texts and main form.
''' </summary>
Partial Module GlobalConsts

    Public m_CommPort As New COMport_DirectUSB
    Public iBaudRateCur As Integer = 115200
    ''' <summary>
    ''' Set by the port chooser: "SCI port COMn", "USB port COMn" or a USB2SCI name.
    ''' </summary>
    Public sShortPortName As String = ""
    Public Zast As New frmWelcome
    Public F_SEL_PRT As New FrmSelectPort
    ''' <summary>
    ''' The RS-485 address form. Nothing until the port chooser or the main form creates it.
    ''' </summary>
    Public F_SEL_RS485Address As IXRELIN.FrmRS485Address
    Public Last_LCIC_Port As Integer = 0

    ' RS-485: 999 means no address chosen yet, 0 the board on a plain serial link.
    Public iFirstRS485Address As Integer = 999
    Public sFirstRS485Address As String = ""
    Public iPrev_RS485Address As Integer = 0
    Public CurrRS485Address As Integer = 0
    Public iFirstSwitchAddress(64) As Integer
    Public giMaximalAddress As Integer = 64
    Public TotalAddressNumber As Integer = 0
    Public TotalAddressNumberMax As Integer = 0
    Public iAutoContinuationStart As Integer = 0
    Public iAutoContinuationLimit As Integer = 0
    Public gSelectedPort As Integer = 0
    ''' <summary>
    ''' 1: a board left in a running mode ends the application when the user says No; 0: the last
    ''' action is ignored instead.
    ''' </summary>
    Public iEnd1_or_Ignore0 As Integer = 1
    Public SerialPortAddr0_FLag As Boolean = False
    Public Flag_UserStoppedAddressScanning As Boolean = False
    Public New_address_Flag As Boolean = False
    Public gAddressesCsan_Flag As Boolean = False
    Public SelectAddress_Flag As Boolean = False

    ' Address buttons of the RS-485 address form.
    Public ColChecked_And_Detected As Color = Color.LightGreen
    Public ColChecked_And_Not_Detected As Color = Color.White
    Public ColUnchecked As Color = Color.Wheat
    Public ColMarkedToBeAccessedFirst As Color = Color.Red

    Public Caption_defined_Flag As Boolean = False
    Public Is_GeneralMode_Flag As Boolean = False
    Public MasterForm_Flag As Boolean = False
    Public ContinueMode As Boolean = False
    Public bo_Analog_Output_Frm_is_Open As Boolean = False
    Public Virt_keyBoard_Numeric As Boolean = False
    Public gsDigText As String = ""
    Public gsFile_Name_from_VKB As String = ""
    Public StartSP_BackColor As Color
    Public DecSym As String = "."
    Public sUnit_Text As String = ""
    Public Appldir As String = Application.StartupPath

    ''' <summary>
    ''' The controls whose text blinks with an error message. Labels until the form names its own,
    ''' because Timer1 and the password boxes' handlers already run while the form is built.
    ''' </summary>
    Public ErrorHiControl As Control = New Label
    Public ErrorLoControl As Control = New Label

    ''' <summary>
    ''' Weight steps by the board's resolution index 0..17 (register 5), filled by Init_Resolution.
    ''' </summary>
    Public ResolutionCalib(17) As String
    Public LastResolutionIndex As Integer = 17

    Private sErrorLogFileName As String = ""

    Public Sub Init_Resolution()
        Dim sResolution() As String = {"0.0001", "0.0002", "0.0005", "0.001", "0.002", "0.005", "0.01", "0.02", "0.05", _
                                       "0.1", "0.2", "0.5", "1", "2", "5", "10", "20", "50"}
        sResolution.CopyTo(ResolutionCalib, 0)
        LastResolutionIndex = sResolution.Length - 1
    End Sub

    ''' <summary>
    ''' Milliseconds since the system started, as kernel32's GetTickCount gives them.
    ''' </summary>
    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function

    ''' <summary>
    ''' Sleeps on the calling thread, so the form does not repaint while it waits.
    ''' </summary>
    Public Sub Delay(ByVal iTime As Integer)
        Thread.Sleep(iTime)
    End Sub

    ''' <summary>
    ''' Messages are pumped once before sleeping, not during the sleep.
    ''' </summary>
    Public Sub DoEventsAndDelay(ByVal iTime As Integer)
        Application.DoEvents()
        Thread.Sleep(iTime)
    End Sub

    ''' <summary>
    ''' Marks a state the code does not expect: it breaks into an attached debugger and goes on
    ''' otherwise.
    ''' </summary>
    Public Sub DoStop()
        If Debugger.IsAttached Then Debugger.Break()
    End Sub

    ''' <summary>
    ''' True for a number in the current culture, with sign, decimals and exponent
    ''' ("1.500000e+02") and white space (the board's CR) around it.
    ''' </summary>
    Public Function IsNumeric2(ByVal sValue As String) As Boolean
        Dim d As Double
        If sValue Is Nothing Then Return False
        Return Double.TryParse(sValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, d)
    End Function

    ''' <summary>
    ''' The text after the first sSeparator, or "" when there is none:
    ''' Get_RightPart("Maximal Address: 12", ": ") gives "12".
    ''' </summary>
    Public Function Get_RightPart(ByVal sText As String, ByVal sSeparator As String) As String
        Dim i As Integer = sText.IndexOf(sSeparator)
        If i < 0 Then Return ""
        Return sText.Substring(i + sSeparator.Length)
    End Function

    ''' <summary>
    ''' Asks before the application closes; True when the user answers Yes.
    ''' </summary>
    Public Function gWarningBeforeExit(ByVal frm As Form, ByVal sEnd As String) As Boolean
        Dim dlgResult As DialogResult = MessageBox.Show(frm, sAreUsureUwant2ExitFromLCW & sEnd, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        frm.Refresh()
        Return dlgResult = DialogResult.Yes
    End Function

    ''' <summary>
    ''' Frees the board's port and ends the application.
    ''' </summary>
    Public Sub Do_End_Application()
        Try
            m_CommPort.Close()
        Catch ex As Exception
        End Try
        End
    End Sub

    <DllImport("user32", EntryPoint:="FindWindowA", CharSet:=CharSet.Ansi)> Private Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function
    <DllImport("user32")> Private Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function
    <DllImport("user32")> Private Function IsWindowVisible(ByVal hWnd As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Hides the Windows task bar when it is shown and Hide is True, else shows it. Where there is
    ''' no task bar (no user32) nothing happens.
    ''' </summary>
    Public Sub TaskBarHideShow(ByVal Hide As Boolean)
        Const SW_HIDE As Integer = 0
        Const SW_SHOW As Integer = 5
        Try
            Dim hTaskBar As IntPtr = FindWindow("Shell_TrayWnd", Nothing)
            If hTaskBar = IntPtr.Zero Then Exit Sub
            If Hide AndAlso IsWindowVisible(hTaskBar) Then
                ShowWindow(hTaskBar, SW_HIDE)
            Else
                ShowWindow(hTaskBar, SW_SHOW)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Names this run's log, LOG\Log_(date and time).txt in the current folder, where the program
    ''' keeps its other files (PasswordTimeout.txt, RS485_def.txt).
    ''' </summary>
    Public Sub Create_ErrorLogFileName()
        Try
            Directory.CreateDirectory("LOG")
            sErrorLogFileName = Path.GetFullPath(Path.Combine("LOG", "Log_" & DateTime.Now.ToString("yyyy_MM_dd_HH_mm_ss") & ".txt"))
        Catch ex As Exception
            sErrorLogFileName = ""
        End Try
    End Sub

    ''' <summary>
    ''' Adds a timed line to this run's log. Nothing is written before Create_ErrorLogFileName.
    ''' </summary>
    Public Sub Add_to_ErrorLogFileName(ByVal sText As String)
        If sErrorLogFileName = "" Then Exit Sub
        Try
            File.AppendAllText(sErrorLogFileName, DateTime.Now.ToString("HH:mm:ss.fff") & "  " & sText & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Progress lines go to the same log as the errors.
    ''' </summary>
    Public Sub Add_to_LogFile(ByVal sText As String)
        Add_to_ErrorLogFileName(sText)
    End Sub

End Module

End Namespace

Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' State and helpers shared by the monitor's forms: the forms themselves, the board link and its
''' baud rates, the RS-485 address scan state, the resolution table, the files, and the work that
''' acts on the main form's requests (zero, reset, the fast-mode capture, the WIM buffer).
''' </summary>
Public Module GlobalConsts

#Region " forms and the board link "
    ''' <summary>The main form; set by the start (My.MyApplication) before it is shown.</summary>
    Public Master_M_Form As A2d_Weight
    Public F_SEL_PRT As FrmSelectPort
    Public F_SEL_RS485Address As IXRELIN.FrmRS485Address
    Public Frm_WimModeForm As WimModeForm
    Public Frm_LineAlgoritm As FrmLineAlgoritm
    ''' <summary>The splash of the suite; the monitor does not show it.</summary>
    Public Zast As frmWelcome

    ''' <summary>The main form's link to the board, for the forms that share it.</summary>
    Public ReadOnly Property m_CommPort() As COMport_DirectUSB
        Get
            Return Master_M_Form.m_CommPort
        End Get
    End Property

    Public iBaudRateCur As Integer = 115200
    ''' <summary>The PC's and the board's baud rates (R115) as the rate lists compare them.</summary>
    Public iBaudRateCurPC As Integer = 115200
    Public iBaudRateCurBrd As Integer = 115200
    ''' <summary>True once the board has answered at the current baud rate; while False, a failed scan tries the next rate.</summary>
    Public Good_baudrate As Boolean
    Public Driver_TYPE As String = "COM"
    Public sShortPortName As String = ""
    Public gSelectedPort As Integer
    Public MasterForm_Flag As Boolean
    Public ContinueMode As Boolean
    Public Caption_defined_Flag As Boolean
    Public Virtual_LCIC_Flag As Boolean
    Public Flag_Do_GraphTimer_ON As Boolean
    Public Zast_Close_Flag As Boolean
    Public sCurrentStopMessage As String = ""
    ''' <summary>1: a failed board exchange ends the program; 0: it is ignored (mode probe).</summary>
    Public iEnd1_or_Ignore0 As Integer = 1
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

#Region " board parameters "
    ''' <summary>Resolution index 0..17 -> step: 1, 2, 5 times 10^(index \ 3 - 4).</summary>
    Public ResolutionCalib(17) As String
    Public Const LastResolutionIndex As Integer = 17
    Public fMaximumLoad As Single
    ''' <summary>The set-point mode commands R111..R114 (outputs 1..4) and their defaults.</summary>
    Public R_OutputMode(4) As String
    Public D_OutputMode(4) As String
    ''' <summary>The calibration name as 3-character words for R1024..R1034, 0 ends it.</summary>
    Public iCalib_Name(10) As Integer
    Public iCalib_NameR(10) As String
    ''' <summary>The fast-mode weights of the last graph file, from index 1 (the line algorithm table).</summary>
    Public fFastModeWgt(200000) As Single
    Public iFastModeWgtSize As Integer
#End Region

#Region " files and texts "
    Public Appldir As String = Application.StartupPath
    ''' <summary>The fast-mode raw data (Appldir\DATA\FileName.tmp).</summary>
    Public cFileName_tmpPath As String = ""
    Public cFileName_tmp As String = ""
    Public sFileNameLog As String = "LCIC-WIM-MONITOR_Log.txt"
    Public CELSIUM_unit As String = ChrW(176) & "C"
    Public sAreUsureUwant2ExitFromLCW As String = "Are you sure you want to exit from LCIC-WIM-MONITOR?"
    Public WLWelcomeTo_Text As String = "Welcome to"
    Public WL_ELRELIO_WIM_Text As String = "LCIC-WIM"
    Public WLCalibration_Text As String = "Monitor"
    Public gsFirst_Warning As String = "The monitor only reads the board; it changes no calibration."
    Public cNext1_Card_is_Locked_Forever As String = "The board's calibration is locked." & vbCrLf & vbCrLf & "It cannot be changed."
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

    ''' <summary>Messages are pumped once before sleeping, not during the sleep.</summary>
    Public Sub DoEventsAndDelay(ByVal iTime As Integer)
        Application.DoEvents()
        System.Threading.Thread.Sleep(iTime)
    End Sub

    ''' <summary>dd/MM/yyyy HH:mm:ss</summary>
    Public Function Get_Date_Time_string(ByVal Date_Time As Date) As String
        Return Date_Time.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

#Region " numbers and texts "
    ''' <summary>True for a plain number with "." as decimal point (sign, digits, exponent); the
    ''' CR that ends a board's reply may follow.</summary>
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

    ''' <summary>The number format for a graph scale spanning Range: fewer decimals the wider it is.</summary>
    Public Function GetAutoFormat(ByVal Range As Single) As String
        Dim fRange As Single = Math.Abs(Range)
        If fRange >= 100 Then Return "0"
        If fRange >= 10 Then Return "0.0"
        If fRange >= 1 Then Return "0.00"
        Return "0.000"
    End Function

    ''' <summary>Shrinks the label's font until its text fits the label's width; False when it
    ''' does not fit even at 6 points.</summary>
    Public Function Set_Font_For_Label(ByVal Lb As Control) As Boolean
        Dim fSize As Single = Lb.Font.Size
        Do While TextRenderer.MeasureText(Lb.Text, New Font(Lb.Font.FontFamily, fSize, Lb.Font.Style)).Width > Lb.Width
            If fSize <= 6 Then Return False
            fSize -= 0.5F
        Loop
        If fSize <> Lb.Font.Size Then Lb.Font = New Font(Lb.Font.FontFamily, fSize, Lb.Font.Style)
        Return True
    End Function

    ''' <summary>Fills ResolutionCalib: "0.0001", "0.0002", "0.0005", "0.001" ... "50".</summary>
    Public Sub Init_Resolution()
        For i As Integer = 0 To LastResolutionIndex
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

    ''' <summary>What one count of the fast-mode readings weighs: the board sends them in
    ''' resolution steps.</summary>
    Public Function Get_Resolution_Factor(ByVal sResolution As String) As Single
        Return Convert.ToSingle(sResolution, Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Sub Init_Setpoints()
        For i As Integer = 1 To 4
            R_OutputMode(i) = "R" & CStr(110 + i) & vbCr
            D_OutputMode(i) = "0"
        Next
    End Sub

    Public Sub Init_Calib_Name_R_Command()
        For i As Integer = 0 To 10
            iCalib_NameR(i) = "R" & CStr(1024 + i) & vbCr
        Next
    End Sub

    ''' <summary>Each word of iCalib_Name holds up to three characters, the high byte first; the
    ''' first 0 word ends the name.</summary>
    Public Function Get_Calib_Name_From_Int32_Array() As String
        Dim sResult As String = ""
        For i As Integer = 0 To 10
            If iCalib_Name(i) = 0 Then Exit For
            For iShift As Integer = 16 To 0 Step -8
                Dim iByte As Integer = (iCalib_Name(i) >> iShift) And &HFF
                If iByte <> 0 Then sResult &= Chr(iByte)
            Next
        Next
        Return sResult
    End Function
#End Region

#Region " the board "
    ''' <summary>Reads the board's reply to the command just written: up to ResponseLength
    ''' characters, as COMport_DirectUSB.ReadCOM gathers them (it throws on a timeout).</summary>
    Public Sub Read_Data_from_Board(ByVal ResponseLength As Integer, ByRef ResponseString As String)
        Dim n As Integer = m_CommPort.ReadCOM(ResponseLength)
        ResponseString = m_CommPort.InputStreamString.Substring(0, n)
    End Sub

    ''' <summary>1 when the board's version reply said its parameters are locked for good, else 0.</summary>
    Public Function Get_LockForever_status() As Integer
        If Master_M_Form.sCard_version.IndexOf("LOCKED") >= 0 Then Return 1
        Return 0
    End Function

    ''' <summary>Zeroes the scale when the main form asked for it (Ziro_Flag): "z" makes the
    ''' present load the board's zero, and the answer "z" brings up the On/Off zero buttons, Off
    ''' giving back the calibration's zero.</summary>
    Public Sub Do_Zero()
        With Master_M_Form
            If Not .Ziro_Flag Then Exit Sub
            .Ziro_Flag = False
            Try
                .m_CommPort.ClearInputBuffer()
                .m_CommPort.WriteCOM("z")
                DoEventsAndDelay(100)
                Dim n As Integer = .m_CommPort.ReadCOM(10)
                If n > 0 AndAlso .m_CommPort.InputStreamString.Substring(0, 1) = "z" Then
                    .New_Ziro_Flag = True
                    .btnZero.Visible = False
                    .GrZero.Visible = True
                    .btnZeroOff.Enabled = True
                    .btnZeroOff.ForeColor = SystemColors.ControlText
                End If
            Catch ex As Exception
                DoStop()
            End Try
        End With
    End Sub

    ''' <summary>Resets the board ("S"), so that it takes the parameters just written; True when
    ''' it could be sent.</summary>
    Public Function Do_Reset() As Boolean
        Try
            m_CommPort.WriteCOM("S")
            Delay(100)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The fast-mode capture behind Start. A reset ("S") sets the board sending its readings, in
    ''' resolution steps with a CR after each, at the effective rate (R20) until "x", which it
    ''' answers with the milliseconds it ran ("ms=..."). The readings are kept as they come, block
    ''' by block, in rd(), until Stop or the auto-stop time, and are written to the raw data file.
    ''' </summary>
    Public Sub ContinueReading()
        With Master_M_Form
            Dim iStart As Integer
            Dim sRest As String = ""
            .CurIndex = 0
            .StartDateTime = Now
            .m_CommPort.ClearInputBuffer()
            .m_CommPort.WriteCOM("S")
            iStart = GetTickCount()
            Do While .Start_FastMode_Flag AndAlso GetTickCount() - iStart < .AutoStop_Time AndAlso .CurIndex < .rd.Length
                DoEventsAndDelay(20)
                Dim n As Integer = .m_CommPort.Read(4096)
                If n > 0 Then
                    ' Only whole readings go into a block; a reading cut by the read waits for
                    ' its end.
                    Dim s As String = sRest & .m_CommPort.InputStreamString.Substring(0, n)
                    Dim iEnd As Integer = s.LastIndexOf(vbCr)
                    sRest = s.Substring(iEnd + 1)
                    If iEnd >= 0 Then
                        .rd(.CurIndex) = s.Substring(0, iEnd + 1)
                        .CurIndex += 1
                    End If
                End If
            Loop
            .EndDateTime = Now
            Dim iContinuation As Integer = GetTickCount() - iStart
            .m_CommPort.WriteCOM("x")
            Dim sTail As String = ""
            Dim iWait As Integer = GetTickCount()
            Do While sTail.IndexOf("ms=") < 0 OrElse Not sTail.EndsWith(vbCr)
                If GetTickCount() - iWait > 1000 Then Exit Do
                DoEventsAndDelay(20)
                Dim n As Integer = .m_CommPort.Read(4096)
                If n > 0 Then sTail &= .m_CommPort.InputStreamString.Substring(0, n)
            Loop
            .gCard_Timer_value_ms2 = .Get_FastMode_Time_in_ms(sTail)
            .LastIndex = .CurIndex - 1
            .Start_FastMode_Flag = False
            .SaveToFileOriginal(iContinuation)
            .Do_En_Dis_Btn_Txt_High_Speed_Mode(False)
        End With
    End Sub

    ''' <summary>
    ''' Reads the last container's weights from the board in WIM mode ("r": one weight and a CR
    ''' each, then "END" and a CR), txtSizeRead characters at a time, txtDelayRead ms apart, into
    ''' fWgtBuffer. They are written to TotalBuffer2.txt for the container graph, and the final
    ''' weight is worked out from them.
    ''' </summary>
    Public Sub ReadBuffer()
        With Master_M_Form
            Dim iBlock As Integer = 2000
            Dim iDelay As Integer = 50
            If IsNumeric2(Frm_WimModeForm.txtSizeRead.Text) Then iBlock = CInt(Frm_WimModeForm.txtSizeRead.Text)
            If IsNumeric2(Frm_WimModeForm.txtDelayRead.Text) Then iDelay = CInt(Frm_WimModeForm.txtDelayRead.Text)
            Dim sBuffer As String = ""
            Try
                .m_CommPort.ClearInputBuffer()
                .m_CommPort.WriteCOM("r")
                Do While sBuffer.IndexOf("END" & vbCr) < 0
                    Delay(iDelay)
                    Application.DoEvents()
                    Dim n As Integer = .m_CommPort.ReadCOM(iBlock)
                    sBuffer &= .m_CommPort.InputStreamString.Substring(0, n)
                Loop
            Catch ex As Exception
                ' A timeout ends the reading with what has come so far.
            End Try
            Dim n_Wgt As Integer = 0
            Dim iFL As Integer = FreeFile()
            FileOpen(iFL, "TotalBuffer2.txt", OpenMode.Output)
            For Each sLine As String In sBuffer.Split(CChar(vbCr))
                If IsNumeric2(sLine) AndAlso n_Wgt < .fWgtBuffer.Length Then
                    .fWgtBuffer(n_Wgt) = Convert.ToSingle(sLine.Trim(), Globalization.CultureInfo.InvariantCulture)
                    n_Wgt += 1
                    PrintLine(iFL, n_Wgt & " " & .fWgtBuffer(n_Wgt - 1).ToString(Globalization.CultureInfo.InvariantCulture))
                End If
            Next
            FileClose(iFL)
            .iReadBufferSize = n_Wgt
            Frm_WimModeForm.txtMissingData.Text = CStr(Math.Max(0, .iBufferSize - n_Wgt))
            If n_Wgt > 0 Then .Do_FinalWgt()
        End With
    End Sub
#End Region

#Region " logs and the end "
    ''' <summary>Appends one line, with the time, to the run's log (sFileNameLog).</summary>
    Public Sub Add_to_LogFile(ByVal sText As String)
        Try
            File.AppendAllText(sFileNameLog, Now.ToString("HH:mm:ss.fff") & "  " & sText & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Marks in the log how far the start got.</summary>
    Public Sub SeekCrazySituation(ByVal sPlace As String)
        Add_to_LogFile(sPlace)
    End Sub

    ''' <summary>Stops in the debugger where the code met what it did not expect.</summary>
    Public Sub DoStop()
        If Debugger.IsAttached Then Debugger.Break()
    End Sub

    ''' <summary>Ends the program the way the main form does (parameters restored, port closed).</summary>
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

    ''' <summary>How Is_LCIC_Port takes the first character of the board's version reply (the
    ''' values Test_1st_Char gives): a revision or line-feed reply is read again, a refused mode
    ''' exit ends the program, and a plain "LCIC-WIM" is a version.</summary>
    Public Enum ArrangeConst
        W_Revision = 1
        Hex_format = -10
        End_of_File = 0
        Digit = 9
    End Enum

    ''' <summary>Is_theBoard_in_Win_Mode's answers: a board in its general mode ("LCIC-WIM"), which
    ''' "w" puts into WIM run mode; one already in "Wim-mode" needs no "w".</summary>
    Public Enum E_CardMode
        Win_Mode = 5
    End Enum

End Module

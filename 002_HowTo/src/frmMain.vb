Imports System.Text
Imports System.Threading
Imports System.IO

Partial Public Class frmMain

    Dim m_CommPort As New COMport_DirectUSB
    Dim Detected_Driver As String
    Dim m_IsLCICFound As Boolean = False
    Dim m_LCICPort As Integer = 0
    Dim iBaudRate As Integer = 115200

    Public cMaxNumberOfPorts As Integer = 255       ' Maximum number of serial ports to scan 
    Public RealMaxNumberOfPorts As Integer = 0

    Dim NumDevs As Integer
    ''' <summary>
    ''' Holds 256 entries, indexes 0 to 255. USB device i is stored at index i and is scanned as
    ''' port i+1.
    ''' </summary>
    Public Serial_Number(255) As String

    Dim PortType As String = "COM"


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Windows Forms requires the UI thread to be single-threaded apartment.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New frmMain())
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim myAbout As New AssemblyInfo()
        ' The window title comes from the assembly info. Driver detection later appends the driver
        ' type to it.
        Me.Text = myAbout.Title
        mnuAbout.Text = String.Format("&About {0} ...", myAbout.Title)
    End Sub

#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim AboutFrm As frmAbout
        AboutFrm = New frmAbout
        AboutFrm.ShowDialog(Me)
        AboutFrm.Dispose()
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    Private Sub btnCheckForPorts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckForPorts.Click
        CheckForPorts()
    End Sub

    Private Sub CheckForPorts()

        Dim bResult As Boolean
        Dim iCurPort As Integer
        Dim TotalPossibleScans As Integer

        ' Disabled before the scan so a second click cannot start another pass. Items are added
        ' here without clearing the list.
        btnCheckForPorts.Enabled = False
        ' First, determine how many scans should be run to cover the entire range of COM ports.
        ' In case of USB, the number of attached devices found at startup is used
        If m_CommPort.sPortType = "COM" Then
            TotalPossibleScans = cMaxNumberOfPorts                  ' can potentially run to the maxumum of 255 if that's what the variable "cMaxNumberOfPorts" is set to.
            PortType = "COM"
        Else
            ' In USB mode the scan covers only the NumDevs devices counted at load. When the count
            ' is zero, both loops are skipped.
            TotalPossibleScans = NumDevs                            ' number of attached USB devices
            PortType = "USB"
        End If

        ' After the # of possible scans has been determined, add items to list
        For iCurPort = 1 To TotalPossibleScans
            clstPorts.Items.Add(PortType & CStr(iCurPort), False)
        Next

        ' Fill listbox with all nonselected ports
        clstPorts.Visible = True
        clstPorts.Refresh()

        For iCurPort = 1 To TotalPossibleScans                      ' Walk through evey item in the list

            txtStatus.Text = "Testing " & PortType & iCurPort.ToString & vbCrLf    ' Print to the Status window which port we are currently testing
            txtStatus.Refresh()

            ' Figure out if we can actually open the selected port ...
            bResult = IsPortAvailable(iCurPort)                                    ' Verify if current port is available or not

            If bResult = True Then  ' if the selected port was found to be available, mark it as such on the list of ports by checking the box next to that port number
                ' List indexes start at 0 while port numbers start at 1.
                clstPorts.SetItemChecked(iCurPort - 1, True)
                ' Ports are tested in rising order, so this ends as the highest available port. It
                ' bounds the loop in btnCheckLCIC_Click.
                RealMaxNumberOfPorts = iCurPort                                        ' store highest real available port #
            Else                    ' if it was not available, leave it as unchecked.
                clstPorts.SetItemChecked(iCurPort - 1, False)
            End If
        Next

        btnCheckLCIC.Enabled = True
        cbxBaudrate.Enabled = True

    End Sub

    Private Sub btnCheckLCIC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckLCIC.Click
        Dim i As Integer
        Dim bResult As Boolean
        btnCheckLCIC.Enabled = False
        m_IsLCICFound = False

        ' Only indexes below RealMaxNumberOfPorts are visited. For example, if ports 3 and 7 were
        ' available, the value is 7 and i runs from 0 to 6.
        For i = 0 To RealMaxNumberOfPorts - 1               ' Loop through every available port
            If clstPorts.GetItemChecked(i) Then             ' if the port is available (and checked), attempt to see if a Dornevan is connected to it
                ' The port is opened again because it may have been taken since the scan.
                If IsPortAvailable(i + 1) Then
                    bResult = Is_LCIC_Port(i + 1)
                    If bResult Then
                        m_IsLCICFound = True                ' stores a boolean value if a Dornevan was detected on one of the COM ports
                        ' When several boards respond, the one on the highest port is the one
                        ' used.
                        m_LCICPort = i + 1                  ' stores the port of the last Dornevan found
                        WriteMessage("Port " & (i + 1).ToString & " is a responsive LCIC.")
                    Else
                        WriteMessage("Port " & (i + 1).ToString & " is not a responsive LCIC.")
                    End If
                End If
            End If
        Next
        If m_IsLCICFound Then
            txtSelectedLCIC.Text = "Using LCIC on " & PortType & m_LCICPort.ToString
            txtUserCommand.Enabled = True
            ChkWithRet.Enabled = True
        End If
        SendCursorDown()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtStatus.Clear()
    End Sub

    Private Sub btnSendUserCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendUserCommand.Click
        SendUserCommand()
    End Sub

    Private Sub SendUserCommand()
        ' Sends the typed command to the board found by Check LCIC (with CR when "with return" is
        ' ticked) and shows its reply. The port stays open so that fast mode can be stopped.
        Dim sCommand As String = txtUserCommand.Text
        If ChkWithRet.Checked Then sCommand &= vbCr
        Try
            m_CommPort.Close()
            If m_CommPort.sPortType = "USB" Then m_CommPort.SerialNumber = Serial_Number(m_LCICPort - 1)
            m_CommPort.Open(m_LCICPort, iBaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            m_CommPort.Write(sCommand)
            Read_Data_from_Board(4096)
            btnStop_Fast_Mode.Enabled = True
        Catch ex As Exception
            WriteMessage(ex.Message)
        End Try
    End Sub
 
    ''' <summary>
    ''' Opens the port, sends the version query "V" and reads single characters until "LCIC" appears
    ''' or Read returns -1. A port that opens but fails while reading returns False. A port that
    ''' cannot be opened also returns False, and its list entry is unchecked so later checks skip
    ''' it.
    ''' </summary>
    Private Function Is_LCIC_Port(ByVal port As Integer) As Boolean

        Dim sthing As String = ""

        Try

            ' attempt to open Dornevan on particular port
            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(port, iBaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                ' Ports are numbered from 1 but Serial_Number is indexed from 0, so port 1 uses
                ' entry 0.
                m_CommPort.SerialNumber = Serial_Number(port - 1)
                m_CommPort.Open(port, iBaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            ' The 200 ms pauses after opening and after writing give the board time to answer
            ' before the first read.
            Thread.Sleep(200)
            m_CommPort.Write(Encoding.ASCII.GetBytes("V"))   ' Tell board what to do
            Thread.Sleep(200)
            Application.DoEvents()
            Try
                Do While m_CommPort.Read(1) <> -1  ' try to read a single charcter
                    'value of -1 means there wasn't anything in the buffer yet.
                    sthing = sthing & Chr(m_CommPort.InputStream(0)) ' if succeeded, add character to array
                    Application.DoEvents()
                    If sthing.IndexOf("LCIC") >= 0 Then
                        Exit Do ' if found characters "LCIC" which would always appear on a version query, consider LCIC found 
                    End If
                Loop
                'You must clear the input buffer after every read call.
                m_CommPort.ClearInputBuffer()
                m_CommPort.Close()
                Return sthing.IndexOf("LCIC") >= 0 ' the port works; a Dornevan is present only if it answered
            Catch ex As Exception
                m_CommPort.Close()
                Return False ' some error, so therefore assume there's no LCIC on the current port
            End Try

        Catch ex As Exception
            'display any error

            clstPorts.SetItemChecked(port - 1, False)

            MsgBox("Could not open port.", MsgBoxStyle.OkOnly, Me.Text)

            Return False ' some error, therefore assume there's no LCIC on the current port

        End Try

    End Function

    Private Function IsPortAvailable(ByVal ComPort As Integer) As Boolean
        ' Determine if a particular COM port is available for use.
        ' Returns true if port is open and available, false if not.

        Try

            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(ComPort, iBaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                m_CommPort.SerialNumber = Serial_Number(ComPort - 1)
                m_CommPort.Open(ComPort, iBaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            m_CommPort.Close()
            Return True

        Catch ex As Exception
            Return False

        End Try
    End Function

    Private Sub WriteMessage(ByVal message As String)
        txtStatus.Text &= message & vbCrLf
    End Sub

    Private Sub txtUserCommand_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUserCommand.KeyPress
        ' Chr(13) is the Enter key.
        If e.KeyChar = Chr(13) Then
            SendUserCommand()
        End If
    End Sub

    Private Sub txtUserCommand_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserCommand.TextChanged
        ' Whitespace-only input keeps the send button disabled.
        If txtUserCommand.Text.Trim <> "" Then
            btnSendUserCommand.Enabled = True
        Else
            btnSendUserCommand.Enabled = False
        End If
    End Sub

    Private Sub SendCursorDown()
        ' SelectAll and ScrollToCaret scroll the status box to its end. Select(1, 1) then removes
        ' the full selection highlight.
        txtStatus.SelectAll()
        txtStatus.ScrollToCaret()
        txtStatus.Select(1, 1)
    End Sub

    Private Function GetLCIC_Driver_Type() As String

        Dim system32_Path As String
        Dim FTSER2K_Path As String
        Dim FTD2XX_Path As String
        Dim path_lenth As Integer
        Try

            ' Set temp space
            Dim i As Integer
            ' Fills the buffer with 255 characters for GetWindowsDirectory to write into. The text
            ' is then cut at the first Chr(0).
            For i = 1 To 255
                system32_Path = system32_Path & "0"
            Next

            ' load path to windows directory...
            path_lenth = system32_Path.Length
            WinAPI.GetWindowsDirectory(system32_Path, path_lenth)
            'trim unnecessary characters
            i = system32_Path.IndexOf(Chr(0))
            ' If no Chr(0) is present, IndexOf gives -1, Substring throws, and the catch reports
            ' "Stop 1".
            system32_Path = system32_Path.Substring(0, i)
            ' contruct file paths...
            FTSER2K_Path = system32_Path & "\System32\Drivers\FTSER2K.SYS"
            FTD2XX_Path = system32_Path & "\System32\Drivers\FTD2XX.SYS"
            ' if Direct-USB 
            If IO.File.Exists(FTD2XX_Path) Then
                ' The Direct USB driver is checked first, so it wins when both driver files exist.
                Detected_Driver = " (detected: Direct USB Driver)"
                Me.Text = Me.Text & Detected_Driver
                Return "USB"
            End If
            ' if VCP driver
            If IO.File.Exists(FTSER2K_Path) Then
                Detected_Driver = " (detected: VCP (Virtual COM Port) Driver)"
                Me.Text = Me.Text & Detected_Driver
                Return "COM"
            End If

            Return "NONE"

        Catch ex As Exception

            WinAPI.sCurrentStopMessage = "Stop 1"

            MessageBox.Show(WinAPI.sCurrentStopMessage, "Critical error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Returns Nothing, which matches neither "USB" nor "COM" in frmMain_Load, so the
            ' program ends there.
            Exit Function

        End Try

    End Function
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        ' On form load 
        '

        ' Find out what type of LCIC Drivers are installed
        WinAPI.Driver_TYPE = GetLCIC_Driver_Type()
        ' Based on what drivers are installed, get USB device information if Direct USB
        Select Case WinAPI.Driver_TYPE
            Case "USB"
                ' If using Direct USB driver
                GetUSB_Serial_Numbers()
            Case "COM" '  If using COM port VCP 
                ' Do nothing
            Case Else   '  If no usable driver was detected
                ' Reached for "NONE" and for a failed detection. End stops the program, so nothing
                ' below runs without a driver type.
                MessageBox.Show("LCIC driver is not installed.", "Sorry...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
        End Select
        '
        m_CommPort.sPortType = WinAPI.Driver_TYPE
        '
        Init_Baudrate_List()
        '
        btnCheckLCIC.Enabled = False
        ' These two are disabled after Init_Baudrate_List. Setting the combo text there can raise
        ' SelectedIndexChanged, which enables btnCheckLCIC. CheckForPorts turns both on again.
        cbxBaudrate.Enabled = False

    End Sub

    Private Function GetUSB_Serial_Numbers() As Integer
        Dim sDescription As String
        Dim iDeviceLocation As Integer
        Dim iHandle As Integer
        Dim iSerialNumber As Integer
        Dim i As Integer
        Dim iLocID As Integer
        Dim ftStatus As Integer
        Dim sSerialNumber As String

        ' Pad the buffers for the serial number and the description
        For i = 1 To 256
            ' Pads the serial number and description buffers to 256 characters before the driver
            ' fills them.
            sSerialNumber = sSerialNumber & "_"
        Next
        sDescription = sSerialNumber

        ' Count number of attached USB devices and add items to device list
        ftStatus = COMport_DirectUSB.FT_CreateDeviceInfoList(NumDevs)

        Dim iDeviceID As Integer        ' Device ID
        For i = 0 To NumDevs - 1
            ftStatus = COMport_DirectUSB.FT_GetDeviceInfoDetail(i, iDeviceLocation, iDeviceID, iSerialNumber, iLocID, sSerialNumber, sDescription, iHandle)
            Serial_Number(i) = sSerialNumber
        Next

        ' Returns the status of the last call. With no devices attached, this is the status of
        ' FT_CreateDeviceInfoList.
        Return ftStatus

    End Function
    Private Sub Read_Data_from_Board(ByVal iBlockSize As Integer)
        ' Read data from serial port 
        Dim ll As Integer
        Dim sB As String
        Try

            ' The pauses before and after Read give the board time to fill the buffer. Read errors
            ' are ignored here.
            Thread.Sleep(100)
            ll = m_CommPort.Read(iBlockSize)
            If ll > 0 Then
                Thread.Sleep(100)
                sB = m_CommPort.InputStreamString
                txtStatus.Text &= sB
                SendCursorDown()
                txtStatus.Refresh()
            End If

            Application.DoEvents()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Init_Baudrate_List()
        ' Procedure basically just pre-defines some of the most common baudrates. 
        ' There's no real point to go below 19200 since you're looking for 115200 for Fast Mode.
        ' But keeping several "slower" baud rates here in case situation ever comes up.
        cbxBaudrate.Items.Clear()
        cbxBaudrate.Items.Add("14400")
        cbxBaudrate.Items.Add("19200")
        cbxBaudrate.Items.Add("28800")
        cbxBaudrate.Items.Add("38400")
        cbxBaudrate.Items.Add("57600")
        cbxBaudrate.Items.Add("115200")
        ' Index 5 below is "115200", the default rate. The list holds only numeric strings and the
        ' combo is a DropDownList, so Convert.ToInt32 always receives one of these values.
        cbxBaudrate.Items.Add("921600")
        ' Set the display for default baudrate
        cbxBaudrate.Text = cbxBaudrate.Items(5).ToString
        ' Set the variable for the current baud rate
        iBaudRate = Convert.ToInt32(cbxBaudrate.Text)

    End Sub

    Private Sub cbxBaudrate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxBaudrate.SelectedIndexChanged
        ' When baudrate is changed, store the new rate in a variable and turn off access to the Dornevan until Dornevan is re-detected by clicking Check LCIC button. This is to avoid the 
        ' operator changing baud rate after selecting the Dornevan and possibly confusing the program and the user.
        iBaudRate = Convert.ToInt32(cbxBaudrate.Text)    ' Set iBaudRate to whatever is selected in cbxBaudrate
        ' Command entry is locked after a rate change until the board is found again at the new
        ' rate.
        btnCheckLCIC.Enabled = True
        txtUserCommand.Enabled = False
    End Sub

    ''' <summary>
    ''' Sends "x" and collects replies until "ms=" appears, which marks the end of the board's
    ''' answer. Only then is the port closed and command entry enabled again.
    ''' </summary>
    Private Sub btnStop_Fast_Mode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop_Fast_Mode.Click
        ' This procedure stops buffered data acquisition and reads the board's response
        ' 
        Dim ll As Integer
        Dim s_ As String = ""
        '
        ' Send stop code
        '
        m_CommPort.Write("x")
        '
        While True
            Thread.Sleep(200) '        Important to give the LCIC board time to send back its response!
            ll = m_CommPort.Read(50)
            ' A read that finds nothing ends the wait, so the loop cannot spin without data.
            If ll > 0 Then
                '
                ' Reading the response out of serial port
                ' Board sends back data in a delayed-response manner to reduce crosstalk/noise
                '
                ' so at that moment, we read the data from the port
                '
                Thread.Sleep(100)
                ' Replies arrive in parts, so they are appended until the end marker is seen.
                s_ &= m_CommPort.InputStreamString
                If s_.IndexOf("ms=") >= 0 Then
                    txtStatus.Text &= s_
                    '
                    ' and all data was there, we scroll down text window, clean up a little
                    ' and quit from this while cycle
                    '
                    SendCursorDown()
                    txtStatus.Refresh()
                    m_CommPort.Close()
                    btnStop_Fast_Mode.Enabled = False
                    ' These controls follow the opposite state of the stop button: with fast mode
                    ' stopped, commands can be sent.
                    btnSendUserCommand.Enabled = Not btnStop_Fast_Mode.Enabled
                    txtUserCommand.Enabled = Not btnStop_Fast_Mode.Enabled
                    ChkWithRet.Enabled = Not btnStop_Fast_Mode.Enabled
                    Exit While
                End If
            Else
                Exit While
            End If
            Application.DoEvents()

        End While

    End Sub

End Class

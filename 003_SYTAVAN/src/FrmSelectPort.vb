Imports System.IO
Imports System.Threading

''' <summary>
''' The port chooser behind F_SEL_PRT, shared by the programs. Get_Port_NumberFromFile gives the
''' port to use: the remembered one (LastPort.txt in the program's folder) when "Start with it next
''' time" was ticked, else the one the user picks here. A port that answers "V" as an LCIC board is
''' picked for the user unless the selection is manual. "Click when disconnected" finds the port
''' that appears when the board's USB cable is plugged in again. Once the caller has taken the port
''' (iFirstRS485Address still 999), the next call finds the board's RS-485 address on it.
''' </summary>
Partial Public Class FrmSelectPort

    Public COMM_PortsNotLCIC_WIM(255) As Integer
    Public Flag_Baudrate_Auto As Integer = 0
    Public ManualSelectedPort_flag As Boolean = False

    Private Const csLastPortFile As String = "LastPort.txt"
    Private m_iPort As Integer = 0
    Private m_Available As New List(Of Integer)
    Private m_Disconnected As List(Of Integer)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Function Get_Port_NumberFromFile() As Integer
        If m_iPort > 0 AndAlso COMM_PortsNotLCIC_WIM(m_iPort) = 0 Then
            If iFirstRS485Address = 999 Then Scan_RS_485_Address()
            If iFirstRS485Address <> 999 Then Return m_iPort
            COMM_PortsNotLCIC_WIM(m_iPort) = 1
        ElseIf m_iPort = 0 Then
            Dim iSaved As Integer = Read_LastPort_Config()
            If ChkFast_Start_Selected_Port.Checked AndAlso iSaved >= 1 AndAlso iSaved <= 255 AndAlso IsPortAvailable(iSaved) Then
                Return Take_Port(iSaved)
            End If
        End If
        ManualSelectedPort_flag = False
        ShowAllPorts()
        Do Until ManualSelectedPort_flag OrElse Not Me.Visible
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        If Not ManualSelectedPort_flag Then Return 0
        Me.Hide()
        Return Take_Port(CInt(LstPorts.SelectedItem.ToString().Substring(3).Split(" "c)(0)))
    End Function

    Private Function Take_Port(ByVal port As Integer) As Integer
        m_iPort = port
        If m_CommPort.sPortType = "USB" Then
            sShortPortName = "USB port COM" & port
        Else
            sShortPortName = "SCI port COM" & port
        End If
        Return port
    End Function

    Public Sub Save_LastPort_Config(ByVal port As Integer)
        Try
            File.WriteAllLines(Path.Combine(Application.StartupPath, csLastPortFile), New String() {
                "Port=" & port, "Remember=" & chkRememberPort.Checked, "FastStart=" & (chkRememberPort.Checked And ChkFast_Start_Selected_Port.Checked)})
        Catch ex As Exception
        End Try
    End Sub

    Private Function Read_LastPort_Config() As Integer
        Dim iPort As Integer = 0
        Dim sFile As String = Path.Combine(Application.StartupPath, csLastPortFile)
        If Not File.Exists(sFile) Then Return 0
        For Each sLine As String In File.ReadAllLines(sFile)
            Dim s() As String = sLine.Split("="c)
            If s.Length <> 2 Then Continue For
            Select Case s(0)
                Case "Port" : Integer.TryParse(s(1), iPort)
                Case "Remember" : chkRememberPort.Checked = (s(1) = "True")
                Case "FastStart" : ChkFast_Start_Selected_Port.Checked = (s(1) = "True")
            End Select
        Next
        Return iPort
    End Function

    ''' <summary>Opens the RS-485 address form and lets the main form find the board's address on
    ''' the port it took; gives the address found, 999 when none.</summary>
    Public Function Scan_RS_485_Address() As Integer
        If F_SEL_RS485Address Is Nothing Then
            F_SEL_RS485Address = Activator.CreateInstance(GetType(GlobalConsts).GetField("F_SEL_RS485Address").FieldType)
        End If
        F_SEL_RS485Address.Show()
        Application.DoEvents()
        Master_M_Form.AddressScan(0)
        Return iFirstRS485Address
    End Function

    Private Function IsPortAvailable(ByVal port As Integer) As Boolean
        Dim probe As New COMport_DirectUSB
        probe.sPortType = m_CommPort.sPortType
        Try
            probe.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            probe.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function Is_LCIC_Answer(ByVal port As Integer) As Boolean
        Dim probe As New COMport_DirectUSB
        probe.sPortType = m_CommPort.sPortType
        Try
            probe.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            probe.WriteCOM("V")
            Thread.Sleep(200)
            Return probe.Read(64) > 0 AndAlso probe.InputStreamString.IndexOf("LCIC") >= 0
        Catch ex As Exception
            Return False
        Finally
            probe.Close()
        End Try
    End Function

    Private Function Available_Ports() As List(Of Integer)
        Dim ports As New List(Of Integer)
        For i As Integer = 1 To 255
            If IsPortAvailable(i) Then ports.Add(i)
        Next
        Return ports
    End Function

    ''' <summary>Lists every port that opens, and picks the one a board answers on.</summary>
    Public Sub ShowAllPorts()
        m_Available = Available_Ports()
        Dim iFound As Integer = 0
        If Not chkManualPortSelection.Checked Then
            For Each i As Integer In m_Available
                If COMM_PortsNotLCIC_WIM(i) = 0 AndAlso Is_LCIC_Answer(i) Then iFound = i : Exit For
            Next
        End If
        ShowPorts(iFound)
        If iFound > 0 Then LbLMsg.Text = "LCIC-WIM board detected in port COM" & iFound & vbCrLf & "Click Start"
    End Sub

    ''' <summary>Shows the ports found, those that did not answer as a board marked, and selects
    ''' SelectedPort when it is listed.</summary>
    Public Sub ShowPorts(ByVal SelectedPort As Integer)
        LstPorts.Items.Clear()
        For Each i As Integer In m_Available
            LstPorts.Items.Add("COM" & i & If(COMM_PortsNotLCIC_WIM(i) = 1, " (not LCIC-WIM)", ""))
            If i = SelectedPort Then LstPorts.SelectedIndex = LstPorts.Items.Count - 1
        Next
        LbLMsg.Text = "Select the port and click Start"
        Me.Show()
        Me.Refresh()
    End Sub

    Private Sub LstPorts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstPorts.SelectedIndexChanged
        btnStart.Enabled = LstPorts.SelectedIndex >= 0
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        If LstPorts.SelectedIndex >= 0 Then ManualSelectedPort_flag = True
    End Sub

    Private Sub btnUserAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserAction.Click
        If m_Disconnected Is Nothing Then
            m_Disconnected = Available_Ports()
            btnUserAction.Text = "Connect the board and click"
            Exit Sub
        End If
        m_Available = Available_Ports()
        Dim iNew As Integer = m_Available.Find(Function(i) Not m_Disconnected.Contains(i))
        m_Disconnected = Nothing
        btnUserAction.Text = "Click when disconnected"
        ShowPorts(iNew)
        If iNew > 0 Then LbLMsg.Text = "LCIC-WIM board detected in port COM" & iNew & vbCrLf & "Click Start"
    End Sub

    Private Sub FrmSelectPort_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The chooser is only hidden, so that the programs can show it again; closed while a port
        ' is awaited, Get_Port_NumberFromFile gives 0.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class

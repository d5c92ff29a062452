Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports LCIC_WIM_PARAM

''' <summary>
''' The program (MainForm: LCIC-WIM-PARAM-LOCK's or LCIC-WIM-PARAM's main form, as the test project
''' imports it) as its start makes it (My.MyApplication.OnCreateMainForm), in a folder of its own
''' with the board stand-in on COM3. The main form's Activated never returns (it polls the
''' board until the program ends), so the program runs on a UI thread of its own (see
''' ProgramHarness); the port chooser is confirmed with its Start button, as the user would.
''' </summary>
Public Class ProgramRun
    Inherits ProgramHarness
    Implements IDisposable

    Public Const Port As Integer = 3
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "prog-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Board As BoardStandIn
    ''' <summary>
    ''' What the user does in a form of the program when it shows, by its class name.
    ''' </summary>
    Public ReadOnly OnShown As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly m_Shown As New List(Of Form)
    Public Form As MainForm
    Private ReadOnly m_Thread As Thread

    ''' <summary>
    ''' Starts the program; boardData holds data-file lines ("R2006=6382179") added to
    ''' stubs/board.dat, files holds files (name, text) put in the program's folder first, and
    ''' boardCommands is sent to the board before the program starts.
    ''' </summary>
    Public Sub New(Optional ByVal boardData As String = "", Optional ByVal files As String()() = Nothing, Optional ByVal boardCommands As String = "")
        Directory.CreateDirectory(Folder)
        For Each f As String() In If(files, New String()() {})
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Folder, f(0))))
            File.WriteAllText(Path.Combine(Folder, f(0)), f(1))
        Next
        Dim data As String = Path.Combine(Folder, "board.dat")
        File.WriteAllText(data, File.ReadAllText(Path.Combine(BoardStandIn.Root, "stubs", "board.dat")) & vbLf & boardData & vbLf)
        Board = New BoardStandIn(Port, Folder, "--data """ & data & """")
        Environment.CurrentDirectory = Folder
        If boardCommands <> "" Then
            Dim com As New COMport_DirectUSB
            com.Open(Port, 115200, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            com.WriteCOM(boardCommands)
            com.Close()
        End If
        m_Thread = New Thread(AddressOf Run)
        m_Thread.SetApartmentState(ApartmentState.STA)
        m_Thread.IsBackground = True
        m_Thread.Start()
        For i As Integer = 1 To 100
            If Form IsNot Nothing AndAlso Form.IsHandleCreated Then Exit For
            Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>
    ''' Sets the modules back to what a new process has: each test is a fresh start of the program.
    ''' </summary>
    Private Shared Sub Reset_Modules()
        For Each t As Type In {GetType(GlobalConsts), GetType(ParamLockPW), GetType(NewBaudrate), GetType(GlobalConsts).Assembly.GetType("WinAPI")}
            If t Is Nothing Then Continue For
            For Each f As FieldInfo In t.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                If Not f.IsLiteral AndAlso Not f.IsInitOnly Then f.SetValue(Nothing, If(f.FieldType.IsValueType, Activator.CreateInstance(f.FieldType), Nothing))
            Next
            t.TypeInitializer.Invoke(Nothing, Nothing)
        Next
    End Sub

    Private Sub Run()
        AddHandler Application.ThreadException, Sub(s, e)
                                                    SyncLock Errors
                                                        Errors.Add(e.Exception)
                                                    End SyncLock
                                                End Sub
        Reset_Modules()
        GlobalConsts.Init_Resolution()
        GlobalConsts.F_SEL_RS485Address = New IXRELIN.FrmRS485Address
        GlobalConsts.Master_M_Form = New MainForm
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, AddressOf Handle_Dialogs
        t.Start()
        Form = GlobalConsts.Master_M_Form
        Application.Run(Form)
    End Sub

    Protected Overrides ReadOnly Property UiControl As Control
        Get
            Return Form
        End Get
    End Property

    Protected Overrides ReadOnly Property MainWindow As Form
        Get
            Return Form
        End Get
    End Property

    Private Sub Handle_Dialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            Answer_Message_Box(f)
        Next
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.Visible AndAlso OnShown.ContainsKey(f.GetType().Name) AndAlso Not m_Shown.Contains(f) Then
                m_Shown.Add(f)
                OnShown(f.GetType().Name)(f)
            End If
        Next
        Dim chooser As FrmSelectPort = GlobalConsts.F_SEL_PRT
        If chooser.Visible AndAlso chooser.LstPorts.SelectedIndex >= 0 AndAlso chooser.btnStart.Enabled Then chooser.btnStart.PerformClick()
    End Sub

    ''' <summary>
    ''' Answers a file dialog (its form, "DialogForm") with the file, or cancels it for Nothing.
    ''' </summary>
    Public Shared Sub Answer_File_Dialog(ByVal f As Form, ByVal sFile As String)
        Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim dialog As Object = f.GetType().GetField("owner", flags).GetValue(f)
        If sFile Is Nothing Then
            CType(GetType(FileDialog).GetField("cancelButton", flags).GetValue(dialog), Button).PerformClick()
        Else
            CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = sFile
            CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Waits for the end of the start: the form shown and the weight polled into the LED.
    ''' </summary>
    Public Sub WaitStarted()
        WaitFor("the start", Function() Form.Visible AndAlso Not GlobalConsts.Zast.Visible AndAlso Form.DigitalLED1.Text <> "78995439")
    End Sub

    ''' <summary>
    ''' Presses the key in the control, as the form's key handlers see it.
    ''' </summary>
    Public Sub Press(ByVal c As Control, ByVal key As Keys)
        Ui(Sub() c.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(key)}))
    End Sub

    ''' <summary>
    ''' Ends the program's run and frees the board's port.
    ''' </summary>
    Public Sub [Stop]()
        If Not m_Thread.IsAlive Then Exit Sub
        ' The main form's Activated loop never returns (the program ends with End), so the forms
        ' are disposed on their own thread and the thread is then parked for good: it polls no
        ' port of a later run (Mono's Thread.Abort can crash the runner).
        If Form IsNot Nothing AndAlso Form.IsHandleCreated Then
            Dim parked As New ManualResetEvent(False)
            Form.BeginInvoke(New Action(Sub()
                                            For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToArray()
                                                Try
                                                    f.Dispose()
                                                Catch ex As Exception
                                                End Try
                                            Next
                                            parked.Set()
                                            Thread.Sleep(Timeout.Infinite)
                                        End Sub))
            parked.WaitOne(60000)
        End If
        GlobalConsts.m_CommPort.Close()
    End Sub

    ''' <summary>
    ''' The board's register n (see Ask).
    ''' </summary>
    Public Function Register(ByVal n As Integer) As Double
        Return Double.Parse(Ask("R" & n & vbCr).Split(ControlChars.Cr)(1), Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The board's reply to the command, asked by the test itself once the program has stopped.
    ''' </summary>
    Public Function Ask(ByVal command As String) As String
        [Stop]()
        Dim com As New COMport_DirectUSB
        com.Open(Port, 115200, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
        Try
            ' What the board still sends to the stopped program is dropped first.
            Thread.Sleep(200)
            com.ClearInputBuffer()
            com.WriteCOM(command)
            Thread.Sleep(100)
            Dim k As Integer = com.ReadCOM(64)
            Return com.InputStreamString.Substring(0, k)
        Finally
            com.Close()
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
        Board.Dispose()
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Folder, True)
    End Sub

End Class

Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports TORLATO

''' <summary>
''' LCIC-WIM-SETTINGS as its start makes it (My.MyApplication.OnCreateMainForm), run on a UI thread
''' of its own (see ProgramHarness) in a folder of its own (its program folder is &lt;folder&gt;\bin,
''' so the "..\" files it reads are in &lt;folder&gt;), with the board stand-in on COM3. The port
''' chooser is confirmed with Start and the password form answered with Password, as the user
''' would.
''' </summary>
Public Class TorlatoProgram
    Inherits ProgramHarness
    Implements IDisposable

    Public Const Port As Integer = 3
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "torlato-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Folder As String = Path.Combine(Root, "bin")
    Public ReadOnly Board As BoardStandIn
    ''' <summary>What the user types in the password form (Nothing: Cancel).</summary>
    Public Password As String
    Public Form As FrmTORLATOS
    Private m_Dialogs As System.Windows.Forms.Timer
    ' One UI thread for every run in the test process (WinForms on Mono keeps one window list), with
    ' a hidden form to reach it; the program whose messages and errors are recorded.
    Private Shared s_Host As Form
    Private Shared s_Current As TorlatoProgram
    Private ReadOnly m_Answered As New List(Of Form)

    ''' <summary>
    ''' Starts the program; boardData holds data-file lines ("R2006=6382179") that replace or add to
    ''' those of stubs/board.dat. Files (name, text) are put in the program's folder first.
    ''' </summary>
    Public Sub New(Optional ByVal boardData As String = "", Optional ByVal files As String()() = Nothing)
        Directory.CreateDirectory(Folder)
        For Each f As String() In If(files, New String()() {})
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Folder, f(0))))
            File.WriteAllText(Path.Combine(Folder, f(0)), f(1))
        Next
        Dim data As String = Path.Combine(Root, "board.dat")
        File.WriteAllText(data, File.ReadAllText(Path.Combine(BoardStandIn.Root, "stubs", "board.dat")) & vbLf & boardData & vbLf)
        Board = New BoardStandIn(Port, Folder, "--data """ & data & """")
        Environment.CurrentDirectory = Folder
        s_Current = Me
        Ensure_Ui_Thread()
        s_Host.Invoke(New Action(AddressOf Run))
    End Sub

    Private Shared Sub Ensure_Ui_Thread()
        If s_Host IsNot Nothing Then Exit Sub
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                AddHandler Application.ThreadException, Sub(s, e)
                                                                            SyncLock s_Current.Errors
                                                                                s_Current.Errors.Add(e.Exception)
                                                                            End SyncLock
                                                                        End Sub
                                s_Host = New Form With {.ShowInTaskbar = False}
                                Dim h As IntPtr = s_Host.Handle
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
    End Sub

    Private Sub Run()
        ' What an earlier run in this test process left in the program's modules.
        GlobalConsts.ApplicationFolder = Folder
        GlobalConsts.Appldir = Folder
        GlobalConsts.Caption_defined_Flag = False
        GlobalConsts.iBaudRateCur = 115200
        ParamLockPW.iStartTimeCurrentPassword = 0
        ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True
        ParamLockPW.iPARAM_LOCK_Status = 0
        ParamLockPW.FLag_TMP_Save_Board2 = False
        ParamLockPW.Flag_Read_Board_With_Disabled = True
        ParamLockPW.Flag_Msg_NO = False
        GlobalConsts.F_SEL_RS485Address = Nothing
        GlobalConsts.SetpointForm = Nothing
        GlobalConsts.FrmA_O = Nothing
        GlobalConsts.frm_SimDotsTable = Nothing
        GlobalConsts.frm_CorrFactorTable2 = Nothing
        GlobalConsts.bo_Analog_Output_Frm_is_Open = False
        GlobalConsts.SetPointForm_Flag = False
        GlobalConsts.m_CommPort = New COMport_DirectUSB
        Dim app As New Global.TORLATO.My.MyApplication
        app.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        m_Dialogs = New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler m_Dialogs.Tick, AddressOf Handle_Dialogs
        m_Dialogs.Start()
        Form = GlobalConsts.Master_M_Form
        Form.Show()
    End Sub

    Protected Overrides ReadOnly Property UiControl As Control
        Get
            Return s_Host
        End Get
    End Property

    Protected Overrides ReadOnly Property MainWindow As Form
        Get
            Return Form
        End Get
    End Property

    Private Sub Handle_Dialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Answer_Message_Box(f) Then
            ElseIf TypeOf f Is FrmPassword AndAlso f.Visible AndAlso Not m_Answered.Contains(f) Then
                m_Answered.Add(f)
                Dim pw As FrmPassword = CType(f, FrmPassword)
                SyncLock Messages
                    Messages.Add("Password: " & pw.LbLPW_msg.Text)
                End SyncLock
                If Password Is Nothing Then
                    pw.Close()
                Else
                    pw.txtPassword.Text = Password
                    pw.btnOK_Password.PerformClick()
                    If pw.LbLPW_msg.Text <> "Password is correct" Then pw.Close()
                End If
            End If
        Next
        Dim chooser As FrmSelectPort = GlobalConsts.F_SEL_PRT
        If chooser IsNot Nothing AndAlso chooser.Visible AndAlso chooser.LstPorts.SelectedIndex >= 0 AndAlso chooser.btnStart.Enabled Then chooser.btnStart.PerformClick()
    End Sub

    ''' <summary>
    ''' Waits for the end of the start: the form shown and the main loop running.
    ''' </summary>
    Public Sub WaitStarted()
        WaitFor("the start", Function() Form.Visible AndAlso Form.TimerMainLoop.Enabled AndAlso Not GlobalConsts.zast.Visible, 120)
    End Sub

    ''' <summary>
    ''' The board's register n (see Ask).
    ''' </summary>
    Public Function Register(ByVal n As Integer) As Double
        Return Double.Parse(Ask("R" & n & vbCr).Split(ControlChars.Cr)(1), Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The board's reply to the command, asked by the test itself on the UI thread between two of
    ''' the program's exchanges (the program opens its port again for each), once the main loop is
    ''' idle (its timer is off while it works).
    ''' </summary>
    Public Function Ask(ByVal command As String) As String
        Dim t As Date = Date.Now.AddSeconds(120)
        Do
            Dim reply As String = Ui(Function() Ask_Idle(command))
            If reply IsNot Nothing Then Return reply
            Thread.Sleep(100)
        Loop While Date.Now < t
        Throw New TimeoutException("the program stayed busy; " & command & "; messages: " & String.Join(" | ", Messages) & "; errors: " & String.Join(" | ", Errors.Select(Function(x) x.ToString())))
    End Function

    Private Function Ask_Idle(ByVal command As String) As String
        If Not Form.TimerMainLoop.Enabled Then Return Nothing
        GlobalConsts.m_CommPort.Close()
        Dim com As New COMport_DirectUSB
        com.Open(Port, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
        Try
            com.ClearInputBuffer()
            com.WriteCOM(command)
            Dim k As Integer = com.ReadCOM(64)
            Return com.InputStreamString.Substring(0, k)
        Finally
            com.Close()
        End Try
    End Function

    Public Function LastMessage() As String
        SyncLock Messages
            Return If(Messages.Count = 0, "", Messages(Messages.Count - 1))
        End SyncLock
    End Function

    ''' <summary>
    ''' Presses the key (with its modifiers) in the control, as the form's key handlers see it.
    ''' </summary>
    Public Sub Press(ByVal c As Control, ByVal key As Keys)
        Ui(Sub()
               c.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(key)})
               c.GetType().GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(key)})
           End Sub)
    End Sub

    ''' <summary>
    ''' Ends the program's run and frees the board's port.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The forms go once the main loop is idle, so that no other run's windows stay behind.
        Try
            If Form IsNot Nothing AndAlso Form.IsHandleCreated Then
                Dim t As Date = Date.Now.AddSeconds(60)
                Do Until Ui(Function() Form.TimerMainLoop.Enabled) OrElse Date.Now > t
                    Thread.Sleep(100)
                Loop
                Ui(Sub()
                       m_Dialogs.Stop()
                       Form.TimerMainLoop.Enabled = False
                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                           If f IsNot s_Host Then f.Dispose()
                       Next
                   End Sub)
            End If
        Catch ex As Exception
        End Try
        GlobalConsts.m_CommPort.Close()
        Board.Dispose()
        Environment.CurrentDirectory = Path.GetTempPath()
        Try
            If Environment.GetEnvironmentVariable("TORLATO_TESTS_KEEP") Is Nothing Then Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub

End Class

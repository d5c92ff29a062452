Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports ELLETRO

''' <summary>
''' The monitor started as its My.MyApplication starts it, in a folder of its own (Root\run) where
''' the board stand-in answers on COM3 and the Hisgraph.exe stand-in sits beside the program. The
''' port chooser starts with COM3, as when "Start with it next time" was ticked. Message boxes are
''' answered with the button named in Answer, and their texts are kept in Messages.
''' </summary>
Public Class Monitor
    Implements IDisposable

    Public Const Port As Integer = 3
    Public ReadOnly Root As String
    Public ReadOnly Folder As String
    Public ReadOnly Board As BoardStandIn
    Public ReadOnly Form As A2d_Weight
    Public ReadOnly Messages As New List(Of String)
    Public Answer As String = "OK"
    ''' <summary>Called with every other dialog that opens (file dialogs, the program's forms).</summary>
    Public OnDialog As Action(Of Form)
    Private ReadOnly m_Timer As New System.Windows.Forms.Timer With {.Interval = 100}

    Public Sub New()
        Me.New("", Nothing)
    End Sub

    ''' <param name="extraData">Lines added to stubs/board.dat for this board.</param>
    ''' <param name="prepare">Puts files in the program's folder before the start.</param>
    Public Sub New(ByVal extraData As String, Optional ByVal prepare As Action(Of String) = Nothing)
        Root = Path.Combine(Path.GetTempPath(), "elletro-" & Guid.NewGuid().ToString("N"))
        Folder = Path.Combine(Root, "run")
        Directory.CreateDirectory(Folder)
        Dim data As String = Path.Combine(Root, "board.dat")
        ' A board whose effective rate was saved before (R20: 52734/53 readings a second).
        File.WriteAllText(data, File.ReadAllText(Path.Combine(BoardStandIn.Root, "stubs", "board.dat")) & vbLf & "R20=53" & vbLf & extraData & vbLf)
        Board = New BoardStandIn(Port, Folder, "--data """ & data & """")
        For Each sName As String In {"Hisgraph.exe", "Hisgraph.exe "}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Hisgraph.exe"), Path.Combine(Folder, sName))
        Next
        ' What the program finds at its start; one test run starts it many times.
        GlobalConsts.iBaudRateCur = 115200
        GlobalConsts.Caption_defined_Flag = False
        GlobalConsts.SerialPortAddr0_FLag = False
        GlobalConsts.New_address_Flag = False
        GlobalConsts.iFirstRS485Address = 0
        GlobalConsts.Appldir = Folder
        Environment.CurrentDirectory = Folder
        If prepare IsNot Nothing Then prepare(Folder)
        File.WriteAllLines(Path.Combine(Application.StartupPath, "LastPort.txt"), {"Port=" & Port, "Remember=True", "FastStart=True"})
        AddHandler m_Timer.Tick, AddressOf AnswerDialogs
        m_Timer.Start()
        Dim app As New ELLETRO.My.MyApplication()
        app.GetType().GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Form = GlobalConsts.Master_M_Form
        Form.Show()
        If Not PumpUntil(Function() Form.TimerMainLoop.Enabled, 90000) Then
            Throw New TimeoutException("The monitor did not start: " & String.Join(" | ", Messages))
        End If
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                Dim buttons As List(Of Button) = f.Controls.OfType(Of Button)().ToList()
                Dim b As Button = buttons.FirstOrDefault(Function(c) c.Text = Answer)
                If b Is Nothing Then b = buttons.First()
                b.PerformClick()
            ElseIf OnDialog IsNot Nothing AndAlso f IsNot Form AndAlso f.Visible Then
                OnDialog(f)
            End If
        Next
    End Sub

    Public Sub Pump(ByVal ms As Integer)
        Dim t0 As Integer = Environment.TickCount
        Do While Environment.TickCount - t0 < ms
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Public Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal timeout As Integer = 10000) As Boolean
        Dim t0 As Integer = Environment.TickCount
        Do Until condition()
            If Environment.TickCount - t0 > timeout Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>Lets the main loop make n more passes (its pass counter shows them).</summary>
    Public Sub Passes(ByVal n As Integer)
        Dim iStart As Integer = CInt(Form.LbLCounterD.Text)
        If Not PumpUntil(Function() CInt(Form.LbLCounterD.Text) >= iStart + n, 20000 + 1000 * n) Then
            Throw New TimeoutException("The main loop stopped at pass " & Form.LbLCounterD.Text)
        End If
    End Sub

    ''' <summary>The program's own field, as it holds it.</summary>
    Public Function Field(ByVal name As String) As Object
        Return GetType(A2d_Weight).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Form)
    End Function

    ''' <summary>A key pressed on the main form.</summary>
    Public Sub Press(ByVal keys As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Form, {New KeyEventArgs(keys)})
    End Sub

    ''' <summary>Does what a user does after ms, while the program keeps running.</summary>
    Public Sub After(ByVal ms As Integer, ByVal action As Action)
        Dim t As New System.Windows.Forms.Timer With {.Interval = ms}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               action()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>The focus leaving a control.</summary>
    Public Sub Leave(ByVal c As Control)
        GetType(Control).GetMethod("OnLostFocus", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>A click on a control, as the mouse gives it.</summary>
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>The load on the scale, as an A2D count.</summary>
    Public Sub Load(ByVal a2d As Integer)
        File.WriteAllText(Path.Combine(Folder, "COM" & Port & ".load"), a2d.ToString())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
        Form.TimerMainLoop.Enabled = False
        ' The program's exit ends the process, so its forms and port are closed here.
        If Form.m_CommPort IsNot Nothing Then Form.m_CommPort.Close()
        If Form.AxMSComm1.PortOpen Then Form.AxMSComm1.PortOpen = False
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        For Each f As Form In {GlobalConsts.F_SEL_PRT, GlobalConsts.F_SEL_RS485Address, GlobalConsts.Frm_WimModeForm, GlobalConsts.Frm_LineAlgoritm, GlobalConsts.Zast}
            If f IsNot Nothing Then f.Dispose()
        Next
        Board.Dispose()
        Environment.CurrentDirectory = Path.GetTempPath()
        Try
            Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub

End Class

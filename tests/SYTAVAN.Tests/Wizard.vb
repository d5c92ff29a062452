Imports System.IO
Imports System.Threading
Imports SYTAVAN

''' <summary>
''' The calibration wizard started as the program starts it (My.MyApplication.Create_Forms), in a
''' fresh folder with the board stand-in on COM3, a user at the keyboard: it clicks Start in the
''' port chooser and OK on the splash, and answers each message box with the button Answer gives
''' (OK or Yes by default), keeping its text in Messages.
''' </summary>
Public Class Wizard
    Implements IDisposable

    Public Const Port As Integer = 3
    ''' <summary>The program's folder, in a folder of its own (the program reads "..").</summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "sytavan-" & Guid.NewGuid().ToString("N"), "run")
    Public ReadOnly Board As BoardStandIn
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Picks the button text for a message box from its text.</summary>
    Public Answer As Func(Of String, String) = Function(s) "OK|Yes|&Yes|Ok"
    ''' <summary>What the user types, in turn, each time the password form asks.</summary>
    Public ReadOnly Passwords As New Queue(Of String)
    ''' <summary>What the password form said after each try.</summary>
    Public ReadOnly PasswordReplies As New List(Of String)
    Private ReadOnly m_Timer As New System.Windows.Forms.Timer With {.Interval = 100}
    ''' <summary>The texts of the modules as a fresh process has them; put back at the end.</summary>
    Private ReadOnly m_Texts As New List(Of KeyValuePair(Of Reflection.FieldInfo, Object))

    ''' <summary>Registers: lines "R<n>=<value>" (or V=, A2D=) that replace those of stubs/board.dat.</summary>
    Public Sub New(Optional ByVal registers As String() = Nothing, Optional ByVal start As Boolean = True)
        For Each m As Type In {GetType(GlobalConsts), GetType(Messages), GetType(CommonMessages)}
            For Each fi As Reflection.FieldInfo In m.GetFields(Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
                If fi.FieldType Is GetType(String) AndAlso Not fi.IsLiteral Then m_Texts.Add(New KeyValuePair(Of Reflection.FieldInfo, Object)(fi, fi.GetValue(Nothing)))
            Next
        Next
        Directory.CreateDirectory(Folder)
        Dim data As String = Path.Combine(Folder, "board.dat")
        Dim lines As New List(Of String)(File.ReadAllLines(Path.Combine(BoardStandIn.Root, "stubs", "board.dat")))
        If registers IsNot Nothing Then lines.AddRange(registers)
        File.WriteAllLines(data, lines)
        Board = New BoardStandIn(Port, Folder, "--data """ & data & """")
        Environment.CurrentDirectory = Folder
        AddHandler m_Timer.Tick, AddressOf Act
        m_Timer.Start()
        If start Then Me.Start()
    End Sub

    Public ReadOnly Property Form As frm_LCIC_WIM_CALIB
        Get
            Return GlobalConsts.Master_M_Form
        End Get
    End Property

    ''' <summary>Starts the program (a fresh process' module state) and waits for step 1.</summary>
    Public Sub Start()
        GlobalConsts.F_SEL_PRT = New FrmSelectPort
        GlobalConsts.F_SEL_RS485Address = Nothing
        GlobalConsts.Lib_Calib_Form = Nothing
        GlobalConsts.m_CommPort = New COMport_DirectUSB
        GlobalConsts.iBaudRateCur = 115200
        GlobalConsts.iFirstRS485Address = 0
        GlobalConsts.Zast_Close_Flag = False
        GlobalConsts.iErrLogFileCounter = 0
        ParamLockPW.iStartTimeCurrentPassword = 0
        ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True
        ParamLockPW.FLag_TMP_Save_Board2 = False
        Global.SYTAVAN.My.MyApplication.Create_Forms()
        Form.Show()
        WaitFor(Function() Form.Visible AndAlso Form.TimerMainLoop.Enabled, 120)
    End Sub

    ''' <summary>Pumps the forms' messages until the condition holds; fails after seconds.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > limit Then Throw New TimeoutException("wizard: " & String.Join(" | ", Messages))
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Keeps the messages pumping for a while (the main loop runs every 200 ms).</summary>
    Public Sub Pump(ByVal ms As Integer)
        Dim limit As DateTime = DateTime.Now.AddMilliseconds(ms)
        Do While DateTime.Now < limit
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>A key pressed on a form (with KeyPreview the form sees it first).</summary>
    Public Shared Sub Key(ByVal f As Form, ByVal keyData As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {New KeyEventArgs(keyData)})
    End Sub

    ''' <summary>A click on a control (a check box ticks or unticks as it does for the user).</summary>
    Public Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Puts a load on the scale: the A2D count the board reads.</summary>
    Public Sub Load(ByVal a2d As Integer)
        File.WriteAllText(Path.Combine(Folder, "COM" & Port & ".load"), a2d.ToString())
    End Sub

    Private Shared Function Texts(ByVal c As Control) As String
        Dim s As String = c.Text
        ' Mono's message box paints its text from a field of its own form.
        For Each fi As Reflection.FieldInfo In c.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If fi.FieldType Is GetType(String) AndAlso fi.DeclaringType Is c.GetType() Then s &= " " & CStr(fi.GetValue(c))
        Next
        For Each child As Control In c.Controls
            s &= " " & Texts(child)
        Next
        Return s
    End Function

    Private Shared Function Buttons(ByVal c As Control) As IEnumerable(Of Button)
        Dim list As New List(Of Button)
        For Each child As Control In c.Controls
            If TypeOf child Is Button Then list.Add(CType(child, Button))
            list.AddRange(Buttons(child))
        Next
        Return list
    End Function

    Private m_Acting As Boolean

    ''' <summary>What the user does: Start in the chooser, OK on the splash, answers to message
    ''' boxes (any other form shown modally over the wizard).</summary>
    Private Sub Act(ByVal sender As Object, ByVal e As EventArgs)
        If m_Acting Then Exit Sub
        m_Acting = True
        Try
            Dim chooser As FrmSelectPort = GlobalConsts.F_SEL_PRT
            If chooser IsNot Nothing AndAlso chooser.Visible AndAlso chooser.btnStart.Enabled AndAlso Not chooser.ManualSelectedPort_flag Then
                chooser.btnStart.PerformClick()
            End If
            Dim zast As frmWelcome = GlobalConsts.Zast
            If zast IsNot Nothing AndAlso Not zast.IsDisposed AndAlso zast.btnOk.Visible AndAlso Not GlobalConsts.Zast_Close_Flag Then
                zast.btnOk.PerformClick()
            End If
            Dim pw As FrmPassword = ParamLockPW.frm_Password
            If pw IsNot Nothing AndAlso Not pw.IsDisposed AndAlso pw.Visible AndAlso pw.LbLPW_msg.Text <> "Password is correct" AndAlso Passwords.Count > 0 Then
                pw.txtPassword.Text = Passwords.Dequeue()
                pw.btnOK_Password.PerformClick()
                PasswordReplies.Add(pw.LbLPW_msg.Text)
            End If
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If f.Modal AndAlso f.Visible AndAlso Not TypeOf f Is FrmPassword Then
                    Dim text As String = Texts(f)
                    ' Yes to an exit question ends the process (VB's End): the user here says No.
                    Dim exitQuestion As Boolean = text.Contains(Global.SYTAVAN.Messages.sDoYouWantToExit) OrElse
                        text.Contains(CommonMessages.cAreUsureUwant2ExitFromAPP_no_changes) OrElse text.Contains("the application will terminate")
                    Dim wanted As String() = If(exitQuestion, {"No"}, Answer(text).Split("|"c))
                    Dim b As Button = Buttons(f).FirstOrDefault(Function(x) x.Visible AndAlso wanted.Contains(x.Text))
                    If b IsNot Nothing Then
                        Console.WriteLine("[wizard] " & text.Replace(vbCr, " ").Replace(vbLf, " ") & " -> " & b.Text)
                        Messages.Add(text)
                        b.PerformClick()
                    End If
                End If
            Next
        Catch ex As Exception
            Messages.Add("helper: " & ex.Message)
        Finally
            m_Acting = False
        End Try
    End Sub

    ''' <summary>Ends this run of the wizard and starts it again, as the user would.</summary>
    Public Sub Restart()
        CloseForms()
        Answer = Function(s) "OK|Yes|&Yes|Ok"
        Start()
    End Sub

    Private Sub CloseForms()
        Answer = Function(s) "No|OK|Ok"
        If GlobalConsts.Master_M_Form IsNot Nothing Then GlobalConsts.Master_M_Form.TimerMainLoop.Enabled = False
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        If GlobalConsts.Master_M_Form IsNot Nothing Then GlobalConsts.Master_M_Form.Dispose()
        GlobalConsts.m_CommPort.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
        m_Timer.Stop()
        m_Timer.Dispose()
        For Each t As KeyValuePair(Of Reflection.FieldInfo, Object) In m_Texts
            t.Key.SetValue(Nothing, t.Value)
        Next
        Board.Dispose()
        Environment.CurrentDirectory = Path.GetTempPath()
        Try
            Directory.Delete(Path.GetDirectoryName(Folder), True)
        Catch ex As IOException
        End Try
    End Sub

End Class

Imports System.Reflection
Imports System.Threading

''' <summary>
''' What the harnesses that run a program on a UI thread of its own share: the test drives its
''' forms through Invoke (on UiControl), and message boxes are recorded in Messages ("caption:
''' text") and answered by Answer (by default No where there is a No, else OK).
''' </summary>
Public MustInherit Class ProgramHarness

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Errors As New List(Of Exception)
    Public Answer As Func(Of String, DialogResult)

    ''' <summary>A control of the program's UI thread, with a handle.</summary>
    Protected MustOverride ReadOnly Property UiControl As Control

    ''' <summary>The program's main form (Nothing before the start has made it).</summary>
    Protected MustOverride ReadOnly Property MainWindow As Form

    ''' <summary>
    ''' Records and answers the form when it is one of Mono's message boxes; True when it was.
    ''' </summary>
    Protected Function Answer_Message_Box(ByVal f As Form) As Boolean
        Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        If f.GetType().Name <> "MessageBoxForm" OrElse Not f.Visible OrElse f.DialogResult <> DialogResult.None Then Return False
        Dim text As String = CStr(f.GetType().GetField("msgbox_text", flags).GetValue(f))
        Dim buttons As MessageBoxButtons = CType(f.GetType().GetField("msgbox_buttons", flags).GetValue(f), MessageBoxButtons)
        SyncLock Messages
            Messages.Add(f.Text & ": " & text)
        End SyncLock
        If Answer IsNot Nothing Then
            f.DialogResult = Answer(text)
        ElseIf buttons = MessageBoxButtons.YesNo OrElse buttons = MessageBoxButtons.YesNoCancel Then
            f.DialogResult = DialogResult.No
        Else
            f.DialogResult = DialogResult.OK
        End If
        Return True
    End Function

    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return CType(UiControl.Invoke(f), T)
    End Function

    Public Sub Ui(ByVal a As Action)
        UiControl.Invoke(a)
    End Sub

    ''' <summary>
    ''' Waits until the condition holds on the UI thread; fails the test after the timeout.
    ''' </summary>
    Public Sub WaitFor(ByVal what As String, ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim t As Date = Date.Now.AddSeconds(seconds)
        Do
            If MainWindow IsNot Nothing AndAlso MainWindow.IsHandleCreated AndAlso Ui(condition) Then Exit Sub
            Thread.Sleep(100)
        Loop While Date.Now < t
        Throw New TimeoutException("waited for " & what & "; messages: " & String.Join(" | ", Messages) & "; errors: " & String.Join(" | ", Errors.Select(Function(x) x.ToString())))
    End Sub

    Public Function MessageCount() As Integer
        SyncLock Messages
            Return Messages.Count
        End SyncLock
    End Function

    ''' <summary>
    ''' Types the text into the box as a user would: focus, then the text.
    ''' </summary>
    Public Sub Type(ByVal box As Control, ByVal text As String)
        Ui(Sub()
               box.Focus()
               box.Text = text
           End Sub)
    End Sub

    ''' <summary>
    ''' Clicks the control (or menu item) as the user would, through its Click event.
    ''' </summary>
    Public Sub Click(ByVal c As Object)
        Ui(Sub() c.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty}))
    End Sub

End Class

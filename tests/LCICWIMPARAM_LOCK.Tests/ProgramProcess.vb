Imports System.IO
Imports System.Threading

''' <summary>
''' The program (its exe, as the test project's reference copies it) run as its own process, as start.sh runs it, in a folder of its own with
''' the board stand-in on COM3, for the paths that end the application. Its windows are found by
''' their titles and answered with keys (xdotool), as a user would.
''' </summary>
Public Class ProgramProcess
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "progp-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Board As BoardStandIn
    Private ReadOnly m_Process As Process

    ''' <summary>
    ''' boardData: data-file lines added to stubs/board.dat; home: the HOME the program gets, which
    ''' holds its registry (Mono keeps it in $HOME/.mono/registry).
    ''' </summary>
    Public Sub New(ByVal exe As String, Optional ByVal boardData As String = "", Optional ByVal home As String = Nothing)
        Directory.CreateDirectory(Folder)
        Dim data As String = Path.Combine(Folder, "board.dat")
        File.WriteAllText(data, File.ReadAllText(Path.Combine(BoardStandIn.Root, "stubs", "board.dat")) & vbLf & boardData & vbLf)
        Board = New BoardStandIn(ProgramRun.Port, Folder, "--data """ & data & """")
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe) & """")
        psi.UseShellExecute = False
        psi.WorkingDirectory = Folder
        If home IsNot Nothing Then psi.EnvironmentVariables("HOME") = home
        m_Process = Process.Start(psi)
    End Sub

    Private Shared Function XdoTool(ByVal args As String) As String
        Dim psi As New ProcessStartInfo("xdotool", args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s.Trim()
        End Using
    End Function

    ''' <summary>
    ''' Waits for a window of the program whose title matches the pattern; answers the port chooser
    ''' (Start) on the way. False when the program ends first or the time runs out.
    ''' </summary>
    Public Function WaitWindow(ByVal titlePattern As String, Optional ByVal seconds As Integer = 60) As Boolean
        Dim t As Date = Date.Now.AddSeconds(seconds)
        Do
            If XdoTool("search --onlyvisible --pid " & m_Process.Id & " --name """ & titlePattern & """") <> "" Then Return True
            If XdoTool("search --onlyvisible --pid " & m_Process.Id & " --name ""^Port selection$""") <> "" Then Click("^Start$")
            If m_Process.HasExited Then Return False
            Thread.Sleep(300)
        Loop While Date.Now < t
        Return False
    End Function

    Private Function Window(ByVal titlePattern As String) As String
        Return XdoTool("search --onlyvisible --pid " & m_Process.Id & " --name """ & titlePattern & """").Split(ControlChars.Lf)(0)
    End Function

    ''' <summary>
    ''' Activates the program's window with the title and types the keys (xdotool key names).
    ''' </summary>
    Public Sub Keys(ByVal titlePattern As String, ByVal keyNames As String)
        XdoTool("windowactivate --sync " & Window(titlePattern))
        Thread.Sleep(300)
        XdoTool("key " & keyNames)
    End Sub

    ''' <summary>
    ''' Clicks the program's control (under X a window of its own) with the text.
    ''' </summary>
    Public Sub Click(ByVal textPattern As String)
        XdoTool("mousemove --window " & Window(textPattern) & " 5 5 click 1")
        Thread.Sleep(300)
    End Sub

    Public Function WaitExit(Optional ByVal seconds As Integer = 20) As Boolean
        Return m_Process.WaitForExit(seconds * 1000)
    End Function

    ''' <summary>
    ''' The program's log of this run (LOG\Log_*.txt in its folder).
    ''' </summary>
    Public Function Log() As String
        Return String.Join(vbLf, Directory.GetFiles(Path.Combine(Folder, "LOG")).Select(Function(f) File.ReadAllText(f)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Process.HasExited Then m_Process.Kill()
        m_Process.WaitForExit()
        Board.Dispose()
        Directory.Delete(Folder, True)
    End Sub

End Class

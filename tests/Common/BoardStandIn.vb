Imports System.IO
Imports System.Threading

''' <summary>
''' Runs stubs/board.py, the board stand-in, on a pseudo-terminal linked as COM(port) in a folder,
''' for as long as the test holds it.
''' </summary>
Public Class BoardStandIn
    Implements IDisposable

    Public Shared ReadOnly Root As String = FindRoot()
    Public ReadOnly Folder As String
    Public ReadOnly Port As Integer
    Private ReadOnly m_Process As Process

    Public Sub New(ByVal port As Integer, ByVal folder As String, Optional ByVal extraArgs As String = "")
        Me.Port = port
        Me.Folder = folder
        Directory.CreateDirectory(folder)
        Dim link As String = Path.Combine(folder, "COM" & port)
        Dim psi As New ProcessStartInfo("python3", String.Format("""{0}"" --port {1} --dir ""{2}"" --data ""{3}"" {4}",
            Path.Combine(Root, "stubs", "board.py"), port, folder, Path.Combine(Root, "stubs", "board.dat"), extraArgs))
        psi.UseShellExecute = False
        m_Process = Process.Start(psi)
        For i As Integer = 1 To 100
            If File.Exists(link) Then Exit For
            Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>
    ''' Climbs from the test's base directory until a folder holds stubs/board.py. TrimEnd drops a
    ''' trailing separator so that GetDirectoryName returns the parent and not the same folder.
    ''' </summary>
    Private Shared Function FindRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "stubs", "board.py"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Process.HasExited Then m_Process.Kill()
        m_Process.WaitForExit()
        File.Delete(Path.Combine(Folder, "COM" & Port))
    End Sub

End Class

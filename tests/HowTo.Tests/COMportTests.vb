Imports System.IO
Imports HowTo
Imports Xunit

''' <summary>
''' COMport_DirectUSB (003's class, as 002 links it) over the board stand-in's pseudo-terminal.
''' </summary>
Public Class COMportTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "comport-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Port As New COMport_DirectUSB

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        Environment.CurrentDirectory = m_Folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Port.Close()
        ' The current directory moves off the folder before the folder is deleted.
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(m_Folder, True)
    End Sub

    Private Sub Open(ByVal port As Integer)
        m_Port.Open(port, 115200, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
    End Sub

    ''' <summary>
    ''' ReadCOM returns the count read, so only that much of InputStreamString is returned.
    ''' </summary>
    Private Function Ask(ByVal command As String) As String
        m_Port.WriteCOM(command)
        Dim n As Integer = m_Port.ReadCOM(64)
        Return m_Port.InputStreamString.Substring(0, n)
    End Function

    <Fact>
    Public Sub WritesARegisterAndReadsItBack()
        Using board As New BoardStandIn(5, m_Folder)
            Open(5)
            ' W31 is echoed as the register number, and the value is echoed in exponent form
            ' followed by OK.
            Assert.Equal("31" & vbCr, Ask("W31" & vbCr))
            Assert.Equal("1.234500e+00" & vbCr & "OK" & vbCr, Ask("1.2345" & vbCr))
            ' Closing and opening again shows that the board keeps the value between connections.
            m_Port.Close()
            Open(5)
            Assert.Equal("31" & vbCr & "1.234500e+00" & vbCr, Ask("R31" & vbCr))
        End Using
    End Sub

    <Fact>
    Public Sub ReadsNothingWithoutWaiting_AndTimesOutWithItsExactMessageWhenTheBoardIsSilent()
        Using board As New BoardStandIn(6, m_Folder, "--silent")
            Open(6)
            m_Port.WriteCOM("V")
            ' Read gives -1 at once when nothing has arrived, while ReadCOM waits and then throws
            ' with this exact text.
            Assert.Equal(-1, m_Port.Read(1))
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() m_Port.ReadCOM(10))
            Assert.Equal("Read Error: Timeout error", ex.Message)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesToWriteBeforeThePortIsOpened_AndFailsToOpenAMissingPort()
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() m_Port.WriteCOM("V"))
        Assert.Equal("Please initialize and open port before using this method", ex.Message)
        Assert.ThrowsAny(Of Exception)(Sub() Open(9))
    End Sub

End Class

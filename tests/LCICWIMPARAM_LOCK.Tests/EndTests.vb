Imports System.IO
Imports Xunit

''' <summary>
''' The paths on which LCIC-WIM-PARAM-LOCK tells the user why and ends or refuses the board, run as
''' its own process.
''' </summary>
Public Class EndTests

    <Fact>
    Public Sub Start_EndsWhenTheCalibrationAndSettingsProgramsAreNotInstalled()
        ' An empty home folder, in which the calibration and settings programs are not found, so
        ' the start has to end.
        Dim home As String = Path.Combine(Path.GetTempPath(), "home-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(home)
        Try
            Using p As New ProgramProcess("LCIC-WIM-PARAM-LOCK.exe", home:=home)
                Assert.True(p.WaitWindow("^Attention!!!$"))
                p.Keys("^Attention!!!$", "Return")
                Assert.True(p.WaitExit())
                ' The log shows the program ended before it opened the board's port.
                Assert.DoesNotContain("port 3 is opened", p.Log())
            End Using
        Finally
            Directory.Delete(home, True)
        End Try
    End Sub

    <Fact>
    Public Sub Start_EndsOnABoardVersionThatCannotBeLocked()
        ' The board reports this card version; the program logs it and then refuses to go on with
        ' the board.
        Using p As New ProgramProcess("LCIC-WIM-PARAM-LOCK.exe", "V=LCIC-WIM/V3.100")
            Assert.True(p.WaitWindow("^Attention!!!$"))
            Assert.Contains("sCard_version LCIC-WIM/V3.100", p.Log())
            p.Keys("^Attention!!!$", "Return")
            Assert.True(p.WaitExit())
        End Using
    End Sub

    <Fact>
    Public Sub Start_EndsWhenThePortChooserIsClosed()
        ' Without the port remembered by an earlier run the chooser waits for the user.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LastPort.txt"))
        Using p As New ProgramProcess("LCIC-WIM-PARAM-LOCK.exe")
            Assert.True(p.WaitWindow("^Port selection$"))
            ' Alt+F4 closes the chooser without choosing a port, which ends the program.
            p.Keys("^Port selection$", "alt+F4")
            Assert.True(p.WaitExit())
        End Using
    End Sub

    <Fact>
    Public Sub Start_RefusesAPortWhoseReplyIsNoCardVersionAtAnyBaudRate()
        ' With this reply the version check fails at every baud rate. A communication problem is
        ' reported first, then an error, and the main window does not appear within 2 seconds.
        Using p As New ProgramProcess("LCIC-WIM-PARAM-LOCK.exe", "V=?LCIC-WIM V3.128")
            Assert.True(p.WaitWindow("^Communication problem$"))
            p.Keys("^Communication problem$", "Return")
            Assert.True(p.WaitWindow("^Error$"))
            Assert.False(p.WaitWindow("Card-Version", 2))
        End Using
    End Sub

    <Fact>
    Public Sub Close_EndsTheApplicationWhenTheWarningIsAnsweredYes()
        Using p As New ProgramProcess("LCIC-WIM-PARAM-LOCK.exe")
            Assert.True(p.WaitWindow("^LCIC-WIM-PARAM-LOCK V1.03, Card-Version"))
            p.Keys("^LCIC-WIM-PARAM-LOCK V1.03", "Escape")
            Assert.True(p.WaitWindow("^Attention!!!$"))
            ' The warning holds the exit open: the process is still running 2 seconds later.
            Assert.False(p.WaitExit(2))
            ' Shift+Tab moves the focus to the Yes button before Return, and Yes ends the process.
            p.Keys("^Attention!!!$", "shift+Tab Return")
            Assert.True(p.WaitExit())
        End Using
    End Sub

End Class

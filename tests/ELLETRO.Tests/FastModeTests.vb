Imports System.IO
Imports System.Reflection
Imports ELLETRO
Imports Xunit

''' <summary>
''' Fast mode against the board stand-in: the capture, its stop, the raw
''' data and graph files, Hisgraph (its stand-in records what it was given) and the line
''' algorithm table.
''' </summary>
Public Class FastModeTests

    ''' <summary>Starts the capture; Stop is clicked as the mouse does it after stopAfter ms.</summary>
    Private Shared Sub Capture(ByVal m As Monitor, ByVal autoStop As String, ByVal stopAfter As Integer)
        m.Form.txtAutoStopTime.Text = autoStop
        Dim t As New Timer With {.Interval = stopAfter}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               Dim b As Control = m.Form.btnStop
                               GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(b, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                               GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(b, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                               m.Click(b)
                           End Sub
        m.Form.btnStart.PerformClick()
        t.Start()
        Assert.True(m.PumpUntil(Function() File.Exists(HisgraphLog(m)), 60000), String.Join(" | ", m.Messages))
    End Sub

    Private Shared Function HisgraphLog(ByVal m As Monitor) As String
        Return Path.Combine(m.Folder, "Hisgraph.log")
    End Function

    <Fact>
    Public Sub FastMode_CapturesUntilStopAndShowsTheGraphInHisgraph()
        Using m As New Monitor()
            m.Load(130000)
            Capture(m, "30", 1500)
            Dim raw As String = File.ReadAllText(Path.Combine(m.Folder, "DATA", "FileName.tmp"))
            Dim n As Integer = CInt(raw.Substring(raw.IndexOf("NumberOfreadings, ") + 18, 12).Trim())
            ' About 995 readings a second (R20 = 53) for the 1.5 s before Stop.
            Assert.InRange(n, 500, 3000)
            Assert.Contains("Resolution_factor: 0.1", raw)
            Assert.Contains(vbCr & "100" & vbCr, raw)
            Dim graph As String() = File.ReadAllLines(Path.Combine(m.Folder, "DATA", "LastGraph.txt"))
            Assert.Contains("1 10.0", graph)
            Dim log As String() = File.ReadAllText(HisgraphLog(m)).Split(CChar(vbTab))
            Assert.StartsWith("$", log(0))
            Assert.EndsWith("P_LastGraph.txt", log(1))
            Assert.EndsWith(" lines" & Environment.NewLine, log(2))
            Assert.True(m.Form.btnStartSave2file.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FastMode_SavesUnderTheUsersNameAndBinsTheLineTable()
        Using m As New Monitor()
            m.Load(130000)
            Capture(m, "1", 20000)
            ' Save: the user names the file in the save dialog.
            m.OnDialog = Sub(f)
                             Dim name As ComboBox = f.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.Text.StartsWith("LCIC-WIM_data_"))
                             If name Is Nothing Then Return
                             name.Text = m.Root & "\MyScale"
                             f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                         End Sub
            m.Form.btnStartSave2file.PerformClick()
            ' The program adds ".txt" to the name the dialog gives.
            Dim saved As String = Directory.GetFiles(m.Root, "MyScale*.txt").Single()
            Assert.Single(Directory.GetFiles(m.Root, "P_MyScale*.txt"))
            Assert.Equal(File.ReadAllText(Path.Combine(m.Folder, "DATA", "LastGraph.txt")), File.ReadAllText(saved))
            ' The line algorithm table bins the fast-mode weights.
            m.OnDialog = Nothing
            m.Form.btnLineAlgol.PerformClick()
            m.Pump(500)
            Assert.Equal("10", GlobalConsts.Frm_LineAlgoritm.txtMax.Text)
            GlobalConsts.Frm_LineAlgoritm.btnOK.PerformClick()
            Assert.Equal("10", GlobalConsts.Frm_LineAlgoritm.txtFinalWeight.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FastMode_DoesNotStartWithoutANumericAutoStopTime()
        Using m As New Monitor()
            m.Form.txtAutoStopTime.Text = "x"
            m.Form.btnStart.PerformClick()
            Assert.False(m.Form.Start_FastMode_Flag)
            Assert.Equal("Invalid Data", m.Form.LbLErrorMessage.Text)
        End Using
    End Sub

End Class

Imports System.IO
Imports ELLETRO
Imports Xunit

''' <summary>
''' The data logger against the board stand-in: its parameters, the live graph
''' fed through MSComm, the log files and their copies in the history-graph format.
''' </summary>
Public Class DataLoggerTests

    <Fact>
    Public Sub Parameters_AreSavedToTheFileAndReadBack()
        ' Opens the parameter form through the menu; Single() also checks that exactly one such
        ' form is open.
        Using m As New Monitor()
            m.Form.MenuDataLoggerParam.PerformClick()
            Dim p As FrmDataLoggerParameters = Application.OpenForms.OfType(Of FrmDataLoggerParameters)().Single()
            ' Each box takes its value from the dictionary and is then left, as a user tabbing on
            ' would do.
            For Each box As TextBox In {p.TxtGraphMaxWgt, p.TxtGraphMinWgt, p.txtLogMax, p.txtLogMin, p.TxtWgtSamplingRate_sec}
                box.Text = New Dictionary(Of TextBox, String) From {{p.TxtGraphMaxWgt, "200"}, {p.TxtGraphMinWgt, "-20"}, {p.txtLogMax, "150"}, {p.txtLogMin, "-10"}, {p.TxtWgtSamplingRate_sec, "0.5"}}(box)
                m.Leave(box)
            Next
            ' A graph top below its bottom is not saved; the form says so on closing.
            p.TxtGraphMaxWgt.Text = "-50"
            m.Leave(p.TxtGraphMaxWgt)
            ' The answer is set before Close so that the question asked on closing gets Yes.
            m.Answer = "Yes"
            p.Close()
            Assert.Contains(m.Messages, Function(s) s.StartsWith("Some Data Logger parameters are incorrect."))
            Dim lines As String() = File.ReadAllLines(Path.Combine(m.Folder, "Data_Logger_Parameters.txt"))
            ' Skip(1) passes over the header line. The saved top is still 200.0, not -50, and each
            ' value has one decimal; the key is spelt "SumplingRate_sec" as the file holds it.
            Assert.Equal({"Max: 200.0", "Min: -20.0", "SumplingRate_sec: 0.5", "LogMax: 150.0", "LogMin: -10.0"}, lines.Skip(1).Take(5).ToArray())
            ' The graph reads them back before it opens.
            Assert.True(m.Form.Read_Data_Logger_Parameters_From_file())
            ' A sampling rate of 0.5 s reads back as 500.
            Assert.Equal(500, m.Field("iSamplingRate"))
            Assert.Equal("150.0", m.Form.TxtLog_MaxWgt_Text)
        End Using
    End Sub

    <Fact>
    Public Sub LiveGraph_LogsThroughMSCommAndCopiesTheLogAsHistoryGraphFiles()
        Using m As New Monitor("TEMP=24.5")
            m.Load(130000)
            Dim graph As frmGraph = Nothing
            ' Timed actions: the log copy is clicked at 3 s and the graph is closed at 6 s. The
            ' click below opens the graph, and PumpUntil waits up to 20000 until the graph was
            ' taken and GraphFormExistsFlag has cleared.
            m.After(3000, Sub() CType(m.Field("CurGraph"), frmGraph).BtnCopyLogFile.PerformClick())
            m.After(6000, Sub()
                              graph = CType(m.Field("CurGraph"), frmGraph)
                              graph.Close()
                          End Sub)
            m.Form.btnShowRT_Graph.PerformClick()
            Assert.True(m.PumpUntil(Function() graph IsNot Nothing AndAlso Not CBool(m.Field("GraphFormExistsFlag")), 20000))
            Dim folder As String = Path.Combine(m.Folder, "DATA-LOGGER")
            ' Single() checks that the graph wrote exactly one DL-*.txt log.
            Dim log As String = Directory.GetFiles(folder, "DL-*.txt").Single()
            Dim lines As String() = File.ReadAllLines(log)
            ' Weight lines end in " w" plus two spaces; temperature lines end in " T".
            Assert.Contains(lines, Function(l) l.EndsWith(" 10.0 w  "))
            Assert.Contains(lines, Function(l) l.EndsWith(" 24.5 T"))
            Dim name As String = Path.GetFileName(log)
            ' The copy button left the log under all four prefixes beside it.
            For Each prefix As String In {"HG_", "HG_P_", "Copy_(1)_Of_", "Copy_(1)_Of_HG_"}
                Assert.True(File.Exists(Path.Combine(folder, prefix & name)), prefix & name)
            Next
            ' The monitor takes the board back after the graph.
            m.Load(131000)
            ' With the graph closed, two passes must show the new load on the display.
            m.Passes(2)
            Assert.Equal("11.0", m.Form.DLED_Weight.Text.Trim())
        End Using
    End Sub

    <Fact>
    Public Sub LiveGraph_LogsTemperatureAfterEveryWeight()
        Dim params As String() = {"Weight_Limits_Text", "Max: 200.0", "Min: -20.0", "SumplingRate_sec: 0.02", "LogMax: 150.0", "LogMin: -10.0", "Range: 3", "Log_Also_Temperature: 1", "TemperatureSampFactor: 1", "GraphHeight4Win7: 240"}
        ' The parameter file is written into the folder before the program starts. It sets 0.02 s
        ' sampling, with temperature logged after every weight (factor 1).
        Using m As New Monitor("TEMP=24.5", Sub(folder) File.WriteAllLines(Path.Combine(folder, "Data_Logger_Parameters.txt"), params))
            m.Load(130000)
            Dim graph As frmGraph = Nothing
            m.After(4000, Sub()
                              graph = CType(m.Field("CurGraph"), frmGraph)
                              graph.Close()
                          End Sub)
            m.Form.btnShowRT_Graph.PerformClick()
            Assert.True(m.PumpUntil(Function() graph IsNot Nothing AndAlso Not CBool(m.Field("GraphFormExistsFlag")), 20000))
            Dim lines As String() = File.ReadAllLines(Directory.GetFiles(Path.Combine(m.Folder, "DATA-LOGGER"), "DL-*.txt").Single())
            ' More than five temperature lines must appear in the 4 s before the graph closes.
            Assert.True(lines.Count(Function(l) l.EndsWith(" 24.5 T")) > 5)
        End Using
    End Sub

End Class

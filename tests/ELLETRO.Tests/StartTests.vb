Imports System.IO
Imports ELLETRO
Imports Xunit

''' <summary>
''' The start against the board stand-in: the board found and its version in the caption (with the
''' baud-rate fallback), and its set-up read.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsTheCardVersionInTheCaption()
        Using m As New Monitor()
            Assert.Contains("V2.28, Card-Version LCIC-WIM/V3.128", m.Form.Text)
            Assert.Equal("SCI port COM3", m.Form.LbLShortPortName.Text)
            Assert.Equal(0, GlobalConsts.iFirstRS485Address)
        End Using
    End Sub

    <Fact>
    Public Sub Connect_FallsBackToTheBoardsBaudRateWhenItDoesNotAnswer()
        ' The board runs at 57600; the PC starts there, then tries 115200, where it is not heard.
        Using m As New Monitor("R115=57600", Sub(folder) GlobalConsts.iBaudRateCur = 57600)
            ' The connection as the start makes it, before the main loop runs.
            m.Form.TimerMainLoop.Enabled = False
            GlobalConsts.iBaudRateCur = 115200
            GlobalConsts.Caption_defined_Flag = False
            m.Form.Text = "LCIC-WIM-MONITOR"
            Assert.True(m.Form.Is_LCIC_Port(Monitor.Port))
            Assert.Equal(57600, GlobalConsts.iBaudRateCur)
            Assert.Contains("Card-Version LCIC-WIM/V3.128", m.Form.Text)
            m.Form.TimerMainLoop.Enabled = True
            m.Passes(2)
        End Using
    End Sub

    <Fact>
    Public Sub Start_ReadsTheBoardsSetup()
        Using m As New Monitor("R1024=5459501" & vbLf & "R1025=3158064" & vbLf & "R1026=3224115" & vbLf & "R1027=0" & vbLf & "R112=1" & vbLf & "R102=7.5",
                               Sub(folder) File.WriteAllLines(Path.Combine(folder, "..", "Serial_Number.txt"), {"Dana from ExampleCo"}))
            Assert.Equal("kg", m.Form.LbLUnitIn.Text)
            Assert.Equal(150000.0F, GlobalConsts.fMaximumLoad)
            Assert.Equal("50", m.Form.LbLFilter1D.Text)
            Assert.Equal("50", m.Form.LbLFilter2D.Text)
            Assert.Equal("10", m.Form.LbLDecimatorD.Text)
            Assert.Equal("0.500", m.Form.txtZeroMax.Text)
            Assert.Equal(115200, GlobalConsts.iBaudRateCurBrd)
            Assert.NotEmpty(m.Form.CbxEffectiveRate.Items)
            Assert.Equal({False, False, True, False, False}, CType(m.Field("Flag_SP"), Boolean()).Take(5).ToArray())
            Assert.Equal("SN-000123", m.Form.LbLSerialNumberD.Text)
            ' The calibration name is read only behind the staff marker file, and it matches.
            Assert.Equal("SN-000123", GlobalConsts.Get_Calib_Name_From_Int32_Array())
            Assert.Empty(m.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Start_WarnsWhenTheSerialNumberIsNotSet()
        Using m As New Monitor("R1066=6250335" & vbLf & "R1067=6250335" & vbLf & "R1068=0")
            Assert.StartsWith("_____", m.Form.LbLSerialNumberD.Text)
            Assert.Contains("Card Serial Number is not set.", m.Messages)
        End Using
    End Sub

End Class

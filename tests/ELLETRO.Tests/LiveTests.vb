Imports System.IO
Imports ELLETRO
Imports JalveVex.Win.Widgets
Imports Xunit

''' <summary>
''' The live monitor against the board stand-in. The board weighs
''' (A2D - 120000) x 0.01 steps of 0.1 kg.
''' </summary>
Public Class LiveTests

    <Fact>
    Public Sub LiveLoop_ShowsWeightA2DTemperatureInputsAndOutputs()
        ' TEMP=31.25 goes into the board's data, and the thermometer is expected to show it as
        ' 31.0.
        Using m As New Monitor("TEMP=31.25")
            File.WriteAllText(Path.Combine(m.Folder, "COM3.in"), "0101")
            ' 145000 - 120000 = 25000, and 25000 x 0.01 = 250 steps of 0.1 kg, which the LED shows
            ' as 25.0; the A2D label shows the raw count unchanged.
            m.Load(145000)
            m.Passes(3)
            Assert.Equal("25.0", m.Form.DLED_Weight.Text.Trim())
            Assert.Equal("145000", m.Form.DLED_A2D.Text)
            Assert.Equal(31.0, m.Form.Thermometer1.ScaledValue)
            Dim lights As Light() = CType(m.Field("Light_In_Arr"), Light())
            Assert.Equal({100, 0, 100, 0}, {lights(1).Value, lights(2).Value, lights(3).Value, lights(4).Value})
            ' Index 0 of both arrays goes unused, because inputs are read at 1 to 4 and outputs
            ' from 1 upward; every output starts switched on.
            Dim outputs As IMSSwitch.IMSSwitch() = CType(m.Field("swtOutput"), IMSSwitch.IMSSwitch())
            Assert.True(outputs.Skip(1).All(Function(s) s.Checked))
            ' With the load held for ten more passes, the stability label reaches 100.000%.
            m.Passes(10)
            Assert.StartsWith("Stability 100.000%", m.Form.LbLStability.Text)
            ' A count at the top of the A/D range shows the overflow instead of the weight.
            m.Load(8388500)
            ' Two passes let the main loop read the new count; the weight LED is hidden while the
            ' label shows Overflow.
            m.Passes(2)
            Assert.Equal("Overflow", m.Form.LbLWeight.Text)
            Assert.False(m.Form.DLED_Weight.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Zero_TakesTheLoadAsZeroAndOffRestoresTheCalibrationZero()
        Using m As New Monitor()
            ' 121500 gives 15 steps, so the load reads 1.5 kg.
            m.Load(121500)
            m.Passes(2)
            Assert.Equal("1.5", m.Form.DLED_Weight.Text.Trim())
            ' Zero takes the present count as the new zero, so the same load reads 0.0 and GrZero
            ' shows that a manual zero is in force.
            m.Form.btnZero.PerformClick()
            m.Passes(2)
            Assert.Equal("0.0", m.Form.DLED_Weight.Text.Trim())
            Assert.True(m.Form.GrZero.Visible)
            ' Zero off goes back to the calibration zero, so the unchanged load reads 1.5 again.
            m.Form.btnZeroOff.PerformClick()
            m.Passes(2)
            Assert.Equal("1.5", m.Form.DLED_Weight.Text.Trim())
        End Using
    End Sub

    <Fact>
    Public Sub Zero_IsRefusedOutsideFiveTimesTheAutoZeroLimits()
        Using m As New Monitor()
            ' 123000 reads 3.0 kg; if the auto-zero limit is the 0.500 that
            ' Start_ReadsTheBoardsSetup reads, five times it is 2.5 kg, so 1.5 kg passes and 3.0
            ' kg is refused.
            m.Load(123000)
            m.Passes(2)
            m.Form.btnZero.PerformClick()
            m.Passes(2)
            ' A refused zero leaves the reading as it was and only raises the message box, which
            ' the Monitor answers and records.
            Assert.Equal("3.0", m.Form.DLED_Weight.Text.Trim())
            Assert.Contains(m.Messages, Function(s) s.StartsWith("Cannot do Zero because the current weight is out of Manual Zero Limits."))
        End Using
    End Sub

    <Fact>
    Public Sub Outputs_SwitchOnTheBoardAndASetPointOutputIsRefused()
        ' Output 2 follows its set-point, 7.5 kg.
        Using m As New Monitor("R112=1" & vbLf & "R102=7.5")
            Dim outputs As IMSSwitch.IMSSwitch() = CType(m.Field("swtOutput"), IMSSwitch.IMSSwitch())
            m.Passes(1)
            ' A click on output 1 switches it off on the board; after three passes the read-back
            ' shows it off with a red LED, and a second click turns it back on.
            outputs(1).PerformClick()
            m.Passes(3)
            Assert.False(outputs(1).Checked)
            Assert.Equal(Color.Red, outputs(1).ActiveLedColor)
            outputs(1).PerformClick()
            m.Passes(3)
            Assert.True(outputs(1).Checked)
            ' A click on a set-point output is refused at once: it stays checked and only the
            ' message is given.
            outputs(2).PerformClick()
            Assert.True(outputs(2).Checked)
            Assert.Contains(m.Messages, Function(s) s.StartsWith("Output2 can't be changed because it is defined as setpoint-mode."))
            ' The board switches it by the weight.
            m.Load(130000)
            m.Passes(3)
            Assert.False(outputs(2).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub AnalogOutput_IsSetAndReadBack()
        Using m As New Monitor()
            ' The I/O panel holds the analog output box; 1.25 lies within 0 to 2.5, is sent with
            ' OK, and comes back from the board with three decimals.
            m.Form.btnShow_I_O.PerformClick()
            m.Form.txtCurr_A_O_Out.Text = "1.25"
            m.Form.btnA_I_O_OK.PerformClick()
            m.Passes(3)
            Assert.Equal("1.250", m.Form.LbLCurr_A_O_I.Text.Trim())
            ' The value is checked as the text changes, before any OK, so typing 3 sets the range
            ' message at once.
            m.Form.txtCurr_A_O_Out.Text = "3"
            Assert.Equal("Data Out of Range: [0,2.5]", m.Form.LbLErrorMessage.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AnalogOutput_IsRefusedInAutoMode()
        Using m As New Monitor("R1059=1")
            ' The analog output's set-up is read when the monitor resumes.
            m.Press(Keys.Control Or Keys.I)
            ' Suspend, a 600 ms pause and Resume make the monitor read the set-up again, and
            ' R1059=1 comes back as the ticked auto-mode box.
            m.Form.btnSuspendResume.PerformClick()
            m.Pump(600)
            m.Form.btnSuspendResume.PerformClick()
            Assert.True(m.Form.chkActivateAutoMode.Checked)
            m.Form.btnShow_I_O.PerformClick()
            m.Form.txtCurr_A_O_Out.Text = "1.25"
            ' In auto mode the value sent with OK is refused with a message, and the read-back
            ' stays off 1.250.
            m.Form.btnA_I_O_OK.PerformClick()
            m.Passes(3)
            Assert.Contains(m.Messages, Function(s) s.StartsWith("Current Analog Output mode is Auto"))
            Assert.NotEqual("1.250", m.Form.LbLCurr_A_O_I.Text.Trim())
        End Using
    End Sub

    <Fact>
    Public Sub IOPanel_ShowsAndHidesAndScansOnlyTheInputs()
        Using m As New Monitor()
            m.Form.btnShow_I_O.PerformClick()
            Assert.True(m.Form.Gr_In_Out.Visible)
            Assert.StartsWith("Hide", m.Form.btnShow_I_O.Text)
            ' Scanning only the inputs leaves the weight as it was.
            m.Click(m.Form.ChkActivateOnlyInputs)
            ' 125000 would read 5.0 kg; after 1.5 s the '0' in place 4 lights input 4, but the
            ' weight still shows the 0.0 it had before.
            m.Load(125000)
            File.WriteAllText(Path.Combine(m.Folder, "COM3.in"), "1000")
            m.Pump(1500)
            Assert.Equal("0.0", m.Form.DLED_Weight.Text.Trim())
            Assert.Equal(100, CType(m.Field("Light_In_Arr"), Light())(4).Value)
            m.Form.btnShow_I_O.PerformClick()
            Assert.StartsWith("Show", m.Form.btnShow_I_O.Text)
            ' Filter 2 on and off.
            m.Click(m.Form.ChkFilter2)
            Assert.Equal("Filter2 is on", m.Form.ChkFilter2.Text)
            m.Click(m.Form.ChkFilter2)
            Assert.Equal("Filter2 is off", m.Form.ChkFilter2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EffectiveRate_IsSavedToTheBoard()
        Using m As New Monitor()
            ' 52734 / 500 = 105.47, which becomes the interval 105; 52734 / 105 = 502.2 is what
            ' the box reads back.
            m.Form.txtEffectiveRate.Text = "500"
            m.Form.CMenuSave2Board.PerformClick()
            m.Passes(2)
            ' 52734 / 500 gives the interval 105, which the board takes; read back it is 502 a second.
            Assert.Equal("502", m.Form.txtEffectiveRate.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SuspendResume_LetsAnotherProgramUseTheBoard()
        Using m As New Monitor()
            ' Ctrl+I brings up Suspend/Resume.
            m.Press(Keys.Control Or Keys.I)
            m.Form.btnSuspendResume.PerformClick()
            Assert.Equal("Resume", m.Form.btnSuspendResume.Text)
            ' The one-second pump gives the monitor time to let the port go before a second opener
            ' takes it.
            m.Pump(1000)
            ' A second COMport_DirectUSB asks V on the same port at 115200 and reads up to 20
            ' characters; the version answer shows the port was free.
            Dim other As New COMport_DirectUSB()
            other.Open(Monitor.Port, 115200, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            other.WriteCOM("V")
            other.ReadCOM(20)
            other.Close()
            Assert.StartsWith("LCIC-WIM/V3.128", other.InputStreamString)
            ' Resume takes the port back, and the new load reading 10.0 shows the main loop is
            ' talking to the board again.
            m.Form.btnSuspendResume.PerformClick()
            Assert.Equal("Suspend", m.Form.btnSuspendResume.Text)
            m.Load(130000)
            m.Passes(2)
            Assert.Equal("10.0", m.Form.DLED_Weight.Text.Trim())
        End Using
    End Sub

    <Fact>
    Public Sub CtrlD_CyclesTheDetails()
        Using m As New Monitor()
            ' Each Ctrl+D shows the next detail in turn (stability, serial number, loop time), and
            ' the fourth press hides them all; one pass between presses lets the display follow.
            m.Press(Keys.Control Or Keys.D)
            m.Passes(1)
            Assert.True(m.Form.LbLStability.Visible)
            m.Press(Keys.Control Or Keys.D)
            m.Passes(1)
            Assert.True(m.Form.LbLSerialNumberD.Visible)
            Assert.Equal("SN-000123", m.Form.LbLSerialNumberD.Text)
            m.Press(Keys.Control Or Keys.D)
            m.Passes(1)
            Assert.True(m.Form.GrLoopTime.Visible)
            m.Press(Keys.Control Or Keys.D)
            m.Passes(1)
            Assert.False(m.Form.LbLStability.Visible Or m.Form.LbLSerialNumberD.Visible Or m.Form.GrLoopTime.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_AsksFirstAndNoKeepsTheMonitor()
        Using m As New Monitor()
            ' Message boxes are answered with the button named in Answer, so No is clicked on the
            ' exit question.
            m.Answer = "No"
            m.Form.MenuExit.PerformClick()
            Assert.Contains("Are you sure you want to exit from LCIC-WIM-MONITOR?", m.Messages)
            Assert.False(m.Form.IsDisposed)
            ' One more pass shows the main loop still runs after the refused exit.
            m.Passes(1)
        End Using
    End Sub

End Class

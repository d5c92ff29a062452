Imports SYTAVAN
Imports Xunit

''' <summary>The wizard connects and loads the board's calibration into step 1.</summary>
Public Class StartTests

    ''' <summary>
    ''' Appended to the base board data, these set what step 1 shows: R1 gives "2 mV/V", R3 "10000.0
    ''' kg", R4 "5000.0 kg", R9 the counter "7" and R11 the time "14:30"; name, serial number and
    ''' date come from the base data.
    ''' </summary>
    Public Shared ReadOnly Calibrated As String() = {"R1=2", "R3=10000", "R4=5000", "R8=120524", "R9=7", "R11=1430",
        "R1024=5534325", "R1025=6515505", "R1026=0"}

    <Fact>
    Public Sub Start_ShowsTheBoardsCalibrationInStep1()
        Using w As New Wizard(Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            Assert.Equal("Step 1 of 5", f.GrSteps.Text)
            Assert.Equal("Truck1", f.LbLCalibrationNameD.Text)
            Assert.Equal("SN-000123", f.LbLSerialNumberD.Text)
            Assert.Equal("2 mV/V", f.LbLLoadCellmV_V_S1_D.Text)
            Assert.Equal("10000.0 kg", f.LbLLoadCellsCapacity_S1_D.Text)
            Assert.Equal("5000.0 kg", f.LbLMaximumLoad_S1_D.Text)
            Assert.Equal("0.1 kg", f.LbLResolution_S1_D_unit.Text)
            Assert.Equal(120000, CInt(f.LbLZeroA2D_LC.Text))
            Assert.Equal("100", f.LbLGainStep1Val.Text)
            Assert.Equal("December 5, 2024", f.LbLDate.Text)
            Assert.Equal("14:30", f.LbLTime.Text)
            Assert.Equal("7", f.LbLCounterD.Text)
            Assert.NotEqual("", f.lbLCalib_EfficiencyDold.Text)
            ' With these registers added the calibration is complete, so the start raises no
            ' missing-calibration message.
            Assert.DoesNotContain(w.Messages, Function(m) m.Contains("No calibration found"))
        End Using
    End Sub

    <Fact>
    Public Sub Start_ListsWhatTheBoardDoesNotHold()
        ' With no registers added the board lacks several items; they come together in a single
        ' message, which leaves out the display resolution.
        Using w As New Wizard()
            Dim message As String = Assert.Single(w.Messages, Function(m) m.Contains("No calibration found"))
            Assert.Contains("Load Cell Output", message)
            Assert.Contains("Calibration Date", message)
            Assert.Contains("Calibration Counter", message)
            Assert.DoesNotContain("Display Resolution", message)
        End Using
    End Sub

End Class

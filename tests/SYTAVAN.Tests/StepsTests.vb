Imports SYTAVAN
Imports Xunit

''' <summary>The live reading and the wizard's steps, against a
''' board calibrated with zero 120000, gain 0.01 and resolution 0.1 kg for 5000 kg.</summary>
Public Class StepsTests

    ''' <summary>
    ''' Clicks Next until the step number reaches n, noting the step before each click and waiting
    ''' up to 10 s for it to rise; a disabled or refused Next times out instead of looping forever.
    ''' </summary>
    Friend Shared Sub GoToStep(ByVal w As Wizard, ByVal n As Integer)
        Do While w.Form.CurStep < n
            Dim was As Integer = w.Form.CurStep
            w.Form.btnNext.PerformClick()
            w.WaitFor(Function() w.Form.CurStep > was, 10)
        Loop
    End Sub

    <Fact>
    Public Sub LiveReading_ShowsA2DWeightAtTheResolutionAndStability()
        Using w As New Wizard(StartTests.Calibrated)
            w.Load(250037)
            ' The weight is the counts above zero times gain times resolution, shown at the
            ' resolution: (250037 - 120000) * 0.01 * 0.1 = 130.037, shown as 130.0.
            w.WaitFor(Function() w.Form.DLED_Weight.Text.Trim() = "130.0")
            w.WaitFor(Function() w.Form.DLED_A2D.Text.Trim() = "250037")
            w.WaitFor(Function() w.Form.LbLStability.Text.Contains("100.0"))
        End Using
    End Sub

    <Fact>
    Public Sub Step2_RefusesBadParametersAndOffersResolutionsForTheMaximumLoad()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            GoToStep(w, 2)
            Assert.Equal("Step 2 of 5", f.GrSteps.Text)
            ' Text that isn't a number and a maximum load of 200000 both turn the box yellow and
            ' disable Next.
            f.txtMaximumLoad.Text = "abc"
            Assert.Equal(Color.Yellow, f.txtMaximumLoad.BackColor)
            Assert.False(f.btnNext.Enabled)
            f.txtMaximumLoad.Text = "200000"
            Assert.Equal(Color.Yellow, f.txtMaximumLoad.BackColor)
            Assert.False(f.btnNext.Enabled)
            ' A maximum load of 120000, over the 10000 kg capacity, shows the capacity hint
            ' instead of the next-step hint.
            f.txtMaximumLoad.Text = "120000"
            Assert.Equal(Messages.csMaxAppliedCapacity, f.LbLNext.Text)
            ' A capacity of 170000 is refused while 100000 is taken; with 20000 kg as the maximum
            ' load the step is complete, and the resolutions offered run from 0.5 to 20 kg.
            f.txtLoadCellsCapacity.Text = "170000"
            Assert.Equal(Color.Yellow, f.txtLoadCellsCapacity.BackColor)
            f.txtLoadCellsCapacity.Text = "100000"
            f.txtMaximumLoad.Text = "20000"
            Assert.Equal(GlobalConsts.cNext2, f.LbLNext.Text)
            Assert.True(f.btnNext.Enabled)
            Assert.Equal({"0.5", "1", "2", "5", "10", "20"}, f.CbxResolution.Items.Cast(Of Object)().Select(Function(x) x.ToString()).ToArray())
            ' The name drops the slash and the space as they are typed.
            f.txtCalib_Name.Text = "Tr/uck 2"
            Assert.Equal("Truck2", f.txtCalib_Name.Text)
        End Using
    End Sub

    ''' <summary>Steps 2 to 4 with the parameters kept, a new zero at 130000 and 1000 kg giving a
    ''' span of 100000 counts: gain 1000 / (0.1 * 100000) = 0.1.</summary>
    Private Shared Sub NewZeroAndSpan(ByVal w As Wizard)
        Dim f As frm_LCIC_WIM_CALIB = w.Form
        GoToStep(w, 3)
        w.Load(130000)
        ' Pumping for 500 ms lets the main loop, which runs every 200 ms, read the new load a few
        ' times before the zero or span is taken.
        w.Pump(500)
        f.btnZero.PerformClick()
        w.WaitFor(Function() f.LbLZeroZeroA2D.Text = "0130000")
        GoToStep(w, 4)
        f.txtSpecifyWeight.Text = "1000"
        w.Load(230000)
        w.Pump(500)
        f.btnReady.PerformClick()
        w.WaitFor(Function() f.Gain_Final = "0.1" AndAlso f.btnNext.Enabled)
    End Sub

    <Fact>
    Public Sub Step3_TakesTheAveragedA2DAsTheNewZero_AndSkipKeepsTheOldOne()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            GoToStep(w, 3)
            Assert.Equal("Step 3 of 5", f.GrSteps.Text)
            w.Load(130004)
            w.Pump(500)
            f.btnZero.PerformClick()
            w.WaitFor(Function() f.LbLZeroZeroA2D.Text = "0130004")
            Assert.Equal(130004, f.iZeroA2D_new)
            ' Skip discards the zero just taken: the final zero stays at the board's 120000,
            ' though iZeroA2D_new holds 130004.
            f.btnSkip.PerformClick()
            w.WaitFor(Function() f.CurStep = 4)
            Assert.Equal(120000, f.Zero_A2D_Final)
        End Using
    End Sub

    <Fact>
    Public Sub Step4_GainFromTheKnownWeight_AndAWeightAboveTheMaximumLoadIsRefused()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            NewZeroAndSpan(w)
            Assert.Equal("Step 4 of 5", f.GrSteps.Text)
            ' A known weight of 0 disables both Ready and Next; 60000 kg, above the 5000 kg
            ' maximum load, disables Ready.
            f.txtSpecifyWeight.Text = "0"
            Assert.False(f.btnReady.Enabled)
            Assert.False(f.btnNext.Enabled)
            f.txtSpecifyWeight.Text = "60000"
            Assert.False(f.btnReady.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Step5_SavesTheCalibrationToTheBoardAndReadsItBack()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            NewZeroAndSpan(w)
            GoToStep(w, 5)
            Assert.Equal("Step 5 of 5", f.GrSteps.Text)
            f.btnNext.PerformClick()
            ' Saving ends on the exit question, which the helper answers No, and then on the
            ' after-calibration hint; the counter goes from 7 to 8 and the name is kept.
            w.WaitFor(Function() w.Messages.Any(Function(m) m.Contains(Messages.sDoYouWantToExit)), 60)
            w.WaitFor(Function() f.LbLNext.Text = Messages.csAfterCalibration, 30)
            Assert.Contains(w.Messages, Function(m) m.Contains("the new calibration to the board"))
            Assert.Equal(130000, CInt(f.LbLZeroA2D_LC.Text))
            ' The gain label shows the reciprocal of the gain: 0.1 reads "10", as 0.01 reads "100"
            ' in step 1.
            Assert.Equal("10", f.LbLGainStep1Val.Text)
            Assert.Equal("Truck1", f.LbLCalibrationNameD.Text)
            Assert.Equal("8", f.LbLCounterD.Text)
        End Using
    End Sub

End Class

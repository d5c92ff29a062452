Imports System.IO
Imports SYTAVAN
Imports Xunit

''' <summary>Fast digital calibration, and what the staff do behind
''' the marker files (SIM record, serial number, hello, timing check) and the hidden keys.</summary>
Public Class StaffTests

    ''' <summary>A SIM record (R31..R37): 2 mV/V, 50000 kg at 0.1 kg, zero 120000, gain 0.1.</summary>
    Private Shared ReadOnly WithSim As String() = StartTests.Calibrated.Concat({"R31=2", "R34=50000", "R35=9", "R36=120000", "R37=0.1", "R22=11", "R21=2", "R26=0"}).ToArray()

    ''' <summary>
    ''' Builds the wizard without starting it, so the serial-number marker file is already in the
    ''' run folder when the program starts and looks for it; only then does Start run.
    ''' </summary>
    Private Shared Function Staff(ByVal registers As String()) As Wizard
        Dim w As New Wizard(registers, start:=False)
        File.WriteAllText(Path.Combine(w.Folder, "Serial_Number.txt"), "Dana from VELLENO" & vbCrLf)
        w.Start()
        Return w
    End Function

    ''' <summary>
    ''' Reaches step 5 with the board's old zero and gain: steps 3 and 4 are skipped, not performed,
    ''' and each skip is awaited before the next click.
    ''' </summary>
    Private Shared Sub ToStep5(ByVal w As Wizard)
        StepsTests.GoToStep(w, 3)
        w.Form.btnSkip.PerformClick()
        w.WaitFor(Function() w.Form.CurStep = 4)
        w.Form.btnSkip.PerformClick()
        w.WaitFor(Function() w.Form.CurStep = 5)
    End Sub

    <Fact>
    Public Sub FastDigitalCalibration_FromTheLoadCellsMVperVAndZeroBalance()
        ' With the SIM record present, step 2 offers the fast option; the real mV/V and zero
        ' balance entered here stand in for the zero and span steps, and Next from step 2 leads
        ' straight to saving, which ends on the exit question.
        Using w As New Wizard(WithSim)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            StepsTests.GoToStep(w, 2)
            Assert.True(f.ChkFast_digital_calibration.Visible AndAlso f.ChkFast_digital_calibration.Enabled)
            Wizard.Click(f.ChkFast_digital_calibration)
            Assert.True(f.ChkFast_digital_calibration.Checked)
            f.txtLoadCellmV_V_REAL.Text = "2.5"
            f.txtZeroBalance_REAL.Text = "1"
            w.WaitFor(Function() f.btnNext.Enabled)
            f.btnNext.PerformClick()
            w.WaitFor(Function() w.Messages.Any(Function(m) m.Contains(Messages.sDoYouWantToExit)), 60)
            ' zero 120000 + 1 % of the capacity's span, gain 0.1 * 2 / 2.5 = 0.08 (Do_CALIBEASY_Part1of2)
            w.WaitFor(Function() CInt(f.LbLZeroA2D_LC.Text) = 132500)
            Assert.Equal(0.08, CDbl(f.Gain_Final), 6)
            Assert.Equal(GlobalConsts.csLastFastDigitalCalibration, f.GrLastCalibration.Text)
            ' The real mV/V is also the SIM record's (R31), which the next start reads.
            w.Restart()
            StepsTests.GoToStep(w, 2)
            ' Step 2's SIM field reads back the 2.5 entered, not the record's original 2, so the
            ' save rewrote R31.
            Assert.Equal(2.5, CDbl(w.Form.txtLoadCellOutput_SIM.Text))
        End Using
    End Sub

    <Fact>
    Public Sub FastDigitalCalibration_IsRefusedWhenTheSimRecordLacksItsMaximumLoad_AndNotOfferedForAnUnreadableMVperV()
        ' Dropping R34 leaves the SIM record without its maximum load: the fast option still
        ' shows, but Next raises the error and stays on step 2, so saving and its exit question
        ' are never reached.
        Using w As New Wizard(WithSim.Where(Function(r) Not r.StartsWith("R34=")).ToArray())
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            StepsTests.GoToStep(w, 2)
            Wizard.Click(f.ChkFast_digital_calibration)
            f.txtLoadCellmV_V_REAL.Text = "2.5"
            f.txtZeroBalance_REAL.Text = "1"
            w.WaitFor(Function() f.btnNext.Enabled)
            f.btnNext.PerformClick()
            w.WaitFor(Function() w.Messages.Any(Function(m) m.Contains(Messages.mbxFastDigCalibErr0)))
            Assert.Equal(2, f.CurStep)
            Assert.DoesNotContain(w.Messages, Function(m) m.Contains(Messages.sDoYouWantToExit))
        End Using
        ' An R31 that doesn't parse as a number hides the fast option altogether instead of
        ' refusing it at Next.
        Using w As New Wizard(StartTests.Calibrated.Concat({"R31=nan"}).ToArray())
            StepsTests.GoToStep(w, 2)
            Assert.False(w.Form.ChkFast_digital_calibration.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SerialNumber_IsWrittenWithTheBoardsKey_AndReadAtTheNextStart()
        Using w As Wizard = Staff(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            ToStep5(w)
            ' Ctrl+S on step 5 reveals the serial-number group; the write disables the button, and
            ' the test waits for it to come back before restarting.
            Wizard.Key(f, Keys.Control Or Keys.S)
            Assert.True(f.Gr_SerialNumber.Visible)
            f.txtSerialNumber.Text = "SN-000777"
            f.btnSerialNumber.PerformClick()
            w.WaitFor(Function() f.btnSerialNumber.Enabled)
            w.Restart()
            Assert.Equal("SN-000777", w.Form.LbLSerialNumberD.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SimRecord_IsSavedWithTheCalibration_AndOffersFastCalibrationAtTheNextStart()
        Using w As Wizard = Staff(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            ToStep5(w)
            ' Without R31..R37 the fast option is hidden; after Ctrl+S the SIM check box is ticked
            ' and the save with 2 mV/V writes the record that makes the option visible after the
            ' restart.
            Assert.False(f.ChkFast_digital_calibration.Visible)
            Wizard.Key(f, Keys.Control Or Keys.S)
            Wizard.Click(f.ChkSIM_CALIB)
            Assert.True(f.ChkSIM_CALIB.Checked)
            f.txtLoadCellOutput_SIM.Text = "2"
            w.WaitFor(Function() f.btnNext.Enabled)
            f.btnNext.PerformClick()
            w.WaitFor(Function() w.Messages.Any(Function(m) m.Contains(Messages.sDoYouWantToExit)), 60)
            w.Restart()
            StepsTests.GoToStep(w, 2)
            Assert.True(w.Form.ChkFast_digital_calibration.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub HiddenKeys_HelloWithTheTechniciansMarker_AltShowsTheHotKeys_CtrlIExtraControls()
        Using w As Wizard = Staff(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            ' The technician marker goes in the folder above the run folder, and is written after
            ' start; Ctrl+Shift+A then shows the text below briefly and clears it again.
            File.WriteAllText(Path.Combine(w.Folder, "..", "Serial_Number.txt"), "Technician from Vendor" & vbCrLf)
            Wizard.Key(f, Keys.Control Or Keys.Shift Or Keys.A)
            Assert.Equal("APPL----", f.lblErrMessage.Text)
            w.WaitFor(Function() f.lblErrMessage.Text = "")
            Wizard.Key(f, Keys.Alt Or Keys.Menu)
            Assert.Equal("&" & GlobalConsts.btnCancel_Text, f.btnCancel.Text)
            Assert.False(f.btnSuspendResume.Visible)
            Wizard.Key(f, Keys.Control Or Keys.I)
            Assert.True(f.btnSuspendResume.Visible)
            Wizard.Key(f, Keys.Control Or Keys.I)
            Assert.False(f.btnSuspendResume.Visible)
        End Using
    End Sub

End Class

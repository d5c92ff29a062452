Imports System.IO
Imports SYTAVAN
Imports Xunit

''' <summary>The error paths the wizard checks: zero and span outside the A2D limits, a board that
''' does not answer.</summary>
Public Class ErrorPathTests

    <Fact>
    Public Sub Zero_OutsideTheA2DLimits_IsRefused()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            StepsTests.GoToStep(w, 3)
            w.Load(7200000)
            ' A reading of 7200000 must first bring up the prompt to decrease the load, with Zero
            ' disabled, before the click is tried.
            w.WaitFor(Function() f.LbLClickZero.Text = Messages.cTo_Activate_Zero_decrease AndAlso Not f.btnZero.Enabled)
            f.btnZero.PerformClick()
            w.Pump(1500)
            ' The click on the disabled button changes nothing: the new zero keeps the board's
            ' 120000 and Next stays off.
            Assert.Equal(120000, f.iZeroA2D_new)
            Assert.False(f.btnNext.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Span_ThatPutsTheMaximumLoadBeyondTheA2DRange_IsRefused()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            StepsTests.GoToStep(w, 3)
            f.btnSkip.PerformClick()
            w.WaitFor(Function() f.CurStep = 4)
            ' Zero is skipped, so the zero stays at 120000. A weight of 10 over a reading of
            ' 220000, which is 100000 counts higher, makes a span that puts the maximum load
            ' beyond the A2D range.
            f.txtSpecifyWeight.Text = "10"
            w.Load(220000)
            w.Pump(3000)
            f.btnReady.PerformClick()
            w.WaitFor(Function() w.Messages.Any(Function(m) m.Contains(Messages.cTitle_A2D_out_of_range)))
            Assert.False(f.btnNext.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SilentBoard_TheExchangeGivesUpAfterFiveTries()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            ' The main loop is stopped and given 500 ms to settle, so only the direct call below
            ' uses a port.
            f.TimerMainLoop.Enabled = False
            w.Pump(500)
            Using silent As New BoardStandIn(4, w.Folder, "--silent")
                f.m_LCICPort = 4
                Dim reply As String = "?"
                Assert.False(f.Get_Response_From_LCIC("R1" & vbCr, 25, reply))
                Assert.Contains("Get_Response_From_LCIC() If iAtt >=5", File.ReadAllText(Path.Combine(w.Folder, GlobalConsts.csErrorLogFile)))
                f.m_LCICPort = Wizard.Port
                GlobalConsts.m_CommPort.Close()
            End Using
        End Using
    End Sub

End Class

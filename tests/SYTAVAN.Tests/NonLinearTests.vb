Imports SYTAVAN
Imports Xunit

''' <summary>The non-linear scale adjustment table (board V3.128 supports it):
''' for each point the weight the board shows and the real weight; Ok gives the points' A2D and
''' the gains between them.</summary>
Public Class NonLinearTests

    <Fact>
    Public Sub Table_GainsFromThePoints_SavedToTheBoard_GraphAndUndo()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            Assert.True(f.btnNLAdjustment.Enabled)
            f.btnNLAdjustment.PerformClick()
            Dim nl As frmNonLinearScaleAdjustment = Application.OpenForms.OfType(Of frmNonLinearScaleAdjustment)().Single()
            Assert.True(nl.Visible)
            nl.txtTableSizeUser.Text = "2"
            Assert.True(nl.GrScaleSetpoints(2).Visible)
            Assert.False(nl.GrScaleSetpoints(3).Visible)
            Assert.True(nl.GrGraph.Visible)
            nl.txtWGTcard(1).Text = "500.0"
            nl.txtWGTreal(1).Text = "510.0"
            nl.txtWGTcard(2).Text = "1000.0"
            nl.txtWGTreal(2).Text = "1000.0"
            nl.btnOKbase.PerformClick()
            ' zero 120000, gain 0.01, resolution 0.1: 500 kg shown is 120000 + 500 / 0.001 counts
            Assert.Equal({"120000", "620000", "1120000"}, nl.LbLA2Dpoints.Take(3).Select(Function(l) l.Text).ToArray())
            Assert.Equal("0.0102000000", nl.LbLGainPoints(0).Text)
            Assert.Equal("0.0098000000", nl.LbLGainPoints(1).Text)

            Assert.True(nl.btnSavetoBoard.Enabled)
            nl.btnSavetoBoard.PerformClick()
            w.WaitFor(Function() f.NLC_TableSize = 3, 60)
            Assert.Equal({120000, 620000, 1120000}, f.iA2Dpoints.Take(3).ToArray())

            nl.txtWGTreal(2).Text = "900.0"
            nl.btnUndo.PerformClick()
            Assert.Equal("1000.0", nl.txtWGTreal(2).Text)
        End Using
    End Sub

End Class

Imports SYTAVAN
Imports Xunit

''' <summary>A board found on the RS-485 bus by the address scan (stand-in board
''' at address 5).</summary>
Public Class Rs485Tests

    <Fact>
    Public Sub AddressScan_FindsTheBoard_TheMenuOffersItsAddress_AndOnlyThatAddressAnswers()
        Using w As New Wizard(StartTests.Calibrated.Concat({"R301=5"}).ToArray())
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            Assert.Equal(5, GlobalConsts.iFirstRS485Address)
            ' The menu offers exactly one RS485 entry, and it is both checked and disabled.
            Dim item As MenuItem = Assert.Single(f.ContextMenuSelectAddress.MenuItems.Cast(Of MenuItem)(), Function(m) m.Text.StartsWith("RS485->"))
            Assert.Equal("RS485->5", item.Text)
            Assert.True(item.Checked)
            Assert.False(item.Enabled)
            Assert.Equal("Truck1", f.LbLCalibrationNameD.Text)
            ' The main loop is stopped and the port is reopened at the current baud rate.
            ' Activating address 7 then returns 0 and address 5 returns 1, since only 5 answers.
            f.TimerMainLoop.Enabled = False
            w.Pump(500)
            GlobalConsts.m_CommPort.Open(f.m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Assert.Equal(0, f.ActivateNewAddress_New(7))
            Assert.Equal(1, f.ActivateNewAddress_New(5))
        End Using
    End Sub

End Class

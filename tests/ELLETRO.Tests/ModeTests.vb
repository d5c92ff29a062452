Imports System.IO
Imports ELLETRO
Imports Xunit

''' <summary>
''' WIM mode, LWM_Config.txt, the hidden APPL hello and the RS-485 address menu against the board
''' stand-in.
''' </summary>
Public Class ModeTests

    <Fact>
    Public Sub WimMode_ReadsTheContainerWorksOutItsWeightAndShowsItsGraph()
        ' Besides the board data, the prepare step puts an empty ContainerCase.txt in the program
        ' folder before the start.
        Using m As New Monitor("R808=2048" & vbLf & "R1210=100", Sub(folder) File.WriteAllText(Path.Combine(folder, "ContainerCase.txt"), ""))
            ' Ctrl+F opens the WIM mode form, which is held in GlobalConsts.Frm_WimModeForm.
            m.Press(Keys.Control Or Keys.F)
            Dim wim As WimModeForm = GlobalConsts.Frm_WimModeForm
            Assert.True(m.PumpUntil(Function() wim.Visible, 10000))
            ' A container of 10 kg for a second and a half.
            m.Load(130000)
            ' The load reads 10.0 kg for 1.5 s, and then 120000 (0.0 kg) ends the container.
            m.Pump(1500)
            m.Load(120000)
            ' If the weight never reaches 10.0, the failure text gives the one-point time and the
            ' last weight.
            Assert.True(m.PumpUntil(Function() wim.LbLWgt.Text = "10.0", 20000), wim.LbLOnePointTimeMS.Text & " / " & wim.LbLWgt.Text)
            Assert.Equal("1", wim.LbLLastWheel.Text)
            ' TotalBuffer2.txt holds the container's samples as index and weight, and the first
            ' one is 1 and 10.
            Dim buffer As String() = File.ReadAllLines(Path.Combine(m.Folder, "TotalBuffer2.txt"))
            Assert.InRange(buffer.Length, 100, 200)
            Assert.Equal("1 10", buffer(0))
            ' Other timing: worked out again and kept in its file.
            wim.txtTimeUpSec.Text = "0.2"
            wim.btnRecalculate.PerformClick()
            Assert.Equal("10.0", wim.LbLWgt.Text)
            Assert.Contains("UpTime: 0.2", File.ReadAllLines(Path.Combine(m.Folder, "ContainerTimeParam.txt")))
            Assert.True(File.Exists(Path.Combine(m.Folder, "ContainerCommParam.txt")))
            wim.btnShowGraph.PerformClick()
            Assert.True(m.PumpUntil(Function() File.Exists(Path.Combine(m.Folder, "Hisgraph.log")), 10000))
            Assert.StartsWith("$TotalBuffer2.txt" & vbTab, File.ReadAllText(Path.Combine(m.Folder, "Hisgraph.log")))
        End Using
    End Sub

    <Fact>
    Public Sub LwmConfig_IsLoadedAtStartAndSavedWhenAThresholdChanges()
        ' The config's first line is its own name and the rest are name, value pairs, so the IN
        ' threshold sits at index 1.
        Dim config As String() = {"LWM_Config.txt", "IN Threshold, 1.5", "OUT Threshold, 0.5", "Auto Stop After, 7", "Differential Limit, 0", "Unit, kg", "IMS"}
        Using m As New Monitor("", Sub(folder) File.WriteAllLines(Path.Combine(folder, "LWM_Config.txt"), config))
            Assert.Equal("1.5", m.Form.txtMinWgtIN.Text)
            Assert.Equal("0.5", m.Form.txtMinWgtOUT.Text)
            Assert.Equal("7", m.Form.txtAutoStopTime.Text)
            m.Form.txtMinWgtIN.Text = "2.5"
            ' Leave raises the lost-focus event, which writes the file again with the new
            ' threshold.
            m.Leave(m.Form.txtMinWgtIN)
            Assert.Equal("IN Threshold, 2.5", File.ReadAllLines(Path.Combine(m.Folder, "LWM_Config.txt"))(1))
        End Using
    End Sub

    <Fact>
    Public Sub ApplHello_IsSentOnlyBehindTheMarkerFile()
        Using m As New Monitor()
            ' Without Serial_Number.txt in Root, the parent of the run folder, Ctrl+Shift+A sends
            ' nothing.
            m.Press(Keys.Control Or Keys.Shift Or Keys.A)
            Assert.NotEqual("APPL----", m.Form.LbLErrorMessage.Text)
            File.WriteAllLines(Path.Combine(m.Root, "Serial_Number.txt"), {"Dana from ExampleCo"})
            m.Press(Keys.Control Or Keys.Shift Or Keys.A)
            Assert.Equal("APPL----", m.Form.LbLErrorMessage.Text)
            ' Two passes let the board's reply arrive: the flag clears, the start time stays
            ' nonzero and the label empties.
            m.Passes(2)
            ' The board answered "/" CR: the request is done and its time kept.
            Assert.False(CBool(m.Field("Flag_Apllication_Send_to_board_Hello")))
            Assert.NotEqual(0, CInt(m.Field("iFlag_Apll_Sends2Board_HelloStart")))
            Assert.Equal("", m.Form.LbLErrorMessage.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Rs485_TheAddressMenuListsTheBoardAndFastModeIsRefused()
        ' A board at RS-485 address 5.
        Using m As New Monitor("R301=5")
            ' R301=5 is read at the start as the first RS-485 address.
            Assert.Equal(5, GlobalConsts.iFirstRS485Address)
            Assert.Equal("Current Reading (RS485 address = 5)", m.Form.GrCurrentReading.Text)
            Assert.Same(m.Form.ContextMenuSelectAddress, m.Form.GrCurrentReading.ContextMenu)
            ' With one address found, the menu holds one item, checked and disabled.
            Dim item As MenuItem = m.Form.ContextMenuSelectAddress.MenuItems.Cast(Of MenuItem)().Single()
            Assert.Equal("RS485->5", item.Text)
            Assert.True(item.Checked)
            Assert.False(item.Enabled)
            m.Load(130000)
            m.Passes(2)
            Assert.Equal("10.0", m.Form.DLED_Weight.Text.Trim())
            ' Readings still come over RS-485, but Start for fast mode is refused with a message.
            m.Form.btnStart.PerformClick()
            Assert.Contains(m.Messages, Function(s) s.StartsWith("Sorry, the fast mode is not available using RS485 communication."))
        End Using
    End Sub

End Class

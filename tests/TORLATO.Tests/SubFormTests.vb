Imports System.IO
Imports TORLATO
Imports Xunit

''' <summary>
''' The settings editor's sub-forms (set-points, analog output, output 4, sensors, the two tables,
''' the WIM simulator) as a user drives them, against the board stand-in.
''' </summary>
Public Class SubFormTests

    ''' <summary>
    ''' A FILL board ("LCIC-WIM/V1.250") with the registers its start reads that the defaults would
    ''' otherwise write.
    ''' </summary>
    Friend Const csFillBoard As String = "V=LCIC-WIM/V1.250" & vbLf & "R9=0" & vbLf & "R1080=3000" & vbLf & "R309=500" & vbLf & "R1116=3000"

    <Fact>
    Public Sub SetPoints_ReadsTheOutputs_SavesAChangedOne_AndShowsItsLed()
        ' The four extra registers start the outputs at 0; the assertions below show that R111 and
        ' R101 are output 1's mode and set-point.
        Using p As New TorlatoProgram(StartTests.WimBoard() & vbLf & "R111=0" & vbLf & "R101=0" & vbLf & "R116=0" & vbLf & "R121=0")
            p.WaitStarted()
            ' This gives the scale a load (the same value reads 3.5 in StartTests), which is above
            ' the 2.0 set-point typed below.
            File.WriteAllText(Path.Combine(p.Folder, "COM3.load"), "123456")
            p.Click(p.Form.MenuSetpoints)
            ' The form is ready once it is visible and the shared flag Flag_SP_form_ready is set.
            p.WaitFor("the set-points", Function() Flag_SP_form_ready AndAlso SetpointForm.Visible)
            ' Output 1's mode of 0 in R111 shows as manual.
            Assert.Equal(cManual, p.Ui(Function() OUTSTR(1).CbxOutputMode.Text))
            ' The mode is set through the combo box's text on the UI thread, while the set-point
            ' is typed as a user would.
            p.Ui(Sub() OUTSTR(1).CbxOutputMode.Text = cSetpoint)
            p.Type(OUTSTR(1).txtSetpoint, "2.0")
            p.Click(SetpointForm.btnSaveToBord)
            p.WaitFor("the save", Function() Not SaveToBoard_SetPoints_Flag AndAlso Flag_SP_form_ready, 120)
            ' Set-point mode is stored as 1 in R111 and the set-point 2.0 in R101.
            Assert.Equal(1.0, p.Register(111))
            Assert.Equal(2.0, p.Register(101))
            ' With the load above 2.0, output 1 switches on with a red LED, while output 2, still
            ' manual, stays off.
            p.WaitFor("output 1 on", Function() OUTSTR(1).ImsSwitchOutput.Checked AndAlso OUTSTR(1).ImsSwitchOutput.ActiveLedColor = Color.Red)
            Assert.False(p.Ui(Function() OUTSTR(2).ImsSwitchOutput.Checked))
        End Using
    End Sub

    <Fact>
    Public Sub AnalogOutput_ReadsItsParameters_SendsAValue_AndSavesAChange()
        Using p As New TorlatoProgram(StartTests.WimBoard())
            p.WaitStarted()
            p.Click(p.Form.MenuShowAnalogOutput)
            ' The form shows before its parameters arrive, so the maximum weight 1500.0 marks that
            ' they have been read.
            p.WaitFor("the analog output", Function() FrmA_O IsNot Nothing AndAlso FrmA_O.Visible AndAlso FrmA_O.txtMaxWgt.Text = "1500.0", 120)
            Assert.Equal("2.500", p.Ui(Function() FrmA_O.txtMaxVoltage.Text))
            p.Type(FrmA_O.txtAnalog_Output, "1")
            p.Click(FrmA_O.btnGetAnalogOutput)
            p.WaitFor("the value sent", Function() Not FrmA_O.AnalogOutput_Flag)
            ' The board's reply to "@" must match what the form reports it sent. The reply's first
            ' CR-separated field is parsed with CDbl and printed again so that both sides use the
            ' same format.
            Assert.Equal(p.Ui(Function() FrmA_O.SentString).Trim(), CDbl(p.Ask("@").Split(ControlChars.Cr)(0)).ToString())
            p.Type(FrmA_O.txtMaxWgt, "1200")
            ' A second field edited and put back leaves the first change to save.
            Dim min As String = p.Ui(Function() FrmA_O.txtMinWgt.Text)
            p.Type(FrmA_O.txtMinWgt, "1")
            p.Type(FrmA_O.txtMinWgt, min)
            ' Save stays enabled because the maximum weight still differs from the board.
            Assert.True(p.Ui(Function() FrmA_O.btnSaveToBoard_AO.Enabled))
            p.Click(FrmA_O.btnSaveToBoard_AO)
            p.WaitFor("the save", Function() Not Save_Board_A_O_Flag, 120)
            ' The maximum weight is stored in R1055.
            Assert.Equal(1200.0, p.Register(1055))
        End Using
    End Sub

    <Fact>
    Public Sub Output4_OnAFillBoard_UndoesAnEdit_AndSavesAChangeToTheBoard()
        ' csFillBoard reports a FILL card version, and R1080 gives the 3000 shown below.
        Using p As New TorlatoProgram(csFillBoard)
            p.WaitStarted()
            ' The output 4 form is created after the start, so the test waits for it before
            ' clicking its button.
            p.WaitFor("output 4", Function() p.Form.frm_Output4 IsNot Nothing)
            p.Click(p.Form.BtnOutput4)
            Dim o As OUTPUT4 = p.Ui(Function() p.Form.frm_Output4)
            Assert.True(p.Ui(Function() o.Visible))
            Assert.Equal("3000", p.Ui(Function() o.txtOutput4onAfterEndFiLL.Text))
            p.Type(o.txtOutput4onAfterEndFiLL, "2500")
            Assert.True(p.Ui(Function() o.btnUnReDo.Enabled))
            ' One button does both: the first click undoes back to 3000, and the second redoes
            ' 2500.
            p.Click(o.btnUnReDo)
            Assert.Equal("3000", p.Ui(Function() o.txtOutput4onAfterEndFiLL.Text))
            p.Click(o.btnUnReDo)
            Assert.Equal("2500", p.Ui(Function() o.txtOutput4onAfterEndFiLL.Text))
            ' The main form's save also writes output 4's changed value.
            p.Click(p.Form.btnSaveToBoard)
            Assert.Equal(2500.0, p.Register(1080))
            Assert.False(SaveToBoard_OUTPUT4_Flag)
        End Using
    End Sub

    <Fact>
    Public Sub Sensors_ReadsThePolarity_AndSavesTheOtherOne()
        ' R318=1 shows as normally closed and R319 as the sensitivity, as the wait below checks;
        ' R320 is the register the save changes.
        Using p As New TorlatoProgram(StartTests.WimBoard() & vbLf & "R318=1" & vbLf & "R319=300" & vbLf & "R320=0")
            p.WaitStarted()
            p.Click(p.Form.btnSensors)
            ' The sensors form is kept in the main form's non-public field Frm_Sensors, so it is
            ' read by reflection on the UI thread.
            Dim s As FrmSensors = p.Ui(Function() CType(p.Form.GetType().GetField("Frm_Sensors", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p.Form), FrmSensors))
            p.WaitFor("the sensors", Function() s.RBNormalyClose.Checked AndAlso s.txtSensorSensitivity.Text = "300")
            p.Click(s.RBNormalyOpen)
            ' Normally open gives polarity index 1, which the save stores in R320.
            Assert.Equal("1", p.Ui(Function() s.TxtSensorPolarityIndex.Text))
            p.Click(s.btnSaveToBoard)
            p.WaitFor("the save", Function() Not p.Form.Flag_Save_To_Board_Sensors_parameters, 120)
            Assert.Equal(1.0, p.Register(320))
        End Using
    End Sub

    <Fact>
    Public Sub CorrectionFactorTable_ReadsEditsAndSavesToItsFileAndTheBoard()
        ' A table of one row, speed 20 and factor 1.02; the board lacks rows 2 and 3 and holds the
        ' speeds 80, 100 ... 200 in rows 4 to 10.
        Dim table As String = String.Join(vbLf, Enumerable.Range(4, 7).Select(Function(k) "R" & (333 + 2 * k) & "=" & (20 * k) & vbLf & "R" & (334 + 2 * k) & "=1"))
        ' Row k keeps its speed in R(333+2k) and its factor in R(334+2k). Row 1 is R335=20 and
        ' R336=1.02, and the generated rows run from R341=80 (k=4) to R353=200 (k=10).
        ' WimBoard(334) drops its R334 so that R334=1 sets the size.
        Using p As New TorlatoProgram(StartTests.WimBoard(334) & vbLf & "R334=1" & vbLf & "R335=20" & vbLf & "R336=1.02" & vbLf & table)
            p.WaitStarted()
            p.Click(p.Form.btnWeightCorrFactor)
            p.WaitFor("the table", Function() frm_CorrFactorTable2 IsNot Nothing AndAlso frm_CorrFactorTable2.Visible)
            Dim t As frmCorrFactorTable = frm_CorrFactorTable2
            Assert.Equal("1.0200", p.Ui(Function() t.txt_ArrCorrFactor(1).Text))
            ' Growing the table writes the defaults of the rows the board lacks while the main loop
            ' runs; the loop must not cut into those writes.
            p.Type(t.txtTableSize, "3")
            ' Row 3, absent from the board, shows the default speed 20, and R339 (333+2*3) now
            ' holds that default on the board.
            Assert.Equal("20", p.Ui(Function() t.txt_ArrSpeed(3).Text))
            Assert.Equal(20.0, p.Register(339))
            ' Row 2 uses R337 and R338, and row 3 uses R339, so these edits go to R337, R339 and
            ' R338.
            p.Type(t.txt_ArrSpeed(2), "40")
            p.Type(t.txt_ArrSpeed(3), "60")
            p.Type(t.txt_ArrCorrFactor(2), "1.05")
            p.Click(t.btnSave)
            ' The save is done once its flag is clear and the main loop's timer runs again.
            p.WaitFor("the save", Function() Not p.Form.Flag_Save_Correction_Factor_table AndAlso p.Form.TimerMainLoop.Enabled, 120)
            Assert.Equal(1.05, p.Register(338), 4)
            Assert.Equal(60.0, p.Register(339))
            ' The file keeps a row as its speed and factor with two spaces between them, so row 2
            ' reads "40  1.05".
            Assert.Contains("40  1.05", File.ReadAllText(Path.Combine(p.Folder, "CorrectionFactorTable.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub SimDotsTable_ReadsEditsUndoesSavesAndShowsTheGraph()
        ' Rows 4 to 20 (times 300 to 1100) are on the board for the full table.
        Dim rows As String = String.Join(vbLf, Enumerable.Range(4, 17).Select(Function(k) "R" & (819 + k) & "=" & (50 * k + 100) & vbLf & "R" & (839 + k) & "=" & k))
        ' Row k keeps its time in R(819+k) and its weight in R(839+k). Row 2 is R821=100 and
        ' R841=50; the generated rows k=4 to 20 get times 50k+100 and weights k; row 3 (R822,
        ' R842) is absent. WimBoard(819) drops its R819 so that R819=2 sets the size.
        Using p As New TorlatoProgram(StartTests.WimBoard(819) & vbLf & "R819=2" & vbLf & "R820=0" & vbLf & "R821=100" & vbLf & "R840=0" & vbLf & "R841=50" & vbLf & rows)
            p.WaitStarted()
            ' The table keeps its data folder as the current folder, where Windows still finds
            ' COM3 as a device; here the port is a link in the program's folder, so one is put in
            ' the data folder too.
            Directory.CreateDirectory(Path.Combine(p.Folder, DefaultFolderSimDotsData))
            ' WaitForExit makes sure the link exists before the table is opened.
            Process.Start("ln", "-s " & Path.Combine(p.Folder, "COM3") & " " & Path.Combine(p.Folder, DefaultFolderSimDotsData, "COM3")).WaitForExit()
            p.Click(p.Form.btnSimDots)
            p.WaitFor("the table", Function() frm_SimDotsTable IsNot Nothing AndAlso frm_SimDotsTable.Visible)
            Dim t As frmSimDotsTable = frm_SimDotsTable
            Assert.Equal("100", p.Ui(Function() t.txt_ArrSD_TimeMS(2).Text))
            p.Type(t.txt_ArrSD_Wgt(2), "60")
            ' Undo restores the board's 50 for row 2, shown with one decimal.
            p.Click(t.btnUndo)
            Assert.Equal("50.0", p.Ui(Function() t.txt_ArrSD_Wgt(2).Text))
            p.Type(t.txt_ArrSD_Wgt(2), "60")
            ' A new row is read from the board (which writes its default where it has none), so a
            ' weight of 0 typed in it is saved too.
            p.Type(t.txtTableSize, "3")
            ' The form is disabled while it reads the new row, which then shows a time of 100.
            p.WaitFor("row 3", Function() t.Enabled AndAlso t.txt_ArrSD_TimeMS(3).Text = "100")
            p.Type(t.txt_ArrSD_TimeMS(3), "250")
            p.Type(t.txt_ArrSD_Wgt(3), "0")
            p.Click(t.btnSaveToBoard)
            p.WaitFor("the save", Function() Not p.Form.Flag_Save_SimDots_table AndAlso p.Form.TimerMainLoop.Enabled, 120)
            ' R841 is row 2's weight (839+2), R822 is row 3's time (819+3), and R842 is row 3's
            ' weight.
            Assert.Equal(60.0, p.Register(841))
            Assert.Equal(250.0, p.Register(822))
            Assert.Equal(0.0, p.Register(842))
            Assert.True(File.Exists(Path.Combine(p.Folder, DefaultFolderSimDotsData, "Vanto.txt")))
            ' Both names, one ending with a space, are copied from the program's build output into
            ' the program's folder.
            For Each name As String In {"Hisgraph.exe", "Hisgraph.exe "}
                File.Copy(Path.Combine(BoardStandIn.Root, "006_TORLATO", "src", "bin", "Debug", name), Path.Combine(p.Folder, name))
            Next
            p.Click(t.btnShowGraph)
            ' The log appearing marks that the graph was drawn, and its text must mention lines.
            p.WaitFor("the graph", Function() File.Exists(Path.Combine(p.Folder, "Hisgraph.log")))
            Assert.Contains("lines", File.ReadAllText(Path.Combine(p.Folder, "Hisgraph.log")))
            ' The full table's graph: its last sample ends the last row.
            File.Delete(Path.Combine(p.Folder, "Hisgraph.log"))
            ' Size 20 reads rows 4 to 20, and row 20's time of 1100 (50*20+100) marks the end of
            ' that read.
            p.Type(t.txtTableSize, "20")
            p.WaitFor("row 20", Function() t.Enabled AndAlso t.txt_ArrSD_TimeMS(20).Text = "1100")
            p.Click(t.btnShowGraph)
            ' The log was deleted before this step, so a new one comes from the second graph.
            p.WaitFor("the graph of 20 rows", Function() File.Exists(Path.Combine(p.Folder, "Hisgraph.log")))
        End Using
    End Sub

    <Fact>
    Public Sub WimSimulator_ReadsItsParameters_AndSavesAChange()
        Using p As New TorlatoProgram(StartTests.WimBoard() & vbLf & "R1127=12" & vbLf & "R1130=100")
            p.WaitStarted()
            p.Click(p.Form.ctmShowSimulatorForm)
            ' The wait ends only once both boxes hold the board's values (R1127=12 and R1130=100),
            ' not just when the form exists.
            p.WaitFor("the simulator", Function() p.Form.SimulatorForm IsNot Nothing AndAlso p.Form.SimulatorForm.txtSpeed_Sim_km_h.Text = "12.00" AndAlso p.Form.SimulatorForm.txtWeight0.Text = "100.00")
            Dim f As frmWimSimulator = p.Ui(Function() p.Form.SimulatorForm)
            p.Type(f.txtSpeed_Sim_km_h, "15")
            p.Click(f.btnSaveToBord)
            p.WaitFor("the save", Function() Not p.Form.Save_Simulator_Param_Flag AndAlso p.Form.TimerMainLoop.Enabled, 120)
            ' The edited speed goes back to R1127.
            Assert.Equal(15.0, p.Register(1127))
        End Using
    End Sub

End Class

Imports System.IO
Imports System.Reflection
Imports TORLATO
Imports Xunit

''' <summary>
''' The settings editor's start and its main form, as a user drives them, against the board
''' stand-in (a WIM board, "LCIC-WIM/V3.128").
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' A WIM board with every register the start reads set, so that it shows no default.
    ''' </summary>
    Friend Shared Function WimBoard(ByVal ParamArray unset As Integer()) As String
        ' Each entry has the form "R<number>=<value>"; WimBoard leaves out those whose number is
        ' passed in unset, so the program finds those registers missing on the board and falls
        ' back to its defaults.
        Dim lines As String() = {"R9=0", "R332=0.1", "R334=0", "R819=0", "R321=100", "R301=0", "R115=115200", "R305=5", "R304=5",
            "R1047=1", "R1050=4", "R1041=5", "R1040=5", "R1074=0", "R1042=10", "R1044=0.85", "R1045=45", "R316=1",
            "R1201=10", "R1208=25", "R1209=25", "R1210=1", "R1211=30", "R317=0", "R333=0", "R330=0", "R329=170", "R312=0"}
        ' The register number is the text between "R" and "=". For "R1041=5", IndexOf("=") is 5,
        ' so Substring(1, 4) gives "1041" and CInt gives 1041. With no argument, unset is empty
        ' and every line is kept.
        Return String.Join(vbLf, lines.Where(Function(l) Not unset.Contains(CInt(l.Substring(1, l.IndexOf("=") - 1)))))
    End Function

    ''' <summary>
    ''' The board password "pass77" as the board keeps it: "pas" and "s77" in R2006 and R2007, 0 in
    ''' R2008.
    ''' </summary>
    Friend Const csLockedBoard As String = "R2006=7364979" & vbLf & "R2007=7550775" & vbLf & "R2008=0"

    ''' <summary>
    ''' Keys go to the main form itself, whose handlers get them from TorlatoProgram.Press as a
    ''' KeyDown followed by a KeyUp.
    ''' </summary>
    Private Shared Sub Press(ByVal p As TorlatoProgram, ByVal key As Keys)
        p.Press(p.Form, key)
    End Sub

    <Fact>
    Public Sub Start_IdentifiesTheBoardItsGroupAndItsLockState()
        Using p As New TorlatoProgram(WimBoard())
            p.WaitStarted()
            Assert.Equal("LCIC-WIM-SETTINGS V2.44, Card-Version LCIC-WIM/V3.128", p.Ui(Function() p.Form.Text))
            ' The label shows TorlatoProgram.Port, which is 3, the port the harness confirms in
            ' the port chooser.
            Assert.Equal("SCI port COM3", p.Ui(Function() p.Form.LbLShortPortName.Text))
            Assert.True(p.Ui(Function() p.Form.GrWim_Parameters.Visible))
            Assert.True(p.Ui(Function() p.Form.GrNewWimParam.Visible))
            ' The lock status is a shared ParamLockPW field that TorlatoProgram.Run resets to 0
            ' before each run, so this is the value this start set for a board without
            ' csLockedBoard.
            Assert.Equal(CInt(iPARAM_LOCK_Status_Enum.Open), ParamLockPW.iPARAM_LOCK_Status)
            Assert.True(p.Ui(Function() p.Form.txtFilter1.Enabled))
            Assert.Equal(0, p.MessageCount())
        End Using
    End Sub

    <Fact>
    Public Sub Start_ReadsTheBoxes_AndAnUnsetRegisterShowsItsDefaultInYellowAndIsWrittenBack()
        ' R1041 is dropped so that it gets defaulted. R1044=1.25 comes after WimBoard's
        ' R1044=0.85, and the box shows 1.250, so the later line of the data wins. R23 is added to
        ' fill the filter box.
        Using p As New TorlatoProgram(WimBoard(1041) & vbLf & "R1044=1.25" & vbLf & "R23=64")
            p.WaitStarted()
            Assert.Equal("1.250", p.Ui(Function() p.Form.txtScaleWidth.Text))
            Assert.Equal("64", p.Ui(Function() p.Form.txtFilter1.Text))
            ' White marks a value read from the board; yellow marks one the program had to
            ' default.
            Assert.Equal(Color.White, p.Ui(Function() p.Form.txtScaleWidth.BackColor))
            Assert.Equal("5", p.Ui(Function() p.Form.txtWim_Timeout.Text))
            Assert.Equal(Color.Yellow, p.Ui(Function() p.Form.txtWim_Timeout.BackColor))
            ' Register waits for the main loop to be idle and then asks the board itself, so 5.0
            ' shows that the default was written to R1041 and not only displayed.
            Assert.Equal(5.0, p.Register(1041))
        End Using
    End Sub

    <Fact>
    Public Sub Edit_ColoursAndRefusesAValueOutOfRange_AndEnablesSaveOnlyOnAChange()
        Using p As New TorlatoProgram(WimBoard())
            p.WaitStarted()
            Assert.False(p.Ui(Function() p.Form.btnSaveToBoard.Enabled))
            ' 300 is above the box's range, which the message below gives as [2, 256 ].
            p.Type(p.Form.txtFilter1, "300")
            Assert.Equal(Color.Red, p.Ui(Function() p.Form.txtFilter1.ForeColor))
            Assert.Equal(Color.Yellow, p.Ui(Function() p.Form.txtFilter1.BackColor))
            Assert.StartsWith(CommonMessages.csValue_out_of_range & " [2, 256 ]", p.Ui(Function() p.Form.lblErrMessage.Text))
            ' An out-of-range value does not enable save, even though it differs from the board.
            Assert.False(p.Ui(Function() p.Form.btnSaveToBoard.Enabled))
            p.Type(p.Form.txtFilter1, "64")
            ' A valid value that differs from the board's is marked light grey and enables save.
            Assert.Equal(Color.LightGray, p.Ui(Function() p.Form.txtFilter1.BackColor))
            Assert.True(p.Ui(Function() p.Form.btnSaveToBoard.Enabled))
            ' 50 is the value the box held after the start, so going back to it leaves no change
            ' and disables save again.
            p.Type(p.Form.txtFilter1, "50")
            Assert.False(p.Ui(Function() p.Form.btnSaveToBoard.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub Save_WritesTheChangedParametersAndReadsThemBack()
        Using p As New TorlatoProgram(WimBoard())
            p.WaitStarted()
            p.Type(p.Form.txtFilter1, "64")
            p.Type(p.Form.txtMaxSpeed, "60")
            p.Click(p.Form.btnSaveToBoard)
            ' The filter box is stored in R23, the register that filled it in the defaults test,
            ' and the maximum speed in R1045.
            Assert.Equal(64.0, p.Register(23))
            Assert.Equal(60.0, p.Register(1045))
            Assert.Equal(50.0, p.Register(24))
            Assert.Equal("64", p.Ui(Function() p.Form.txtFilter1.Text))
            ' The boxes are refilled from the board after the write, and the speed comes back with
            ' one decimal.
            Assert.Equal("60.0", p.Ui(Function() p.Form.txtMaxSpeed.Text))
            Assert.False(p.Ui(Function() p.Form.btnSaveToBoard.Enabled))
            ' A free board is not asked for the right to write ("{"), which a password opens.
            Assert.True(ParamLockPW.FLag_TMP_Save_Board2)
        End Using
    End Sub

    <Fact>
    Public Sub Password_AtTheStartUnlocksTheLockedBoardAndCountsDown()
        Using p As New TorlatoProgram(WimBoard() & vbLf & csLockedBoard)
            ' Password is set before WaitStarted so that the harness's dialog timer types it into
            ' the password form the start opens.
            p.Password = "pass77"
            p.WaitStarted()
            Assert.Contains(p.Messages, Function(m) m.StartsWith("Password: The board is locked."))
            Assert.True(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
            Assert.Equal(CInt(iPARAM_LOCK_Status_Enum.OpenForParameters), ParamLockPW.iPARAM_LOCK_Status)
            Assert.True(p.Ui(Function() p.Form.txtFilter1.Enabled))
            ' In Like, # matches one digit, so the three patterns accept a count of one to three
            ' digits. For example, "Authorization is expiring in 42 seconds ..." matches the
            ' second pattern, and the space and * accept any text after "seconds".
            p.WaitFor("the countdown", Function() p.Form.LbLTimeoutMessage.Text Like "Authorization is expiring in # seconds *" OrElse
                                                   p.Form.LbLTimeoutMessage.Text Like "Authorization is expiring in ## seconds *" OrElse
                                                   p.Form.LbLTimeoutMessage.Text Like "Authorization is expiring in ### seconds *")
        End Using
    End Sub

    <Fact>
    Public Sub Password_AWrongOneLeavesTheBoardLocked_AndCtrlPAsksAgain()
        Using p As New TorlatoProgram(WimBoard() & vbLf & csLockedBoard)
            ' The harness types this password and clicks OK. Because the label then is not
            ' "Password is correct", it closes the form.
            p.Password = "wrong7"
            p.WaitStarted()
            Assert.False(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
            Assert.False(p.Ui(Function() p.Form.txtFilter1.Enabled))
            ' Password is changed before Ctrl+P because the harness answers each form instance
            ' only once (m_Answered). Only the new form that Ctrl+P opens gets this right
            ' password.
            p.Password = "pass77"
            Press(p, Keys.Control Or Keys.P)
            p.WaitFor("the unlock by Ctrl+P", Function() ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW AndAlso p.Form.txtFilter1.Enabled)
            ' There is one "Password:" entry per answered form: the wrong password at the start
            ' and the right one after Ctrl+P.
            Assert.Equal(2, p.Messages.Where(Function(m) m.StartsWith("Password:")).Count())
        End Using
    End Sub

    <Fact>
    Public Sub BaudRateMenu_WritesTheRateToTheBoardAndResetsIt()
        Using p As New TorlatoProgram(WimBoard())
            p.Answer = Function(text) DialogResult.Yes
            p.WaitStarted()
            Dim sw As Stopwatch = Stopwatch.StartNew()
            p.Click(p.Form.MenuBR57600)
            ' Ask opens its own port at GlobalConsts.iBaudRateCur, so the board can be read only
            ' after the program has switched to 57600 and the progress bar is gone.
            p.WaitFor("the new baud rate", Function() iBaudRateCur = 57600 AndAlso Not p.Form.ProgressBar1.Visible)
            Assert.Equal(57600.0, p.Register(115))
            ' The board's clock ("x": ms since its reset) restarted after the click.
            Assert.InRange(CLng(p.Ask("x").Split("="c, ControlChars.Cr)(1)), 0, sw.ElapsedMilliseconds)
            Assert.Equal(1, p.MessageCount())
        End Using
    End Sub

    <Fact>
    Public Sub SamplingRateMenu_WritesItsCodeToTheBoardAndResetsIt()
        Using p As New TorlatoProgram(WimBoard())
            p.Answer = Function(text) DialogResult.Yes
            p.WaitStarted()
            Dim sw As Stopwatch = Stopwatch.StartNew()
            p.Click(p.Form.MenuSR5000)
            p.WaitFor("the new rate", Function() p.Form.MenuSR5000.Checked AndAlso Not p.Form.MenuSR5000.Enabled)
            ' What lands in R20 is the menu's code, 10, not the rate 5000 itself.
            Assert.Equal(10.0, p.Register(20))
            ' A reply such as "x=1234" followed by CR splits on "=" and CR into "x", "1234" and so
            ' on. Element 1 is the board's clock in ms, which must not exceed the time since the
            ' click.
            Assert.InRange(CLng(p.Ask("x").Split("="c, ControlChars.Cr)(1)), 0, sw.ElapsedMilliseconds)
        End Using
    End Sub

    <Fact>
    Public Sub CtrlD_RestoresTheDefaultParametersOnTheBoard()
        ' The two extra lines replace WimBoard's 45 and 0.85, so the restore has values to change.
        Using p As New TorlatoProgram(WimBoard() & vbLf & "R1045=60" & vbLf & "R1044=1.25")
            p.Answer = Function(text) DialogResult.Yes
            p.WaitStarted()
            Press(p, Keys.Control Or Keys.D)
            ' The form is disabled while the defaults are written; this wait is longer than the
            ' 120 used elsewhere.
            p.WaitFor("the defaults", Function() p.Form.txtMaxSpeed.Text = "45.0" AndAlso p.Form.Enabled, 180)
            Assert.Equal(45.0, p.Register(1045))
            Assert.Equal(0.85, p.Register(1044), 3)
            ' R23 is restored to 256, the top of the range the filter box allows.
            Assert.Equal(256.0, p.Register(23))
        End Using
    End Sub

    <Fact>
    Public Sub Suspend_LeavesTheBoardToAnotherProgram_AndResumeTakesItBack()
        Using p As New TorlatoProgram(WimBoard())
            p.WaitStarted()
            ' Writing this file, which is named after the port and sits in the program's folder,
            ' changes the load the board reports, as the weights waited for below show.
            Dim load As String = Path.Combine(p.Folder, "COM3.load")
            File.WriteAllText(load, "121000")
            p.WaitFor("the weight 1.0", Function() p.Form.DLED_WGT.Text.Trim() = "1.0")
            Press(p, Keys.Control Or Keys.I)
            Assert.True(p.Ui(Function() p.Form.btnSuspendResume.Visible))
            p.Click(p.Form.btnSuspendResume)
            Assert.Equal(CommonMessages.csResume, p.Ui(Function() p.Form.btnSuspendResume.Text))
            p.WaitFor("the boxes locked", Function() Not p.Form.txtFilter1.Enabled)
            File.WriteAllText(load, "122000")
            ' The load has changed and time has passed, yet the weight stays 1.0: a suspended
            ' program reads nothing from the board.
            Threading.Thread.Sleep(1500)
            Assert.Equal("1.0", p.Ui(Function() p.Form.DLED_WGT.Text.Trim()))
            p.Click(p.Form.btnSuspendResume)
            ' Resuming reads the board again, so the new load appears and the boxes unlock.
            p.WaitFor("the weight 2.0", Function() p.Form.DLED_WGT.Text.Trim() = "2.0" AndAlso p.Form.txtFilter1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LiveWeight_ShowsTheLoadItsStabilityAndTheOverflow()
        Using p As New TorlatoProgram(WimBoard())
            p.WaitStarted()
            Dim load As String = Path.Combine(p.Folder, "COM3.load")
            File.WriteAllText(load, "123456")
            p.WaitFor("the weight 3.5", Function() p.Form.DLED_WGT.Text.Trim() = "3.5")
            p.WaitFor("a steady load", Function() p.Form.LbLStability.Text = "Stability 100 %")
            File.WriteAllText(load, "8388500")
            ' The larger load shows the overflow label instead of a weight.
            p.WaitFor("the overflow", Function() p.Form.LbLWeight.Text = CommonMessages.csOverflow AndAlso p.Form.LbLWeight.Visible)
            File.WriteAllText(load, "120000")
            p.WaitFor("the weight 0.0", Function() Not p.Form.LbLWeight.Visible AndAlso p.Form.DLED_WGT.Text.Trim() = "0.0")
        End Using
    End Sub

    <Fact>
    Public Sub ZeroGroup_MoreAndCtrlRShowTheLimitationType_AndFloatingIsSavedToTheBoard()
        Using p As New TorlatoProgram(WimBoard())
            p.WaitStarted()
            Assert.True(p.Ui(Function() p.Form.RB_Fixed.Checked))
            p.Click(p.Form.btnMore)
            Assert.True(p.Ui(Function() p.Form.GrManualZero.Visible))
            ' Ctrl+R flips the limits box's visibility whatever it was before, so the earlier
            ' state is kept for the comparison.
            Dim hidden As Boolean = p.Ui(Function() p.Form.txtAllowChangeAZ_Limits.Visible)
            Press(p, Keys.Control Or Keys.R)
            Assert.Equal(Not hidden, p.Ui(Function() p.Form.txtAllowChangeAZ_Limits.Visible))
            ' The radio button is set directly on the UI thread. Choosing floating puts 85 in the
            ' limits box and counts as a change to save.
            p.Ui(Sub() p.Form.RB_Floating.Checked = True)
            Assert.Equal("85", p.Ui(Function() p.Form.txtAllowChangeAZ_Limits.Text))
            Assert.True(p.Ui(Function() p.Form.btnSaveToBoard.Enabled))
            p.Click(p.Form.btnSaveToBoard)
            Assert.Equal(85.0, p.Register(329))
            ' Turning auto zero off disables both the limitation choice and the zero maximum.
            p.Click(p.Form.chkAutoZeroAct)
            Assert.False(p.Ui(Function() p.Form.chkAutoZeroAct.Checked))
            Assert.False(p.Ui(Function() p.Form.RB_Fixed.Enabled))
            Assert.False(p.Ui(Function() p.Form.txtZeroMax.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub Keys_EnterGoesToSave_EscAsksBeforeExit_AndCtrlMLocksTheFormForTheMemoryTest()
        Using p As New TorlatoProgram(WimBoard())
            p.WaitStarted()
            p.Type(p.Form.txtFilter1, "64")
            ' Enter moves the focus to the save button instead of saving.
            Press(p, Keys.Enter)
            Assert.True(p.Ui(Function() p.Form.btnSaveToBoard.Focused))
            Press(p, Keys.Escape)
            ' With an unsaved change, Esc asks before exiting, and the form is still shown
            ' afterwards.
            Assert.Contains(p.Messages, Function(m) m.Contains(Messages.sAreUsure2ExitXXchangedData1))
            Assert.True(p.Ui(Function() p.Form.Visible))
            ' Ctrl+M turns the form red and disables it while the memory test runs.
            Press(p, Keys.Control Or Keys.M)
            Assert.Equal(Color.Red, p.Ui(Function() p.Form.BackColor))
            Assert.False(p.Ui(Function() p.Form.Enabled))
        End Using
    End Sub

End Class

Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports LCIC_WIM_PARAM
Imports Xunit

''' <summary>
''' FrmLCIC_WIM_PARAM_LOCK as a user drives it, against the board stand-in. The suite's
''' calibration and settings programs must be installed (005_LCICWIMPARAM/install.sh), as the
''' program's start checks.
''' </summary>
Public Class LockFormTests

    ''' <summary>
    ''' The board password "pass77" as the board keeps it: "pas" and "s77" in R2006 and R2007, 0 in
    ''' R2008.
    ''' </summary>
    Private Const csLockedBoard As String = "R2006=7364979" & vbLf & "R2007=7550775" & vbLf & "R2008=0"

    ''' <summary>
    ''' Reads the password back from the board. Each of R2006 to R2009 holds up to three characters,
    ''' high byte first, so "abc123" sits as "abc" in R2006 and "123" in R2007. A zero register ends
    ''' the text, which is why R2008 = 0 ends "pass77", and zero bytes inside a register are
    ''' skipped.
    ''' </summary>
    Private Shared Function Password_On_Board(ByVal p As ProgramRun) As String
        Dim s As String = ""
        For n As Integer = 2006 To 2009
            Dim w As Integer = CInt(p.Register(n))
            If w = 0 Then Exit For
            For Each b As Integer In {(w >> 16) And 255, (w >> 8) And 255, w And 255}
                If b <> 0 Then s &= ChrW(b)
            Next
        Next
        Return s
    End Function

    ''' <summary>
    ''' The confirm field is typed only after the new password, because it stays disabled until the
    ''' new password is valid.
    ''' </summary>
    Private Shared Sub Enter_New_Password(ByVal p As ProgramRun, ByVal password As String, ByVal confirm As String)
        p.Type(p.Form.txtNewPassWord, password)
        p.Type(p.Form.txtConfirmPassword, confirm)
    End Sub

    <Fact>
    Public Sub Start_FindsTheBoardReadsItsIdentityAndShowsItUnlocked()
        Using p As New ProgramRun()
            p.WaitStarted()
            ' The caption is compared without its trailing spaces.
            Assert.Equal("LCIC-WIM-PARAM-LOCK V1.03, Card-Version LCIC-WIM/V3.128", p.Ui(Function() p.Form.Text.TrimEnd()))
            Assert.Equal("SCI port COM3", p.Ui(Function() p.Form.LbLShortPortName.Text))
            Assert.Equal("kg", p.Ui(Function() p.Form.LbLUnit.Text))
            Assert.Equal("0.1", p.Ui(Function() p.Form.LbLResolution.Text))
            ' The serial number is read straight from the shared field, not through the form.
            Assert.Equal("SN-000123", ParamLockPW.txtSerialNumber__Text)
            Assert.Equal("The board is unlocked", p.Ui(Function() p.Form.LbLParamLockStatus.Text))
            Assert.Equal("Lock", p.Ui(Function() p.Form.btnLock.Text))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Start_WarnsWhenTheSerialNumberIsNotSet()
        Using p As New ProgramRun("R1066=-1.797693e+308" & vbLf & "R1067=-1.797693e+308" & vbLf & "R1068=-1.797693e+308" & vbLf & "R1069=-1.797693e+308")
            p.WaitStarted()
            ' The same four unset registers as in the parameter form's test; exactly one message
            ' is expected.
            Assert.Contains("Card Serial Number is not set.", p.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub LiveWeight_ShowsTheLoadItsStabilityAndOverflow()
        Using p As New ProgramRun()
            p.WaitStarted()
            Dim load As String = Path.Combine(p.Folder, "COM3.load")
            File.WriteAllText(load, "130000")
            p.WaitFor("the weight 10.0", Function() p.Form.DigitalLED1.Text.Trim() = "10.0")
            ' A load that moves between readings gives a stability below 100 %.
            Dim moving As New Thread(Sub()
                                         ' 61 writes, 40 ms apart, keep the load moving for about
                                         ' 2.5 s. The thread is joined before the overflow value
                                         ' so no late write can replace it.
                                         For i As Integer = 0 To 60
                                             File.WriteAllText(load, CStr(130000 + 300 * (i Mod 2)))
                                             Thread.Sleep(40)
                                         Next
                                     End Sub)
            moving.Start()
            p.WaitFor("a stability", Function() p.Form.LbLStability.Text.StartsWith("Stability 99.9"))
            moving.Join()
            File.WriteAllText(load, "8388408")
            p.WaitFor("the overflow", Function() p.Form.LbLWeight.Text = "Overflow")
            ' A negative raw load of the same size shows as Underflow.
            File.WriteAllText(load, "-8388408")
            p.WaitFor("the underflow", Function() p.Form.LbLWeight.Text = "Underflow")
            File.WriteAllText(load, "120000")
            p.WaitFor("the weight 0.0", Function() p.Form.LbLWeight.Text = "" AndAlso p.Form.DigitalLED1.Text.Trim() = "0.0")
        End Using
    End Sub

    <Fact>
    Public Sub Lock_WritesTheNewPasswordToTheBoardAndResetsIt()
        Using p As New ProgramRun()
            p.WaitStarted()
            p.Ui(Sub() p.Form.btnLock.PerformClick())
            Assert.True(p.Ui(Function() p.Form.GrNewPassword.Visible))
            Enter_New_Password(p, "abc123", "abc123")
            ' Started just before OK, so its elapsed time bounds how long ago the board could have
            ' been reset.
            Dim sw As Stopwatch = Stopwatch.StartNew()
            p.Ui(Sub() p.Form.btnOK.PerformClick())
            p.WaitFor("the lock", Function() p.Form.LbLParamLockStatus.Text = "The board is locked" AndAlso p.Form.btnLock.Text = "Unlock" AndAlso Not p.Form.ProgressBar1.Visible)
            Assert.Equal("abc123", Password_On_Board(p))
            ' The board's clock ("x": ms since its reset) restarted after OK.
            Assert.InRange(CLng(p.Ask("x").Split("="c, ControlChars.Cr)(1)), 0, sw.ElapsedMilliseconds)
        End Using
    End Sub

    <Fact>
    Public Sub NewPassword_MustHave3To10CharactersAndBeConfirmed()
        Using p As New ProgramRun()
            p.WaitStarted()
            p.Ui(Sub() p.Form.btnLock.PerformClick())
            ' "ab" has 2 characters and "abcdefghijk" has 11, both outside [3, 10]. Each time the
            ' confirm field stays disabled.
            p.Type(p.Form.txtNewPassWord, "ab")
            Assert.Equal("Length of the Password out of Range [3, 10]", p.Ui(Function() p.Form.lblErrMessage.Text))
            Assert.False(p.Ui(Function() p.Form.txtConfirmPassword.Enabled))
            p.Type(p.Form.txtNewPassWord, "abcdefghijk")
            Assert.Equal("Length of the Password out of Range [3, 10]", p.Ui(Function() p.Form.lblErrMessage.Text))
            Assert.False(p.Ui(Function() p.Form.txtConfirmPassword.Enabled))
            ' The last character differs, so OK stays disabled until the confirm is typed again to
            ' match.
            Enter_New_Password(p, "abc123", "abc124")
            Assert.Equal("Passwords are not the same.", p.Ui(Function() p.Form.lblErrMessage.Text))
            Assert.False(p.Ui(Function() p.Form.btnOK.Enabled))
            p.Type(p.Form.txtConfirmPassword, "abc123")
            Assert.True(p.Ui(Function() p.Form.btnOK.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub Unlock_WithTheBoardsPasswordWritesUnlocked()
        Using p As New ProgramRun(csLockedBoard)
            p.WaitStarted()
            Assert.Equal("The board is locked", p.Ui(Function() p.Form.LbLParamLockStatus.Text))
            p.Ui(Sub() p.Form.btnLock.PerformClick())
            Assert.True(p.Ui(Function() p.Form.GrCurrentPassword.Visible))
            p.Type(p.Form.txtCurrentPassword, "pass77")
            ' Enter in the current password box does what OK does.
            p.Press(p.Form.txtCurrentPassword, Keys.Enter)
            p.WaitFor("the unlock", Function() p.Form.LbLParamLockStatus.Text = "The board is unlocked" AndAlso Not p.Form.ProgressBar1.Visible)
            ' An unlocked board holds this text in the password registers in place of a user
            ' password.
            Assert.Equal("PATUAH", Password_On_Board(p))
        End Using
    End Sub

    <Fact>
    Public Sub Unlock_WithAWrongPasswordIsRefused()
        Using p As New ProgramRun(csLockedBoard)
            p.WaitStarted()
            p.Ui(Sub() p.Form.btnLock.PerformClick())
            p.Type(p.Form.txtCurrentPassword, "pass78")
            p.Ui(Sub() p.Form.btnOK.PerformClick())
            ' The message box comes after the board exchange, so the count is polled rather than
            ' read at once.
            p.WaitFor("the message", Function() p.MessageCount() = 1)
            Assert.Equal("Attention!!!: Invalid Password", p.Messages(0))
            Assert.Equal("The board is locked", p.Ui(Function() p.Form.LbLParamLockStatus.Text))
            Assert.True(p.Ui(Function() p.Form.GrCurrentPassword.Visible))
            ' The refused attempt leaves the board's password as it was, and the password box
            ' stays open for another try.
            Assert.Equal("pass77", Password_On_Board(p))
        End Using
    End Sub

    <Fact>
    Public Sub NewPassword_OfALockedBoardAfterTheCurrentOne()
        Using p As New ProgramRun(csLockedBoard)
            p.WaitStarted()
            ' On a locked board, a new password is asked for only after the current one has been
            ' given.
            p.Ui(Sub() p.Form.btnNewPassword.PerformClick())
            p.Type(p.Form.txtCurrentPassword, "pass77")
            p.Ui(Sub() p.Form.btnOK.PerformClick())
            Assert.True(p.Ui(Function() p.Form.GrNewPassword.Visible))
            Enter_New_Password(p, "secret9", "secret9")
            p.Ui(Sub() p.Form.btnOK.PerformClick())
            ' The lock is done once the form shows Unlock again and has hidden both the new
            ' password group and the progress bar.
            p.WaitFor("the new lock", Function() p.Form.btnLock.Text = "Unlock" AndAlso Not p.Form.GrNewPassword.Visible AndAlso Not p.Form.ProgressBar1.Visible)
            Assert.Equal("The board is locked", p.Ui(Function() p.Form.LbLParamLockStatus.Text))
            Assert.Equal("secret9", Password_On_Board(p))
        End Using
    End Sub

    <Fact>
    Public Sub Cancel_EndsThePasswordEntry()
        Using p As New ProgramRun(csLockedBoard)
            p.WaitStarted()
            p.Ui(Sub() p.Form.btnLock.PerformClick())
            ' The cancel comes with a half-typed password still in the box.
            p.Type(p.Form.txtCurrentPassword, "pass")
            p.Ui(Sub() p.Form.btnCancel.PerformClick())
            Assert.False(p.Ui(Function() p.Form.GrCurrentPassword.Visible))
            Assert.Equal("The board is locked", p.Ui(Function() p.Form.LbLParamLockStatus.Text))
            Assert.True(p.Ui(Function() p.Form.btnLock.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub PasswordEntry_IsCancelledWhenTheTimeoutFromPasswordTimeoutTxtRunsOut()
        ' PasswordTimeout.txt, written to the run's folder, sets the password box's timeout to 30
        ' seconds.
        Using p As New ProgramRun(csLockedBoard, {New String() {"PasswordTimeout.txt", "LockPasswordTimeout,sec.: 30" & vbCrLf}})
            p.WaitStarted()
            p.Ui(Sub() p.Form.btnLock.PerformClick())
            ' Matches any count starting with 2, which with a 30 s timeout first happens in the
            ' twenties.
            p.WaitFor("the countdown", Function() p.Form.LbLTimeoutMessage.Text.StartsWith("Password box is expiring in 2"))
            ' The wait is given 40, more than the 30 second timeout, for the box and the countdown
            ' label to disappear.
            p.WaitFor("the cancel", Function() Not p.Form.GrCurrentPassword.Visible AndAlso Not p.Form.LbLTimeoutMessage.Visible, 40)
            Assert.Equal("The board is locked", p.Ui(Function() p.Form.LbLParamLockStatus.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ForgotPassword_PutsTheMailWithTheSerialNumberOnTheClipboard()
        Using p As New ProgramRun(csLockedBoard)
            p.WaitStarted()
            p.Ui(Sub() p.Form.btnLock.PerformClick())
            ' The link appears only once the password box for the locked board is up.
            p.WaitFor("the link", Function() p.Form.LbLForgotPassword.Visible)
            p.Click(p.Form.LbLForgotPassword)
            Assert.StartsWith("Attention!!!: To get a temporary password, paste your clipboard", p.Messages.Single())
            ' The clipboard text begins with the mail address and names the board's serial number.
            Dim mail As String = p.Ui(Function() Clipboard.GetText())
            Assert.StartsWith("sales1@vendor.example", mail)
            Assert.Contains("Board Serial Number is SN-000123", mail)
        End Using
    End Sub

    <Fact>
    Public Sub SuspendAndResume_FreeAndRetakeThePort()
        Using p As New ProgramRun()
            p.WaitStarted()
            p.Press(p.Form, Keys.Control Or Keys.I)
            Assert.True(p.Ui(Function() p.Form.btnSuspendResume.Visible))
            p.Ui(Sub() p.Form.btnSuspendResume.PerformClick())
            Assert.Equal("Resume", p.Ui(Function() p.Form.btnSuspendResume.Text))
            Dim load As String = Path.Combine(p.Folder, "COM3.load")
            File.WriteAllText(load, "130000")
            ' While suspended the form leaves the port alone, so 1.5 s after the load change the
            ' display still shows 0.0.
            Thread.Sleep(1500)
            Assert.Equal("0.0", p.Ui(Function() p.Form.DigitalLED1.Text.Trim()))
            p.Ui(Sub() p.Form.btnSuspendResume.PerformClick())
            Assert.Equal("Suspend", p.Ui(Function() p.Form.btnSuspendResume.Text))
            p.WaitFor("the weight after resuming", Function() p.Form.DigitalLED1.Text.Trim() = "10.0")
        End Using
    End Sub

    <Fact>
    Public Sub Keys_BaudRateTipAndCloseWithTheWarning()
        Using p As New ProgramRun()
            p.WaitStarted()
            p.Press(p.Form, Keys.Control Or Keys.B)
            p.Press(p.Form, Keys.Control Or Keys.B)
            Dim tip As ToolTip = CType(GetType(FrmLCIC_WIM_PARAM_LOCK).GetField("toolTip1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p.Form), ToolTip)
            ' After the two Ctrl+B presses, the port box's tip gives the baud rate the form talks
            ' at.
            Assert.Equal("Baudrate =115200", p.Ui(Function() tip.GetToolTip(p.Form.GrPortName)))
            ' Esc closes the form; the warning is answered No, so it stays.
            p.Press(p.Form, Keys.Escape)
            Assert.Equal("Attention!!!: Are you sure you want to exit the LCIC-WIM-PARAM-LOCK application?", p.Messages.Single())
            Assert.True(p.Ui(Function() p.Form.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub RS485_TheScanDialogAndTheAddressMenu()
        ' The board at RS-485 address 5: the start's scan finds it and the main form selects it.
        Using p As New ProgramRun("R301=5")
            p.WaitStarted()
            ' The RS-485 address dialog is held in a global and keeps the result of the start's
            ' scan.
            Dim dialog As IXRELIN.FrmRS485Address = GlobalConsts.F_SEL_RS485Address
            Assert.Equal("Communication (RS485 address = 5)", p.Ui(Function() p.Form.GrCommunication.Text))
            ' Address 5 is coloured green as the one that answered, and the total counts one
            ' board.
            Assert.Equal(Color.LightGreen, p.Ui(Function() dialog.chkAddressList(5).BackColor))
            Assert.Equal("1", p.Ui(Function() dialog.LbLTotalAddressNumber.Text))
            Dim menu As MenuItem = p.Ui(Function() p.Form.ContextMenu.MenuItems.Cast(Of MenuItem)().Single())
            Assert.Equal("RS485->5", menu.Text)
            ' The menu entry for the board in use is disabled.
            Assert.False(menu.Enabled)
            ' In the dialog, address 7 is tried by hand: no board answers there, and the bus is left
            ' without a selected board.
            p.Ui(Sub()
                     ' The dialog's scan is stopped so that the click on address 7 is a single try
                     ' by hand.
                     dialog.Show()
                     dialog.btnStop.PerformClick()
                 End Sub)
            p.Click(dialog.chkAddressList(7))
            p.WaitFor("the answer of address 7", Function() p.Messages.Contains("Attention!!!: No response from address 7" & vbLf & vbCr & "Please select another address."))
            ' An address that does not answer is left white.
            Assert.Equal(Color.White, p.Ui(Function() dialog.chkAddressList(7).BackColor))
            ' The menu selects board 5 again, and the weight comes back.
            File.WriteAllText(Path.Combine(p.Folder, "COM3.load"), "130000")
            p.Ui(Sub() menu.PerformClick())
            p.WaitFor("the weight of board 5", Function() Val(p.Form.DigitalLED1.Text) = 10)
            Assert.Equal("Communication (RS485 address = 5)", p.Ui(Function() p.Form.GrCommunication.Text))
            ' Board 5 takes the RS-485 address 9 (the test writes it between two of the program's
            ' exchanges); the menu then says that address 5 does not answer.
            p.Ui(Sub()
                     ' The test opens the port itself at 115200 baud, 8 data bits, no parity and
                     ' one stop bit. "W301", CR, "9", CR writes 9 to R301; the pause lets the
                     ' board answer, and ReadCOM takes that answer off the line so the program
                     ' does not read it.
                     Dim com As New COMport_DirectUSB
                     com.Open(ProgramRun.Port, 115200, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                     com.WriteCOM("W301" & vbCr & "9" & vbCr)
                     Thread.Sleep(100)
                     com.ReadCOM(64)
                     com.Close()
                 End Sub)
            p.Ui(Sub() menu.PerformClick())
            ' Address 5 no longer answers, so choosing it brings up the no-response message.
            p.WaitFor("the silent address", Function() p.Messages.Contains("Attention!!!: No response from address 5" & vbLf & vbCr & "Please select another address."))
        End Using
    End Sub

End Class

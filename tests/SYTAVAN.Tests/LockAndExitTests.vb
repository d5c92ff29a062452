Imports System.IO
Imports SYTAVAN
Imports Xunit

''' <summary>The password of a locked board, suspend/resume, Back and Cancel.</summary>
Public Class LockAndExitTests

    ''' <summary>A board locked with the password "abc123" (3 characters a word from R2006).</summary>
    Private Shared ReadOnly Locked As String() = StartTests.Calibrated.Concat({"R2006=6382179", "R2007=3224115", "R2008=0"}).ToArray()

    <Fact>
    Public Sub LockedBoard_AsksThePasswordAtStart_RefusesAWrongOne_AndCountsDown()
        ' The start is held back so both passwords are queued before the prompt: "abc12" is
        ' refused, then "abc123" is accepted.
        Using w As New Wizard(Locked, start:=False)
            w.Passwords.Enqueue("abc12")
            w.Passwords.Enqueue("abc123")
            w.Start()
            Assert.Equal({"Password is not correct", "Password is correct"}, w.PasswordReplies)
            ' A correct password sets the flag and lock status 2, enables the parameter fields and
            ' starts the expiry countdown.
            Assert.True(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
            Assert.Equal(2, ParamLockPW.iPARAM_LOCK_Status)
            Assert.True(w.Form.txtLoadCellsCapacity.Enabled)
            w.WaitFor(Function() w.Form.LbLTimeoutMessage.Text.StartsWith("Authorization is expiring in "))
        End Using
    End Sub

    <Fact>
    Public Sub LockedBoard_AsksAgainWhenThePasswordTimesOut()
        Using w As New Wizard(Locked, start:=False)
            ' PasswordTimeout.txt sets the authorization to 30 seconds. The second password is
            ' queued after the start and answers the prompt that follows the expiry, so the wait
            ' allows 60 seconds.
            File.WriteAllText(Path.Combine(w.Folder, "PasswordTimeout.txt"), "LockPasswordTimeout,sec.: 30" & vbCrLf)
            w.Passwords.Enqueue("abc123")
            w.Start()
            w.Passwords.Enqueue("abc123")
            w.WaitFor(Function() w.PasswordReplies.Count = 2, 60)
            Assert.True(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
        End Using
    End Sub

    <Fact>
    Public Sub SuspendClosesThePortAndResumeReopensIt()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            w.WaitFor(Function() f.DLED_Weight.Text.Trim() = "0.0")
            Wizard.Key(f, Keys.Control Or Keys.I)
            Assert.True(f.btnSuspendResume.Visible)
            f.btnSuspendResume.PerformClick()
            Assert.Equal("Resume", f.btnSuspendResume.Text)
            ' With the port closed, a load of 250000 counts must leave the weight at 0.0.
            w.Pump(600)
            w.Load(250000)
            w.Pump(1500)
            Assert.Equal("0.0", f.DLED_Weight.Text.Trim())
            f.btnSuspendResume.PerformClick()
            Assert.Equal("Suspend", f.btnSuspendResume.Text)
            ' After Resume the weight is read again: 250000 − 120000 = 130000 counts, at 0.001
            ' each, gives 130.0.
            w.WaitFor(Function() f.DLED_Weight.Text.Trim() = "130.0")
        End Using
    End Sub

    <Fact>
    Public Sub BackReturnsAStep_AndCancelWarnsBeforeExit()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            ' The test waits for Next to reach step 2 before pressing Back, which returns to step
            ' 1 and its group title.
            f.btnNext.PerformClick()
            w.WaitFor(Function() f.CurStep = 2)
            f.btnBack.PerformClick()
            Assert.Equal(1, f.CurStep)
            Assert.Equal("Step 1 of 5", f.GrSteps.Text)
            ' Cancel without changes shows the exit warning, and the form stays open and
            ' undisposed after it.
            f.btnCancel.PerformClick()
            Assert.Contains(w.Messages, Function(m) m.Contains(CommonMessages.cAreUsureUwant2ExitFromAPP_no_changes))
            Assert.True(f.Visible)
            Assert.False(f.IsDisposed)
        End Using
    End Sub

End Class

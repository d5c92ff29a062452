''' <summary>
''' Checks the typed password against ParamLockPW.sCurrentBoardPassWord, with both the OK button and
''' the Enter key calling Try_Enter_Password. A match records DialogResult.OK, allows disabled-board
''' reads, starts the main form's password timeout and closes the form when Timer1 fires. A mismatch
''' reverses those flags and records the tick count.
''' </summary>
Public Class FrmPassword
    Private Sub btnOK_Password_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK_Password.Click
        Try_Enter_Password()
    End Sub

    Private Sub Timer1_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        ' Timer1 is stopped before closing so Close runs only once.
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ' OK is enabled only from three characters on, so "ab" leaves it disabled.
        If txtPassword.Text.Length > 2 Then
            btnOK_Password.Enabled = True
        Else
            btnOK_Password.Enabled = False
        End If
    End Sub
    Private Sub FrmPassword_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If ParamLockPW.iStartTimeCurrentPassword = 0 Then
        Else
        End If
    End Sub
    Private Sub txtPassword_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyUp
        If e.KeyCode = Keys.Enter Then Try_Enter_Password()
    End Sub
    Public Sub Try_Enter_Password()

        ' The comparison is exact and case-sensitive.
        If (ParamLockPW.sCurrentBoardPassWord = txtPassword.Text) Then
            ParamLockPW.frm_Password_DialogResult = DialogResult.OK
            LbLPW_msg.Text = "Password is correct"
            ' Closing waits for Timer1 so the success message stays visible briefly.
            Timer1.Enabled = True


            ParamLockPW.Flag_Read_Board_With_Disabled = True
            GlobalConsts.Master_M_Form.TimerPasswordTimeout.Enabled = True

            GlobalConsts.Master_M_Form.lblErrMessage.Text = ""
            GlobalConsts.Master_M_Form.lblErrMessage.Refresh()

        Else
            LbLPW_msg.Text = "Password is not correct"
            ' The label's colors are swapped on each failure, so consecutive failures alternate
            ' its look.
            Dim tempColor As Color = LbLPW_msg.ForeColor
            LbLPW_msg.ForeColor = LbLPW_msg.BackColor
            LbLPW_msg.BackColor = tempColor
            ' After a failure, OK stays disabled until the text changes and is still three or more
            ' characters.
            btnOK_Password.Enabled = False

            ParamLockPW.Flag_Read_Board_With_Disabled = False
            ParamLockPW.iStartTimeCurrentPassword = GlobalConsts.GetTickCount()
            GlobalConsts.Master_M_Form.TimerPasswordTimeout.Enabled = False

        End If

    End Sub
End Class

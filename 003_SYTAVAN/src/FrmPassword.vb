' Shows a password prompt that checks the typed text against ParamLockPW.sCurrentBoardPassWord and
' records the outcome in shared ParamLockPW flags and Master_M_Form.TimerPasswordTimeout. A
' correct entry starts Timer1, whose Elapsed handler closes the form. Any close attempt without a
' correct password asks the user to confirm. Answering Yes ends the whole application, and No
' cancels the close so the user can try again.
Imports System.ComponentModel

Public Class FrmPassword
    Private sAreUsureUwantToExitFromLCW As String
    Const csAreUsureUwantToExitFromPWW_Yes_changes As String = "and all changes you did will be lost"
    Const csAreUsureUwantToExitFromPWW_no_changes As String = "If you answer 'Yes' the application will terminate "


    Private Sub btnOK_Password_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK_Password.Click
        Try_Enter_Password()
    End Sub

    Private Sub Timer1_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        Timer1.Enabled = False
        Close()
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ' The OK button is enabled only from three characters up, so "ab" keeps it disabled and
        ' "abc" enables it.
        If txtPassword.Text.Length > 2 Then
            btnOK_Password.Enabled = True
        Else
            btnOK_Password.Enabled = False
        End If
    End Sub

    Private Sub FrmPassword_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Both branches are empty, so closing the form changes no state here.
        If ParamLockPW.iStartTimeCurrentPassword <> 0 Then
        Else

        End If
    End Sub
    ''' <summary>
    ''' Pressing Enter runs the same check as the OK button, even while that button is disabled.
    ''' </summary>
    Private Sub txtPassword_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyUp
        If e.KeyCode = Keys.Enter Then
            Try_Enter_Password()
        End If
    End Sub

    Public Sub Try_Enter_Password()
        ' The typed text must equal the stored password exactly; no trimming is done.
        If ParamLockPW.sCurrentBoardPassWord = txtPassword.Text Then
            ParamLockPW.frm_Password_DialogResult = DialogResult.OK
            LbLPW_msg.Text = "Password is correct"
            ' The flag is set further down in this same call, well before Timer1 fires, so the
            ' Closing handler then lets the form close without a prompt.
            Timer1.Enabled = True
            ParamLockPW.Flag_Read_Board_With_Disabled = True
            Master_M_Form.TimerPasswordTimeout.Enabled = True
            ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True
        Else
            ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = False
            LbLPW_msg.Text = "Password is not correct"
            Dim cOlorTmp As Color
            cOlorTmp = LbLPW_msg.ForeColor
            ' Swapping the two colours inverts the label on every failed try, so repeated failures
            ' flip it back and forth.
            LbLPW_msg.ForeColor = LbLPW_msg.BackColor
            LbLPW_msg.BackColor = cOlorTmp
            ' This stays disabled until the text changes again and TextChanged re-enables it.
            btnOK_Password.Enabled = False
            ParamLockPW.Flag_Read_Board_With_Disabled = False
            ' Records when the failed attempt happened, as a millisecond tick count.
            ParamLockPW.iStartTimeCurrentPassword = GetTickCount()
            Master_M_Form.TimerPasswordTimeout.Enabled = False
        End If
    End Sub

    Private Sub FrmPassword_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True Then
        Else
            If WarningBeforeExit() = False Then
                ' Cancelling keeps the dialog open for another attempt.
                e.Cancel = True
            Else
                Master_M_Form.End_Application()
            End If
        End If
    End Sub


    Private Function WarningBeforeExit() As Boolean
        Dim iRes As DialogResult

        ParamLockPW.Update_PW_Timeout()

        sAreUsureUwantToExitFromLCW = CommonMessages.PleaseNote & vbCrLf & vbCrLf
        ' When a new calibration is reported, the warning adds the line about losing changes.
        If Master_M_Form.Is_new_calibration(1) > 0 Then
            sAreUsureUwantToExitFromLCW &= csAreUsureUwantToExitFromPWW_no_changes & vbCrLf
            sAreUsureUwantToExitFromLCW &= csAreUsureUwantToExitFromPWW_Yes_changes & "!" & vbCrLf & vbCrLf
        Else
            sAreUsureUwantToExitFromLCW &= csAreUsureUwantToExitFromPWW_no_changes & "!" & vbCrLf & vbCrLf
        End If
        ParamLockPW.Update_PW_Timeout()
        iRes = System.Windows.Forms.MessageBox.Show(sAreUsureUwantToExitFromLCW, _
                                                        CommonMessages.cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
        Refresh()
        ParamLockPW.Update_PW_Timeout()
        If iRes = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

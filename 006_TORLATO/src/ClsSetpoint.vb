' Drives one row of setpoint controls: an output-mode combo box (manual or setpoint), a setpoint
' text box and an output switch. A key press in the combo only records a pending M or S change in
' flags, and the later TextChanged handler applies it, clears the flags and recolours the row.
' Only the row whose Index matches the switch's number reacts to mode changes. Setpoint edits go
' to SetpointForm.Txt_box_Changed with this row's limits, and most handlers refresh the password
' timeout.
Option Explicit On
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Public Class ClsSetPoint

    ''' <summary>
    ''' Compared with SPCurrIndex so that shared globals only affect the matching row.
    ''' </summary>
    Public Index As Integer = 0
    Friend fSetpoint As Single
    ''' <summary>
    ''' Stored mode; the combo turns LightGray when its text differs from it, e.g. cManual shown
    ''' while iOutputMode is 1.
    ''' </summary>
    Friend iOutputMode As Integer
    Friend StartOutModeBackColor As Color
    Friend StartSetpintBackColor As Color

    ''' <summary>
    ''' Pending-key flags written by CbxOutputMode_KeyPress and read once by
    ''' CbxOutputMode_TextChanged.
    ''' </summary>
    Private M_Flag As Boolean
    Private S_Flag As Boolean

    Private MS_Flag As Boolean

    ''' <summary>
    ''' Range handed to Txt_box_Changed for validating typed setpoints.
    ''' </summary>
    Friend fSetpointMin As Single = -100000
    Friend fSetpointMax As Single = 100000

    Friend Const ciOutputModeMin As Integer = 0
    Friend Const ciOutputModeMax As Integer = 1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


    End Sub

    Private Sub CbxOutputMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxOutputMode.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub CbxOutputMode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxOutputMode.TextChanged
        ' Text changes made while SPActive_Flag is False are ignored.
        If Not SPActive_Flag Then
            Exit Sub
        End If
        ParamLockPW.Update_PW_Timeout()
        SPCurrIndex = ImsSwitchOutput.Text
        If Index = SPCurrIndex Then
            ' A pending M or S key overrides whatever text the combo box auto-completed to.
            If M_Flag Then
                CbxOutputMode.Text = cManual
            ElseIf S_Flag Then
                CbxOutputMode.Text = cSetpoint
                S_Flag = False
            End If

            ' Flags are cleared so one keystroke is applied only once.
            MS_Flag = False
            S_Flag = False
            M_Flag = False

            ' Raw numeric modes are mapped to their labels, e.g. "1" becomes cSetpoint.
            If CbxOutputMode.Text = "0" Then
                CbxOutputMode.Text = cManual
            ElseIf CbxOutputMode.Text = "1" Then
                CbxOutputMode.Text = cSetpoint
            End If

            If CbxOutputMode.Text = cManual Or CbxOutputMode.Text = cSetpoint Then

                ' Setpoint entry is possible only in setpoint mode; in manual mode the label is
                ' painted in the background colour, so it disappears.
                txtSetpoint.Enabled = (CbxOutputMode.Text = cSetpoint)

                If txtSetpoint.Enabled Then
                    LbLSetpoint.ForeColor = SystemColors.ControlText
                Else
                    LbLSetpoint.ForeColor = SystemColors.Control
                End If
            Else
                ' Any other text reverts to the value saved for this output in
                ' CbxOutputMode_OldText.
                CbxOutputMode.Text = CbxOutputMode_OldText(SPCurrIndex)
            End If

            ' LightGray marks a displayed mode that differs from iOutputMode; the same colour is
            ' tested in ImsSwitchOutput_Click.
            If CbxOutputMode.Text = cManual Then
                If iOutputMode = ciOutputModeMax Then
                    CbxOutputMode.BackColor = Color.LightGray
                Else
                    CbxOutputMode.BackColor = StartOutModeBackColor
                End If
            Else
                If iOutputMode = ciOutputModeMin Then
                    CbxOutputMode.BackColor = Color.LightGray
                Else
                    CbxOutputMode.BackColor = StartOutModeBackColor
                End If
            End If

            LbLUnit.ForeColor = LbLSetpoint.ForeColor

            ' The output switch can only be used while the row is in manual mode.
            ImsSwitchOutput.Enabled = Not txtSetpoint.Enabled
            SetpointForm.lblErrMessage.Text = ""


            If SetpointForm.Are_data_changed Then

            End If

        End If
    End Sub

    Private Sub ImsSwitchOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImsSwitchOutput.Click
        SPCurrIndex = CByte(ImsSwitchOutput.Text)
        ParamLockPW.Update_PW_Timeout()
        ' Only switch numbers 1 to 4 record a click.
        If SPCurrIndex >= 1 And SPCurrIndex <= 4 Then
            SPchecked = ImsSwitchOutput.Checked

            ' A grey combo box means the mode shown differs from iOutputMode, so the click is
            ' flagged as unsaved.
            If CbxOutputMode.BackColor.Equals(Color.LightGray) Then
                UserClickedOutputButManualNotSaved_Flag = True
            Else
                UserClickedSetPoint_Flag = True
            End If
        End If
    End Sub

    Private Sub txtSetpoint_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetpoint.TextChanged

        If Not SPActive_Flag Then
            Exit Sub
        End If

        ' Also ignored until setpoint parameters have been read.
        If Flag_Read_Setpoint_parameters = False Then
            Exit Sub
        End If

        SPCurrIndex = Index
        ' In manual mode typed text is not validated or forwarded.
        If CbxOutputMode.Text = cSetpoint Then
            SetpointForm.Txt_box_Changed(sender, fSetpointMin, fSetpointMax, fSetpoint)
        End If
    End Sub

    Private Sub CbxOutputMode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CbxOutputMode.KeyPress
        If CbxOutputMode.Text = cManual Then
            ' Both cases of the letter are accepted here, and any other key cancels a pending
            ' change.
            If e.KeyChar = "S" Or e.KeyChar = "s" Then
                S_Flag = True
                MS_Flag = True
            Else
                MS_Flag = False
                S_Flag = False
                M_Flag = False
            End If
        ElseIf CbxOutputMode.Text = cSetpoint Then
            If e.KeyChar = "M" Or e.KeyChar = "m" Then
                M_Flag = True
                MS_Flag = True
            Else
                MS_Flag = False
                S_Flag = False
                M_Flag = False
            End If
        End If
    End Sub

    Private Sub Do_KeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        SPCurrIndex = CByte(ImsSwitchOutput.Text)
        If Index = SPCurrIndex Then
            ' Matches lowercase letters only; any other key restores the saved text.
            Select Case e.KeyChar
                Case "m"
                    CbxOutputMode.Text = cManual
                Case "s"
                    CbxOutputMode.Text = cSetpoint
                Case Else
                    CbxOutputMode.Text = CbxOutputMode_OldText(SPCurrIndex)
            End Select
        End If
    End Sub

    Private Sub txtSetpoint_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetpoint.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub CbxOutputMode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxOutputMode.GotFocus
        ParamLockPW.Update_PW_Timeout()
    End Sub


    Private Sub GrOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrOutput.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub
End Class

Partial Public Class FrmSelectPort
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents LbLMsg As System.Windows.Forms.Label
    Friend WithEvents LstPorts As System.Windows.Forms.ListBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnUserAction As System.Windows.Forms.Button
    Friend WithEvents chkRememberPort As System.Windows.Forms.CheckBox
    Friend WithEvents chkManualPortSelection As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFast_Start_Selected_Port As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LbLMsg = New System.Windows.Forms.Label()
        Me.LstPorts = New System.Windows.Forms.ListBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnUserAction = New System.Windows.Forms.Button()
        Me.chkRememberPort = New System.Windows.Forms.CheckBox()
        Me.chkManualPortSelection = New System.Windows.Forms.CheckBox()
        Me.ChkFast_Start_Selected_Port = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'LbLMsg
        '
        Me.LbLMsg.Location = New System.Drawing.Point(12, 9)
        Me.LbLMsg.Name = "LbLMsg"
        Me.LbLMsg.Size = New System.Drawing.Size(336, 36)
        Me.LbLMsg.Text = "Select the port and click Start"
        '
        'LstPorts
        '
        Me.LstPorts.Location = New System.Drawing.Point(12, 48)
        Me.LstPorts.Name = "LstPorts"
        Me.LstPorts.Size = New System.Drawing.Size(150, 160)
        Me.LstPorts.TabIndex = 0
        '
        'btnStart
        '
        Me.btnStart.Enabled = False
        Me.btnStart.Location = New System.Drawing.Point(172, 48)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(176, 28)
        Me.btnStart.TabIndex = 1
        Me.btnStart.Text = "Start"
        '
        'btnUserAction
        '
        Me.btnUserAction.Location = New System.Drawing.Point(172, 82)
        Me.btnUserAction.Name = "btnUserAction"
        Me.btnUserAction.Size = New System.Drawing.Size(176, 40)
        Me.btnUserAction.TabIndex = 2
        Me.btnUserAction.Text = "Click when disconnected"
        '
        'chkRememberPort
        '
        Me.chkRememberPort.Checked = True
        Me.chkRememberPort.Location = New System.Drawing.Point(172, 128)
        Me.chkRememberPort.Name = "chkRememberPort"
        Me.chkRememberPort.Size = New System.Drawing.Size(176, 24)
        Me.chkRememberPort.TabIndex = 3
        Me.chkRememberPort.Text = "Remember the port"
        '
        'ChkFast_Start_Selected_Port
        '
        Me.ChkFast_Start_Selected_Port.Checked = True
        Me.ChkFast_Start_Selected_Port.Location = New System.Drawing.Point(172, 154)
        Me.ChkFast_Start_Selected_Port.Name = "ChkFast_Start_Selected_Port"
        Me.ChkFast_Start_Selected_Port.Size = New System.Drawing.Size(176, 24)
        Me.ChkFast_Start_Selected_Port.TabIndex = 4
        Me.ChkFast_Start_Selected_Port.Text = "Start with it next time"
        '
        'chkManualPortSelection
        '
        Me.chkManualPortSelection.Location = New System.Drawing.Point(172, 180)
        Me.chkManualPortSelection.Name = "chkManualPortSelection"
        Me.chkManualPortSelection.Size = New System.Drawing.Size(176, 24)
        Me.chkManualPortSelection.TabIndex = 5
        Me.chkManualPortSelection.Text = "Manual port selection"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 216)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(336, 12)
        '
        'FrmSelectPort
        '
        Me.AcceptButton = Me.btnStart
        Me.ClientSize = New System.Drawing.Size(360, 240)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LbLMsg, Me.LstPorts, Me.btnStart, Me.btnUserAction, Me.chkRememberPort, Me.ChkFast_Start_Selected_Port, Me.chkManualPortSelection, Me.ProgressBar1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmSelectPort"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Port selection"
        Me.ResumeLayout(False)

    End Sub

End Class

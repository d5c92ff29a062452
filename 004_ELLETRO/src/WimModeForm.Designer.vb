<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WimModeForm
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnReadBuffer As System.Windows.Forms.Button
    Friend WithEvents LbLOnePointTimeMS As System.Windows.Forms.Label
    Friend WithEvents GrMissingData As System.Windows.Forms.GroupBox
    Friend WithEvents txtMissingData As System.Windows.Forms.TextBox
    Friend WithEvents LbLProgress As System.Windows.Forms.Label
    Friend WithEvents GrTiming_sec As System.Windows.Forms.GroupBox
    Friend WithEvents GrTimeTotal_sec As System.Windows.Forms.GroupBox
    Friend WithEvents txtTimeTotal_sec As System.Windows.Forms.TextBox
    Friend WithEvents GrTimeDown_sec As System.Windows.Forms.GroupBox
    Friend WithEvents txtTimeDownSec As System.Windows.Forms.TextBox
    Friend WithEvents GrTimeUp_sec As System.Windows.Forms.GroupBox
    Friend WithEvents txtTimeUpSec As System.Windows.Forms.TextBox
    Friend WithEvents btnRecalculate As System.Windows.Forms.Button
    Friend WithEvents btnShowGraph As System.Windows.Forms.Button
    Friend WithEvents LbLErrMessage As System.Windows.Forms.Label
    Friend WithEvents GrReadBuffer As System.Windows.Forms.GroupBox
    Friend WithEvents txtSizeRead As System.Windows.Forms.TextBox
    Friend WithEvents GrDelayRead As System.Windows.Forms.GroupBox
    Friend WithEvents txtDelayRead As System.Windows.Forms.TextBox
    Friend WithEvents GrFinalWeight As System.Windows.Forms.GroupBox
    Friend WithEvents LbLWgt As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LbLLastWheel As System.Windows.Forms.Label
    Friend WithEvents GrCommunicationParameters As System.Windows.Forms.GroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnReadBuffer = New System.Windows.Forms.Button
        Me.LbLOnePointTimeMS = New System.Windows.Forms.Label
        Me.btnShowGraph = New System.Windows.Forms.Button
        Me.GrMissingData = New System.Windows.Forms.GroupBox
        Me.LbLProgress = New System.Windows.Forms.Label
        Me.txtMissingData = New System.Windows.Forms.TextBox
        Me.GrTiming_sec = New System.Windows.Forms.GroupBox
        Me.GrTimeTotal_sec = New System.Windows.Forms.GroupBox
        Me.txtTimeTotal_sec = New System.Windows.Forms.TextBox
        Me.GrTimeDown_sec = New System.Windows.Forms.GroupBox
        Me.txtTimeDownSec = New System.Windows.Forms.TextBox
        Me.GrTimeUp_sec = New System.Windows.Forms.GroupBox
        Me.txtTimeUpSec = New System.Windows.Forms.TextBox
        Me.btnRecalculate = New System.Windows.Forms.Button
        Me.LbLErrMessage = New System.Windows.Forms.Label
        Me.GrCommunicationParameters = New System.Windows.Forms.GroupBox
        Me.GrDelayRead = New System.Windows.Forms.GroupBox
        Me.txtDelayRead = New System.Windows.Forms.TextBox
        Me.GrReadBuffer = New System.Windows.Forms.GroupBox
        Me.txtSizeRead = New System.Windows.Forms.TextBox
        Me.GrFinalWeight = New System.Windows.Forms.GroupBox
        Me.LbLWgt = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LbLLastWheel = New System.Windows.Forms.Label
        Me.GrMissingData.SuspendLayout()
        Me.GrTiming_sec.SuspendLayout()
        Me.GrTimeTotal_sec.SuspendLayout()
        Me.GrTimeDown_sec.SuspendLayout()
        Me.GrTimeUp_sec.SuspendLayout()
        Me.GrCommunicationParameters.SuspendLayout()
        Me.GrDelayRead.SuspendLayout()
        Me.GrReadBuffer.SuspendLayout()
        Me.GrFinalWeight.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnReadBuffer
        '
        Me.btnReadBuffer.Location = New System.Drawing.Point(16, 208)
        Me.btnReadBuffer.Name = "btnReadBuffer"
        Me.btnReadBuffer.Size = New System.Drawing.Size(104, 48)
        Me.btnReadBuffer.TabIndex = 1
        Me.btnReadBuffer.Text = "Read Buffer from Board"
        Me.btnReadBuffer.Visible = False
        '
        'LbLOnePointTimeMS
        '
        Me.LbLOnePointTimeMS.Location = New System.Drawing.Point(14, 155)
        Me.LbLOnePointTimeMS.Name = "LbLOnePointTimeMS"
        Me.LbLOnePointTimeMS.Size = New System.Drawing.Size(460, 23)
        Me.LbLOnePointTimeMS.TabIndex = 2
        Me.LbLOnePointTimeMS.Text = "OnePointTimeMS"
        Me.LbLOnePointTimeMS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLOnePointTimeMS.Visible = False
        '
        'btnShowGraph
        '
        Me.btnShowGraph.Location = New System.Drawing.Point(389, 96)
        Me.btnShowGraph.Name = "btnShowGraph"
        Me.btnShowGraph.Size = New System.Drawing.Size(104, 40)
        Me.btnShowGraph.TabIndex = 8
        Me.btnShowGraph.Text = "Show Graph"
        '
        'GrMissingData
        '
        Me.GrMissingData.Controls.Add(Me.LbLProgress)
        Me.GrMissingData.Controls.Add(Me.txtMissingData)
        Me.GrMissingData.Location = New System.Drawing.Point(368, 208)
        Me.GrMissingData.Name = "GrMissingData"
        Me.GrMissingData.Size = New System.Drawing.Size(112, 56)
        Me.GrMissingData.TabIndex = 12
        Me.GrMissingData.TabStop = False
        Me.GrMissingData.Text = "Missing Data"
        Me.GrMissingData.Visible = False
        '
        'LbLProgress
        '
        Me.LbLProgress.Location = New System.Drawing.Point(71, 22)
        Me.LbLProgress.Name = "LbLProgress"
        Me.LbLProgress.Size = New System.Drawing.Size(35, 23)
        Me.LbLProgress.TabIndex = 6
        Me.LbLProgress.Text = "0"
        Me.LbLProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMissingData
        '
        Me.txtMissingData.Location = New System.Drawing.Point(15, 24)
        Me.txtMissingData.Name = "txtMissingData"
        Me.txtMissingData.Size = New System.Drawing.Size(41, 22)
        Me.txtMissingData.TabIndex = 5
        Me.txtMissingData.Text = "0"
        '
        'GrTiming_sec
        '
        Me.GrTiming_sec.Controls.Add(Me.GrTimeTotal_sec)
        Me.GrTiming_sec.Controls.Add(Me.GrTimeDown_sec)
        Me.GrTiming_sec.Controls.Add(Me.GrTimeUp_sec)
        Me.GrTiming_sec.Location = New System.Drawing.Point(8, 273)
        Me.GrTiming_sec.Name = "GrTiming_sec"
        Me.GrTiming_sec.Size = New System.Drawing.Size(376, 88)
        Me.GrTiming_sec.TabIndex = 13
        Me.GrTiming_sec.TabStop = False
        Me.GrTiming_sec.Text = "Timing (sec)"
        '
        'GrTimeTotal_sec
        '
        Me.GrTimeTotal_sec.Controls.Add(Me.txtTimeTotal_sec)
        Me.GrTimeTotal_sec.Location = New System.Drawing.Point(130, 24)
        Me.GrTimeTotal_sec.Name = "GrTimeTotal_sec"
        Me.GrTimeTotal_sec.Size = New System.Drawing.Size(105, 56)
        Me.GrTimeTotal_sec.TabIndex = 12
        Me.GrTimeTotal_sec.TabStop = False
        Me.GrTimeTotal_sec.Text = "Time / Total"
        '
        'txtTimeTotal_sec
        '
        Me.txtTimeTotal_sec.Enabled = False
        Me.txtTimeTotal_sec.Location = New System.Drawing.Point(31, 24)
        Me.txtTimeTotal_sec.Name = "txtTimeTotal_sec"
        Me.txtTimeTotal_sec.ReadOnly = True
        Me.txtTimeTotal_sec.Size = New System.Drawing.Size(48, 22)
        Me.txtTimeTotal_sec.TabIndex = 5
        Me.txtTimeTotal_sec.Text = "0"
        '
        'GrTimeDown_sec
        '
        Me.GrTimeDown_sec.Controls.Add(Me.txtTimeDownSec)
        Me.GrTimeDown_sec.Location = New System.Drawing.Point(252, 24)
        Me.GrTimeDown_sec.Name = "GrTimeDown_sec"
        Me.GrTimeDown_sec.Size = New System.Drawing.Size(105, 56)
        Me.GrTimeDown_sec.TabIndex = 11
        Me.GrTimeDown_sec.TabStop = False
        Me.GrTimeDown_sec.Text = "Time / Down"
        '
        'txtTimeDownSec
        '
        Me.txtTimeDownSec.Location = New System.Drawing.Point(27, 24)
        Me.txtTimeDownSec.Name = "txtTimeDownSec"
        Me.txtTimeDownSec.Size = New System.Drawing.Size(48, 22)
        Me.txtTimeDownSec.TabIndex = 5
        Me.txtTimeDownSec.Text = "0.05"
        '
        'GrTimeUp_sec
        '
        Me.GrTimeUp_sec.Controls.Add(Me.txtTimeUpSec)
        Me.GrTimeUp_sec.Location = New System.Drawing.Point(14, 24)
        Me.GrTimeUp_sec.Name = "GrTimeUp_sec"
        Me.GrTimeUp_sec.Size = New System.Drawing.Size(105, 56)
        Me.GrTimeUp_sec.TabIndex = 10
        Me.GrTimeUp_sec.TabStop = False
        Me.GrTimeUp_sec.Text = "Time / Up"
        '
        'txtTimeUpSec
        '
        Me.txtTimeUpSec.Location = New System.Drawing.Point(31, 24)
        Me.txtTimeUpSec.Name = "txtTimeUpSec"
        Me.txtTimeUpSec.Size = New System.Drawing.Size(48, 22)
        Me.txtTimeUpSec.TabIndex = 5
        Me.txtTimeUpSec.Text = "0.03"
        '
        'btnRecalculate
        '
        Me.btnRecalculate.Enabled = False
        Me.btnRecalculate.Location = New System.Drawing.Point(392, 307)
        Me.btnRecalculate.Name = "btnRecalculate"
        Me.btnRecalculate.Size = New System.Drawing.Size(88, 40)
        Me.btnRecalculate.TabIndex = 14
        Me.btnRecalculate.Text = "Recalculate"
        '
        'LbLErrMessage
        '
        Me.LbLErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLErrMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLErrMessage.ForeColor = System.Drawing.Color.Red
        Me.LbLErrMessage.Location = New System.Drawing.Point(8, 368)
        Me.LbLErrMessage.Name = "LbLErrMessage"
        Me.LbLErrMessage.Size = New System.Drawing.Size(488, 23)
        Me.LbLErrMessage.TabIndex = 15
        Me.LbLErrMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLErrMessage.Visible = False
        '
        'GrCommunicationParameters
        '
        Me.GrCommunicationParameters.Controls.Add(Me.GrDelayRead)
        Me.GrCommunicationParameters.Controls.Add(Me.GrReadBuffer)
        Me.GrCommunicationParameters.Location = New System.Drawing.Point(144, 190)
        Me.GrCommunicationParameters.Name = "GrCommunicationParameters"
        Me.GrCommunicationParameters.Size = New System.Drawing.Size(208, 80)
        Me.GrCommunicationParameters.TabIndex = 16
        Me.GrCommunicationParameters.TabStop = False
        Me.GrCommunicationParameters.Text = "Communication Parameters"
        Me.GrCommunicationParameters.Visible = False
        '
        'GrDelayRead
        '
        Me.GrDelayRead.Controls.Add(Me.txtDelayRead)
        Me.GrDelayRead.Location = New System.Drawing.Point(105, 18)
        Me.GrDelayRead.Name = "GrDelayRead"
        Me.GrDelayRead.Size = New System.Drawing.Size(88, 56)
        Me.GrDelayRead.TabIndex = 12
        Me.GrDelayRead.TabStop = False
        Me.GrDelayRead.Text = "Delay (ms)"
        '
        'txtDelayRead
        '
        Me.txtDelayRead.Location = New System.Drawing.Point(31, 24)
        Me.txtDelayRead.Name = "txtDelayRead"
        Me.txtDelayRead.Size = New System.Drawing.Size(41, 22)
        Me.txtDelayRead.TabIndex = 5
        Me.txtDelayRead.Text = "50"
        '
        'GrReadBuffer
        '
        Me.GrReadBuffer.Controls.Add(Me.txtSizeRead)
        Me.GrReadBuffer.Location = New System.Drawing.Point(17, 18)
        Me.GrReadBuffer.Name = "GrReadBuffer"
        Me.GrReadBuffer.Size = New System.Drawing.Size(80, 56)
        Me.GrReadBuffer.TabIndex = 11
        Me.GrReadBuffer.TabStop = False
        Me.GrReadBuffer.Text = "Size (R)"
        '
        'txtSizeRead
        '
        Me.txtSizeRead.Location = New System.Drawing.Point(16, 24)
        Me.txtSizeRead.Name = "txtSizeRead"
        Me.txtSizeRead.Size = New System.Drawing.Size(42, 22)
        Me.txtSizeRead.TabIndex = 5
        Me.txtSizeRead.Text = "2000"
        '
        'GrFinalWeight
        '
        Me.GrFinalWeight.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GrFinalWeight.Controls.Add(Me.LbLWgt)
        Me.GrFinalWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrFinalWeight.Location = New System.Drawing.Point(173, 65)
        Me.GrFinalWeight.Name = "GrFinalWeight"
        Me.GrFinalWeight.Size = New System.Drawing.Size(198, 78)
        Me.GrFinalWeight.TabIndex = 17
        Me.GrFinalWeight.TabStop = False
        Me.GrFinalWeight.Text = "Weight"
        '
        'LbLWgt
        '
        Me.LbLWgt.BackColor = System.Drawing.Color.White
        Me.LbLWgt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWgt.Location = New System.Drawing.Point(20, 26)
        Me.LbLWgt.Name = "LbLWgt"
        Me.LbLWgt.Size = New System.Drawing.Size(160, 40)
        Me.LbLWgt.TabIndex = 4
        Me.LbLWgt.Text = "***"
        Me.LbLWgt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LbLLastWheel)
        Me.GroupBox1.Location = New System.Drawing.Point(53, 83)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(102, 56)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "S / N"
        '
        'LbLLastWheel
        '
        Me.LbLLastWheel.BackColor = System.Drawing.Color.White
        Me.LbLLastWheel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLLastWheel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLLastWheel.Location = New System.Drawing.Point(43, 16)
        Me.LbLLastWheel.Name = "LbLLastWheel"
        Me.LbLLastWheel.Size = New System.Drawing.Size(44, 27)
        Me.LbLLastWheel.TabIndex = 1
        Me.LbLLastWheel.Text = "*"
        Me.LbLLastWheel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WimModeForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(510, 401)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GrFinalWeight)
        Me.Controls.Add(Me.GrCommunicationParameters)
        Me.Controls.Add(Me.LbLErrMessage)
        Me.Controls.Add(Me.btnRecalculate)
        Me.Controls.Add(Me.GrTiming_sec)
        Me.Controls.Add(Me.GrMissingData)
        Me.Controls.Add(Me.btnShowGraph)
        Me.Controls.Add(Me.LbLOnePointTimeMS)
        Me.Controls.Add(Me.btnReadBuffer)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "WimModeForm"
        Me.Text = "WimModeForm"
        Me.GrMissingData.ResumeLayout(False)
        Me.GrTiming_sec.ResumeLayout(False)
        Me.GrTimeTotal_sec.ResumeLayout(False)
        Me.GrTimeDown_sec.ResumeLayout(False)
        Me.GrTimeUp_sec.ResumeLayout(False)
        Me.GrCommunicationParameters.ResumeLayout(False)
        Me.GrDelayRead.ResumeLayout(False)
        Me.GrReadBuffer.ResumeLayout(False)
        Me.GrFinalWeight.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

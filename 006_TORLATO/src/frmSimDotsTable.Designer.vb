Partial Class frmSimDotsTable
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LbLErrMessage As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtTableSize As System.Windows.Forms.TextBox
    Friend WithEvents LbLTableSize As System.Windows.Forms.Label
    Friend WithEvents LbLPleaseWait As System.Windows.Forms.Label
    Friend WithEvents SDT_ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txtWork As System.Windows.Forms.TextBox
    Friend WithEvents txtTimeMS As System.Windows.Forms.TextBox
    Friend WithEvents txtWgt As System.Windows.Forms.TextBox
    Friend WithEvents txtDotNumber As System.Windows.Forms.TextBox
    Friend WithEvents btnShowGraph As System.Windows.Forms.Button
    Friend WithEvents btnSelectSimDotsFile As System.Windows.Forms.Button
    Friend WithEvents ofdSelectSimDotsFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnSaveToBoard As System.Windows.Forms.Button
    Friend WithEvents btnUndo As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtTimeMS = New System.Windows.Forms.TextBox()
        Me.txtWgt = New System.Windows.Forms.TextBox()
        Me.btnSaveToBoard = New System.Windows.Forms.Button()
        Me.LbLErrMessage = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtTableSize = New System.Windows.Forms.TextBox()
        Me.LbLTableSize = New System.Windows.Forms.Label()
        Me.txtWork = New System.Windows.Forms.TextBox()
        Me.LbLPleaseWait = New System.Windows.Forms.Label()
        Me.SDT_ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtDotNumber = New System.Windows.Forms.TextBox()
        Me.btnShowGraph = New System.Windows.Forms.Button()
        Me.btnSelectSimDotsFile = New System.Windows.Forms.Button()
        Me.ofdSelectSimDotsFile = New System.Windows.Forms.OpenFileDialog()
        Me.btnUndo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtTimeMS
        '
        Me.txtTimeMS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtTimeMS.Location = New System.Drawing.Point(64, 48)
        Me.txtTimeMS.Name = "txtTimeMS"
        Me.txtTimeMS.ReadOnly = True
        Me.txtTimeMS.Size = New System.Drawing.Size(138, 23)
        Me.txtTimeMS.TabIndex = 0
        Me.txtTimeMS.Text = "Time (ms)"
        '
        'txtWgt
        '
        Me.txtWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtWgt.Location = New System.Drawing.Point(214, 48)
        Me.txtWgt.Name = "txtWgt"
        Me.txtWgt.ReadOnly = True
        Me.txtWgt.Size = New System.Drawing.Size(145, 23)
        Me.txtWgt.TabIndex = 1
        Me.txtWgt.Text = "Weight"
        '
        'btnSaveToBoard
        '
        Me.btnSaveToBoard.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSaveToBoard.Location = New System.Drawing.Point(158, 5)
        Me.btnSaveToBoard.Name = "btnSaveToBoard"
        Me.btnSaveToBoard.Size = New System.Drawing.Size(69, 39)
        Me.btnSaveToBoard.TabIndex = 2
        Me.btnSaveToBoard.Text = "&Save to Board"
        '
        'LbLErrMessage
        '
        Me.LbLErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLErrMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLErrMessage.ForeColor = System.Drawing.Color.Red
        Me.LbLErrMessage.Location = New System.Drawing.Point(10, 489)
        Me.LbLErrMessage.Name = "LbLErrMessage"
        Me.LbLErrMessage.Size = New System.Drawing.Size(382, 28)
        Me.LbLErrMessage.TabIndex = 4
        Me.LbLErrMessage.Text = "ErrMessage"
        Me.LbLErrMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 555
        '
        'txtTableSize
        '
        Me.txtTableSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtTableSize.Location = New System.Drawing.Point(117, 10)
        Me.txtTableSize.Name = "txtTableSize"
        Me.txtTableSize.Size = New System.Drawing.Size(36, 30)
        Me.txtTableSize.TabIndex = 6
        Me.txtTableSize.Text = "3"
        Me.txtTableSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLTableSize
        '
        Me.LbLTableSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTableSize.Location = New System.Drawing.Point(5, 14)
        Me.LbLTableSize.Name = "LbLTableSize"
        Me.LbLTableSize.Size = New System.Drawing.Size(109, 25)
        Me.LbLTableSize.TabIndex = 5
        Me.LbLTableSize.Text = "Table Size:"
        Me.LbLTableSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWork
        '
        Me.txtWork.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtWork.Location = New System.Drawing.Point(326, 6)
        Me.txtWork.Name = "txtWork"
        Me.txtWork.Size = New System.Drawing.Size(48, 30)
        Me.txtWork.TabIndex = 7
        Me.txtWork.Text = "3"
        Me.txtWork.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtWork.Visible = False
        '
        'LbLPleaseWait
        '
        Me.LbLPleaseWait.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLPleaseWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLPleaseWait.ForeColor = System.Drawing.Color.Red
        Me.LbLPleaseWait.Location = New System.Drawing.Point(14, 257)
        Me.LbLPleaseWait.Name = "LbLPleaseWait"
        Me.LbLPleaseWait.Size = New System.Drawing.Size(376, 28)
        Me.LbLPleaseWait.TabIndex = 8
        Me.LbLPleaseWait.Text = "Please wait..."
        Me.LbLPleaseWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDotNumber
        '
        Me.txtDotNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtDotNumber.Location = New System.Drawing.Point(26, 48)
        Me.txtDotNumber.Name = "txtDotNumber"
        Me.txtDotNumber.ReadOnly = True
        Me.txtDotNumber.Size = New System.Drawing.Size(29, 23)
        Me.txtDotNumber.TabIndex = 9
        Me.txtDotNumber.Text = "#"
        '
        'btnShowGraph
        '
        Me.btnShowGraph.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnShowGraph.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnShowGraph.Location = New System.Drawing.Point(229, 5)
        Me.btnShowGraph.Name = "btnShowGraph"
        Me.btnShowGraph.Size = New System.Drawing.Size(60, 39)
        Me.btnShowGraph.TabIndex = 10
        Me.btnShowGraph.Text = "Show Graph"
        '
        'btnSelectSimDotsFile
        '
        Me.btnSelectSimDotsFile.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnSelectSimDotsFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSelectSimDotsFile.Location = New System.Drawing.Point(289, 5)
        Me.btnSelectSimDotsFile.Name = "btnSelectSimDotsFile"
        Me.btnSelectSimDotsFile.Size = New System.Drawing.Size(58, 39)
        Me.btnSelectSimDotsFile.TabIndex = 11
        Me.btnSelectSimDotsFile.Text = "Select File"
        '
        'btnUndo
        '
        Me.btnUndo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnUndo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnUndo.Location = New System.Drawing.Point(347, 5)
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(52, 39)
        Me.btnUndo.TabIndex = 12
        Me.btnUndo.Text = "Undo"
        '
        'frmSimDotsTable
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(410, 521)
        Me.Controls.Add(Me.btnUndo)
        Me.Controls.Add(Me.btnSelectSimDotsFile)
        Me.Controls.Add(Me.btnShowGraph)
        Me.Controls.Add(Me.btnSaveToBoard)
        Me.Controls.Add(Me.txtDotNumber)
        Me.Controls.Add(Me.txtWork)
        Me.Controls.Add(Me.txtTableSize)
        Me.Controls.Add(Me.txtWgt)
        Me.Controls.Add(Me.txtTimeMS)
        Me.Controls.Add(Me.LbLPleaseWait)
        Me.Controls.Add(Me.LbLTableSize)
        Me.Controls.Add(Me.LbLErrMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSimDotsTable"
        Me.Text = "Internal Time-Weight Simulator"
        Me.ResumeLayout(False)

    End Sub
End Class

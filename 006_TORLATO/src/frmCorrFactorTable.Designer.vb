Option Strict Off
Option Explicit On
Partial Class frmCorrFactorTable
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtSpeed As System.Windows.Forms.TextBox
    Friend WithEvents txtCorrectionFactor As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents LbLErrMessage As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtTableSize As System.Windows.Forms.TextBox
    Friend WithEvents LbLTableSize As System.Windows.Forms.Label
    Friend WithEvents txtDEVIA As System.Windows.Forms.TextBox
    Friend WithEvents LbLPleaseWait As System.Windows.Forms.Label
    Friend WithEvents CFT_ToolTip As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCorrFactorTable))
        Me.txtSpeed = New System.Windows.Forms.TextBox
        Me.txtCorrectionFactor = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.LbLErrMessage = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtTableSize = New System.Windows.Forms.TextBox
        Me.LbLTableSize = New System.Windows.Forms.Label
        Me.txtDEVIA = New System.Windows.Forms.TextBox
        Me.LbLPleaseWait = New System.Windows.Forms.Label
        Me.CFT_ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'txtSpeed
        '
        Me.txtSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtSpeed.Location = New System.Drawing.Point(24, 87)
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.ReadOnly = True
        Me.txtSpeed.Size = New System.Drawing.Size(152, 30)
        Me.txtSpeed.TabIndex = 0
        Me.txtSpeed.Text = "Speed (km/h)"
        '
        'txtCorrectionFactor
        '
        Me.txtCorrectionFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtCorrectionFactor.Location = New System.Drawing.Point(183, 87)
        Me.txtCorrectionFactor.Name = "txtCorrectionFactor"
        Me.txtCorrectionFactor.ReadOnly = True
        Me.txtCorrectionFactor.Size = New System.Drawing.Size(178, 30)
        Me.txtCorrectionFactor.TabIndex = 1
        Me.txtCorrectionFactor.Text = "Correction Factor"
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSave.Location = New System.Drawing.Point(106, 425)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(172, 37)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "&Save to Board"
        '
        'LbLErrMessage
        '
        Me.LbLErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLErrMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLErrMessage.ForeColor = System.Drawing.Color.Red
        Me.LbLErrMessage.Location = New System.Drawing.Point(10, 489)
        Me.LbLErrMessage.Name = "LbLErrMessage"
        Me.LbLErrMessage.Size = New System.Drawing.Size(355, 28)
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
        Me.txtTableSize.Location = New System.Drawing.Point(211, 39)
        Me.txtTableSize.Name = "txtTableSize"
        Me.txtTableSize.Size = New System.Drawing.Size(45, 30)
        Me.txtTableSize.TabIndex = 6
        Me.txtTableSize.Text = "3"
        Me.txtTableSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLTableSize
        '
        Me.LbLTableSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTableSize.Location = New System.Drawing.Point(40, 44)
        Me.LbLTableSize.Name = "LbLTableSize"
        Me.LbLTableSize.Size = New System.Drawing.Size(160, 27)
        Me.LbLTableSize.TabIndex = 5
        Me.LbLTableSize.Text = "Table Size:"
        Me.LbLTableSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDEVIA
        '
        Me.txtDEVIA.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtDEVIA.Location = New System.Drawing.Point(326, 37)
        Me.txtDEVIA.Name = "txtDEVIA"
        Me.txtDEVIA.Size = New System.Drawing.Size(48, 30)
        Me.txtDEVIA.TabIndex = 7
        Me.txtDEVIA.Text = "3"
        Me.txtDEVIA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLPleaseWait
        '
        Me.LbLPleaseWait.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLPleaseWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLPleaseWait.ForeColor = System.Drawing.Color.Red
        Me.LbLPleaseWait.Location = New System.Drawing.Point(14, 257)
        Me.LbLPleaseWait.Name = "LbLPleaseWait"
        Me.LbLPleaseWait.Size = New System.Drawing.Size(356, 28)
        Me.LbLPleaseWait.TabIndex = 8
        Me.LbLPleaseWait.Text = "Please wait..."
        Me.LbLPleaseWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmCorrFactorTable
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(384, 542)
        Me.Controls.Add(Me.LbLPleaseWait)
        Me.Controls.Add(Me.txtDEVIA)
        Me.Controls.Add(Me.txtTableSize)
        Me.Controls.Add(Me.txtCorrectionFactor)
        Me.Controls.Add(Me.txtSpeed)
        Me.Controls.Add(Me.LbLTableSize)
        Me.Controls.Add(Me.LbLErrMessage)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmCorrFactorTable"
        Me.Text = "Weight Correction Factors Table"
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class frmWelcome
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents LBLFoot As System.Windows.Forms.Label
    Friend WithEvents LbL_ELRELIO_WIM As System.Windows.Forms.Label
    Friend WithEvents LbLCalib As System.Windows.Forms.Label
    Friend WithEvents LbLAutosize As System.Windows.Forms.Label
    Friend WithEvents LbLWelcome As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents LbLAutoSize0 As System.Windows.Forms.Label
    Friend WithEvents LbLWelcomTo As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmWelcome))
        Me.LbLWelcome = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.btnOk = New System.Windows.Forms.Button
        Me.LbLAutoSize0 = New System.Windows.Forms.Label
        Me.LbLAutosize = New System.Windows.Forms.Label
        Me.LbLWelcomTo = New System.Windows.Forms.Label
        Me.LbL_ELRELIO_WIM = New System.Windows.Forms.Label
        Me.LbLCalib = New System.Windows.Forms.Label
        Me.LBLFoot = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LbLWelcome
        '
        Me.LbLWelcome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LbLWelcome.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLWelcome.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWelcome.ForeColor = System.Drawing.Color.Silver
        Me.LbLWelcome.Location = New System.Drawing.Point(20, 37)
        Me.LbLWelcome.Name = "LbLWelcome"
        Me.LbLWelcome.Size = New System.Drawing.Size(191, 31)
        Me.LbLWelcome.TabIndex = 0
        Me.LbLWelcome.Text = "Welcome to ELRELIO-WIM-CALIBRATION"
        Me.LbLWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLWelcome.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(29, 100)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(170, 23)
        Me.ProgressBar1.TabIndex = 1
        Me.ProgressBar1.Visible = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.btnOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnOk.Location = New System.Drawing.Point(95, 97)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(49, 30)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "Ok"
        Me.btnOk.Visible = False
        '
        'LbLAutoSize0
        '
        Me.LbLAutoSize0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LbLAutoSize0.AutoSize = True
        Me.LbLAutoSize0.BackColor = System.Drawing.Color.White
        Me.LbLAutoSize0.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLAutoSize0.ForeColor = System.Drawing.Color.Silver
        Me.LbLAutoSize0.Location = New System.Drawing.Point(20, 52)
        Me.LbLAutoSize0.Name = "LbLAutoSize0"
        Me.LbLAutoSize0.Size = New System.Drawing.Size(727, 33)
        Me.LbLAutoSize0.TabIndex = 5
        Me.LbLAutoSize0.Text = "* The current calibration (= the calibration that  resides on"
        Me.LbLAutoSize0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAutoSize0.Visible = False
        '
        'LbLAutosize
        '
        Me.LbLAutosize.AutoSize = True
        Me.LbLAutosize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLAutosize.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLAutosize.Location = New System.Drawing.Point(85, 58)
        Me.LbLAutosize.Name = "LbLAutosize"
        Me.LbLAutosize.Size = New System.Drawing.Size(91, 26)
        Me.LbLAutosize.TabIndex = 6
        Me.LbLAutosize.Text = "Autoaize"
        Me.LbLAutosize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAutosize.Visible = False
        '
        'LbLWelcomTo
        '
        Me.LbLWelcomTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLWelcomTo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLWelcomTo.Location = New System.Drawing.Point(60, 9)
        Me.LbLWelcomTo.Name = "LbLWelcomTo"
        Me.LbLWelcomTo.Size = New System.Drawing.Size(48, 19)
        Me.LbLWelcomTo.TabIndex = 7
        Me.LbLWelcomTo.Tag = "LBL"
        Me.LbLWelcomTo.Text = "Label1"
        Me.LbLWelcomTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbL_ELRELIO_WIM
        '
        Me.LbL_ELRELIO_WIM.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbL_ELRELIO_WIM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbL_ELRELIO_WIM.Location = New System.Drawing.Point(144, 13)
        Me.LbL_ELRELIO_WIM.Name = "LbL_ELRELIO_WIM"
        Me.LbL_ELRELIO_WIM.Size = New System.Drawing.Size(48, 18)
        Me.LbL_ELRELIO_WIM.TabIndex = 8
        Me.LbL_ELRELIO_WIM.Tag = "LBL"
        Me.LbL_ELRELIO_WIM.Text = "Label2"
        Me.LbL_ELRELIO_WIM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLCalib
        '
        Me.LbLCalib.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLCalib.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLCalib.Location = New System.Drawing.Point(5, 81)
        Me.LbLCalib.Name = "LbLCalib"
        Me.LbLCalib.Size = New System.Drawing.Size(125, 27)
        Me.LbLCalib.TabIndex = 9
        Me.LbLCalib.Tag = "LBL"
        Me.LbLCalib.Text = "Label3"
        Me.LbLCalib.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBLFoot
        '
        Me.LBLFoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBLFoot.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBLFoot.Location = New System.Drawing.Point(53, 53)
        Me.LBLFoot.Name = "LBLFoot"
        Me.LBLFoot.Size = New System.Drawing.Size(125, 28)
        Me.LBLFoot.TabIndex = 10
        Me.LBLFoot.Tag = "LBLFoot"
        Me.LBLFoot.Text = "LbLFoot"
        Me.LBLFoot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmWelcome
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(230, 133)
        Me.Controls.Add(Me.LBLFoot)
        Me.Controls.Add(Me.LbLCalib)
        Me.Controls.Add(Me.LbL_ELRELIO_WIM)
        Me.Controls.Add(Me.LbLWelcomTo)
        Me.Controls.Add(Me.LbLAutosize)
        Me.Controls.Add(Me.LbLAutoSize0)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LbLWelcome)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmWelcome"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Welcome to ELRELIO-WIM-CALIBRATION"
        Me.ResumeLayout(False)

    End Sub

End Class

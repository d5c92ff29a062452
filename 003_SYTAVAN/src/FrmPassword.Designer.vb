<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPassword
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GrPassword As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK_Password As System.Windows.Forms.Button
    Friend WithEvents LbLEnterCurrentPW As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmPassword))
        Me.LbLPW_msg = New System.Windows.Forms.Label
        Me.GrPassword = New System.Windows.Forms.GroupBox
        Me.btnOK_Password = New System.Windows.Forms.Button
        Me.LbLEnterCurrentPW = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Timers.Timer
        Me.GrPassword.SuspendLayout()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LbLPW_msg
        '
        Me.LbLPW_msg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbLPW_msg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLPW_msg.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLPW_msg.ForeColor = System.Drawing.Color.Blue
        Me.LbLPW_msg.Location = New System.Drawing.Point(16, 16)
        Me.LbLPW_msg.Name = "LbLPW_msg"
        Me.LbLPW_msg.Size = New System.Drawing.Size(560, 138)
        Me.LbLPW_msg.TabIndex = 1
        Me.LbLPW_msg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GrPassword
        '
        Me.GrPassword.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrPassword.Controls.Add(Me.btnOK_Password)
        Me.GrPassword.Controls.Add(Me.LbLEnterCurrentPW)
        Me.GrPassword.Controls.Add(Me.txtPassword)
        Me.GrPassword.Location = New System.Drawing.Point(99, 168)
        Me.GrPassword.Name = "GrPassword"
        Me.GrPassword.Size = New System.Drawing.Size(392, 72)
        Me.GrPassword.TabIndex = 5
        Me.GrPassword.TabStop = False
        Me.GrPassword.Text = "Password"
        '
        'btnOK_Password
        '
        Me.btnOK_Password.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnOK_Password.Location = New System.Drawing.Point(334, 20)
        Me.btnOK_Password.Name = "btnOK_Password"
        Me.btnOK_Password.Size = New System.Drawing.Size(46, 36)
        Me.btnOK_Password.TabIndex = 7
        Me.btnOK_Password.Text = "OK"
        '
        'LbLEnterCurrentPW
        '
        Me.LbLEnterCurrentPW.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLEnterCurrentPW.Location = New System.Drawing.Point(19, 31)
        Me.LbLEnterCurrentPW.Name = "LbLEnterCurrentPW"
        Me.LbLEnterCurrentPW.Size = New System.Drawing.Size(192, 23)
        Me.LbLEnterCurrentPW.TabIndex = 6
        Me.LbLEnterCurrentPW.Text = "Enter Current Password"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(219, 28)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(104, 26)
        Me.txtPassword.TabIndex = 5
        Me.txtPassword.Text = ""
        Me.txtPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        Me.Timer1.SynchronizingObject = Me
        '
        'FrmPassword
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(590, 276)
        Me.Controls.Add(Me.GrPassword)
        Me.Controls.Add(Me.LbLPW_msg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmPassword"
        Me.Text = "Password Form"
        Me.GrPassword.ResumeLayout(False)
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Timers.Timer
    Friend WithEvents LbLPW_msg As System.Windows.Forms.Label
End Class

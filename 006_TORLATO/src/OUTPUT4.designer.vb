<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OUTPUT4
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OUTPUT4))
        Me.GrOutput4 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms = New System.Windows.Forms.TextBox
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms = New System.Windows.Forms.Label
        Me.txtDelay_before_picking_up_the_Result = New System.Windows.Forms.TextBox
        Me.LbLDelay_before_picking_up_the_Result = New System.Windows.Forms.Label
        Me.txtOutput4onAfterEndFiLL = New System.Windows.Forms.TextBox
        Me.LbLOutput4onAfterEndFiLL = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblErrMessage = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnUnReDo = New System.Windows.Forms.Button
        Me.GrOutput4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrOutput4
        '
        Me.GrOutput4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrOutput4.Controls.Add(Me.Label3)
        Me.GrOutput4.Controls.Add(Me.Label2)
        Me.GrOutput4.Controls.Add(Me.Label1)
        Me.GrOutput4.Controls.Add(Me.txtOutp4FlashesIfScaleIsEmpty_X_ms)
        Me.GrOutput4.Controls.Add(Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms)
        Me.GrOutput4.Controls.Add(Me.txtDelay_before_picking_up_the_Result)
        Me.GrOutput4.Controls.Add(Me.LbLDelay_before_picking_up_the_Result)
        Me.GrOutput4.Controls.Add(Me.txtOutput4onAfterEndFiLL)
        Me.GrOutput4.Controls.Add(Me.LbLOutput4onAfterEndFiLL)
        Me.GrOutput4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrOutput4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GrOutput4.Location = New System.Drawing.Point(9, 7)
        Me.GrOutput4.Name = "GrOutput4"
        Me.GrOutput4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrOutput4.Size = New System.Drawing.Size(433, 139)
        Me.GrOutput4.TabIndex = 56
        Me.GrOutput4.TabStop = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(380, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(42, 22)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "ms"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(9, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(64, 25)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Delay"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(258, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(163, 22)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "ms  the Scale is Empty  "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtOutp4FlashesIfScaleIsEmpty_X_ms
        '
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.AcceptsReturn = True
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.AutoSize = False
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Location = New System.Drawing.Point(208, 100)
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.MaxLength = 0
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Name = "txtOutp4FlashesIfScaleIsEmpty_X_ms"
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Size = New System.Drawing.Size(46, 24)
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.TabIndex = 27
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.Text = "1500"
        Me.txtOutp4FlashesIfScaleIsEmpty_X_ms.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLOutp4FlashesIfScaleIsEmpty_X_ms
        '
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.BackColor = System.Drawing.SystemColors.Control
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Location = New System.Drawing.Point(9, 102)
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Name = "LbLOutp4FlashesIfScaleIsEmpty_X_ms"
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Size = New System.Drawing.Size(197, 22)
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.TabIndex = 28
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.Text = "Output#4 Flashes if for"
        Me.LbLOutp4FlashesIfScaleIsEmpty_X_ms.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDelay_before_picking_up_the_Result
        '
        Me.txtDelay_before_picking_up_the_Result.AcceptsReturn = True
        Me.txtDelay_before_picking_up_the_Result.AutoSize = False
        Me.txtDelay_before_picking_up_the_Result.BackColor = System.Drawing.SystemColors.Window
        Me.txtDelay_before_picking_up_the_Result.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDelay_before_picking_up_the_Result.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelay_before_picking_up_the_Result.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDelay_before_picking_up_the_Result.Location = New System.Drawing.Point(74, 22)
        Me.txtDelay_before_picking_up_the_Result.MaxLength = 0
        Me.txtDelay_before_picking_up_the_Result.Name = "txtDelay_before_picking_up_the_Result"
        Me.txtDelay_before_picking_up_the_Result.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDelay_before_picking_up_the_Result.Size = New System.Drawing.Size(42, 25)
        Me.txtDelay_before_picking_up_the_Result.TabIndex = 25
        Me.txtDelay_before_picking_up_the_Result.Text = "500"
        Me.txtDelay_before_picking_up_the_Result.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLDelay_before_picking_up_the_Result
        '
        Me.LbLDelay_before_picking_up_the_Result.BackColor = System.Drawing.SystemColors.Control
        Me.LbLDelay_before_picking_up_the_Result.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLDelay_before_picking_up_the_Result.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLDelay_before_picking_up_the_Result.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLDelay_before_picking_up_the_Result.Location = New System.Drawing.Point(118, 23)
        Me.LbLDelay_before_picking_up_the_Result.Name = "LbLDelay_before_picking_up_the_Result"
        Me.LbLDelay_before_picking_up_the_Result.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLDelay_before_picking_up_the_Result.Size = New System.Drawing.Size(304, 25)
        Me.LbLDelay_before_picking_up_the_Result.TabIndex = 26
        Me.LbLDelay_before_picking_up_the_Result.Text = " ms before picking up the Final Result"
        Me.LbLDelay_before_picking_up_the_Result.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOutput4onAfterEndFiLL
        '
        Me.txtOutput4onAfterEndFiLL.AcceptsReturn = True
        Me.txtOutput4onAfterEndFiLL.AutoSize = False
        Me.txtOutput4onAfterEndFiLL.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutput4onAfterEndFiLL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOutput4onAfterEndFiLL.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutput4onAfterEndFiLL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutput4onAfterEndFiLL.Location = New System.Drawing.Point(331, 62)
        Me.txtOutput4onAfterEndFiLL.MaxLength = 0
        Me.txtOutput4onAfterEndFiLL.Name = "txtOutput4onAfterEndFiLL"
        Me.txtOutput4onAfterEndFiLL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutput4onAfterEndFiLL.Size = New System.Drawing.Size(45, 25)
        Me.txtOutput4onAfterEndFiLL.TabIndex = 21
        Me.txtOutput4onAfterEndFiLL.Text = "5"
        Me.txtOutput4onAfterEndFiLL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLOutput4onAfterEndFiLL
        '
        Me.LbLOutput4onAfterEndFiLL.BackColor = System.Drawing.SystemColors.Control
        Me.LbLOutput4onAfterEndFiLL.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLOutput4onAfterEndFiLL.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLOutput4onAfterEndFiLL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLOutput4onAfterEndFiLL.Location = New System.Drawing.Point(9, 64)
        Me.LbLOutput4onAfterEndFiLL.Name = "LbLOutput4onAfterEndFiLL"
        Me.LbLOutput4onAfterEndFiLL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLOutput4onAfterEndFiLL.Size = New System.Drawing.Size(319, 22)
        Me.LbLOutput4onAfterEndFiLL.TabIndex = 23
        Me.LbLOutput4onAfterEndFiLL.Text = "After End of Filling Output#4 is ON for"
        Me.LbLOutput4onAfterEndFiLL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblErrMessage
        '
        Me.lblErrMessage.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblErrMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblErrMessage.Location = New System.Drawing.Point(12, 165)
        Me.lblErrMessage.Name = "lblErrMessage"
        Me.lblErrMessage.Size = New System.Drawing.Size(360, 19)
        Me.lblErrMessage.TabIndex = 145
        Me.lblErrMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErrMessage.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'btnUnReDo
        '
        Me.btnUnReDo.Enabled = False
        Me.btnUnReDo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUnReDo.Location = New System.Drawing.Point(374, 157)
        Me.btnUnReDo.Name = "btnUnReDo"
        Me.btnUnReDo.Size = New System.Drawing.Size(61, 38)
        Me.btnUnReDo.TabIndex = 146
        Me.btnUnReDo.Text = "&Undo"
        '
        'OUTPUT4
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 18)
        Me.ClientSize = New System.Drawing.Size(446, 203)
        Me.Controls.Add(Me.btnUnReDo)
        Me.Controls.Add(Me.lblErrMessage)
        Me.Controls.Add(Me.GrOutput4)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(880, 0)
        Me.MaximizeBox = False
        Me.Name = "OUTPUT4"
        Me.Text = "Advanced"
        Me.GrOutput4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GrOutput4 As System.Windows.Forms.GroupBox
    Public WithEvents txtOutput4onAfterEndFiLL As System.Windows.Forms.TextBox
    Public WithEvents LbLOutput4onAfterEndFiLL As System.Windows.Forms.Label
    Public WithEvents txtDelay_before_picking_up_the_Result As System.Windows.Forms.TextBox
    Public WithEvents LbLDelay_before_picking_up_the_Result As System.Windows.Forms.Label
    Public WithEvents txtOutp4FlashesIfScaleIsEmpty_X_ms As System.Windows.Forms.TextBox
    Public WithEvents LbLOutp4FlashesIfScaleIsEmpty_X_ms As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblErrMessage As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnUnReDo As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLineAlgoritm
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
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents txtMin As System.Windows.Forms.TextBox
    Friend WithEvents txtFastWgtThreshold As System.Windows.Forms.TextBox
    Friend WithEvents txtDY As System.Windows.Forms.TextBox
    Friend WithEvents txtWgt As System.Windows.Forms.TextBox
    Friend WithEvents TxtLineNumber As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Friend WithEvents txtFinalWeight As System.Windows.Forms.TextBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtMax = New System.Windows.Forms.TextBox
        Me.txtMin = New System.Windows.Forms.TextBox
        Me.txtFastWgtThreshold = New System.Windows.Forms.TextBox
        Me.txtDY = New System.Windows.Forms.TextBox
        Me.txtWgt = New System.Windows.Forms.TextBox
        Me.TxtLineNumber = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtFinalWeight = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(73, 32)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(45, 20)
        Me.txtMax.TabIndex = 0
        Me.txtMax.Text = "0"
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(72, 72)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(48, 20)
        Me.txtMin.TabIndex = 1
        Me.txtMin.Text = "0"
        '
        'txtFastWgtThreshold
        '
        Me.txtFastWgtThreshold.Location = New System.Drawing.Point(72, 112)
        Me.txtFastWgtThreshold.Name = "txtFastWgtThreshold"
        Me.txtFastWgtThreshold.Size = New System.Drawing.Size(40, 20)
        Me.txtFastWgtThreshold.TabIndex = 2
        Me.txtFastWgtThreshold.Text = "0"
        '
        'txtDY
        '
        Me.txtDY.Location = New System.Drawing.Point(71, 153)
        Me.txtDY.Name = "txtDY"
        Me.txtDY.Size = New System.Drawing.Size(48, 20)
        Me.txtDY.TabIndex = 3
        Me.txtDY.Text = "0"
        '
        'txtWgt
        '
        Me.txtWgt.Location = New System.Drawing.Point(168, 32)
        Me.txtWgt.Name = "txtWgt"
        Me.txtWgt.Size = New System.Drawing.Size(45, 20)
        Me.txtWgt.TabIndex = 4
        Me.txtWgt.Text = "0"
        '
        'TxtLineNumber
        '
        Me.TxtLineNumber.Location = New System.Drawing.Point(168, 72)
        Me.TxtLineNumber.Name = "TxtLineNumber"
        Me.TxtLineNumber.Size = New System.Drawing.Size(45, 20)
        Me.TxtLineNumber.TabIndex = 5
        Me.TxtLineNumber.Text = "0"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(248, 232)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(40, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "ok"
        '
        'txtFinalWeight
        '
        Me.txtFinalWeight.Location = New System.Drawing.Point(170, 125)
        Me.txtFinalWeight.Name = "txtFinalWeight"
        Me.txtFinalWeight.Size = New System.Drawing.Size(45, 20)
        Me.txtFinalWeight.TabIndex = 7
        Me.txtFinalWeight.Text = "0"
        '
        'FrmLineAlgoritm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.txtFinalWeight)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TxtLineNumber)
        Me.Controls.Add(Me.txtWgt)
        Me.Controls.Add(Me.txtDY)
        Me.Controls.Add(Me.txtFastWgtThreshold)
        Me.Controls.Add(Me.txtMin)
        Me.Controls.Add(Me.txtMax)
        Me.Name = "FrmLineAlgoritm"
        Me.Text = "LineAlgoritm"
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class ClsSetPoint
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents GrOutput As System.Windows.Forms.GroupBox
    Friend WithEvents txtSetpoint As System.Windows.Forms.TextBox
    Friend WithEvents CbxOutputMode As System.Windows.Forms.ComboBox
    Friend WithEvents LbLOutputMode As System.Windows.Forms.Label
    Friend WithEvents LbLUnit As System.Windows.Forms.Label
    Friend WithEvents LbLSetpoint As System.Windows.Forms.Label
    Friend WithEvents ImsSwitchOutput As IMSSwitch.IMSSwitch
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GrOutput = New System.Windows.Forms.GroupBox()
        Me.txtSetpoint = New System.Windows.Forms.TextBox()
        Me.CbxOutputMode = New System.Windows.Forms.ComboBox()
        Me.LbLOutputMode = New System.Windows.Forms.Label()
        Me.LbLUnit = New System.Windows.Forms.Label()
        Me.LbLSetpoint = New System.Windows.Forms.Label()
        Me.ImsSwitchOutput = New IMSSwitch.IMSSwitch()
        Me.GrOutput.SuspendLayout()
        '
        'GrOutput
        '
        Me.GrOutput.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.GrOutput.Controls.Add(Me.ImsSwitchOutput)
        Me.GrOutput.Controls.Add(Me.LbLSetpoint)
        Me.GrOutput.Controls.Add(Me.LbLUnit)
        Me.GrOutput.Controls.Add(Me.txtSetpoint)
        Me.GrOutput.Controls.Add(Me.CbxOutputMode)
        Me.GrOutput.Controls.Add(Me.LbLOutputMode)
        Me.GrOutput.Location = New System.Drawing.Point(7, 16)
        Me.GrOutput.Name = "GrOutput"
        Me.GrOutput.Size = New System.Drawing.Size(122, 164)
        Me.GrOutput.TabIndex = 3
        Me.GrOutput.TabStop = False
        Me.GrOutput.Text = "Output"
        '
        'txtSetpoint
        '
        Me.txtSetpoint.Location = New System.Drawing.Point(11, 73)
        Me.txtSetpoint.Name = "txtSetpoint"
        Me.txtSetpoint.Size = New System.Drawing.Size(69, 20)
        Me.txtSetpoint.TabIndex = 5
        Me.txtSetpoint.Text = "0"
        '
        'CbxOutputMode
        '
        Me.CbxOutputMode.Items.AddRange(New Object() {"Manual", "Setpoint"})
        Me.CbxOutputMode.Location = New System.Drawing.Point(50, 18)
        Me.CbxOutputMode.Name = "CbxOutputMode"
        Me.CbxOutputMode.Size = New System.Drawing.Size(66, 21)
        Me.CbxOutputMode.TabIndex = 4
        Me.CbxOutputMode.Text = "Manual"
        '
        'LbLOutputMode
        '
        Me.LbLOutputMode.Location = New System.Drawing.Point(9, 21)
        Me.LbLOutputMode.Name = "LbLOutputMode"
        Me.LbLOutputMode.Size = New System.Drawing.Size(40, 16)
        Me.LbLOutputMode.TabIndex = 3
        Me.LbLOutputMode.Text = "Mode:"
        '
        'LbLUnit
        '
        Me.LbLUnit.Location = New System.Drawing.Point(86, 78)
        Me.LbLUnit.Name = "LbLUnit"
        Me.LbLUnit.Size = New System.Drawing.Size(28, 16)
        Me.LbLUnit.TabIndex = 6
        Me.LbLUnit.Text = "kg"
        '
        'LbLSetpoint
        '
        Me.LbLSetpoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLSetpoint.Location = New System.Drawing.Point(11, 48)
        Me.LbLSetpoint.Name = "LbLSetpoint"
        Me.LbLSetpoint.Size = New System.Drawing.Size(103, 22)
        Me.LbLSetpoint.TabIndex = 7
        Me.LbLSetpoint.Text = "Setpoint:"
        '
        'ImsSwitchOutput
        '
        Me.ImsSwitchOutput.ActiveLedColor = System.Drawing.Color.Red
        Me.ImsSwitchOutput.Bevel.InnerBorder = True
        Me.ImsSwitchOutput.Bevel.OutterBorder = True
        Me.ImsSwitchOutput.Bevel.Style = CType(8, JalveVex.Win.Widgets.BevelStyle)
        Me.ImsSwitchOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ImsSwitchOutput.Location = New System.Drawing.Point(14, 99)
        Me.ImsSwitchOutput.Name = "ImsSwitchOutput"
        Me.ImsSwitchOutput.Size = New System.Drawing.Size(64, 56)
        Me.ImsSwitchOutput.TabIndex = 8
        Me.ImsSwitchOutput.Text = "0"
        Me.ImsSwitchOutput.Text_Off = "0"
        Me.GrOutput.ResumeLayout(False)

    End Sub 'InitializeComponent

End Class

Partial Public Class FrmMsgBox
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

    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LbLParameters As System.Windows.Forms.Label
    Friend WithEvents LbLMsgText1 As System.Windows.Forms.Label
    Friend WithEvents LbLAutoSize As System.Windows.Forms.Label
    Friend WithEvents LbLTotalMsg As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents picError As System.Windows.Forms.PictureBox
    Friend WithEvents picWarning As System.Windows.Forms.PictureBox
    Friend WithEvents picInformation As System.Windows.Forms.PictureBox
    Friend WithEvents picQuestion As System.Windows.Forms.PictureBox
    Friend WithEvents picExclamation As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMsgBox))
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.LbLMsgText1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LbLParameters = New System.Windows.Forms.Label()
        Me.LbLAutoSize = New System.Windows.Forms.Label()
        Me.LbLTotalMsg = New System.Windows.Forms.Label()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.picError = New System.Windows.Forms.PictureBox()
        Me.picWarning = New System.Windows.Forms.PictureBox()
        Me.picInformation = New System.Windows.Forms.PictureBox()
        Me.picQuestion = New System.Windows.Forms.PictureBox()
        Me.picExclamation = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'btnYes
        '
        Me.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnYes.Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnYes.Location = New System.Drawing.Point(236, 189)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(75, 29)
        Me.btnYes.TabIndex = 0
        Me.btnYes.Text = "Yes"
        Me.btnYes.Visible = False
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnNo.Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnNo.Location = New System.Drawing.Point(348, 189)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(75, 29)
        Me.btnNo.TabIndex = 1
        Me.btnNo.Text = "No"
        Me.btnNo.Visible = False
        '
        'LbLMsgText1
        '
        Me.LbLMsgText1.BackColor = System.Drawing.SystemColors.Control
        Me.LbLMsgText1.Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLMsgText1.Location = New System.Drawing.Point(105, 42)
        Me.LbLMsgText1.Name = "LbLMsgText1"
        Me.LbLMsgText1.Size = New System.Drawing.Size(588, 24)
        Me.LbLMsgText1.TabIndex = 2
        Me.LbLMsgText1.Text = "qweytyuuyWQEWRE"
        Me.LbLMsgText1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLParameters
        '
        Me.LbLParameters.Location = New System.Drawing.Point(0, 8)
        Me.LbLParameters.Name = "LbLParameters"
        Me.LbLParameters.Size = New System.Drawing.Size(348, 19)
        Me.LbLParameters.TabIndex = 3
        Me.LbLParameters.Text = "Parameters"
        Me.LbLParameters.Visible = False
        '
        'LbLAutoSize
        '
        Me.LbLAutoSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbLAutoSize.AutoSize = True
        Me.LbLAutoSize.Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLAutoSize.Location = New System.Drawing.Point(362, 12)
        Me.LbLAutoSize.Name = "LbLAutoSize"
        Me.LbLAutoSize.Size = New System.Drawing.Size(73, 24)
        Me.LbLAutoSize.TabIndex = 4
        Me.LbLAutoSize.Text = "AutoSize"
        Me.LbLAutoSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAutoSize.Visible = False
        '
        'LbLTotalMsg
        '
        Me.LbLTotalMsg.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbLTotalMsg.Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTotalMsg.Location = New System.Drawing.Point(53, 192)
        Me.LbLTotalMsg.Name = "LbLTotalMsg"
        Me.LbLTotalMsg.Size = New System.Drawing.Size(626, 24)
        Me.LbLTotalMsg.TabIndex = 11
        Me.LbLTotalMsg.Text = "TotalMsg"
        Me.LbLTotalMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLTotalMsg.Visible = False
        '
        'picIcon
        '
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(50, 24)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(46, 42)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon.TabIndex = 12
        Me.picIcon.TabStop = False
        Me.picIcon.Visible = False
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnOk.Location = New System.Drawing.Point(133, 189)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 29)
        Me.btnOk.TabIndex = 13
        Me.btnOk.Text = "Ok"
        Me.btnOk.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(456, 189)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 29)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.Visible = False
        '
        'picError
        '
        Me.picError.Image = CType(resources.GetObject("picError.Image"), System.Drawing.Image)
        Me.picError.Location = New System.Drawing.Point(134, 102)
        Me.picError.Name = "picError"
        Me.picError.Size = New System.Drawing.Size(46, 41)
        Me.picError.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picError.TabIndex = 15
        Me.picError.TabStop = False
        Me.picError.Visible = False
        '
        'picWarning
        '
        Me.picWarning.Image = CType(resources.GetObject("picWarning.Image"), System.Drawing.Image)
        Me.picWarning.Location = New System.Drawing.Point(196, 103)
        Me.picWarning.Name = "picWarning"
        Me.picWarning.Size = New System.Drawing.Size(44, 41)
        Me.picWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picWarning.TabIndex = 16
        Me.picWarning.TabStop = False
        Me.picWarning.Visible = False
        '
        'picInformation
        '
        Me.picInformation.Image = CType(resources.GetObject("picInformation.Image"), System.Drawing.Image)
        Me.picInformation.Location = New System.Drawing.Point(379, 103)
        Me.picInformation.Name = "picInformation"
        Me.picInformation.Size = New System.Drawing.Size(45, 41)
        Me.picInformation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picInformation.TabIndex = 17
        Me.picInformation.TabStop = False
        Me.picInformation.Visible = False
        '
        'picQuestion
        '
        Me.picQuestion.Image = CType(resources.GetObject("picQuestion.Image"), System.Drawing.Image)
        Me.picQuestion.Location = New System.Drawing.Point(318, 103)
        Me.picQuestion.Name = "picQuestion"
        Me.picQuestion.Size = New System.Drawing.Size(44, 41)
        Me.picQuestion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picQuestion.TabIndex = 18
        Me.picQuestion.TabStop = False
        Me.picQuestion.Visible = False
        '
        'picExclamation
        '
        Me.picExclamation.Image = CType(resources.GetObject("picExclamation.Image"), System.Drawing.Image)
        Me.picExclamation.Location = New System.Drawing.Point(257, 103)
        Me.picExclamation.Name = "picExclamation"
        Me.picExclamation.Size = New System.Drawing.Size(44, 41)
        Me.picExclamation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picExclamation.TabIndex = 19
        Me.picExclamation.TabStop = False
        Me.picExclamation.Visible = False
        '
        'FrmMsgBox
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 21)
        Me.ClientSize = New System.Drawing.Size(707, 236)
        Me.ControlBox = False
        Me.Controls.Add(Me.picExclamation)
        Me.Controls.Add(Me.picQuestion)
        Me.Controls.Add(Me.picInformation)
        Me.Controls.Add(Me.picWarning)
        Me.Controls.Add(Me.picError)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.LbLTotalMsg)
        Me.Controls.Add(Me.LbLAutoSize)
        Me.Controls.Add(Me.LbLParameters)
        Me.Controls.Add(Me.LbLMsgText1)
        Me.Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMsgBox"
        Me.Text = "FrmMsgBox"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class

Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports JalveVex.Win.Widgets.Columns
Imports JalveVex.Win.Widgets.GridColumns
Imports JalveVex.Win.Widgets

Partial Public Class frmNonLinearScaleAdjustment : Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNonLinearScaleAdjustment))
        Me.GrScaleSetpoint = New System.Windows.Forms.GroupBox()
        Me.LbLWgtCard = New System.Windows.Forms.Label()
        Me.LbLWgtReal = New System.Windows.Forms.Label()
        Me.txtWGTcardbase = New System.Windows.Forms.TextBox()
        Me.LbLGainPointBase = New System.Windows.Forms.Label()
        Me.txtWGTpointBase = New System.Windows.Forms.TextBox()
        Me.btnOKbase = New System.Windows.Forms.Button()
        Me.LbLA2DpointBase = New System.Windows.Forms.Label()
        Me.LblPointNumberBase = New System.Windows.Forms.Label()
        Me.txtTableSize = New System.Windows.Forms.TextBox()
        Me.LbLTableSize = New System.Windows.Forms.Label()
        Me.LbLStability = New System.Windows.Forms.Label()
        Me.LbLStabilityComments = New System.Windows.Forms.Label()
        Me.LbLErrMessage = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnSavetoBoard = New System.Windows.Forms.Button()
        Me.LbLResolutionText = New System.Windows.Forms.Label()
        Me.txtTableSizeUser = New System.Windows.Forms.TextBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LbLResolutionNumber = New System.Windows.Forms.Label()
        Me.btnUndo = New System.Windows.Forms.Button()
        Me.LbLUnit = New System.Windows.Forms.Label()
        Me.ToolTipNLSA = New System.Windows.Forms.ToolTip(Me.components)
        Me.GrGraph = New System.Windows.Forms.GroupBox()
        Me.LbLAutoSize = New System.Windows.Forms.Label()
        Me.btnShowGraph = New System.Windows.Forms.Button()
        Me.PicXscale = New System.Windows.Forms.PictureBox()
        Me.PicYscale = New System.Windows.Forms.PictureBox()
        Me.picGraph = New System.Windows.Forms.PictureBox()
        Me.TimerPic = New System.Windows.Forms.Timer(Me.components)
        Me.GrScaleSetpoint.SuspendLayout()
        Me.GrGraph.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrScaleSetpoint
        '
        Me.GrScaleSetpoint.AccessibleDescription = resources.GetString("GrScaleSetpoint.AccessibleDescription")
        Me.GrScaleSetpoint.AccessibleName = resources.GetString("GrScaleSetpoint.AccessibleName")
        Me.GrScaleSetpoint.Anchor = CType(resources.GetObject("GrScaleSetpoint.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GrScaleSetpoint.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrScaleSetpoint.BackgroundImage = CType(resources.GetObject("GrScaleSetpoint.BackgroundImage"), System.Drawing.Image)
        Me.GrScaleSetpoint.Controls.Add(Me.LbLWgtCard)
        Me.GrScaleSetpoint.Controls.Add(Me.LbLWgtReal)
        Me.GrScaleSetpoint.Controls.Add(Me.txtWGTcardbase)
        Me.GrScaleSetpoint.Controls.Add(Me.LbLGainPointBase)
        Me.GrScaleSetpoint.Controls.Add(Me.txtWGTpointBase)
        Me.GrScaleSetpoint.Controls.Add(Me.btnOKbase)
        Me.GrScaleSetpoint.Controls.Add(Me.LbLA2DpointBase)
        Me.GrScaleSetpoint.Controls.Add(Me.LblPointNumberBase)
        Me.GrScaleSetpoint.Dock = CType(resources.GetObject("GrScaleSetpoint.Dock"), System.Windows.Forms.DockStyle)
        Me.GrScaleSetpoint.Enabled = CType(resources.GetObject("GrScaleSetpoint.Enabled"), Boolean)
        Me.GrScaleSetpoint.Font = CType(resources.GetObject("GrScaleSetpoint.Font"), System.Drawing.Font)
        Me.GrScaleSetpoint.ImeMode = CType(resources.GetObject("GrScaleSetpoint.ImeMode"), System.Windows.Forms.ImeMode)
        Me.GrScaleSetpoint.Location = CType(resources.GetObject("GrScaleSetpoint.Location"), System.Drawing.Point)
        Me.GrScaleSetpoint.Name = "GrScaleSetpoint"
        Me.GrScaleSetpoint.RightToLeft = CType(resources.GetObject("GrScaleSetpoint.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.GrScaleSetpoint.Size = CType(resources.GetObject("GrScaleSetpoint.Size"), System.Drawing.Size)
        Me.GrScaleSetpoint.TabIndex = CType(resources.GetObject("GrScaleSetpoint.TabIndex"), Integer)
        Me.GrScaleSetpoint.TabStop = False
        Me.GrScaleSetpoint.Text = resources.GetString("GrScaleSetpoint.Text")
        Me.ToolTipNLSA.SetToolTip(Me.GrScaleSetpoint, resources.GetString("GrScaleSetpoint.ToolTip"))
        Me.GrScaleSetpoint.Visible = CType(resources.GetObject("GrScaleSetpoint.Visible"), Boolean)
        '
        'LbLWgtCard
        '
        Me.LbLWgtCard.AccessibleDescription = resources.GetString("LbLWgtCard.AccessibleDescription")
        Me.LbLWgtCard.AccessibleName = resources.GetString("LbLWgtCard.AccessibleName")
        Me.LbLWgtCard.Anchor = CType(resources.GetObject("LbLWgtCard.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLWgtCard.AutoSize = CType(resources.GetObject("LbLWgtCard.AutoSize"), Boolean)
        Me.LbLWgtCard.BackColor = System.Drawing.SystemColors.Control
        Me.LbLWgtCard.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLWgtCard.Dock = CType(resources.GetObject("LbLWgtCard.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLWgtCard.Enabled = CType(resources.GetObject("LbLWgtCard.Enabled"), Boolean)
        Me.LbLWgtCard.Font = CType(resources.GetObject("LbLWgtCard.Font"), System.Drawing.Font)
        Me.LbLWgtCard.Image = CType(resources.GetObject("LbLWgtCard.Image"), System.Drawing.Image)
        Me.LbLWgtCard.ImageAlign = CType(resources.GetObject("LbLWgtCard.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLWgtCard.ImageIndex = CType(resources.GetObject("LbLWgtCard.ImageIndex"), Integer)
        Me.LbLWgtCard.ImeMode = CType(resources.GetObject("LbLWgtCard.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLWgtCard.Location = CType(resources.GetObject("LbLWgtCard.Location"), System.Drawing.Point)
        Me.LbLWgtCard.Name = "LbLWgtCard"
        Me.LbLWgtCard.RightToLeft = CType(resources.GetObject("LbLWgtCard.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLWgtCard.Size = CType(resources.GetObject("LbLWgtCard.Size"), System.Drawing.Size)
        Me.LbLWgtCard.TabIndex = CType(resources.GetObject("LbLWgtCard.TabIndex"), Integer)
        Me.LbLWgtCard.Text = resources.GetString("LbLWgtCard.Text")
        Me.LbLWgtCard.TextAlign = CType(resources.GetObject("LbLWgtCard.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLWgtCard, resources.GetString("LbLWgtCard.ToolTip"))
        Me.LbLWgtCard.Visible = CType(resources.GetObject("LbLWgtCard.Visible"), Boolean)
        '
        'LbLWgtReal
        '
        Me.LbLWgtReal.AccessibleDescription = resources.GetString("LbLWgtReal.AccessibleDescription")
        Me.LbLWgtReal.AccessibleName = resources.GetString("LbLWgtReal.AccessibleName")
        Me.LbLWgtReal.Anchor = CType(resources.GetObject("LbLWgtReal.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLWgtReal.AutoSize = CType(resources.GetObject("LbLWgtReal.AutoSize"), Boolean)
        Me.LbLWgtReal.BackColor = System.Drawing.SystemColors.Control
        Me.LbLWgtReal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLWgtReal.Dock = CType(resources.GetObject("LbLWgtReal.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLWgtReal.Enabled = CType(resources.GetObject("LbLWgtReal.Enabled"), Boolean)
        Me.LbLWgtReal.Font = CType(resources.GetObject("LbLWgtReal.Font"), System.Drawing.Font)
        Me.LbLWgtReal.Image = CType(resources.GetObject("LbLWgtReal.Image"), System.Drawing.Image)
        Me.LbLWgtReal.ImageAlign = CType(resources.GetObject("LbLWgtReal.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLWgtReal.ImageIndex = CType(resources.GetObject("LbLWgtReal.ImageIndex"), Integer)
        Me.LbLWgtReal.ImeMode = CType(resources.GetObject("LbLWgtReal.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLWgtReal.Location = CType(resources.GetObject("LbLWgtReal.Location"), System.Drawing.Point)
        Me.LbLWgtReal.Name = "LbLWgtReal"
        Me.LbLWgtReal.RightToLeft = CType(resources.GetObject("LbLWgtReal.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLWgtReal.Size = CType(resources.GetObject("LbLWgtReal.Size"), System.Drawing.Size)
        Me.LbLWgtReal.TabIndex = CType(resources.GetObject("LbLWgtReal.TabIndex"), Integer)
        Me.LbLWgtReal.Text = resources.GetString("LbLWgtReal.Text")
        Me.LbLWgtReal.TextAlign = CType(resources.GetObject("LbLWgtReal.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLWgtReal, resources.GetString("LbLWgtReal.ToolTip"))
        Me.LbLWgtReal.Visible = CType(resources.GetObject("LbLWgtReal.Visible"), Boolean)
        '
        'txtWGTcardbase
        '
        Me.txtWGTcardbase.AccessibleDescription = resources.GetString("txtWGTcardbase.AccessibleDescription")
        Me.txtWGTcardbase.AccessibleName = resources.GetString("txtWGTcardbase.AccessibleName")
        Me.txtWGTcardbase.Anchor = CType(resources.GetObject("txtWGTcardbase.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtWGTcardbase.AutoSize = CType(resources.GetObject("txtWGTcardbase.AutoSize"), Boolean)
        Me.txtWGTcardbase.BackgroundImage = CType(resources.GetObject("txtWGTcardbase.BackgroundImage"), System.Drawing.Image)
        Me.txtWGTcardbase.Dock = CType(resources.GetObject("txtWGTcardbase.Dock"), System.Windows.Forms.DockStyle)
        Me.txtWGTcardbase.Enabled = CType(resources.GetObject("txtWGTcardbase.Enabled"), Boolean)
        Me.txtWGTcardbase.Font = CType(resources.GetObject("txtWGTcardbase.Font"), System.Drawing.Font)
        Me.txtWGTcardbase.ImeMode = CType(resources.GetObject("txtWGTcardbase.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtWGTcardbase.Location = CType(resources.GetObject("txtWGTcardbase.Location"), System.Drawing.Point)
        Me.txtWGTcardbase.MaxLength = CType(resources.GetObject("txtWGTcardbase.MaxLength"), Integer)
        Me.txtWGTcardbase.Multiline = CType(resources.GetObject("txtWGTcardbase.Multiline"), Boolean)
        Me.txtWGTcardbase.Name = "txtWGTcardbase"
        Me.txtWGTcardbase.PasswordChar = CType(resources.GetObject("txtWGTcardbase.PasswordChar"), Char)
        Me.txtWGTcardbase.ReadOnly = True
        Me.txtWGTcardbase.RightToLeft = CType(resources.GetObject("txtWGTcardbase.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtWGTcardbase.ScrollBars = CType(resources.GetObject("txtWGTcardbase.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtWGTcardbase.Size = CType(resources.GetObject("txtWGTcardbase.Size"), System.Drawing.Size)
        Me.txtWGTcardbase.TabIndex = CType(resources.GetObject("txtWGTcardbase.TabIndex"), Integer)
        Me.txtWGTcardbase.Tag = "-1"
        Me.txtWGTcardbase.Text = resources.GetString("txtWGTcardbase.Text")
        Me.txtWGTcardbase.TextAlign = CType(resources.GetObject("txtWGTcardbase.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.txtWGTcardbase, resources.GetString("txtWGTcardbase.ToolTip"))
        Me.txtWGTcardbase.Visible = CType(resources.GetObject("txtWGTcardbase.Visible"), Boolean)
        Me.txtWGTcardbase.WordWrap = CType(resources.GetObject("txtWGTcardbase.WordWrap"), Boolean)
        '
        'LbLGainPointBase
        '
        Me.LbLGainPointBase.AccessibleDescription = resources.GetString("LbLGainPointBase.AccessibleDescription")
        Me.LbLGainPointBase.AccessibleName = resources.GetString("LbLGainPointBase.AccessibleName")
        Me.LbLGainPointBase.Anchor = CType(resources.GetObject("LbLGainPointBase.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLGainPointBase.AutoSize = CType(resources.GetObject("LbLGainPointBase.AutoSize"), Boolean)
        Me.LbLGainPointBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLGainPointBase.Dock = CType(resources.GetObject("LbLGainPointBase.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLGainPointBase.Enabled = CType(resources.GetObject("LbLGainPointBase.Enabled"), Boolean)
        Me.LbLGainPointBase.Font = CType(resources.GetObject("LbLGainPointBase.Font"), System.Drawing.Font)
        Me.LbLGainPointBase.Image = CType(resources.GetObject("LbLGainPointBase.Image"), System.Drawing.Image)
        Me.LbLGainPointBase.ImageAlign = CType(resources.GetObject("LbLGainPointBase.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLGainPointBase.ImageIndex = CType(resources.GetObject("LbLGainPointBase.ImageIndex"), Integer)
        Me.LbLGainPointBase.ImeMode = CType(resources.GetObject("LbLGainPointBase.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLGainPointBase.Location = CType(resources.GetObject("LbLGainPointBase.Location"), System.Drawing.Point)
        Me.LbLGainPointBase.Name = "LbLGainPointBase"
        Me.LbLGainPointBase.RightToLeft = CType(resources.GetObject("LbLGainPointBase.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLGainPointBase.Size = CType(resources.GetObject("LbLGainPointBase.Size"), System.Drawing.Size)
        Me.LbLGainPointBase.TabIndex = CType(resources.GetObject("LbLGainPointBase.TabIndex"), Integer)
        Me.LbLGainPointBase.Text = resources.GetString("LbLGainPointBase.Text")
        Me.LbLGainPointBase.TextAlign = CType(resources.GetObject("LbLGainPointBase.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLGainPointBase, resources.GetString("LbLGainPointBase.ToolTip"))
        Me.LbLGainPointBase.Visible = CType(resources.GetObject("LbLGainPointBase.Visible"), Boolean)
        '
        'txtWGTpointBase
        '
        Me.txtWGTpointBase.AccessibleDescription = resources.GetString("txtWGTpointBase.AccessibleDescription")
        Me.txtWGTpointBase.AccessibleName = resources.GetString("txtWGTpointBase.AccessibleName")
        Me.txtWGTpointBase.Anchor = CType(resources.GetObject("txtWGTpointBase.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtWGTpointBase.AutoSize = CType(resources.GetObject("txtWGTpointBase.AutoSize"), Boolean)
        Me.txtWGTpointBase.BackgroundImage = CType(resources.GetObject("txtWGTpointBase.BackgroundImage"), System.Drawing.Image)
        Me.txtWGTpointBase.Dock = CType(resources.GetObject("txtWGTpointBase.Dock"), System.Windows.Forms.DockStyle)
        Me.txtWGTpointBase.Enabled = CType(resources.GetObject("txtWGTpointBase.Enabled"), Boolean)
        Me.txtWGTpointBase.Font = CType(resources.GetObject("txtWGTpointBase.Font"), System.Drawing.Font)
        Me.txtWGTpointBase.ImeMode = CType(resources.GetObject("txtWGTpointBase.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtWGTpointBase.Location = CType(resources.GetObject("txtWGTpointBase.Location"), System.Drawing.Point)
        Me.txtWGTpointBase.MaxLength = CType(resources.GetObject("txtWGTpointBase.MaxLength"), Integer)
        Me.txtWGTpointBase.Multiline = CType(resources.GetObject("txtWGTpointBase.Multiline"), Boolean)
        Me.txtWGTpointBase.Name = "txtWGTpointBase"
        Me.txtWGTpointBase.PasswordChar = CType(resources.GetObject("txtWGTpointBase.PasswordChar"), Char)
        Me.txtWGTpointBase.ReadOnly = True
        Me.txtWGTpointBase.RightToLeft = CType(resources.GetObject("txtWGTpointBase.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtWGTpointBase.ScrollBars = CType(resources.GetObject("txtWGTpointBase.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtWGTpointBase.Size = CType(resources.GetObject("txtWGTpointBase.Size"), System.Drawing.Size)
        Me.txtWGTpointBase.TabIndex = CType(resources.GetObject("txtWGTpointBase.TabIndex"), Integer)
        Me.txtWGTpointBase.Tag = "-1"
        Me.txtWGTpointBase.Text = resources.GetString("txtWGTpointBase.Text")
        Me.txtWGTpointBase.TextAlign = CType(resources.GetObject("txtWGTpointBase.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.txtWGTpointBase, resources.GetString("txtWGTpointBase.ToolTip"))
        Me.txtWGTpointBase.Visible = CType(resources.GetObject("txtWGTpointBase.Visible"), Boolean)
        Me.txtWGTpointBase.WordWrap = CType(resources.GetObject("txtWGTpointBase.WordWrap"), Boolean)
        '
        'btnOKbase
        '
        Me.btnOKbase.AccessibleDescription = resources.GetString("btnOKbase.AccessibleDescription")
        Me.btnOKbase.AccessibleName = resources.GetString("btnOKbase.AccessibleName")
        Me.btnOKbase.Anchor = CType(resources.GetObject("btnOKbase.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnOKbase.BackgroundImage = CType(resources.GetObject("btnOKbase.BackgroundImage"), System.Drawing.Image)
        Me.btnOKbase.Dock = CType(resources.GetObject("btnOKbase.Dock"), System.Windows.Forms.DockStyle)
        Me.btnOKbase.Enabled = CType(resources.GetObject("btnOKbase.Enabled"), Boolean)
        Me.btnOKbase.FlatStyle = CType(resources.GetObject("btnOKbase.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnOKbase.Font = CType(resources.GetObject("btnOKbase.Font"), System.Drawing.Font)
        Me.btnOKbase.Image = CType(resources.GetObject("btnOKbase.Image"), System.Drawing.Image)
        Me.btnOKbase.ImageAlign = CType(resources.GetObject("btnOKbase.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnOKbase.ImageIndex = CType(resources.GetObject("btnOKbase.ImageIndex"), Integer)
        Me.btnOKbase.ImeMode = CType(resources.GetObject("btnOKbase.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnOKbase.Location = CType(resources.GetObject("btnOKbase.Location"), System.Drawing.Point)
        Me.btnOKbase.Name = "btnOKbase"
        Me.btnOKbase.RightToLeft = CType(resources.GetObject("btnOKbase.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnOKbase.Size = CType(resources.GetObject("btnOKbase.Size"), System.Drawing.Size)
        Me.btnOKbase.TabIndex = CType(resources.GetObject("btnOKbase.TabIndex"), Integer)
        Me.btnOKbase.Tag = "-1"
        Me.btnOKbase.Text = resources.GetString("btnOKbase.Text")
        Me.btnOKbase.TextAlign = CType(resources.GetObject("btnOKbase.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.btnOKbase, resources.GetString("btnOKbase.ToolTip"))
        Me.btnOKbase.Visible = CType(resources.GetObject("btnOKbase.Visible"), Boolean)
        '
        'LbLA2DpointBase
        '
        Me.LbLA2DpointBase.AccessibleDescription = resources.GetString("LbLA2DpointBase.AccessibleDescription")
        Me.LbLA2DpointBase.AccessibleName = resources.GetString("LbLA2DpointBase.AccessibleName")
        Me.LbLA2DpointBase.Anchor = CType(resources.GetObject("LbLA2DpointBase.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLA2DpointBase.AutoSize = CType(resources.GetObject("LbLA2DpointBase.AutoSize"), Boolean)
        Me.LbLA2DpointBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLA2DpointBase.Dock = CType(resources.GetObject("LbLA2DpointBase.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLA2DpointBase.Enabled = CType(resources.GetObject("LbLA2DpointBase.Enabled"), Boolean)
        Me.LbLA2DpointBase.Font = CType(resources.GetObject("LbLA2DpointBase.Font"), System.Drawing.Font)
        Me.LbLA2DpointBase.Image = CType(resources.GetObject("LbLA2DpointBase.Image"), System.Drawing.Image)
        Me.LbLA2DpointBase.ImageAlign = CType(resources.GetObject("LbLA2DpointBase.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLA2DpointBase.ImageIndex = CType(resources.GetObject("LbLA2DpointBase.ImageIndex"), Integer)
        Me.LbLA2DpointBase.ImeMode = CType(resources.GetObject("LbLA2DpointBase.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLA2DpointBase.Location = CType(resources.GetObject("LbLA2DpointBase.Location"), System.Drawing.Point)
        Me.LbLA2DpointBase.Name = "LbLA2DpointBase"
        Me.LbLA2DpointBase.RightToLeft = CType(resources.GetObject("LbLA2DpointBase.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLA2DpointBase.Size = CType(resources.GetObject("LbLA2DpointBase.Size"), System.Drawing.Size)
        Me.LbLA2DpointBase.TabIndex = CType(resources.GetObject("LbLA2DpointBase.TabIndex"), Integer)
        Me.LbLA2DpointBase.Text = resources.GetString("LbLA2DpointBase.Text")
        Me.LbLA2DpointBase.TextAlign = CType(resources.GetObject("LbLA2DpointBase.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLA2DpointBase, resources.GetString("LbLA2DpointBase.ToolTip"))
        Me.LbLA2DpointBase.Visible = CType(resources.GetObject("LbLA2DpointBase.Visible"), Boolean)
        '
        'LblPointNumberBase
        '
        Me.LblPointNumberBase.AccessibleDescription = resources.GetString("LblPointNumberBase.AccessibleDescription")
        Me.LblPointNumberBase.AccessibleName = resources.GetString("LblPointNumberBase.AccessibleName")
        Me.LblPointNumberBase.Anchor = CType(resources.GetObject("LblPointNumberBase.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LblPointNumberBase.AutoSize = CType(resources.GetObject("LblPointNumberBase.AutoSize"), Boolean)
        Me.LblPointNumberBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblPointNumberBase.Dock = CType(resources.GetObject("LblPointNumberBase.Dock"), System.Windows.Forms.DockStyle)
        Me.LblPointNumberBase.Enabled = CType(resources.GetObject("LblPointNumberBase.Enabled"), Boolean)
        Me.LblPointNumberBase.Font = CType(resources.GetObject("LblPointNumberBase.Font"), System.Drawing.Font)
        Me.LblPointNumberBase.Image = CType(resources.GetObject("LblPointNumberBase.Image"), System.Drawing.Image)
        Me.LblPointNumberBase.ImageAlign = CType(resources.GetObject("LblPointNumberBase.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LblPointNumberBase.ImageIndex = CType(resources.GetObject("LblPointNumberBase.ImageIndex"), Integer)
        Me.LblPointNumberBase.ImeMode = CType(resources.GetObject("LblPointNumberBase.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LblPointNumberBase.Location = CType(resources.GetObject("LblPointNumberBase.Location"), System.Drawing.Point)
        Me.LblPointNumberBase.Name = "LblPointNumberBase"
        Me.LblPointNumberBase.RightToLeft = CType(resources.GetObject("LblPointNumberBase.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LblPointNumberBase.Size = CType(resources.GetObject("LblPointNumberBase.Size"), System.Drawing.Size)
        Me.LblPointNumberBase.TabIndex = CType(resources.GetObject("LblPointNumberBase.TabIndex"), Integer)
        Me.LblPointNumberBase.Text = resources.GetString("LblPointNumberBase.Text")
        Me.LblPointNumberBase.TextAlign = CType(resources.GetObject("LblPointNumberBase.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LblPointNumberBase, resources.GetString("LblPointNumberBase.ToolTip"))
        Me.LblPointNumberBase.Visible = CType(resources.GetObject("LblPointNumberBase.Visible"), Boolean)
        '
        'txtTableSize
        '
        Me.txtTableSize.AccessibleDescription = resources.GetString("txtTableSize.AccessibleDescription")
        Me.txtTableSize.AccessibleName = resources.GetString("txtTableSize.AccessibleName")
        Me.txtTableSize.Anchor = CType(resources.GetObject("txtTableSize.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtTableSize.AutoSize = CType(resources.GetObject("txtTableSize.AutoSize"), Boolean)
        Me.txtTableSize.BackgroundImage = CType(resources.GetObject("txtTableSize.BackgroundImage"), System.Drawing.Image)
        Me.txtTableSize.Dock = CType(resources.GetObject("txtTableSize.Dock"), System.Windows.Forms.DockStyle)
        Me.txtTableSize.Enabled = CType(resources.GetObject("txtTableSize.Enabled"), Boolean)
        Me.txtTableSize.Font = CType(resources.GetObject("txtTableSize.Font"), System.Drawing.Font)
        Me.txtTableSize.ImeMode = CType(resources.GetObject("txtTableSize.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtTableSize.Location = CType(resources.GetObject("txtTableSize.Location"), System.Drawing.Point)
        Me.txtTableSize.MaxLength = CType(resources.GetObject("txtTableSize.MaxLength"), Integer)
        Me.txtTableSize.Multiline = CType(resources.GetObject("txtTableSize.Multiline"), Boolean)
        Me.txtTableSize.Name = "txtTableSize"
        Me.txtTableSize.PasswordChar = CType(resources.GetObject("txtTableSize.PasswordChar"), Char)
        Me.txtTableSize.ReadOnly = True
        Me.txtTableSize.RightToLeft = CType(resources.GetObject("txtTableSize.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtTableSize.ScrollBars = CType(resources.GetObject("txtTableSize.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtTableSize.Size = CType(resources.GetObject("txtTableSize.Size"), System.Drawing.Size)
        Me.txtTableSize.TabIndex = CType(resources.GetObject("txtTableSize.TabIndex"), Integer)
        Me.txtTableSize.Text = resources.GetString("txtTableSize.Text")
        Me.txtTableSize.TextAlign = CType(resources.GetObject("txtTableSize.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.txtTableSize, resources.GetString("txtTableSize.ToolTip"))
        Me.txtTableSize.Visible = CType(resources.GetObject("txtTableSize.Visible"), Boolean)
        Me.txtTableSize.WordWrap = CType(resources.GetObject("txtTableSize.WordWrap"), Boolean)
        '
        'LbLTableSize
        '
        Me.LbLTableSize.AccessibleDescription = resources.GetString("LbLTableSize.AccessibleDescription")
        Me.LbLTableSize.AccessibleName = resources.GetString("LbLTableSize.AccessibleName")
        Me.LbLTableSize.Anchor = CType(resources.GetObject("LbLTableSize.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLTableSize.AutoSize = CType(resources.GetObject("LbLTableSize.AutoSize"), Boolean)
        Me.LbLTableSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLTableSize.Dock = CType(resources.GetObject("LbLTableSize.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLTableSize.Enabled = CType(resources.GetObject("LbLTableSize.Enabled"), Boolean)
        Me.LbLTableSize.Font = CType(resources.GetObject("LbLTableSize.Font"), System.Drawing.Font)
        Me.LbLTableSize.Image = CType(resources.GetObject("LbLTableSize.Image"), System.Drawing.Image)
        Me.LbLTableSize.ImageAlign = CType(resources.GetObject("LbLTableSize.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLTableSize.ImageIndex = CType(resources.GetObject("LbLTableSize.ImageIndex"), Integer)
        Me.LbLTableSize.ImeMode = CType(resources.GetObject("LbLTableSize.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLTableSize.Location = CType(resources.GetObject("LbLTableSize.Location"), System.Drawing.Point)
        Me.LbLTableSize.Name = "LbLTableSize"
        Me.LbLTableSize.RightToLeft = CType(resources.GetObject("LbLTableSize.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLTableSize.Size = CType(resources.GetObject("LbLTableSize.Size"), System.Drawing.Size)
        Me.LbLTableSize.TabIndex = CType(resources.GetObject("LbLTableSize.TabIndex"), Integer)
        Me.LbLTableSize.Text = resources.GetString("LbLTableSize.Text")
        Me.LbLTableSize.TextAlign = CType(resources.GetObject("LbLTableSize.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLTableSize, resources.GetString("LbLTableSize.ToolTip"))
        Me.LbLTableSize.Visible = CType(resources.GetObject("LbLTableSize.Visible"), Boolean)
        '
        'LbLStability
        '
        Me.LbLStability.AccessibleDescription = resources.GetString("LbLStability.AccessibleDescription")
        Me.LbLStability.AccessibleName = resources.GetString("LbLStability.AccessibleName")
        Me.LbLStability.Anchor = CType(resources.GetObject("LbLStability.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLStability.AutoSize = CType(resources.GetObject("LbLStability.AutoSize"), Boolean)
        Me.LbLStability.Dock = CType(resources.GetObject("LbLStability.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLStability.Enabled = CType(resources.GetObject("LbLStability.Enabled"), Boolean)
        Me.LbLStability.Font = CType(resources.GetObject("LbLStability.Font"), System.Drawing.Font)
        Me.LbLStability.Image = CType(resources.GetObject("LbLStability.Image"), System.Drawing.Image)
        Me.LbLStability.ImageAlign = CType(resources.GetObject("LbLStability.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLStability.ImageIndex = CType(resources.GetObject("LbLStability.ImageIndex"), Integer)
        Me.LbLStability.ImeMode = CType(resources.GetObject("LbLStability.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLStability.Location = CType(resources.GetObject("LbLStability.Location"), System.Drawing.Point)
        Me.LbLStability.Name = "LbLStability"
        Me.LbLStability.RightToLeft = CType(resources.GetObject("LbLStability.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLStability.Size = CType(resources.GetObject("LbLStability.Size"), System.Drawing.Size)
        Me.LbLStability.TabIndex = CType(resources.GetObject("LbLStability.TabIndex"), Integer)
        Me.LbLStability.Text = resources.GetString("LbLStability.Text")
        Me.LbLStability.TextAlign = CType(resources.GetObject("LbLStability.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLStability, resources.GetString("LbLStability.ToolTip"))
        Me.LbLStability.Visible = CType(resources.GetObject("LbLStability.Visible"), Boolean)
        '
        'LbLStabilityComments
        '
        Me.LbLStabilityComments.AccessibleDescription = resources.GetString("LbLStabilityComments.AccessibleDescription")
        Me.LbLStabilityComments.AccessibleName = resources.GetString("LbLStabilityComments.AccessibleName")
        Me.LbLStabilityComments.Anchor = CType(resources.GetObject("LbLStabilityComments.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLStabilityComments.AutoSize = CType(resources.GetObject("LbLStabilityComments.AutoSize"), Boolean)
        Me.LbLStabilityComments.Dock = CType(resources.GetObject("LbLStabilityComments.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLStabilityComments.Enabled = CType(resources.GetObject("LbLStabilityComments.Enabled"), Boolean)
        Me.LbLStabilityComments.Font = CType(resources.GetObject("LbLStabilityComments.Font"), System.Drawing.Font)
        Me.LbLStabilityComments.Image = CType(resources.GetObject("LbLStabilityComments.Image"), System.Drawing.Image)
        Me.LbLStabilityComments.ImageAlign = CType(resources.GetObject("LbLStabilityComments.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLStabilityComments.ImageIndex = CType(resources.GetObject("LbLStabilityComments.ImageIndex"), Integer)
        Me.LbLStabilityComments.ImeMode = CType(resources.GetObject("LbLStabilityComments.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLStabilityComments.Location = CType(resources.GetObject("LbLStabilityComments.Location"), System.Drawing.Point)
        Me.LbLStabilityComments.Name = "LbLStabilityComments"
        Me.LbLStabilityComments.RightToLeft = CType(resources.GetObject("LbLStabilityComments.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLStabilityComments.Size = CType(resources.GetObject("LbLStabilityComments.Size"), System.Drawing.Size)
        Me.LbLStabilityComments.TabIndex = CType(resources.GetObject("LbLStabilityComments.TabIndex"), Integer)
        Me.LbLStabilityComments.Text = resources.GetString("LbLStabilityComments.Text")
        Me.LbLStabilityComments.TextAlign = CType(resources.GetObject("LbLStabilityComments.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLStabilityComments, resources.GetString("LbLStabilityComments.ToolTip"))
        Me.LbLStabilityComments.Visible = CType(resources.GetObject("LbLStabilityComments.Visible"), Boolean)
        '
        'LbLErrMessage
        '
        Me.LbLErrMessage.AccessibleDescription = resources.GetString("LbLErrMessage.AccessibleDescription")
        Me.LbLErrMessage.AccessibleName = resources.GetString("LbLErrMessage.AccessibleName")
        Me.LbLErrMessage.Anchor = CType(resources.GetObject("LbLErrMessage.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLErrMessage.AutoSize = CType(resources.GetObject("LbLErrMessage.AutoSize"), Boolean)
        Me.LbLErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLErrMessage.Dock = CType(resources.GetObject("LbLErrMessage.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLErrMessage.Enabled = CType(resources.GetObject("LbLErrMessage.Enabled"), Boolean)
        Me.LbLErrMessage.Font = CType(resources.GetObject("LbLErrMessage.Font"), System.Drawing.Font)
        Me.LbLErrMessage.Image = CType(resources.GetObject("LbLErrMessage.Image"), System.Drawing.Image)
        Me.LbLErrMessage.ImageAlign = CType(resources.GetObject("LbLErrMessage.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLErrMessage.ImageIndex = CType(resources.GetObject("LbLErrMessage.ImageIndex"), Integer)
        Me.LbLErrMessage.ImeMode = CType(resources.GetObject("LbLErrMessage.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLErrMessage.Location = CType(resources.GetObject("LbLErrMessage.Location"), System.Drawing.Point)
        Me.LbLErrMessage.Name = "LbLErrMessage"
        Me.LbLErrMessage.RightToLeft = CType(resources.GetObject("LbLErrMessage.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLErrMessage.Size = CType(resources.GetObject("LbLErrMessage.Size"), System.Drawing.Size)
        Me.LbLErrMessage.TabIndex = CType(resources.GetObject("LbLErrMessage.TabIndex"), Integer)
        Me.LbLErrMessage.Text = resources.GetString("LbLErrMessage.Text")
        Me.LbLErrMessage.TextAlign = CType(resources.GetObject("LbLErrMessage.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLErrMessage, resources.GetString("LbLErrMessage.ToolTip"))
        Me.LbLErrMessage.Visible = CType(resources.GetObject("LbLErrMessage.Visible"), Boolean)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.AccessibleDescription = resources.GetString("ProgressBar1.AccessibleDescription")
        Me.ProgressBar1.AccessibleName = resources.GetString("ProgressBar1.AccessibleName")
        Me.ProgressBar1.Anchor = CType(resources.GetObject("ProgressBar1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.BackgroundImage = CType(resources.GetObject("ProgressBar1.BackgroundImage"), System.Drawing.Image)
        Me.ProgressBar1.Dock = CType(resources.GetObject("ProgressBar1.Dock"), System.Windows.Forms.DockStyle)
        Me.ProgressBar1.Enabled = CType(resources.GetObject("ProgressBar1.Enabled"), Boolean)
        Me.ProgressBar1.Font = CType(resources.GetObject("ProgressBar1.Font"), System.Drawing.Font)
        Me.ProgressBar1.ImeMode = CType(resources.GetObject("ProgressBar1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.ProgressBar1.Location = CType(resources.GetObject("ProgressBar1.Location"), System.Drawing.Point)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.RightToLeft = CType(resources.GetObject("ProgressBar1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.ProgressBar1.Size = CType(resources.GetObject("ProgressBar1.Size"), System.Drawing.Size)
        Me.ProgressBar1.TabIndex = CType(resources.GetObject("ProgressBar1.TabIndex"), Integer)
        Me.ProgressBar1.Text = resources.GetString("ProgressBar1.Text")
        Me.ToolTipNLSA.SetToolTip(Me.ProgressBar1, resources.GetString("ProgressBar1.ToolTip"))
        Me.ProgressBar1.Visible = CType(resources.GetObject("ProgressBar1.Visible"), Boolean)
        '
        'btnSavetoBoard
        '
        Me.btnSavetoBoard.AccessibleDescription = resources.GetString("btnSavetoBoard.AccessibleDescription")
        Me.btnSavetoBoard.AccessibleName = resources.GetString("btnSavetoBoard.AccessibleName")
        Me.btnSavetoBoard.Anchor = CType(resources.GetObject("btnSavetoBoard.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnSavetoBoard.BackgroundImage = CType(resources.GetObject("btnSavetoBoard.BackgroundImage"), System.Drawing.Image)
        Me.btnSavetoBoard.Dock = CType(resources.GetObject("btnSavetoBoard.Dock"), System.Windows.Forms.DockStyle)
        Me.btnSavetoBoard.Enabled = CType(resources.GetObject("btnSavetoBoard.Enabled"), Boolean)
        Me.btnSavetoBoard.FlatStyle = CType(resources.GetObject("btnSavetoBoard.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnSavetoBoard.Font = CType(resources.GetObject("btnSavetoBoard.Font"), System.Drawing.Font)
        Me.btnSavetoBoard.Image = CType(resources.GetObject("btnSavetoBoard.Image"), System.Drawing.Image)
        Me.btnSavetoBoard.ImageAlign = CType(resources.GetObject("btnSavetoBoard.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnSavetoBoard.ImageIndex = CType(resources.GetObject("btnSavetoBoard.ImageIndex"), Integer)
        Me.btnSavetoBoard.ImeMode = CType(resources.GetObject("btnSavetoBoard.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnSavetoBoard.Location = CType(resources.GetObject("btnSavetoBoard.Location"), System.Drawing.Point)
        Me.btnSavetoBoard.Name = "btnSavetoBoard"
        Me.btnSavetoBoard.RightToLeft = CType(resources.GetObject("btnSavetoBoard.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnSavetoBoard.Size = CType(resources.GetObject("btnSavetoBoard.Size"), System.Drawing.Size)
        Me.btnSavetoBoard.TabIndex = CType(resources.GetObject("btnSavetoBoard.TabIndex"), Integer)
        Me.btnSavetoBoard.Text = resources.GetString("btnSavetoBoard.Text")
        Me.btnSavetoBoard.TextAlign = CType(resources.GetObject("btnSavetoBoard.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.btnSavetoBoard, resources.GetString("btnSavetoBoard.ToolTip"))
        Me.btnSavetoBoard.Visible = CType(resources.GetObject("btnSavetoBoard.Visible"), Boolean)
        '
        'LbLResolutionText
        '
        Me.LbLResolutionText.AccessibleDescription = resources.GetString("LbLResolutionText.AccessibleDescription")
        Me.LbLResolutionText.AccessibleName = resources.GetString("LbLResolutionText.AccessibleName")
        Me.LbLResolutionText.Anchor = CType(resources.GetObject("LbLResolutionText.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLResolutionText.AutoSize = CType(resources.GetObject("LbLResolutionText.AutoSize"), Boolean)
        Me.LbLResolutionText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLResolutionText.Dock = CType(resources.GetObject("LbLResolutionText.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLResolutionText.Enabled = CType(resources.GetObject("LbLResolutionText.Enabled"), Boolean)
        Me.LbLResolutionText.Font = CType(resources.GetObject("LbLResolutionText.Font"), System.Drawing.Font)
        Me.LbLResolutionText.Image = CType(resources.GetObject("LbLResolutionText.Image"), System.Drawing.Image)
        Me.LbLResolutionText.ImageAlign = CType(resources.GetObject("LbLResolutionText.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLResolutionText.ImageIndex = CType(resources.GetObject("LbLResolutionText.ImageIndex"), Integer)
        Me.LbLResolutionText.ImeMode = CType(resources.GetObject("LbLResolutionText.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLResolutionText.Location = CType(resources.GetObject("LbLResolutionText.Location"), System.Drawing.Point)
        Me.LbLResolutionText.Name = "LbLResolutionText"
        Me.LbLResolutionText.RightToLeft = CType(resources.GetObject("LbLResolutionText.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLResolutionText.Size = CType(resources.GetObject("LbLResolutionText.Size"), System.Drawing.Size)
        Me.LbLResolutionText.TabIndex = CType(resources.GetObject("LbLResolutionText.TabIndex"), Integer)
        Me.LbLResolutionText.Text = resources.GetString("LbLResolutionText.Text")
        Me.LbLResolutionText.TextAlign = CType(resources.GetObject("LbLResolutionText.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLResolutionText, resources.GetString("LbLResolutionText.ToolTip"))
        Me.LbLResolutionText.Visible = CType(resources.GetObject("LbLResolutionText.Visible"), Boolean)
        '
        'txtTableSizeUser
        '
        Me.txtTableSizeUser.AccessibleDescription = resources.GetString("txtTableSizeUser.AccessibleDescription")
        Me.txtTableSizeUser.AccessibleName = resources.GetString("txtTableSizeUser.AccessibleName")
        Me.txtTableSizeUser.Anchor = CType(resources.GetObject("txtTableSizeUser.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtTableSizeUser.AutoSize = CType(resources.GetObject("txtTableSizeUser.AutoSize"), Boolean)
        Me.txtTableSizeUser.BackgroundImage = CType(resources.GetObject("txtTableSizeUser.BackgroundImage"), System.Drawing.Image)
        Me.txtTableSizeUser.Dock = CType(resources.GetObject("txtTableSizeUser.Dock"), System.Windows.Forms.DockStyle)
        Me.txtTableSizeUser.Enabled = CType(resources.GetObject("txtTableSizeUser.Enabled"), Boolean)
        Me.txtTableSizeUser.Font = CType(resources.GetObject("txtTableSizeUser.Font"), System.Drawing.Font)
        Me.txtTableSizeUser.ImeMode = CType(resources.GetObject("txtTableSizeUser.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtTableSizeUser.Location = CType(resources.GetObject("txtTableSizeUser.Location"), System.Drawing.Point)
        Me.txtTableSizeUser.MaxLength = CType(resources.GetObject("txtTableSizeUser.MaxLength"), Integer)
        Me.txtTableSizeUser.Multiline = CType(resources.GetObject("txtTableSizeUser.Multiline"), Boolean)
        Me.txtTableSizeUser.Name = "txtTableSizeUser"
        Me.txtTableSizeUser.PasswordChar = CType(resources.GetObject("txtTableSizeUser.PasswordChar"), Char)
        Me.txtTableSizeUser.RightToLeft = CType(resources.GetObject("txtTableSizeUser.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtTableSizeUser.ScrollBars = CType(resources.GetObject("txtTableSizeUser.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtTableSizeUser.Size = CType(resources.GetObject("txtTableSizeUser.Size"), System.Drawing.Size)
        Me.txtTableSizeUser.TabIndex = CType(resources.GetObject("txtTableSizeUser.TabIndex"), Integer)
        Me.txtTableSizeUser.Text = resources.GetString("txtTableSizeUser.Text")
        Me.txtTableSizeUser.TextAlign = CType(resources.GetObject("txtTableSizeUser.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.txtTableSizeUser, resources.GetString("txtTableSizeUser.ToolTip"))
        Me.txtTableSizeUser.Visible = CType(resources.GetObject("txtTableSizeUser.Visible"), Boolean)
        Me.txtTableSizeUser.WordWrap = CType(resources.GetObject("txtTableSizeUser.WordWrap"), Boolean)
        '
        'btnHelp
        '
        Me.btnHelp.AccessibleDescription = resources.GetString("btnHelp.AccessibleDescription")
        Me.btnHelp.AccessibleName = resources.GetString("btnHelp.AccessibleName")
        Me.btnHelp.Anchor = CType(resources.GetObject("btnHelp.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.BackgroundImage = CType(resources.GetObject("btnHelp.BackgroundImage"), System.Drawing.Image)
        Me.btnHelp.Dock = CType(resources.GetObject("btnHelp.Dock"), System.Windows.Forms.DockStyle)
        Me.btnHelp.Enabled = CType(resources.GetObject("btnHelp.Enabled"), Boolean)
        Me.btnHelp.FlatStyle = CType(resources.GetObject("btnHelp.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnHelp.Font = CType(resources.GetObject("btnHelp.Font"), System.Drawing.Font)
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageAlign = CType(resources.GetObject("btnHelp.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnHelp.ImageIndex = CType(resources.GetObject("btnHelp.ImageIndex"), Integer)
        Me.btnHelp.ImeMode = CType(resources.GetObject("btnHelp.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnHelp.Location = CType(resources.GetObject("btnHelp.Location"), System.Drawing.Point)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = CType(resources.GetObject("btnHelp.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnHelp.Size = CType(resources.GetObject("btnHelp.Size"), System.Drawing.Size)
        Me.btnHelp.TabIndex = CType(resources.GetObject("btnHelp.TabIndex"), Integer)
        Me.btnHelp.Tag = "-1"
        Me.btnHelp.Text = resources.GetString("btnHelp.Text")
        Me.btnHelp.TextAlign = CType(resources.GetObject("btnHelp.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.btnHelp, resources.GetString("btnHelp.ToolTip"))
        Me.btnHelp.Visible = CType(resources.GetObject("btnHelp.Visible"), Boolean)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'LbLResolutionNumber
        '
        Me.LbLResolutionNumber.AccessibleDescription = resources.GetString("LbLResolutionNumber.AccessibleDescription")
        Me.LbLResolutionNumber.AccessibleName = resources.GetString("LbLResolutionNumber.AccessibleName")
        Me.LbLResolutionNumber.Anchor = CType(resources.GetObject("LbLResolutionNumber.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLResolutionNumber.AutoSize = CType(resources.GetObject("LbLResolutionNumber.AutoSize"), Boolean)
        Me.LbLResolutionNumber.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLResolutionNumber.Dock = CType(resources.GetObject("LbLResolutionNumber.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLResolutionNumber.Enabled = CType(resources.GetObject("LbLResolutionNumber.Enabled"), Boolean)
        Me.LbLResolutionNumber.Font = CType(resources.GetObject("LbLResolutionNumber.Font"), System.Drawing.Font)
        Me.LbLResolutionNumber.Image = CType(resources.GetObject("LbLResolutionNumber.Image"), System.Drawing.Image)
        Me.LbLResolutionNumber.ImageAlign = CType(resources.GetObject("LbLResolutionNumber.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLResolutionNumber.ImageIndex = CType(resources.GetObject("LbLResolutionNumber.ImageIndex"), Integer)
        Me.LbLResolutionNumber.ImeMode = CType(resources.GetObject("LbLResolutionNumber.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLResolutionNumber.Location = CType(resources.GetObject("LbLResolutionNumber.Location"), System.Drawing.Point)
        Me.LbLResolutionNumber.Name = "LbLResolutionNumber"
        Me.LbLResolutionNumber.RightToLeft = CType(resources.GetObject("LbLResolutionNumber.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLResolutionNumber.Size = CType(resources.GetObject("LbLResolutionNumber.Size"), System.Drawing.Size)
        Me.LbLResolutionNumber.TabIndex = CType(resources.GetObject("LbLResolutionNumber.TabIndex"), Integer)
        Me.LbLResolutionNumber.Text = resources.GetString("LbLResolutionNumber.Text")
        Me.LbLResolutionNumber.TextAlign = CType(resources.GetObject("LbLResolutionNumber.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLResolutionNumber, resources.GetString("LbLResolutionNumber.ToolTip"))
        Me.LbLResolutionNumber.Visible = CType(resources.GetObject("LbLResolutionNumber.Visible"), Boolean)
        '
        'btnUndo
        '
        Me.btnUndo.AccessibleDescription = resources.GetString("btnUndo.AccessibleDescription")
        Me.btnUndo.AccessibleName = resources.GetString("btnUndo.AccessibleName")
        Me.btnUndo.Anchor = CType(resources.GetObject("btnUndo.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnUndo.BackgroundImage = CType(resources.GetObject("btnUndo.BackgroundImage"), System.Drawing.Image)
        Me.btnUndo.Dock = CType(resources.GetObject("btnUndo.Dock"), System.Windows.Forms.DockStyle)
        Me.btnUndo.Enabled = CType(resources.GetObject("btnUndo.Enabled"), Boolean)
        Me.btnUndo.FlatStyle = CType(resources.GetObject("btnUndo.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnUndo.Font = CType(resources.GetObject("btnUndo.Font"), System.Drawing.Font)
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageAlign = CType(resources.GetObject("btnUndo.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnUndo.ImageIndex = CType(resources.GetObject("btnUndo.ImageIndex"), Integer)
        Me.btnUndo.ImeMode = CType(resources.GetObject("btnUndo.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnUndo.Location = CType(resources.GetObject("btnUndo.Location"), System.Drawing.Point)
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.RightToLeft = CType(resources.GetObject("btnUndo.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnUndo.Size = CType(resources.GetObject("btnUndo.Size"), System.Drawing.Size)
        Me.btnUndo.TabIndex = CType(resources.GetObject("btnUndo.TabIndex"), Integer)
        Me.btnUndo.Text = resources.GetString("btnUndo.Text")
        Me.btnUndo.TextAlign = CType(resources.GetObject("btnUndo.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.btnUndo, resources.GetString("btnUndo.ToolTip"))
        Me.btnUndo.Visible = CType(resources.GetObject("btnUndo.Visible"), Boolean)
        '
        'LbLUnit
        '
        Me.LbLUnit.AccessibleDescription = resources.GetString("LbLUnit.AccessibleDescription")
        Me.LbLUnit.AccessibleName = resources.GetString("LbLUnit.AccessibleName")
        Me.LbLUnit.Anchor = CType(resources.GetObject("LbLUnit.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLUnit.AutoSize = CType(resources.GetObject("LbLUnit.AutoSize"), Boolean)
        Me.LbLUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLUnit.Dock = CType(resources.GetObject("LbLUnit.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLUnit.Enabled = CType(resources.GetObject("LbLUnit.Enabled"), Boolean)
        Me.LbLUnit.Font = CType(resources.GetObject("LbLUnit.Font"), System.Drawing.Font)
        Me.LbLUnit.Image = CType(resources.GetObject("LbLUnit.Image"), System.Drawing.Image)
        Me.LbLUnit.ImageAlign = CType(resources.GetObject("LbLUnit.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLUnit.ImageIndex = CType(resources.GetObject("LbLUnit.ImageIndex"), Integer)
        Me.LbLUnit.ImeMode = CType(resources.GetObject("LbLUnit.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLUnit.Location = CType(resources.GetObject("LbLUnit.Location"), System.Drawing.Point)
        Me.LbLUnit.Name = "LbLUnit"
        Me.LbLUnit.RightToLeft = CType(resources.GetObject("LbLUnit.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLUnit.Size = CType(resources.GetObject("LbLUnit.Size"), System.Drawing.Size)
        Me.LbLUnit.TabIndex = CType(resources.GetObject("LbLUnit.TabIndex"), Integer)
        Me.LbLUnit.Text = resources.GetString("LbLUnit.Text")
        Me.LbLUnit.TextAlign = CType(resources.GetObject("LbLUnit.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLUnit, resources.GetString("LbLUnit.ToolTip"))
        Me.LbLUnit.Visible = CType(resources.GetObject("LbLUnit.Visible"), Boolean)
        '
        'GrGraph
        '
        Me.GrGraph.AccessibleDescription = resources.GetString("GrGraph.AccessibleDescription")
        Me.GrGraph.AccessibleName = resources.GetString("GrGraph.AccessibleName")
        Me.GrGraph.Anchor = CType(resources.GetObject("GrGraph.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GrGraph.BackgroundImage = CType(resources.GetObject("GrGraph.BackgroundImage"), System.Drawing.Image)
        Me.GrGraph.Controls.Add(Me.LbLAutoSize)
        Me.GrGraph.Controls.Add(Me.btnShowGraph)
        Me.GrGraph.Controls.Add(Me.PicXscale)
        Me.GrGraph.Controls.Add(Me.PicYscale)
        Me.GrGraph.Controls.Add(Me.picGraph)
        Me.GrGraph.Dock = CType(resources.GetObject("GrGraph.Dock"), System.Windows.Forms.DockStyle)
        Me.GrGraph.Enabled = CType(resources.GetObject("GrGraph.Enabled"), Boolean)
        Me.GrGraph.Font = CType(resources.GetObject("GrGraph.Font"), System.Drawing.Font)
        Me.GrGraph.ImeMode = CType(resources.GetObject("GrGraph.ImeMode"), System.Windows.Forms.ImeMode)
        Me.GrGraph.Location = CType(resources.GetObject("GrGraph.Location"), System.Drawing.Point)
        Me.GrGraph.Name = "GrGraph"
        Me.GrGraph.RightToLeft = CType(resources.GetObject("GrGraph.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.GrGraph.Size = CType(resources.GetObject("GrGraph.Size"), System.Drawing.Size)
        Me.GrGraph.TabIndex = CType(resources.GetObject("GrGraph.TabIndex"), Integer)
        Me.GrGraph.TabStop = False
        Me.GrGraph.Text = resources.GetString("GrGraph.Text")
        Me.ToolTipNLSA.SetToolTip(Me.GrGraph, resources.GetString("GrGraph.ToolTip"))
        Me.GrGraph.Visible = CType(resources.GetObject("GrGraph.Visible"), Boolean)
        '
        'LbLAutoSize
        '
        Me.LbLAutoSize.AccessibleDescription = resources.GetString("LbLAutoSize.AccessibleDescription")
        Me.LbLAutoSize.AccessibleName = resources.GetString("LbLAutoSize.AccessibleName")
        Me.LbLAutoSize.Anchor = CType(resources.GetObject("LbLAutoSize.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LbLAutoSize.AutoSize = CType(resources.GetObject("LbLAutoSize.AutoSize"), Boolean)
        Me.LbLAutoSize.BackColor = System.Drawing.Color.Yellow
        Me.LbLAutoSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbLAutoSize.Dock = CType(resources.GetObject("LbLAutoSize.Dock"), System.Windows.Forms.DockStyle)
        Me.LbLAutoSize.Enabled = CType(resources.GetObject("LbLAutoSize.Enabled"), Boolean)
        Me.LbLAutoSize.Font = CType(resources.GetObject("LbLAutoSize.Font"), System.Drawing.Font)
        Me.LbLAutoSize.Image = CType(resources.GetObject("LbLAutoSize.Image"), System.Drawing.Image)
        Me.LbLAutoSize.ImageAlign = CType(resources.GetObject("LbLAutoSize.ImageAlign"), System.Drawing.ContentAlignment)
        Me.LbLAutoSize.ImageIndex = CType(resources.GetObject("LbLAutoSize.ImageIndex"), Integer)
        Me.LbLAutoSize.ImeMode = CType(resources.GetObject("LbLAutoSize.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LbLAutoSize.Location = CType(resources.GetObject("LbLAutoSize.Location"), System.Drawing.Point)
        Me.LbLAutoSize.Name = "LbLAutoSize"
        Me.LbLAutoSize.RightToLeft = CType(resources.GetObject("LbLAutoSize.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LbLAutoSize.Size = CType(resources.GetObject("LbLAutoSize.Size"), System.Drawing.Size)
        Me.LbLAutoSize.TabIndex = CType(resources.GetObject("LbLAutoSize.TabIndex"), Integer)
        Me.LbLAutoSize.Text = resources.GetString("LbLAutoSize.Text")
        Me.LbLAutoSize.TextAlign = CType(resources.GetObject("LbLAutoSize.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.LbLAutoSize, resources.GetString("LbLAutoSize.ToolTip"))
        Me.LbLAutoSize.Visible = CType(resources.GetObject("LbLAutoSize.Visible"), Boolean)
        '
        'btnShowGraph
        '
        Me.btnShowGraph.AccessibleDescription = resources.GetString("btnShowGraph.AccessibleDescription")
        Me.btnShowGraph.AccessibleName = resources.GetString("btnShowGraph.AccessibleName")
        Me.btnShowGraph.Anchor = CType(resources.GetObject("btnShowGraph.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnShowGraph.BackgroundImage = CType(resources.GetObject("btnShowGraph.BackgroundImage"), System.Drawing.Image)
        Me.btnShowGraph.Dock = CType(resources.GetObject("btnShowGraph.Dock"), System.Windows.Forms.DockStyle)
        Me.btnShowGraph.Enabled = CType(resources.GetObject("btnShowGraph.Enabled"), Boolean)
        Me.btnShowGraph.FlatStyle = CType(resources.GetObject("btnShowGraph.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnShowGraph.Font = CType(resources.GetObject("btnShowGraph.Font"), System.Drawing.Font)
        Me.btnShowGraph.Image = CType(resources.GetObject("btnShowGraph.Image"), System.Drawing.Image)
        Me.btnShowGraph.ImageAlign = CType(resources.GetObject("btnShowGraph.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnShowGraph.ImageIndex = CType(resources.GetObject("btnShowGraph.ImageIndex"), Integer)
        Me.btnShowGraph.ImeMode = CType(resources.GetObject("btnShowGraph.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnShowGraph.Location = CType(resources.GetObject("btnShowGraph.Location"), System.Drawing.Point)
        Me.btnShowGraph.Name = "btnShowGraph"
        Me.btnShowGraph.RightToLeft = CType(resources.GetObject("btnShowGraph.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnShowGraph.Size = CType(resources.GetObject("btnShowGraph.Size"), System.Drawing.Size)
        Me.btnShowGraph.TabIndex = CType(resources.GetObject("btnShowGraph.TabIndex"), Integer)
        Me.btnShowGraph.Text = resources.GetString("btnShowGraph.Text")
        Me.btnShowGraph.TextAlign = CType(resources.GetObject("btnShowGraph.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTipNLSA.SetToolTip(Me.btnShowGraph, resources.GetString("btnShowGraph.ToolTip"))
        Me.btnShowGraph.Visible = CType(resources.GetObject("btnShowGraph.Visible"), Boolean)
        '
        'PicXscale
        '
        Me.PicXscale.AccessibleDescription = resources.GetString("PicXscale.AccessibleDescription")
        Me.PicXscale.AccessibleName = resources.GetString("PicXscale.AccessibleName")
        Me.PicXscale.Anchor = CType(resources.GetObject("PicXscale.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PicXscale.BackgroundImage = CType(resources.GetObject("PicXscale.BackgroundImage"), System.Drawing.Image)
        Me.PicXscale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicXscale.Dock = CType(resources.GetObject("PicXscale.Dock"), System.Windows.Forms.DockStyle)
        Me.PicXscale.Enabled = CType(resources.GetObject("PicXscale.Enabled"), Boolean)
        Me.PicXscale.Font = CType(resources.GetObject("PicXscale.Font"), System.Drawing.Font)
        Me.PicXscale.Image = CType(resources.GetObject("PicXscale.Image"), System.Drawing.Image)
        Me.PicXscale.ImeMode = CType(resources.GetObject("PicXscale.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PicXscale.Location = CType(resources.GetObject("PicXscale.Location"), System.Drawing.Point)
        Me.PicXscale.Name = "PicXscale"
        Me.PicXscale.RightToLeft = CType(resources.GetObject("PicXscale.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.PicXscale.Size = CType(resources.GetObject("PicXscale.Size"), System.Drawing.Size)
        Me.PicXscale.SizeMode = CType(resources.GetObject("PicXscale.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PicXscale.TabIndex = CType(resources.GetObject("PicXscale.TabIndex"), Integer)
        Me.PicXscale.TabStop = False
        Me.PicXscale.Text = resources.GetString("PicXscale.Text")
        Me.ToolTipNLSA.SetToolTip(Me.PicXscale, resources.GetString("PicXscale.ToolTip"))
        Me.PicXscale.Visible = CType(resources.GetObject("PicXscale.Visible"), Boolean)
        '
        'PicYscale
        '
        Me.PicYscale.AccessibleDescription = resources.GetString("PicYscale.AccessibleDescription")
        Me.PicYscale.AccessibleName = resources.GetString("PicYscale.AccessibleName")
        Me.PicYscale.Anchor = CType(resources.GetObject("PicYscale.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PicYscale.BackgroundImage = CType(resources.GetObject("PicYscale.BackgroundImage"), System.Drawing.Image)
        Me.PicYscale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicYscale.Dock = CType(resources.GetObject("PicYscale.Dock"), System.Windows.Forms.DockStyle)
        Me.PicYscale.Enabled = CType(resources.GetObject("PicYscale.Enabled"), Boolean)
        Me.PicYscale.Font = CType(resources.GetObject("PicYscale.Font"), System.Drawing.Font)
        Me.PicYscale.Image = CType(resources.GetObject("PicYscale.Image"), System.Drawing.Image)
        Me.PicYscale.ImeMode = CType(resources.GetObject("PicYscale.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PicYscale.Location = CType(resources.GetObject("PicYscale.Location"), System.Drawing.Point)
        Me.PicYscale.Name = "PicYscale"
        Me.PicYscale.RightToLeft = CType(resources.GetObject("PicYscale.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.PicYscale.Size = CType(resources.GetObject("PicYscale.Size"), System.Drawing.Size)
        Me.PicYscale.SizeMode = CType(resources.GetObject("PicYscale.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PicYscale.TabIndex = CType(resources.GetObject("PicYscale.TabIndex"), Integer)
        Me.PicYscale.TabStop = False
        Me.PicYscale.Text = resources.GetString("PicYscale.Text")
        Me.ToolTipNLSA.SetToolTip(Me.PicYscale, resources.GetString("PicYscale.ToolTip"))
        Me.PicYscale.Visible = CType(resources.GetObject("PicYscale.Visible"), Boolean)
        '
        'picGraph
        '
        Me.picGraph.AccessibleDescription = resources.GetString("picGraph.AccessibleDescription")
        Me.picGraph.AccessibleName = resources.GetString("picGraph.AccessibleName")
        Me.picGraph.Anchor = CType(resources.GetObject("picGraph.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.picGraph.BackgroundImage = CType(resources.GetObject("picGraph.BackgroundImage"), System.Drawing.Image)
        Me.picGraph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGraph.Dock = CType(resources.GetObject("picGraph.Dock"), System.Windows.Forms.DockStyle)
        Me.picGraph.Enabled = CType(resources.GetObject("picGraph.Enabled"), Boolean)
        Me.picGraph.Font = CType(resources.GetObject("picGraph.Font"), System.Drawing.Font)
        Me.picGraph.Image = CType(resources.GetObject("picGraph.Image"), System.Drawing.Image)
        Me.picGraph.ImeMode = CType(resources.GetObject("picGraph.ImeMode"), System.Windows.Forms.ImeMode)
        Me.picGraph.Location = CType(resources.GetObject("picGraph.Location"), System.Drawing.Point)
        Me.picGraph.Name = "picGraph"
        Me.picGraph.RightToLeft = CType(resources.GetObject("picGraph.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.picGraph.Size = CType(resources.GetObject("picGraph.Size"), System.Drawing.Size)
        Me.picGraph.SizeMode = CType(resources.GetObject("picGraph.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.picGraph.TabIndex = CType(resources.GetObject("picGraph.TabIndex"), Integer)
        Me.picGraph.TabStop = False
        Me.picGraph.Text = resources.GetString("picGraph.Text")
        Me.ToolTipNLSA.SetToolTip(Me.picGraph, resources.GetString("picGraph.ToolTip"))
        Me.picGraph.Visible = CType(resources.GetObject("picGraph.Visible"), Boolean)
        '
        'frmNonLinearScaleAdjustment
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.LbLUnit)
        Me.Controls.Add(Me.btnUndo)
        Me.Controls.Add(Me.LbLResolutionNumber)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.txtTableSizeUser)
        Me.Controls.Add(Me.txtTableSize)
        Me.Controls.Add(Me.LbLResolutionText)
        Me.Controls.Add(Me.btnSavetoBoard)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LbLErrMessage)
        Me.Controls.Add(Me.LbLStability)
        Me.Controls.Add(Me.LbLStabilityComments)
        Me.Controls.Add(Me.LbLTableSize)
        Me.Controls.Add(Me.GrScaleSetpoint)
        Me.Controls.Add(Me.GrGraph)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.KeyPreview = True
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximizeBox = False
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "frmNonLinearScaleAdjustment"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.ToolTipNLSA.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.GrScaleSetpoint.ResumeLayout(False)
        Me.GrGraph.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

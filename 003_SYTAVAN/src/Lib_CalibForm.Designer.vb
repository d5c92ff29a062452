<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lib_CalibForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form requires to dispose.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents LbLmV_V As System.Windows.Forms.Label
    Friend WithEvents txtLoadCellsCapacity As System.Windows.Forms.TextBox
    Friend WithEvents LbLResolution As System.Windows.Forms.Label
    Friend WithEvents txtMaximumLoad As System.Windows.Forms.TextBox
    Friend WithEvents LbLMaximumLoad As System.Windows.Forms.Label
    Friend WithEvents LbLLoadCellsCapacity As System.Windows.Forms.Label
    Friend WithEvents LbL_Unit As System.Windows.Forms.Label
    Friend WithEvents LbLLoadCellmV_V As System.Windows.Forms.Label
    Friend WithEvents LbLZeroA2D_C_LC As System.Windows.Forms.Label
    Friend WithEvents LbLGainC_LC As System.Windows.Forms.Label
    Friend WithEvents txtCalib_Name As System.Windows.Forms.TextBox
    Friend WithEvents LbLCalibName As System.Windows.Forms.Label
    Friend WithEvents txtLoadCellmV_V As System.Windows.Forms.TextBox
    Friend WithEvents txt_Unit As System.Windows.Forms.TextBox
    Friend WithEvents txtResolution As System.Windows.Forms.TextBox
    Friend WithEvents GrBoxLibraryParameters As System.Windows.Forms.GroupBox
    Friend WithEvents txtZeroA2D_LC As System.Windows.Forms.TextBox
    Friend WithEvents txtGain_LC As System.Windows.Forms.TextBox
    Friend WithEvents txtLibraryCheckSum As System.Windows.Forms.TextBox
    Friend WithEvents Lst_bx_LibraryFiles As System.Windows.Forms.ListBox
    Friend WithEvents GrLibraryFiles As System.Windows.Forms.GroupBox
    Friend WithEvents btnSaveToBoard As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LbLUnitResolution As System.Windows.Forms.Label
    Friend WithEvents LbLUnitMax As System.Windows.Forms.Label
    Friend WithEvents LbLUnitFull As System.Windows.Forms.Label
    Friend WithEvents GrSort As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Name As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Date As System.Windows.Forms.RadioButton
    Friend WithEvents PicA_Z As System.Windows.Forms.PictureBox
    Friend WithEvents PicZ_A As System.Windows.Forms.PictureBox
    Friend WithEvents LbLBG_A_Z As System.Windows.Forms.Label
    Friend WithEvents LBLBG_Z_A As System.Windows.Forms.Label
    Friend WithEvents LbL_Big_Lib_Message As System.Windows.Forms.Label
    Friend WithEvents LbLZeroBalance As System.Windows.Forms.Label
    Friend WithEvents txtZeroBalance_REAL As System.Windows.Forms.TextBox
    Friend WithEvents LbLAutosize As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Lib_CalibForm))
        Me.GrBoxLibraryParameters = New System.Windows.Forms.GroupBox
        Me.LbLAutosize = New System.Windows.Forms.Label
        Me.txtZeroBalance_REAL = New System.Windows.Forms.TextBox
        Me.LbLZeroBalance = New System.Windows.Forms.Label
        Me.txtGain_LC = New System.Windows.Forms.TextBox
        Me.txtZeroA2D_LC = New System.Windows.Forms.TextBox
        Me.txtResolution = New System.Windows.Forms.TextBox
        Me.txt_Unit = New System.Windows.Forms.TextBox
        Me.txtLoadCellmV_V = New System.Windows.Forms.TextBox
        Me.txtCalib_Name = New System.Windows.Forms.TextBox
        Me.LbLCalibName = New System.Windows.Forms.Label
        Me.LbLZeroA2D_C_LC = New System.Windows.Forms.Label
        Me.LbLGainC_LC = New System.Windows.Forms.Label
        Me.LbLUnitResolution = New System.Windows.Forms.Label
        Me.LbLUnitMax = New System.Windows.Forms.Label
        Me.LbLUnitFull = New System.Windows.Forms.Label
        Me.LbLmV_V = New System.Windows.Forms.Label
        Me.txtLoadCellsCapacity = New System.Windows.Forms.TextBox
        Me.LbLResolution = New System.Windows.Forms.Label
        Me.txtMaximumLoad = New System.Windows.Forms.TextBox
        Me.LbLMaximumLoad = New System.Windows.Forms.Label
        Me.LbLLoadCellsCapacity = New System.Windows.Forms.Label
        Me.LbL_Unit = New System.Windows.Forms.Label
        Me.LbLLoadCellmV_V = New System.Windows.Forms.Label
        Me.txtLibraryCheckSum = New System.Windows.Forms.TextBox
        Me.GrLibraryFiles = New System.Windows.Forms.GroupBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Lst_bx_LibraryFiles = New System.Windows.Forms.ListBox
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnSaveToBoard = New System.Windows.Forms.Button
        Me.GrSort = New System.Windows.Forms.GroupBox
        Me.PicA_Z = New System.Windows.Forms.PictureBox
        Me.RB_Date = New System.Windows.Forms.RadioButton
        Me.RB_Name = New System.Windows.Forms.RadioButton
        Me.PicZ_A = New System.Windows.Forms.PictureBox
        Me.LbLBG_A_Z = New System.Windows.Forms.Label
        Me.LBLBG_Z_A = New System.Windows.Forms.Label
        Me.LbL_Big_Lib_Message = New System.Windows.Forms.Label
        Me.GrBoxLibraryParameters.SuspendLayout()
        Me.GrLibraryFiles.SuspendLayout()
        Me.GrSort.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrBoxLibraryParameters
        '
        Me.GrBoxLibraryParameters.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.GrBoxLibraryParameters.BackColor = System.Drawing.SystemColors.Control
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLAutosize)
        Me.GrBoxLibraryParameters.Controls.Add(Me.txtZeroBalance_REAL)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLZeroBalance)
        Me.GrBoxLibraryParameters.Controls.Add(Me.txtGain_LC)
        Me.GrBoxLibraryParameters.Controls.Add(Me.txtZeroA2D_LC)
        Me.GrBoxLibraryParameters.Controls.Add(Me.txtResolution)
        Me.GrBoxLibraryParameters.Controls.Add(Me.txt_Unit)
        Me.GrBoxLibraryParameters.Controls.Add(Me.txtLoadCellmV_V)
        Me.GrBoxLibraryParameters.Controls.Add(Me.txtCalib_Name)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLCalibName)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLZeroA2D_C_LC)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLGainC_LC)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLUnitResolution)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLUnitMax)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLUnitFull)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLmV_V)
        Me.GrBoxLibraryParameters.Controls.Add(Me.txtLoadCellsCapacity)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLResolution)
        Me.GrBoxLibraryParameters.Controls.Add(Me.txtMaximumLoad)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLMaximumLoad)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLLoadCellsCapacity)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbL_Unit)
        Me.GrBoxLibraryParameters.Controls.Add(Me.LbLLoadCellmV_V)
        Me.GrBoxLibraryParameters.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrBoxLibraryParameters.Location = New System.Drawing.Point(7, 18)
        Me.GrBoxLibraryParameters.Name = "GrBoxLibraryParameters"
        Me.GrBoxLibraryParameters.Size = New System.Drawing.Size(397, 420)
        Me.GrBoxLibraryParameters.TabIndex = 6
        Me.GrBoxLibraryParameters.TabStop = False
        Me.GrBoxLibraryParameters.Text = "Library Parameters"
        '
        'LbLAutosize
        '
        Me.LbLAutosize.AutoSize = True
        Me.LbLAutosize.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbLAutosize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLAutosize.Location = New System.Drawing.Point(335, 114)
        Me.LbLAutosize.Name = "LbLAutosize"
        Me.LbLAutosize.Size = New System.Drawing.Size(52, 22)
        Me.LbLAutosize.TabIndex = 53
        Me.LbLAutosize.Text = "Name"
        Me.LbLAutosize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAutosize.Visible = False
        '
        'txtZeroBalance_REAL
        '
        Me.txtZeroBalance_REAL.BackColor = System.Drawing.Color.White
        Me.txtZeroBalance_REAL.Location = New System.Drawing.Point(256, 355)
        Me.txtZeroBalance_REAL.Name = "txtZeroBalance_REAL"
        Me.txtZeroBalance_REAL.ReadOnly = True
        Me.txtZeroBalance_REAL.Size = New System.Drawing.Size(76, 26)
        Me.txtZeroBalance_REAL.TabIndex = 52
        Me.txtZeroBalance_REAL.Text = "0.001"
        Me.txtZeroBalance_REAL.Visible = False
        '
        'LbLZeroBalance
        '
        Me.LbLZeroBalance.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbLZeroBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLZeroBalance.Location = New System.Drawing.Point(10, 355)
        Me.LbLZeroBalance.Name = "LbLZeroBalance"
        Me.LbLZeroBalance.Size = New System.Drawing.Size(235, 27)
        Me.LbLZeroBalance.TabIndex = 51
        Me.LbLZeroBalance.Text = "Zero Balance"
        Me.LbLZeroBalance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLZeroBalance.Visible = False
        '
        'txtGain_LC
        '
        Me.txtGain_LC.BackColor = System.Drawing.Color.White
        Me.txtGain_LC.Location = New System.Drawing.Point(256, 314)
        Me.txtGain_LC.Name = "txtGain_LC"
        Me.txtGain_LC.ReadOnly = True
        Me.txtGain_LC.Size = New System.Drawing.Size(124, 26)
        Me.txtGain_LC.TabIndex = 50
        Me.txtGain_LC.Text = "2000"
        '
        'txtZeroA2D_LC
        '
        Me.txtZeroA2D_LC.BackColor = System.Drawing.Color.White
        Me.txtZeroA2D_LC.Location = New System.Drawing.Point(256, 277)
        Me.txtZeroA2D_LC.Name = "txtZeroA2D_LC"
        Me.txtZeroA2D_LC.ReadOnly = True
        Me.txtZeroA2D_LC.Size = New System.Drawing.Size(124, 26)
        Me.txtZeroA2D_LC.TabIndex = 49
        Me.txtZeroA2D_LC.Text = "2000"
        '
        'txtResolution
        '
        Me.txtResolution.BackColor = System.Drawing.Color.White
        Me.txtResolution.Location = New System.Drawing.Point(256, 237)
        Me.txtResolution.Name = "txtResolution"
        Me.txtResolution.ReadOnly = True
        Me.txtResolution.Size = New System.Drawing.Size(76, 26)
        Me.txtResolution.TabIndex = 48
        Me.txtResolution.Text = "0.001"
        '
        'txt_Unit
        '
        Me.txt_Unit.BackColor = System.Drawing.Color.White
        Me.txt_Unit.Location = New System.Drawing.Point(256, 117)
        Me.txt_Unit.Name = "txt_Unit"
        Me.txt_Unit.ReadOnly = True
        Me.txt_Unit.Size = New System.Drawing.Size(62, 26)
        Me.txt_Unit.TabIndex = 47
        Me.txt_Unit.Text = "kg"
        '
        'txtLoadCellmV_V
        '
        Me.txtLoadCellmV_V.BackColor = System.Drawing.Color.White
        Me.txtLoadCellmV_V.Location = New System.Drawing.Point(256, 78)
        Me.txtLoadCellmV_V.Name = "txtLoadCellmV_V"
        Me.txtLoadCellmV_V.ReadOnly = True
        Me.txtLoadCellmV_V.Size = New System.Drawing.Size(62, 26)
        Me.txtLoadCellmV_V.TabIndex = 46
        Me.txtLoadCellmV_V.Text = "2"
        '
        'txtCalib_Name
        '
        Me.txtCalib_Name.BackColor = System.Drawing.Color.White
        Me.txtCalib_Name.Location = New System.Drawing.Point(109, 38)
        Me.txtCalib_Name.MaxLength = 32
        Me.txtCalib_Name.Name = "txtCalib_Name"
        Me.txtCalib_Name.ReadOnly = True
        Me.txtCalib_Name.Size = New System.Drawing.Size(256, 26)
        Me.txtCalib_Name.TabIndex = 45
        Me.txtCalib_Name.Text = "First Calibration"
        '
        'LbLCalibName
        '
        Me.LbLCalibName.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbLCalibName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLCalibName.Location = New System.Drawing.Point(12, 36)
        Me.LbLCalibName.Name = "LbLCalibName"
        Me.LbLCalibName.Size = New System.Drawing.Size(85, 27)
        Me.LbLCalibName.TabIndex = 44
        Me.LbLCalibName.Text = "Name"
        Me.LbLCalibName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLZeroA2D_C_LC
        '
        Me.LbLZeroA2D_C_LC.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbLZeroA2D_C_LC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLZeroA2D_C_LC.Location = New System.Drawing.Point(10, 277)
        Me.LbLZeroA2D_C_LC.Name = "LbLZeroA2D_C_LC"
        Me.LbLZeroA2D_C_LC.Size = New System.Drawing.Size(235, 26)
        Me.LbLZeroA2D_C_LC.TabIndex = 43
        Me.LbLZeroA2D_C_LC.Text = "Zero A / D  . . . . . . "
        Me.LbLZeroA2D_C_LC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLGainC_LC
        '
        Me.LbLGainC_LC.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbLGainC_LC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLGainC_LC.Location = New System.Drawing.Point(10, 314)
        Me.LbLGainC_LC.Name = "LbLGainC_LC"
        Me.LbLGainC_LC.Size = New System.Drawing.Size(235, 26)
        Me.LbLGainC_LC.TabIndex = 41
        Me.LbLGainC_LC.Text = "Gain . . . . . . . . . . ."
        Me.LbLGainC_LC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLUnitResolution
        '
        Me.LbLUnitResolution.Location = New System.Drawing.Point(332, 240)
        Me.LbLUnitResolution.Name = "LbLUnitResolution"
        Me.LbLUnitResolution.Size = New System.Drawing.Size(56, 27)
        Me.LbLUnitResolution.TabIndex = 15
        Me.LbLUnitResolution.Text = "kg"
        Me.LbLUnitResolution.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLUnitMax
        '
        Me.LbLUnitMax.Location = New System.Drawing.Point(332, 196)
        Me.LbLUnitMax.Name = "LbLUnitMax"
        Me.LbLUnitMax.Size = New System.Drawing.Size(56, 27)
        Me.LbLUnitMax.TabIndex = 14
        Me.LbLUnitMax.Text = "kg"
        Me.LbLUnitMax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLUnitFull
        '
        Me.LbLUnitFull.Location = New System.Drawing.Point(332, 160)
        Me.LbLUnitFull.Name = "LbLUnitFull"
        Me.LbLUnitFull.Size = New System.Drawing.Size(56, 27)
        Me.LbLUnitFull.TabIndex = 13
        Me.LbLUnitFull.Text = "kg"
        Me.LbLUnitFull.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLmV_V
        '
        Me.LbLmV_V.Location = New System.Drawing.Point(316, 78)
        Me.LbLmV_V.Name = "LbLmV_V"
        Me.LbLmV_V.Size = New System.Drawing.Size(58, 27)
        Me.LbLmV_V.TabIndex = 12
        Me.LbLmV_V.Text = "mV/V"
        Me.LbLmV_V.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLoadCellsCapacity
        '
        Me.txtLoadCellsCapacity.BackColor = System.Drawing.Color.White
        Me.txtLoadCellsCapacity.Location = New System.Drawing.Point(256, 158)
        Me.txtLoadCellsCapacity.Name = "txtLoadCellsCapacity"
        Me.txtLoadCellsCapacity.ReadOnly = True
        Me.txtLoadCellsCapacity.Size = New System.Drawing.Size(76, 26)
        Me.txtLoadCellsCapacity.TabIndex = 9
        Me.txtLoadCellsCapacity.Text = "2000"
        '
        'LbLResolution
        '
        Me.LbLResolution.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbLResolution.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLResolution.Location = New System.Drawing.Point(10, 237)
        Me.LbLResolution.Name = "LbLResolution"
        Me.LbLResolution.Size = New System.Drawing.Size(235, 25)
        Me.LbLResolution.TabIndex = 8
        Me.LbLResolution.Text = "Display Resolution"
        Me.LbLResolution.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMaximumLoad
        '
        Me.txtMaximumLoad.BackColor = System.Drawing.Color.White
        Me.txtMaximumLoad.Location = New System.Drawing.Point(256, 195)
        Me.txtMaximumLoad.Name = "txtMaximumLoad"
        Me.txtMaximumLoad.ReadOnly = True
        Me.txtMaximumLoad.Size = New System.Drawing.Size(76, 26)
        Me.txtMaximumLoad.TabIndex = 7
        Me.txtMaximumLoad.Text = "1500"
        '
        'LbLMaximumLoad
        '
        Me.LbLMaximumLoad.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbLMaximumLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLMaximumLoad.Location = New System.Drawing.Point(10, 196)
        Me.LbLMaximumLoad.Name = "LbLMaximumLoad"
        Me.LbLMaximumLoad.Size = New System.Drawing.Size(235, 27)
        Me.LbLMaximumLoad.TabIndex = 6
        Me.LbLMaximumLoad.Text = "Maximum Applied Capacity"
        Me.LbLMaximumLoad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLLoadCellsCapacity
        '
        Me.LbLLoadCellsCapacity.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbLLoadCellsCapacity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLLoadCellsCapacity.Location = New System.Drawing.Point(10, 156)
        Me.LbLLoadCellsCapacity.Name = "LbLLoadCellsCapacity"
        Me.LbLLoadCellsCapacity.Size = New System.Drawing.Size(235, 27)
        Me.LbLLoadCellsCapacity.TabIndex = 4
        Me.LbLLoadCellsCapacity.Text = "Full Load Cell(s) Capacity"
        Me.LbLLoadCellsCapacity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbL_Unit
        '
        Me.LbL_Unit.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbL_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Unit.Location = New System.Drawing.Point(10, 115)
        Me.LbL_Unit.Name = "LbL_Unit"
        Me.LbL_Unit.Size = New System.Drawing.Size(235, 27)
        Me.LbL_Unit.TabIndex = 2
        Me.LbL_Unit.Text = "Unit"
        Me.LbL_Unit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLLoadCellmV_V
        '
        Me.LbLLoadCellmV_V.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbLLoadCellmV_V.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLLoadCellmV_V.Location = New System.Drawing.Point(10, 78)
        Me.LbLLoadCellmV_V.Name = "LbLLoadCellmV_V"
        Me.LbLLoadCellmV_V.Size = New System.Drawing.Size(235, 21)
        Me.LbLLoadCellmV_V.TabIndex = 0
        Me.LbLLoadCellmV_V.Text = "Load Cell Output  kkk kkk kkkk kk"
        Me.LbLLoadCellmV_V.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLibraryCheckSum
        '
        Me.txtLibraryCheckSum.BackColor = System.Drawing.Color.White
        Me.txtLibraryCheckSum.Location = New System.Drawing.Point(536, 374)
        Me.txtLibraryCheckSum.MaxLength = 32
        Me.txtLibraryCheckSum.Name = "txtLibraryCheckSum"
        Me.txtLibraryCheckSum.ReadOnly = True
        Me.txtLibraryCheckSum.Size = New System.Drawing.Size(123, 22)
        Me.txtLibraryCheckSum.TabIndex = 46
        Me.txtLibraryCheckSum.Text = "First Calibration"
        Me.txtLibraryCheckSum.Visible = False
        '
        'GrLibraryFiles
        '
        Me.GrLibraryFiles.Controls.Add(Me.ProgressBar1)
        Me.GrLibraryFiles.Controls.Add(Me.Lst_bx_LibraryFiles)
        Me.GrLibraryFiles.Controls.Add(Me.btnDelete)
        Me.GrLibraryFiles.Controls.Add(Me.btnSaveToBoard)
        Me.GrLibraryFiles.Controls.Add(Me.GrSort)
        Me.GrLibraryFiles.Location = New System.Drawing.Point(413, 18)
        Me.GrLibraryFiles.Name = "GrLibraryFiles"
        Me.GrLibraryFiles.Size = New System.Drawing.Size(415, 420)
        Me.GrLibraryFiles.TabIndex = 47
        Me.GrLibraryFiles.TabStop = False
        Me.GrLibraryFiles.Text = "Library Files"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(24, 406)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(384, 9)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 30
        Me.ProgressBar1.Visible = False
        '
        'Lst_bx_LibraryFiles
        '
        Me.Lst_bx_LibraryFiles.BackColor = System.Drawing.SystemColors.Menu
        Me.Lst_bx_LibraryFiles.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst_bx_LibraryFiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Lst_bx_LibraryFiles.HorizontalScrollbar = True
        Me.Lst_bx_LibraryFiles.ItemHeight = 17
        Me.Lst_bx_LibraryFiles.Items.AddRange(New Object() {"First Calibration...2012/07/11 12:12:12"})
        Me.Lst_bx_LibraryFiles.Location = New System.Drawing.Point(12, 23)
        Me.Lst_bx_LibraryFiles.Name = "Lst_bx_LibraryFiles"
        Me.Lst_bx_LibraryFiles.ScrollAlwaysVisible = True
        Me.Lst_bx_LibraryFiles.Size = New System.Drawing.Size(395, 242)
        Me.Lst_bx_LibraryFiles.TabIndex = 6
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete.Enabled = False
        Me.btnDelete.Location = New System.Drawing.Point(14, 355)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(89, 42)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        '
        'btnSaveToBoard
        '
        Me.btnSaveToBoard.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSaveToBoard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveToBoard.Enabled = False
        Me.btnSaveToBoard.Location = New System.Drawing.Point(215, 355)
        Me.btnSaveToBoard.Name = "btnSaveToBoard"
        Me.btnSaveToBoard.Size = New System.Drawing.Size(193, 42)
        Me.btnSaveToBoard.TabIndex = 1
        Me.btnSaveToBoard.Text = "&Save to Board and Exit"
        '
        'GrSort
        '
        Me.GrSort.Controls.Add(Me.PicA_Z)
        Me.GrSort.Controls.Add(Me.RB_Date)
        Me.GrSort.Controls.Add(Me.RB_Name)
        Me.GrSort.Controls.Add(Me.PicZ_A)
        Me.GrSort.Controls.Add(Me.LbLBG_A_Z)
        Me.GrSort.Controls.Add(Me.LBLBG_Z_A)
        Me.GrSort.Location = New System.Drawing.Point(7, 291)
        Me.GrSort.Name = "GrSort"
        Me.GrSort.Size = New System.Drawing.Size(402, 47)
        Me.GrSort.TabIndex = 31
        Me.GrSort.TabStop = False
        Me.GrSort.Text = "Sort"
        '
        'PicA_Z
        '
        Me.PicA_Z.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.PicA_Z.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicA_Z.Image = CType(resources.GetObject("PicA_Z.Image"), System.Drawing.Image)
        Me.PicA_Z.Location = New System.Drawing.Point(108, 5)
        Me.PicA_Z.Name = "PicA_Z"
        Me.PicA_Z.Size = New System.Drawing.Size(38, 41)
        Me.PicA_Z.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicA_Z.TabIndex = 3
        Me.PicA_Z.TabStop = False
        '
        'RB_Date
        '
        Me.RB_Date.Location = New System.Drawing.Point(250, 18)
        Me.RB_Date.Name = "RB_Date"
        Me.RB_Date.Size = New System.Drawing.Size(78, 21)
        Me.RB_Date.TabIndex = 1
        Me.RB_Date.Text = "Date"
        '
        'RB_Name
        '
        Me.RB_Name.Checked = True
        Me.RB_Name.Location = New System.Drawing.Point(16, 16)
        Me.RB_Name.Name = "RB_Name"
        Me.RB_Name.Size = New System.Drawing.Size(79, 21)
        Me.RB_Name.TabIndex = 0
        Me.RB_Name.TabStop = True
        Me.RB_Name.Text = "Name"
        '
        'PicZ_A
        '
        Me.PicZ_A.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PicZ_A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicZ_A.Image = CType(resources.GetObject("PicZ_A.Image"), System.Drawing.Image)
        Me.PicZ_A.Location = New System.Drawing.Point(170, 2)
        Me.PicZ_A.Name = "PicZ_A"
        Me.PicZ_A.Size = New System.Drawing.Size(38, 45)
        Me.PicZ_A.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicZ_A.TabIndex = 2
        Me.PicZ_A.TabStop = False
        '
        'LbLBG_A_Z
        '
        Me.LbLBG_A_Z.BackColor = System.Drawing.Color.Red
        Me.LbLBG_A_Z.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbLBG_A_Z.Location = New System.Drawing.Point(90, 5)
        Me.LbLBG_A_Z.Name = "LbLBG_A_Z"
        Me.LbLBG_A_Z.Size = New System.Drawing.Size(43, 42)
        Me.LbLBG_A_Z.TabIndex = 4
        '
        'LBLBG_Z_A
        '
        Me.LBLBG_Z_A.BackColor = System.Drawing.Color.Red
        Me.LBLBG_Z_A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBLBG_Z_A.Location = New System.Drawing.Point(142, 2)
        Me.LBLBG_Z_A.Name = "LBLBG_Z_A"
        Me.LBLBG_Z_A.Size = New System.Drawing.Size(43, 43)
        Me.LBLBG_Z_A.TabIndex = 5
        '
        'LbL_Big_Lib_Message
        '
        Me.LbL_Big_Lib_Message.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.LbL_Big_Lib_Message.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbL_Big_Lib_Message.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbL_Big_Lib_Message.ForeColor = System.Drawing.Color.Red
        Me.LbL_Big_Lib_Message.Location = New System.Drawing.Point(352, 1)
        Me.LbL_Big_Lib_Message.Name = "LbL_Big_Lib_Message"
        Me.LbL_Big_Lib_Message.Size = New System.Drawing.Size(150, 21)
        Me.LbL_Big_Lib_Message.TabIndex = 48
        Me.LbL_Big_Lib_Message.Text = "LbL_Big_Lib_Message"
        Me.LbL_Big_Lib_Message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbL_Big_Lib_Message.Visible = False
        '
        'Lib_CalibForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(837, 451)
        Me.Controls.Add(Me.LbL_Big_Lib_Message)
        Me.Controls.Add(Me.GrLibraryFiles)
        Me.Controls.Add(Me.txtLibraryCheckSum)
        Me.Controls.Add(Me.GrBoxLibraryParameters)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Lib_CalibForm"
        Me.Text = "CALIBRATION  LIBRARY"
        Me.GrBoxLibraryParameters.ResumeLayout(False)
        Me.GrLibraryFiles.ResumeLayout(False)
        Me.GrSort.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

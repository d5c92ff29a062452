Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form


	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmLCIC_WIM_PARAM))
        Me.GrCurWeight = New System.Windows.Forms.GroupBox
        Me.DLED_CurWgt = New JalveVex.Win.Widgets.DigitalLED
        Me.LbLUnit = New System.Windows.Forms.Label
        Me.LbLStabilityComments = New System.Windows.Forms.Label
        Me.LbLStability = New System.Windows.Forms.Label
        Me.LbLWeight = New System.Windows.Forms.Label
        Me.GrCommunication = New System.Windows.Forms.GroupBox
        Me.txtSerialNumber = New System.Windows.Forms.TextBox
        Me.txtWork3 = New System.Windows.Forms.TextBox
        Me.LbLRS485_address = New System.Windows.Forms.Label
        Me.ChkWithPC = New System.Windows.Forms.CheckBox
        Me.txtRS485address = New System.Windows.Forms.TextBox
        Me.GrPortName = New System.Windows.Forms.GroupBox
        Me.LbLShortPortName = New System.Windows.Forms.Label
        Me.GrBaudrate = New System.Windows.Forms.GroupBox
        Me.LbLBaudRate = New System.Windows.Forms.Label
        Me.LbLCounterD = New System.Windows.Forms.Label
        Me.LbLSerialNumberD = New System.Windows.Forms.Label
        Me.lblErrMessage = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.clstPorts = New System.Windows.Forms.CheckedListBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Cbx_Unit = New System.Windows.Forms.ComboBox
        Me.LbLResolution = New System.Windows.Forms.Label
        Me.btnSuspendResume = New System.Windows.Forms.Button
        Me.txtWork = New System.Windows.Forms.TextBox
        Me.LBLWork2 = New System.Windows.Forms.Label
        Me.LBLWork = New System.Windows.Forms.Label
        Me.BtnDownloadParameters = New System.Windows.Forms.Button
        Me.btnUploadParameters = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.LbLHeard = New System.Windows.Forms.Label
        Me.LstBxParamFiles = New System.Windows.Forms.ListBox
        Me.txtRemarks = New System.Windows.Forms.TextBox
        Me.LbLRemarks = New System.Windows.Forms.Label
        Me.PicBoard = New System.Windows.Forms.PictureBox
        Me.PicRightToPC = New System.Windows.Forms.PictureBox
        Me.PicLeftToBoard = New System.Windows.Forms.PictureBox
        Me.GrLibrary = New System.Windows.Forms.GroupBox
        Me.GrSorting = New System.Windows.Forms.GroupBox
        Me.BtnBrowse = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.LbLElectronBase = New System.Windows.Forms.Label
        Me.DigitalLED1 = New JalveVex.Win.Widgets.DigitalLED
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GrMiniMaxAddresses = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.LbLAdrMin = New System.Windows.Forms.Label
        Me.txtAddrMax = New System.Windows.Forms.TextBox
        Me.txtAddrMin = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.LbLWrireVerifyStatus = New System.Windows.Forms.Label
        Me.LbLSelectedFile = New System.Windows.Forms.Label
        Me.txtSelectedFile = New System.Windows.Forms.TextBox
        Me.ContextMenuSelectAddress = New System.Windows.Forms.ContextMenu
        Me.TimerPasswordTimeout = New System.Windows.Forms.Timer(Me.components)
        Me.LbLTimeoutMessage = New System.Windows.Forms.Label
        Me.GrCurWeight.SuspendLayout()
        Me.GrCommunication.SuspendLayout()
        Me.GrPortName.SuspendLayout()
        Me.GrBaudrate.SuspendLayout()
        Me.GrLibrary.SuspendLayout()
        Me.GrSorting.SuspendLayout()
        Me.GrMiniMaxAddresses.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrCurWeight
        '
        Me.GrCurWeight.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrCurWeight.Controls.Add(Me.DLED_CurWgt)
        Me.GrCurWeight.Controls.Add(Me.LbLUnit)
        Me.GrCurWeight.Controls.Add(Me.LbLStabilityComments)
        Me.GrCurWeight.Controls.Add(Me.LbLStability)
        Me.GrCurWeight.Controls.Add(Me.LbLWeight)
        Me.GrCurWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrCurWeight.Location = New System.Drawing.Point(N_Flag_N_Key, 8)
        Me.GrCurWeight.Name = "GrCurWeight"
        Me.GrCurWeight.Size = New System.Drawing.Size(233, 71)
        Me.GrCurWeight.TabIndex = 140
        Me.GrCurWeight.TabStop = False
        Me.GrCurWeight.Text = "Weight on Scale"
        Me.GrCurWeight.Visible = False
        '
        'DLED_CurWgt
        '
        Me.DLED_CurWgt.BackColor = System.Drawing.Color.Black
        Me.DLED_CurWgt.Bevel.InnerBorder = True
        Me.DLED_CurWgt.Bevel.OutterBorder = True
        Me.DLED_CurWgt.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Depressed
        Me.DLED_CurWgt.Digits.ActiveColor = System.Drawing.Color.Red
        Me.DLED_CurWgt.Digits.AntiAlias = True
        Me.DLED_CurWgt.Digits.DigitHeight = 28
        Me.DLED_CurWgt.Digits.DigitSpace = 5
        Me.DLED_CurWgt.Digits.DigitWidth = 14
        Me.DLED_CurWgt.Digits.InactiveColor = System.Drawing.Color.Black
        Me.DLED_CurWgt.Digits.SegmentThickness = 4
        Me.DLED_CurWgt.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.DLED_CurWgt.ForeColor = System.Drawing.Color.Black
        Me.DLED_CurWgt.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DLED_CurWgt.Location = New System.Drawing.Point(12, 20)
        Me.DLED_CurWgt.Name = "DLED_CurWgt"
        Me.DLED_CurWgt.Size = New System.Drawing.Size(152, 40)
        Me.DLED_CurWgt.TabIndex = 134
        Me.DLED_CurWgt.Text = "78995439"
        '
        'LbLUnit
        '
        Me.LbLUnit.BackColor = System.Drawing.Color.Black
        Me.LbLUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit.ForeColor = System.Drawing.Color.Red
        Me.LbLUnit.Location = New System.Drawing.Point(167, 26)
        Me.LbLUnit.Name = "LbLUnit"
        Me.LbLUnit.Size = New System.Drawing.Size(55, 34)
        Me.LbLUnit.TabIndex = 138
        Me.LbLUnit.Text = "ton"
        Me.LbLUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLStabilityComments
        '
        Me.LbLStabilityComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLStabilityComments.Location = New System.Drawing.Point(114, 76)
        Me.LbLStabilityComments.Name = "LbLStabilityComments"
        Me.LbLStabilityComments.Size = New System.Drawing.Size(140, 18)
        Me.LbLStabilityComments.TabIndex = 137
        Me.LbLStabilityComments.Text = "(100% = Best Stability)"
        Me.LbLStabilityComments.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLStabilityComments.Visible = False
        '
        'LbLStability
        '
        Me.LbLStability.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLStability.Location = New System.Drawing.Point(13, 75)
        Me.LbLStability.Name = "LbLStability"
        Me.LbLStability.Size = New System.Drawing.Size(89, 18)
        Me.LbLStability.TabIndex = 136
        Me.LbLStability.Text = "Stability 99 %"
        Me.LbLStability.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLStability.Visible = False
        '
        'LbLWeight
        '
        Me.LbLWeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLWeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLWeight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbLWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLWeight.Location = New System.Drawing.Point(16, 22)
        Me.LbLWeight.Name = "LbLWeight"
        Me.LbLWeight.Size = New System.Drawing.Size(150, 34)
        Me.LbLWeight.TabIndex = 135
        Me.LbLWeight.Text = "LbLWgt_PC"
        Me.LbLWeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLWeight.Visible = False
        '
        'GrCommunication
        '
        Me.GrCommunication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrCommunication.Controls.Add(Me.txtSerialNumber)
        Me.GrCommunication.Controls.Add(Me.txtWork3)
        Me.GrCommunication.Controls.Add(Me.LbLRS485_address)
        Me.GrCommunication.Controls.Add(Me.ChkWithPC)
        Me.GrCommunication.Controls.Add(Me.txtRS485address)
        Me.GrCommunication.Controls.Add(Me.GrPortName)
        Me.GrCommunication.Controls.Add(Me.GrBaudrate)
        Me.GrCommunication.Controls.Add(Me.LbLCounterD)
        Me.GrCommunication.Controls.Add(Me.LbLSerialNumberD)
        Me.GrCommunication.Location = New System.Drawing.Point(6, 12)
        Me.GrCommunication.Name = "GrCommunication"
        Me.GrCommunication.Size = New System.Drawing.Size(442, 62)
        Me.GrCommunication.TabIndex = 141
        Me.GrCommunication.TabStop = False
        Me.GrCommunication.Text = "Communication"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(92, 64)
        Me.txtSerialNumber.MaxLength = 32
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(107, 20)
        Me.txtSerialNumber.TabIndex = 181
        Me.txtSerialNumber.Text = "SerialNumber"
        Me.txtSerialNumber.Visible = False
        '
        'txtWork3
        '
        Me.txtWork3.Location = New System.Drawing.Point(12, 68)
        Me.txtWork3.Name = "txtWork3"
        Me.txtWork3.Size = New System.Drawing.Size(70, 20)
        Me.txtWork3.TabIndex = 180
        Me.txtWork3.Text = "TextBox1"
        Me.txtWork3.Visible = False
        '
        'LbLRS485_address
        '
        Me.LbLRS485_address.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLRS485_address.Location = New System.Drawing.Point(23, 111)
        Me.LbLRS485_address.Name = "LbLRS485_address"
        Me.LbLRS485_address.Size = New System.Drawing.Size(124, 16)
        Me.LbLRS485_address.TabIndex = 165
        Me.LbLRS485_address.Text = "RS485 address:"
        Me.LbLRS485_address.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChkWithPC
        '
        Me.ChkWithPC.Checked = True
        Me.ChkWithPC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkWithPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ChkWithPC.Location = New System.Drawing.Point(16, 152)
        Me.ChkWithPC.Name = "ChkWithPC"
        Me.ChkWithPC.Size = New System.Drawing.Size(78, 16)
        Me.ChkWithPC.TabIndex = 130
        Me.ChkWithPC.Text = "With PC"
        Me.ChkWithPC.Visible = False
        '
        'txtRS485address
        '
        Me.txtRS485address.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtRS485address.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtRS485address.Location = New System.Drawing.Point(153, 108)
        Me.txtRS485address.Name = "txtRS485address"
        Me.txtRS485address.Size = New System.Drawing.Size(267, 22)
        Me.txtRS485address.TabIndex = 129
        Me.txtRS485address.Text = "12"
        '
        'GrPortName
        '
        Me.GrPortName.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GrPortName.Controls.Add(Me.LbLShortPortName)
        Me.GrPortName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrPortName.Location = New System.Drawing.Point(20, 14)
        Me.GrPortName.Name = "GrPortName"
        Me.GrPortName.Size = New System.Drawing.Size(164, 44)
        Me.GrPortName.TabIndex = 125
        Me.GrPortName.TabStop = False
        Me.GrPortName.Text = " Port "
        '
        'LbLShortPortName
        '
        Me.LbLShortPortName.BackColor = System.Drawing.SystemColors.Control
        Me.LbLShortPortName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLShortPortName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLShortPortName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLShortPortName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLShortPortName.Location = New System.Drawing.Point(N_Flag_No, 17)
        Me.LbLShortPortName.Name = "LbLShortPortName"
        Me.LbLShortPortName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLShortPortName.Size = New System.Drawing.Size(142, 20)
        Me.LbLShortPortName.TabIndex = 99
        Me.LbLShortPortName.Text = "USB port COM254"
        Me.LbLShortPortName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GrBaudrate
        '
        Me.GrBaudrate.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GrBaudrate.Controls.Add(Me.LbLBaudRate)
        Me.GrBaudrate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrBaudrate.Location = New System.Drawing.Point(249, 18)
        Me.GrBaudrate.Name = "GrBaudrate"
        Me.GrBaudrate.Size = New System.Drawing.Size(164, 38)
        Me.GrBaudrate.TabIndex = 126
        Me.GrBaudrate.TabStop = False
        Me.GrBaudrate.Text = "Baud Rate"
        '
        'LbLBaudRate
        '
        Me.LbLBaudRate.BackColor = System.Drawing.SystemColors.Control
        Me.LbLBaudRate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLBaudRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLBaudRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLBaudRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLBaudRate.Location = New System.Drawing.Point(86, 13)
        Me.LbLBaudRate.Name = "LbLBaudRate"
        Me.LbLBaudRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLBaudRate.Size = New System.Drawing.Size(60, 20)
        Me.LbLBaudRate.TabIndex = 99
        Me.LbLBaudRate.Text = "115200"
        Me.LbLBaudRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLCounterD
        '
        Me.LbLCounterD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLCounterD.Location = New System.Drawing.Point(308, 64)
        Me.LbLCounterD.Name = "LbLCounterD"
        Me.LbLCounterD.Size = New System.Drawing.Size(40, 18)
        Me.LbLCounterD.TabIndex = 179
        Me.LbLCounterD.Text = "1"
        Me.LbLCounterD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLCounterD.Visible = False
        '
        'LbLSerialNumberD
        '
        Me.LbLSerialNumberD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLSerialNumberD.Location = New System.Drawing.Point(192, 68)
        Me.LbLSerialNumberD.Name = "LbLSerialNumberD"
        Me.LbLSerialNumberD.Size = New System.Drawing.Size(106, 18)
        Me.LbLSerialNumberD.TabIndex = 178
        Me.LbLSerialNumberD.Text = "SerialNumber"
        Me.LbLSerialNumberD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLSerialNumberD.Visible = False
        '
        'lblErrMessage
        '
        Me.lblErrMessage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblErrMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblErrMessage.Location = New System.Drawing.Point(20, 354)
        Me.lblErrMessage.Name = "lblErrMessage"
        Me.lblErrMessage.Size = New System.Drawing.Size(768, 19)
        Me.lblErrMessage.TabIndex = 147
        Me.lblErrMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErrMessage.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ProgressBar1.Location = New System.Drawing.Point(20, 380)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(768, 22)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 146
        Me.ProgressBar1.Visible = False
        '
        'clstPorts
        '
        Me.clstPorts.AccessibleDescription = "Checked ListBox to display the 4 main COM ports."
        Me.clstPorts.AccessibleName = "ComPorts CheckedListBox"
        Me.clstPorts.Enabled = False
        Me.clstPorts.Location = New System.Drawing.Point(748, 164)
        Me.clstPorts.Name = "clstPorts"
        Me.clstPorts.Size = New System.Drawing.Size(46, 34)
        Me.clstPorts.TabIndex = 148
        Me.clstPorts.TabStop = False
        Me.clstPorts.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'Cbx_Unit
        '
        Me.Cbx_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Cbx_Unit.Items.AddRange(New Object() {"g", "kg", "ton", "oz", "lb"})
        Me.Cbx_Unit.Location = New System.Drawing.Point(746, 48)
        Me.Cbx_Unit.Name = "Cbx_Unit"
        Me.Cbx_Unit.Size = New System.Drawing.Size(47, 24)
        Me.Cbx_Unit.TabIndex = 149
        Me.Cbx_Unit.Text = "kg"
        Me.Cbx_Unit.Visible = False
        '
        'LbLResolution
        '
        Me.LbLResolution.BackColor = System.Drawing.SystemColors.Control
        Me.LbLResolution.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLResolution.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLResolution.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLResolution.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLResolution.Location = New System.Drawing.Point(776, 146)
        Me.LbLResolution.Name = "LbLResolution"
        Me.LbLResolution.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLResolution.Size = New System.Drawing.Size(28, 16)
        Me.LbLResolution.TabIndex = 156
        Me.LbLResolution.Text = "1"
        Me.LbLResolution.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLResolution.Visible = False
        '
        'btnSuspendResume
        '
        Me.btnSuspendResume.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSuspendResume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSuspendResume.Location = New System.Drawing.Point(724, 204)
        Me.btnSuspendResume.Name = "btnSuspendResume"
        Me.btnSuspendResume.Size = New System.Drawing.Size(92, 38)
        Me.btnSuspendResume.TabIndex = 165
        Me.btnSuspendResume.Text = "Suspend"
        Me.btnSuspendResume.Visible = False
        '
        'txtWork
        '
        Me.txtWork.Location = New System.Drawing.Point(774, 120)
        Me.txtWork.Name = "txtWork"
        Me.txtWork.Size = New System.Drawing.Size(20, 20)
        Me.txtWork.TabIndex = 164
        Me.txtWork.Text = "0"
        Me.txtWork.Visible = False
        '
        'LBLWork2
        '
        Me.LBLWork2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLWork2.ForeColor = System.Drawing.Color.Red
        Me.LBLWork2.Location = New System.Drawing.Point(746, 86)
        Me.LBLWork2.Name = "LBLWork2"
        Me.LBLWork2.Size = New System.Drawing.Size(ci_MaxItemsLastGraph, 23)
        Me.LBLWork2.TabIndex = 162
        Me.LBLWork2.Text = "Work2"
        Me.LBLWork2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LBLWork2.Visible = False
        '
        'LBLWork
        '
        Me.LBLWork.Location = New System.Drawing.Point(774, 12)
        Me.LBLWork.Name = "LBLWork"
        Me.LBLWork.Size = New System.Drawing.Size(33, 23)
        Me.LBLWork.TabIndex = 161
        Me.LBLWork.Text = "Work"
        Me.LBLWork.Visible = False
        '
        'BtnDownloadParameters
        '
        Me.BtnDownloadParameters.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDownloadParameters.Location = New System.Drawing.Point(338, 98)
        Me.BtnDownloadParameters.Name = "BtnDownloadParameters"
        Me.BtnDownloadParameters.Size = New System.Drawing.Size(124, 42)
        Me.BtnDownloadParameters.TabIndex = 171
        Me.BtnDownloadParameters.Text = "Download Parameters  (File->Board)"
        '
        'btnUploadParameters
        '
        Me.btnUploadParameters.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUploadParameters.Location = New System.Drawing.Point(282, 232)
        Me.btnUploadParameters.Name = "btnUploadParameters"
        Me.btnUploadParameters.Size = New System.Drawing.Size(118, 40)
        Me.btnUploadParameters.TabIndex = 170
        Me.btnUploadParameters.Text = "Upload Parameters (Board -> File)"
        '
        'LbLHeard
        '
        Me.LbLHeard.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLHeard.ForeColor = System.Drawing.Color.Red
        Me.LbLHeard.Location = New System.Drawing.Point(742, N_Flag_No)
        Me.LbLHeard.Name = "LbLHeard"
        Me.LbLHeard.Size = New System.Drawing.Size(22, 23)
        Me.LbLHeard.TabIndex = 176
        Me.LbLHeard.Text = "¦"
        '
        'LstBxParamFiles
        '
        Me.LstBxParamFiles.BackColor = System.Drawing.Color.White
        Me.LstBxParamFiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstBxParamFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LstBxParamFiles.HorizontalScrollbar = True
        Me.LstBxParamFiles.Location = New System.Drawing.Point(12, 22)
        Me.LstBxParamFiles.Name = "LstBxParamFiles"
        Me.LstBxParamFiles.Size = New System.Drawing.Size(306, 186)
        Me.LstBxParamFiles.TabIndex = 180
        '
        'txtRemarks
        '
        Me.txtRemarks.Location = New System.Drawing.Point(GrGraph_Top_Catch, 308)
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(514, 20)
        Me.txtRemarks.TabIndex = 181
        Me.txtRemarks.Text = ""
        '
        'LbLRemarks
        '
        Me.LbLRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLRemarks.Location = New System.Drawing.Point(18, 310)
        Me.LbLRemarks.Name = "LbLRemarks"
        Me.LbLRemarks.Size = New System.Drawing.Size(68, 18)
        Me.LbLRemarks.TabIndex = 182
        Me.LbLRemarks.Text = "Remarks:"
        Me.LbLRemarks.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PicBoard
        '
        Me.PicBoard.Image = CType(resources.GetObject("PicBoard.Image"), System.Drawing.Image)
        Me.PicBoard.Location = New System.Drawing.Point(N_Flag_No, 82)
        Me.PicBoard.Name = "PicBoard"
        Me.PicBoard.Size = New System.Drawing.Size(268, 188)
        Me.PicBoard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicBoard.TabIndex = 183
        Me.PicBoard.TabStop = False
        '
        'PicRightToPC
        '
        Me.PicRightToPC.BackColor = System.Drawing.SystemColors.Control
        Me.PicRightToPC.Image = CType(resources.GetObject("PicRightToPC.Image"), System.Drawing.Image)
        Me.PicRightToPC.Location = New System.Drawing.Point(274, 187)
        Me.PicRightToPC.Name = "PicRightToPC"
        Me.PicRightToPC.Size = New System.Drawing.Size(194, 60)
        Me.PicRightToPC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicRightToPC.TabIndex = 184
        Me.PicRightToPC.TabStop = False
        '
        'PicLeftToBoard
        '
        Me.PicLeftToBoard.Image = CType(resources.GetObject("PicLeftToBoard.Image"), System.Drawing.Image)
        Me.PicLeftToBoard.Location = New System.Drawing.Point(268, 124)
        Me.PicLeftToBoard.Name = "PicLeftToBoard"
        Me.PicLeftToBoard.Size = New System.Drawing.Size(198, 60)
        Me.PicLeftToBoard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicLeftToBoard.TabIndex = 185
        Me.PicLeftToBoard.TabStop = False
        '
        'GrLibrary
        '
        Me.GrLibrary.BackColor = System.Drawing.Color.Gray
        Me.GrLibrary.Controls.Add(Me.LstBxParamFiles)
        Me.GrLibrary.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrLibrary.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GrLibrary.Location = New System.Drawing.Point(462, 12)
        Me.GrLibrary.Name = "GrLibrary"
        Me.GrLibrary.Size = New System.Drawing.Size(330, 222)
        Me.GrLibrary.TabIndex = 186
        Me.GrLibrary.TabStop = False
        Me.GrLibrary.Text = "Library"
        '
        'GrSorting
        '
        Me.GrSorting.BackColor = System.Drawing.Color.Gray
        Me.GrSorting.Controls.Add(Me.BtnBrowse)
        Me.GrSorting.Controls.Add(Me.Button1)
        Me.GrSorting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrSorting.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GrSorting.Location = New System.Drawing.Point(450, 236)
        Me.GrSorting.Name = "GrSorting"
        Me.GrSorting.Size = New System.Drawing.Size(353, 42)
        Me.GrSorting.TabIndex = 188
        Me.GrSorting.TabStop = False
        Me.GrSorting.Text = "Sorting"
        '
        'BtnBrowse
        '
        Me.BtnBrowse.BackColor = System.Drawing.Color.Gray
        Me.BtnBrowse.Location = New System.Drawing.Point(141, 14)
        Me.BtnBrowse.Name = "BtnBrowse"
        Me.BtnBrowse.Size = New System.Drawing.Size(71, 24)
        Me.BtnBrowse.TabIndex = 189
        Me.BtnBrowse.Text = "Browse"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Gray
        Me.Button1.Location = New System.Drawing.Point(63, 14)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 188
        Me.Button1.Text = "By Name"
        Me.Button1.Visible = False
        '
        'LbLElectronBase
        '
        Me.LbLElectronBase.BackColor = System.Drawing.Color.Yellow
        Me.LbLElectronBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLElectronBase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LbLElectronBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLElectronBase.ForeColor = System.Drawing.Color.Red
        Me.LbLElectronBase.Location = New System.Drawing.Point(238, 270)
        Me.LbLElectronBase.Name = "LbLElectronBase"
        Me.LbLElectronBase.Size = New System.Drawing.Size(12, 16)
        Me.LbLElectronBase.TabIndex = 189
        Me.LbLElectronBase.Text = "*"
        Me.LbLElectronBase.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LbLElectronBase.Visible = False
        '
        'DigitalLED1
        '
        Me.DigitalLED1.BackColor = System.Drawing.Color.Black
        Me.DigitalLED1.Bevel.InnerBorder = True
        Me.DigitalLED1.Bevel.OutterBorder = True
        Me.DigitalLED1.Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Depressed
        Me.DigitalLED1.Digits.ActiveColor = System.Drawing.Color.Red
        Me.DigitalLED1.Digits.AntiAlias = True
        Me.DigitalLED1.Digits.DigitHeight = 20
        Me.DigitalLED1.Digits.DigitWidth = N_Flag_N_Key
        Me.DigitalLED1.Digits.InactiveColor = System.Drawing.Color.Black
        Me.DigitalLED1.Digits.SegmentSpace = 0
        Me.DigitalLED1.Digits.SegmentThickness = 4
        Me.DigitalLED1.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.DigitalLED1.ForeColor = System.Drawing.Color.Black
        Me.DigitalLED1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DigitalLED1.Location = New System.Drawing.Point(90, 123)
        Me.DigitalLED1.Name = "DigitalLED1"
        Me.DigitalLED1.Size = New System.Drawing.Size(104, 31)
        Me.DigitalLED1.TabIndex = 190
        Me.DigitalLED1.Text = "78995439"
        '
        'btnCancel
        '
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.Enabled = False
        Me.btnCancel.Location = New System.Drawing.Point(340, 170)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(58, 34)
        Me.btnCancel.TabIndex = 191
        Me.btnCancel.Text = "Cancel"
        '
        'GrMiniMaxAddresses
        '
        Me.GrMiniMaxAddresses.Controls.Add(Me.Label1)
        Me.GrMiniMaxAddresses.Controls.Add(Me.LbLAdrMin)
        Me.GrMiniMaxAddresses.Controls.Add(Me.txtAddrMax)
        Me.GrMiniMaxAddresses.Controls.Add(Me.txtAddrMin)
        Me.GrMiniMaxAddresses.Location = New System.Drawing.Point(608, 308)
        Me.GrMiniMaxAddresses.Name = "GrMiniMaxAddresses"
        Me.GrMiniMaxAddresses.Size = New System.Drawing.Size(178, 44)
        Me.GrMiniMaxAddresses.TabIndex = 192
        Me.GrMiniMaxAddresses.TabStop = False
        Me.GrMiniMaxAddresses.Text = "Addresses:"
        Me.GrMiniMaxAddresses.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(104, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 14)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "To"
        '
        'LbLAdrMin
        '
        Me.LbLAdrMin.Location = New System.Drawing.Point(N_Flag_No, 23)
        Me.LbLAdrMin.Name = "LbLAdrMin"
        Me.LbLAdrMin.Size = New System.Drawing.Size(33, 14)
        Me.LbLAdrMin.TabIndex = 2
        Me.LbLAdrMin.Text = "From"
        '
        'txtAddrMax
        '
        Me.txtAddrMax.Location = New System.Drawing.Point(125, 18)
        Me.txtAddrMax.Name = "txtAddrMax"
        Me.txtAddrMax.Size = New System.Drawing.Size(46, 20)
        Me.txtAddrMax.TabIndex = 1
        Me.txtAddrMax.Text = "0"
        Me.txtAddrMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAddrMin
        '
        Me.txtAddrMin.Location = New System.Drawing.Point(44, 18)
        Me.txtAddrMin.Name = "txtAddrMin"
        Me.txtAddrMin.Size = New System.Drawing.Size(41, 20)
        Me.txtAddrMin.TabIndex = 0
        Me.txtAddrMin.Text = "0"
        Me.txtAddrMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLWrireVerifyStatus
        '
        Me.LbLWrireVerifyStatus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLWrireVerifyStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLWrireVerifyStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWrireVerifyStatus.Location = New System.Drawing.Point(20, 332)
        Me.LbLWrireVerifyStatus.Name = "LbLWrireVerifyStatus"
        Me.LbLWrireVerifyStatus.Size = New System.Drawing.Size(230, 19)
        Me.LbLWrireVerifyStatus.TabIndex = 193
        Me.LbLWrireVerifyStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLWrireVerifyStatus.Visible = False
        '
        'LbLSelectedFile
        '
        Me.LbLSelectedFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLSelectedFile.Location = New System.Drawing.Point(19, 286)
        Me.LbLSelectedFile.Name = "LbLSelectedFile"
        Me.LbLSelectedFile.Size = New System.Drawing.Size(89, 18)
        Me.LbLSelectedFile.TabIndex = 195
        Me.LbLSelectedFile.Text = "Selected File:"
        Me.LbLSelectedFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLSelectedFile.Visible = False
        '
        'txtSelectedFile
        '
        Me.txtSelectedFile.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtSelectedFile.Location = New System.Drawing.Point(116, 284)
        Me.txtSelectedFile.Name = "txtSelectedFile"
        Me.txtSelectedFile.ReadOnly = True
        Me.txtSelectedFile.Size = New System.Drawing.Size(666, 20)
        Me.txtSelectedFile.TabIndex = 194
        Me.txtSelectedFile.Text = ""
        Me.txtSelectedFile.Visible = False
        '
        'TimerPasswordTimeout
        '
        Me.TimerPasswordTimeout.Interval = ciDecimatorMax
        '
        'LbLTimeoutMessage
        '
        Me.LbLTimeoutMessage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLTimeoutMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLTimeoutMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTimeoutMessage.Location = New System.Drawing.Point(260, 334)
        Me.LbLTimeoutMessage.Name = "LbLTimeoutMessage"
        Me.LbLTimeoutMessage.Size = New System.Drawing.Size(339, 19)
        Me.LbLTimeoutMessage.TabIndex = 203
        Me.LbLTimeoutMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmLCIC_WIM_PARAM
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(cACorrectionFactor, 406)
        Me.Controls.Add(Me.LbLTimeoutMessage)
        Me.Controls.Add(Me.LbLSelectedFile)
        Me.Controls.Add(Me.txtSelectedFile)
        Me.Controls.Add(Me.txtRemarks)
        Me.Controls.Add(Me.txtWork)
        Me.Controls.Add(Me.LbLWrireVerifyStatus)
        Me.Controls.Add(Me.GrMiniMaxAddresses)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.DigitalLED1)
        Me.Controls.Add(Me.GrCommunication)
        Me.Controls.Add(Me.LbLElectronBase)
        Me.Controls.Add(Me.btnUploadParameters)
        Me.Controls.Add(Me.GrSorting)
        Me.Controls.Add(Me.BtnDownloadParameters)
        Me.Controls.Add(Me.GrLibrary)
        Me.Controls.Add(Me.LbLRemarks)
        Me.Controls.Add(Me.LbLHeard)
        Me.Controls.Add(Me.lblErrMessage)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LbLResolution)
        Me.Controls.Add(Me.LBLWork2)
        Me.Controls.Add(Me.LBLWork)
        Me.Controls.Add(Me.clstPorts)
        Me.Controls.Add(Me.btnSuspendResume)
        Me.Controls.Add(Me.Cbx_Unit)
        Me.Controls.Add(Me.GrCurWeight)
        Me.Controls.Add(Me.PicBoard)
        Me.Controls.Add(Me.PicLeftToBoard)
        Me.Controls.Add(Me.PicRightToPC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLCIC_WIM_PARAM"
        Me.Text = "LCIC-WIM-PARAM"
        Me.GrCurWeight.ResumeLayout(False)
        Me.GrCommunication.ResumeLayout(False)
        Me.GrPortName.ResumeLayout(False)
        Me.GrBaudrate.ResumeLayout(False)
        Me.GrLibrary.ResumeLayout(False)
        Me.GrSorting.ResumeLayout(False)
        Me.GrMiniMaxAddresses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

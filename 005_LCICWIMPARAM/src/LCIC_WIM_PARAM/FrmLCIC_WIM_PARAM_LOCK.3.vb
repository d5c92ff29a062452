Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
    Inherits System.Windows.Forms.Form

#Region "WINDOWS Form Designer generated code"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmLCIC_WIM_PARAM_LOCK))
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
        Me.LbLSerialNumberD2 = New System.Windows.Forms.Label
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
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.LbLHeard = New System.Windows.Forms.Label
        Me.PicBoard = New System.Windows.Forms.PictureBox
        Me.PicRightToPC = New System.Windows.Forms.PictureBox
        Me.PicLeftToBoard = New System.Windows.Forms.PictureBox
        Me.GrParamLockOperations = New System.Windows.Forms.GroupBox
        Me.LbLTimeoutMessage = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnNewPassword = New System.Windows.Forms.Button
        Me.LbLParamLockStatus = New System.Windows.Forms.Label
        Me.btnLock = New System.Windows.Forms.Button
        Me.GrNewPassword = New System.Windows.Forms.GroupBox
        Me.txtConfirmPassword = New System.Windows.Forms.TextBox
        Me.LbLPassWord = New System.Windows.Forms.Label
        Me.txtNewPassWord = New System.Windows.Forms.TextBox
        Me.LbLConfirmPassword = New System.Windows.Forms.Label
        Me.GrCurrentPassword = New System.Windows.Forms.GroupBox
        Me.LbLCurrentPassword = New System.Windows.Forms.Label
        Me.txtCurrentPassword = New System.Windows.Forms.TextBox
        Me.GrSorting = New System.Windows.Forms.GroupBox
        Me.LbLForgotPassword = New System.Windows.Forms.Label
        Me.LbLElectronBase = New System.Windows.Forms.Label
        Me.DigitalLED1 = New JalveVex.Win.Widgets.DigitalLED
        Me.GrMiniMaxAddresses = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.LbLAdrMin = New System.Windows.Forms.Label
        Me.txtAddrMax = New System.Windows.Forms.TextBox
        Me.txtAddrMin = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.LbLWrireVerifyStatus = New System.Windows.Forms.Label
        Me.PicLeftXToBoard = New System.Windows.Forms.PictureBox
        Me.TimerPasswordTimeout = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuSelectAddress = New System.Windows.Forms.ContextMenu
        Me.GrCurWeight.SuspendLayout()
        Me.GrCommunication.SuspendLayout()
        Me.GrPortName.SuspendLayout()
        Me.GrBaudrate.SuspendLayout()
        Me.GrParamLockOperations.SuspendLayout()
        Me.GrNewPassword.SuspendLayout()
        Me.GrCurrentPassword.SuspendLayout()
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
        CType(Me.DLED_CurWgt, JalveVex.Win.Widgets.InstrumentationControl).Bevel.InnerBorder = True
        CType(Me.DLED_CurWgt, JalveVex.Win.Widgets.InstrumentationControl).Bevel.OutterBorder = True
        CType(Me.DLED_CurWgt, JalveVex.Win.Widgets.InstrumentationControl).Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Raised2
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
        Me.GrCommunication.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrCommunication.Controls.Add(Me.txtSerialNumber)
        Me.GrCommunication.Controls.Add(Me.txtWork3)
        Me.GrCommunication.Controls.Add(Me.LbLRS485_address)
        Me.GrCommunication.Controls.Add(Me.ChkWithPC)
        Me.GrCommunication.Controls.Add(Me.txtRS485address)
        Me.GrCommunication.Controls.Add(Me.GrPortName)
        Me.GrCommunication.Controls.Add(Me.GrBaudrate)
        Me.GrCommunication.Controls.Add(Me.LbLCounterD)
        Me.GrCommunication.Controls.Add(Me.LbLSerialNumberD2)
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
        Me.txtRS485address.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        'LbLSerialNumberD2
        '
        Me.LbLSerialNumberD2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLSerialNumberD2.Location = New System.Drawing.Point(192, 68)
        Me.LbLSerialNumberD2.Name = "LbLSerialNumberD2"
        Me.LbLSerialNumberD2.Size = New System.Drawing.Size(106, 18)
        Me.LbLSerialNumberD2.TabIndex = 178
        Me.LbLSerialNumberD2.Text = "SerialNumber"
        Me.LbLSerialNumberD2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLSerialNumberD2.Visible = False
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
        'GrParamLockOperations
        '
        Me.GrParamLockOperations.BackColor = System.Drawing.Color.Gray
        Me.GrParamLockOperations.Controls.Add(Me.LbLTimeoutMessage)
        Me.GrParamLockOperations.Controls.Add(Me.btnCancel)
        Me.GrParamLockOperations.Controls.Add(Me.btnOK)
        Me.GrParamLockOperations.Controls.Add(Me.btnNewPassword)
        Me.GrParamLockOperations.Controls.Add(Me.LbLParamLockStatus)
        Me.GrParamLockOperations.Controls.Add(Me.btnLock)
        Me.GrParamLockOperations.Controls.Add(Me.GrNewPassword)
        Me.GrParamLockOperations.Controls.Add(Me.GrCurrentPassword)
        Me.GrParamLockOperations.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrParamLockOperations.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GrParamLockOperations.Location = New System.Drawing.Point(462, 12)
        Me.GrParamLockOperations.Name = "GrParamLockOperations"
        Me.GrParamLockOperations.Size = New System.Drawing.Size(330, 222)
        Me.GrParamLockOperations.TabIndex = 186
        Me.GrParamLockOperations.TabStop = False
        Me.GrParamLockOperations.Text = "Param-Lock Operations"
        '
        'LbLTimeoutMessage
        '
        Me.LbLTimeoutMessage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLTimeoutMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLTimeoutMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTimeoutMessage.Location = New System.Drawing.Point(21, 126)
        Me.LbLTimeoutMessage.Name = "LbLTimeoutMessage"
        Me.LbLTimeoutMessage.Size = New System.Drawing.Size(ciApplStatusGeneral, 19)
        Me.LbLTimeoutMessage.TabIndex = 201
        Me.LbLTimeoutMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLTimeoutMessage.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Gray
        Me.btnCancel.Enabled = False
        Me.btnCancel.Location = New System.Drawing.Point(245, 178)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(63, 38)
        Me.btnCancel.TabIndex = 200
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.Gray
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(183, 178)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(55, 38)
        Me.btnOK.TabIndex = 199
        Me.btnOK.Text = "OK"
        '
        'btnNewPassword
        '
        Me.btnNewPassword.BackColor = System.Drawing.Color.Gray
        Me.btnNewPassword.Location = New System.Drawing.Point(ciApplStatusOperateStop, 178)
        Me.btnNewPassword.Name = "btnNewPassword"
        Me.btnNewPassword.Size = New System.Drawing.Size(71, 38)
        Me.btnNewPassword.TabIndex = 197
        Me.btnNewPassword.Text = "New Password"
        '
        'LbLParamLockStatus
        '
        Me.LbLParamLockStatus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLParamLockStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLParamLockStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLParamLockStatus.Location = New System.Drawing.Point(21, 150)
        Me.LbLParamLockStatus.Name = "LbLParamLockStatus"
        Me.LbLParamLockStatus.Size = New System.Drawing.Size(ciApplStatusGeneral, 19)
        Me.LbLParamLockStatus.TabIndex = 196
        Me.LbLParamLockStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLParamLockStatus.Visible = False
        '
        'btnLock
        '
        Me.btnLock.BackColor = System.Drawing.Color.Gray
        Me.btnLock.Location = New System.Drawing.Point(35, 178)
        Me.btnLock.Name = "btnLock"
        Me.btnLock.Size = New System.Drawing.Size(59, 38)
        Me.btnLock.TabIndex = 190
        Me.btnLock.Text = "Lock"
        '
        'GrNewPassword
        '
        Me.GrNewPassword.Controls.Add(Me.txtConfirmPassword)
        Me.GrNewPassword.Controls.Add(Me.LbLPassWord)
        Me.GrNewPassword.Controls.Add(Me.txtNewPassWord)
        Me.GrNewPassword.Controls.Add(Me.LbLConfirmPassword)
        Me.GrNewPassword.Location = New System.Drawing.Point(24, 28)
        Me.GrNewPassword.Name = "GrNewPassword"
        Me.GrNewPassword.Size = New System.Drawing.Size(290, GrGraph_Top_Catch)
        Me.GrNewPassword.TabIndex = 195
        Me.GrNewPassword.TabStop = False
        Me.GrNewPassword.Text = "New Password"
        Me.GrNewPassword.Visible = False
        '
        'txtConfirmPassword
        '
        Me.txtConfirmPassword.Location = New System.Drawing.Point(168, 54)
        Me.txtConfirmPassword.Name = "txtConfirmPassword"
        Me.txtConfirmPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmPassword.Size = New System.Drawing.Size(64, 21)
        Me.txtConfirmPassword.TabIndex = 197
        Me.txtConfirmPassword.Text = ""
        Me.txtConfirmPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLPassWord
        '
        Me.LbLPassWord.Location = New System.Drawing.Point(60, 28)
        Me.LbLPassWord.Name = "LbLPassWord"
        Me.LbLPassWord.Size = New System.Drawing.Size(106, 18)
        Me.LbLPassWord.TabIndex = 196
        Me.LbLPassWord.Text = "Enter Password:"
        '
        'txtNewPassWord
        '
        Me.txtNewPassWord.Location = New System.Drawing.Point(169, 24)
        Me.txtNewPassWord.Name = "txtNewPassWord"
        Me.txtNewPassWord.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPassWord.Size = New System.Drawing.Size(64, 21)
        Me.txtNewPassWord.TabIndex = 195
        Me.txtNewPassWord.Text = "0"
        Me.txtNewPassWord.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LbLConfirmPassword
        '
        Me.LbLConfirmPassword.Location = New System.Drawing.Point(45, 58)
        Me.LbLConfirmPassword.Name = "LbLConfirmPassword"
        Me.LbLConfirmPassword.Size = New System.Drawing.Size(120, 18)
        Me.LbLConfirmPassword.TabIndex = 198
        Me.LbLConfirmPassword.Text = "Confirm Password:"
        '
        'GrCurrentPassword
        '
        Me.GrCurrentPassword.Controls.Add(Me.LbLCurrentPassword)
        Me.GrCurrentPassword.Controls.Add(Me.txtCurrentPassword)
        Me.GrCurrentPassword.Location = New System.Drawing.Point(24, 62)
        Me.GrCurrentPassword.Name = "GrCurrentPassword"
        Me.GrCurrentPassword.Size = New System.Drawing.Size(290, 60)
        Me.GrCurrentPassword.TabIndex = 198
        Me.GrCurrentPassword.TabStop = False
        Me.GrCurrentPassword.Text = "Current Password"
        Me.GrCurrentPassword.Visible = False
        '
        'LbLCurrentPassword
        '
        Me.LbLCurrentPassword.Location = New System.Drawing.Point(64, 28)
        Me.LbLCurrentPassword.Name = "LbLCurrentPassword"
        Me.LbLCurrentPassword.Size = New System.Drawing.Size(104, 18)
        Me.LbLCurrentPassword.TabIndex = 196
        Me.LbLCurrentPassword.Text = "Enter Password:"
        '
        'txtCurrentPassword
        '
        Me.txtCurrentPassword.Location = New System.Drawing.Point(169, 24)
        Me.txtCurrentPassword.Name = "txtCurrentPassword"
        Me.txtCurrentPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCurrentPassword.Size = New System.Drawing.Size(64, 21)
        Me.txtCurrentPassword.TabIndex = 195
        Me.txtCurrentPassword.Text = "0"
        Me.txtCurrentPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GrSorting
        '
        Me.GrSorting.BackColor = System.Drawing.Color.Gray
        Me.GrSorting.Controls.Add(Me.LbLForgotPassword)
        Me.GrSorting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrSorting.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GrSorting.Location = New System.Drawing.Point(450, 236)
        Me.GrSorting.Name = "GrSorting"
        Me.GrSorting.Size = New System.Drawing.Size(353, 42)
        Me.GrSorting.TabIndex = 188
        Me.GrSorting.TabStop = False
        Me.GrSorting.Text = "Sorting"
        '
        'LbLForgotPassword
        '
        Me.LbLForgotPassword.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LbLForgotPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLForgotPassword.Location = New System.Drawing.Point(117, 14)
        Me.LbLForgotPassword.Name = "LbLForgotPassword"
        Me.LbLForgotPassword.Size = New System.Drawing.Size(132, 18)
        Me.LbLForgotPassword.TabIndex = 199
        Me.LbLForgotPassword.Text = "Forgot Password?"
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
        CType(Me.DigitalLED1, JalveVex.Win.Widgets.InstrumentationControl).Bevel.InnerBorder = True
        CType(Me.DigitalLED1, JalveVex.Win.Widgets.InstrumentationControl).Bevel.OutterBorder = True
        CType(Me.DigitalLED1, JalveVex.Win.Widgets.InstrumentationControl).Bevel.Style = JalveVex.Win.Widgets.BevelStyle.Raised2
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
        'PicLeftXToBoard
        '
        Me.PicLeftXToBoard.Image = CType(resources.GetObject("PicLeftXToBoard.Image"), System.Drawing.Image)
        Me.PicLeftXToBoard.Location = New System.Drawing.Point(358, 123)
        Me.PicLeftXToBoard.Name = "PicLeftXToBoard"
        Me.PicLeftXToBoard.Size = New System.Drawing.Size(100, 60)
        Me.PicLeftXToBoard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicLeftXToBoard.TabIndex = 194
        Me.PicLeftXToBoard.TabStop = False
        Me.PicLeftXToBoard.Visible = False
        '
        'TimerPasswordTimeout
        '
        Me.TimerPasswordTimeout.Interval = ciDecimatorMax
        '
        'FrmLCIC_WIM_PARAM_LOCK
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(cACorrectionFactor, 406)
        Me.Controls.Add(Me.PicLeftXToBoard)
        Me.Controls.Add(Me.txtWork)
        Me.Controls.Add(Me.LbLWrireVerifyStatus)
        Me.Controls.Add(Me.GrMiniMaxAddresses)
        Me.Controls.Add(Me.DigitalLED1)
        Me.Controls.Add(Me.GrCommunication)
        Me.Controls.Add(Me.LbLElectronBase)
        Me.Controls.Add(Me.GrSorting)
        Me.Controls.Add(Me.GrParamLockOperations)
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
        Me.Name = "FrmLCIC_WIM_PARAM_LOCK"
        Me.Text = "LCIC-WIM-PARAM-LOCK"
        Me.GrCurWeight.ResumeLayout(False)
        Me.GrCommunication.ResumeLayout(False)
        Me.GrPortName.ResumeLayout(False)
        Me.GrBaudrate.ResumeLayout(False)
        Me.GrParamLockOperations.ResumeLayout(False)
        Me.GrNewPassword.ResumeLayout(False)
        Me.GrCurrentPassword.ResumeLayout(False)
        Me.GrSorting.ResumeLayout(False)
        Me.GrMiniMaxAddresses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace

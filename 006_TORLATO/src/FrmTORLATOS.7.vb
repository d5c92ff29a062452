Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()

        '
        'MenuSelectBaudRate
        '
        Me.MenuSelectBaudRate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuBR19200, Me.MenuBR28800, Me.MenuBR38400, Me.MenuBR57600, Me.MenuBR115200})
        Me.MenuSelectBaudRate.Text = " &Baud Rate for SCI port"
        '
        'MenuBR19200
        '
        Me.MenuBR19200.Index = 0
        Me.MenuBR19200.Text = "19200"
        '
        'MenuBR28800
        '
        Me.MenuBR28800.Index = 1
        Me.MenuBR28800.Text = "28800"
        '
        'MenuBR38400
        '
        Me.MenuBR38400.Index = 2
        Me.MenuBR38400.Text = "38400"
        '
        'MenuBR57600
        '
        Me.MenuBR57600.Index = 3
        Me.MenuBR57600.Text = "57600"
        '
        'MenuBR115200
        '
        Me.MenuBR115200.Index = 4
        Me.MenuBR115200.Text = "115200"
        '
        'MenuSetpoints
        '
        Me.MenuSetpoints.Index = 2
        Me.MenuSetpoints.Text = "General Setpoints..."
        '
        'MenuSamplingRate
        '
        Me.MenuSamplingRate.Index = 3
        Me.MenuSamplingRate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_USB_port, Me.Menu_SCI_port})
        Me.MenuSamplingRate.Text = "Sampling Rate (approx.)"
        '
        'Menu_USB_port
        '
        Me.Menu_USB_port.Index = 0
        Me.Menu_USB_port.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSR17578, Me.MenuSR12500, Me.MenuSR10000, Me.MenuSR8500, Me.MenuSR5000, Me.MenuSR4000, Me.MenuSR3000, Me.MenuSR2000, Me.MenuSR1500, Me.MenuSR1000, Me.MenuSR800, Me.MenuSR500, Me.MenuSR400, Me.MenuSR300, Me.MenuSR200})
        Me.Menu_USB_port.Text = "USB port"
        '
        'MenuSR17578
        '
        Me.MenuSR17578.Index = 0
        Me.MenuSR17578.Text = "17578-Max"
        '
        'MenuSR12500
        '
        Me.MenuSR12500.Index = 1
        Me.MenuSR12500.Text = "12500"
        '
        'MenuSR10000
        '
        Me.MenuSR10000.Index = 2
        Me.MenuSR10000.Text = "10000"
        '
        'MenuSR8500
        '
        Me.MenuSR8500.Index = 3
        Me.MenuSR8500.Text = "8500"
        '
        'MenuSR5000
        '
        Me.MenuSR5000.Index = 4
        Me.MenuSR5000.Text = "5000"
        '
        'MenuSR4000
        '
        Me.MenuSR4000.Index = 5
        Me.MenuSR4000.Text = "4000"
        '
        'MenuSR3000
        '
        Me.MenuSR3000.Index = 6
        Me.MenuSR3000.Text = "3000"
        '
        'MenuSR2000
        '
        Me.MenuSR2000.Index = 7
        Me.MenuSR2000.Text = "2000"
        '
        'MenuSR1500
        '
        Me.MenuSR1500.Index = 8
        Me.MenuSR1500.Text = "1500"
        '
        'MenuSR1000
        '
        Me.MenuSR1000.Index = 9
        Me.MenuSR1000.Text = "1000"
        '
        'MenuSR800
        '
        Me.MenuSR800.Index = 10
        Me.MenuSR800.Text = "800"
        '
        'MenuSR500
        '
        Me.MenuSR500.Index = 11
        Me.MenuSR500.Text = "500"
        '
        'MenuSR400
        '
        Me.MenuSR400.Index = 12
        Me.MenuSR400.Text = "400"
        '
        'MenuSR300
        '
        Me.MenuSR300.Index = cSR4000_B
        Me.MenuSR300.Text = "300"
        '
        'MenuSR200
        '
        Me.MenuSR200.Index = 14
        Me.MenuSR200.Text = "200"
        '
        'Menu_SCI_port
        '
        Me.Menu_SCI_port.Index = 1
        Me.Menu_SCI_port.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSR_sci_3, Me.MenuSR_sci_50, Me.MenuSR_sci_100})
        Me.Menu_SCI_port.Text = "SCI port"
        '
        'MenuSR_sci_3
        '
        Me.MenuSR_sci_3.Index = 0
        Me.MenuSR_sci_3.Text = "3"
        '
        'MenuSR_sci_50
        '
        Me.MenuSR_sci_50.Index = 1
        Me.MenuSR_sci_50.Text = "50"
        '
        'MenuSR_sci_100
        '
        Me.MenuSR_sci_100.Index = 2
        Me.MenuSR_sci_100.Text = cD_RecoveryTimeout
        '
        'MenuSetToDefaultParameters
        '
        Me.MenuSetToDefaultParameters.Index = 4
        Me.MenuSetToDefaultParameters.Text = "Set to Default Parameters"
        '
        'LbLResolutionCap
        '
        Me.LbLResolutionCap.BackColor = System.Drawing.SystemColors.Control
        Me.LbLResolutionCap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLResolutionCap.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLResolutionCap.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLResolutionCap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLResolutionCap.Location = New System.Drawing.Point(244, 120)
        Me.LbLResolutionCap.Name = "LbLResolutionCap"
        Me.LbLResolutionCap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLResolutionCap.Size = New System.Drawing.Size(141, 20)
        Me.LbLResolutionCap.TabIndex = 134
        Me.LbLResolutionCap.Text = "Resolution = 1"
        Me.LbLResolutionCap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLResolutionCap.Visible = False
        '
        'LbLResolution
        '
        Me.LbLResolution.BackColor = System.Drawing.SystemColors.Control
        Me.LbLResolution.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLResolution.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLResolution.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLResolution.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLResolution.Location = New System.Drawing.Point(393, 120)
        Me.LbLResolution.Name = "LbLResolution"
        Me.LbLResolution.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLResolution.Size = New System.Drawing.Size(38, 20)
        Me.LbLResolution.TabIndex = 133
        Me.LbLResolution.Text = "1"
        Me.LbLResolution.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLResolution.Visible = False
        '
        'GrTimeout
        '
        Me.GrTimeout.BackColor = System.Drawing.SystemColors.Control
        Me.GrTimeout.ContextMenu = Me.ContextMenuGrParam
        Me.GrTimeout.Controls.Add(Me.txtWim_Timeout)
        Me.GrTimeout.Controls.Add(Me.LbLUnit_Timeout)
        Me.GrTimeout.Controls.Add(Me.LbLWim_Timeout)
        Me.GrTimeout.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrTimeout.Location = New System.Drawing.Point(240, 240)
        Me.GrTimeout.Name = "GrTimeout"
        Me.GrTimeout.Size = New System.Drawing.Size(204, 45)
        Me.GrTimeout.TabIndex = 135
        Me.GrTimeout.TabStop = False
        Me.GrTimeout.Visible = False
        '
        'txtWim_Timeout
        '
        Me.txtWim_Timeout.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtWim_Timeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtWim_Timeout.Location = New System.Drawing.Point(100, 15)
        Me.txtWim_Timeout.Name = "txtWim_Timeout"
        Me.txtWim_Timeout.Size = New System.Drawing.Size(39, 24)
        Me.txtWim_Timeout.TabIndex = 133
        Me.txtWim_Timeout.Text = "5"
        '
        'LbLUnit_Timeout
        '
        Me.LbLUnit_Timeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_Timeout.Location = New System.Drawing.Point(144, 20)
        Me.LbLUnit_Timeout.Name = "LbLUnit_Timeout"
        Me.LbLUnit_Timeout.Size = New System.Drawing.Size(43, 18)
        Me.LbLUnit_Timeout.TabIndex = 132
        Me.LbLUnit_Timeout.Text = "sec."
        Me.LbLUnit_Timeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLWim_Timeout
        '
        Me.LbLWim_Timeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLWim_Timeout.Location = New System.Drawing.Point(cSR4000_B, 18)
        Me.LbLWim_Timeout.Name = "LbLWim_Timeout"
        Me.LbLWim_Timeout.Size = New System.Drawing.Size(86, 20)
        Me.LbLWim_Timeout.TabIndex = cSR400_B
        Me.LbLWim_Timeout.Text = "Timeout"
        Me.LbLWim_Timeout.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GrCurWeight
        '
        Me.GrCurWeight.Controls.Add(Me.LbLUnit)
        Me.GrCurWeight.Controls.Add(Me.LbLStabilityComments)
        Me.GrCurWeight.Controls.Add(Me.LbLStability)
        Me.GrCurWeight.Controls.Add(Me.LbLA2DPoints)
        Me.GrCurWeight.Controls.Add(Me.DLED_WGT)
        Me.GrCurWeight.Controls.Add(Me.LbLWeight)
        Me.GrCurWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GrCurWeight.Location = New System.Drawing.Point(7, 0)
        Me.GrCurWeight.Name = "GrCurWeight"
        Me.GrCurWeight.Size = New System.Drawing.Size(438, 130)
        Me.GrCurWeight.TabIndex = 136
        Me.GrCurWeight.TabStop = False
        '
        'LbLUnit
        '
        Me.LbLUnit.BackColor = System.Drawing.Color.Black
        Me.LbLUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit.ForeColor = System.Drawing.Color.Red
        Me.LbLUnit.Location = New System.Drawing.Point(371, 48)
        Me.LbLUnit.Name = "LbLUnit"
        Me.LbLUnit.Size = New System.Drawing.Size(58, 42)
        Me.LbLUnit.TabIndex = 138
        Me.LbLUnit.Text = "ton"
        Me.LbLUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLStabilityComments
        '
        Me.LbLStabilityComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLStabilityComments.Location = New System.Drawing.Point(216, 98)
        Me.LbLStabilityComments.Name = "LbLStabilityComments"
        Me.LbLStabilityComments.Size = New System.Drawing.Size(187, 22)
        Me.LbLStabilityComments.TabIndex = 137
        Me.LbLStabilityComments.Text = "(100% = Best Stability)"
        Me.LbLStabilityComments.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLStability
        '
        Me.LbLStability.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLStability.Location = New System.Drawing.Point(40, 98)
        Me.LbLStability.Name = "LbLStability"
        Me.LbLStability.Size = New System.Drawing.Size(165, 22)
        Me.LbLStability.TabIndex = 136
        Me.LbLStability.Text = "Stability 99 %"
        Me.LbLStability.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLA2DPoints
        '
        Me.LbLA2DPoints.BackColor = System.Drawing.Color.Black
        Me.LbLA2DPoints.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLA2DPoints.ForeColor = System.Drawing.Color.Red
        Me.LbLA2DPoints.Location = New System.Drawing.Point(11, 48)
        Me.LbLA2DPoints.Name = "LbLA2DPoints"
        Me.LbLA2DPoints.Size = New System.Drawing.Size(109, 42)
        Me.LbLA2DPoints.TabIndex = 133
        Me.LbLA2DPoints.Text = "Weight"
        Me.LbLA2DPoints.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DLED_WGT
        '
        Me.DLED_WGT.BackColor = System.Drawing.Color.Black
        Me.DLED_WGT.Bevel.InnerBorder = True
        Me.DLED_WGT.Bevel.OutterBorder = True
        Me.DLED_WGT.Bevel.Style = CType(3, JalveVex.Win.Widgets.BevelStyle)
        Me.DLED_WGT.Digits.ActiveColor = System.Drawing.Color.Red
        Me.DLED_WGT.Digits.AntiAlias = True
        Me.DLED_WGT.Digits.DigitHeight = 40
        Me.DLED_WGT.Digits.DigitSpace = 5
        Me.DLED_WGT.Digits.DigitWidth = 16
        Me.DLED_WGT.Digits.InactiveColor = System.Drawing.Color.Black
        Me.DLED_WGT.Digits.SegmentThickness = 5
        Me.DLED_WGT.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.DLED_WGT.ForeColor = System.Drawing.Color.Black
        Me.DLED_WGT.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DLED_WGT.Location = New System.Drawing.Point(139, 21)
        Me.DLED_WGT.Name = "DLED_WGT"
        Me.DLED_WGT.Size = New System.Drawing.Size(229, 69)
        Me.DLED_WGT.TabIndex = 134
        Me.DLED_WGT.Text = "99999999"
        '
        'LbLWeight
        '
        Me.LbLWeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLWeight.BackColor = System.Drawing.SystemColors.ControlText
        Me.LbLWeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLWeight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbLWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLWeight.Location = New System.Drawing.Point(125, 48)
        Me.LbLWeight.Name = "LbLWeight"
        Me.LbLWeight.Size = New System.Drawing.Size(239, 42)
        Me.LbLWeight.TabIndex = 135
        Me.LbLWeight.Text = "LbLWgt_PC"
        Me.LbLWeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLWeight.Visible = False
        '
        'txtWork
        '
        Me.txtWork.AcceptsReturn = True
        Me.txtWork.AutoSize = False
        Me.txtWork.BackColor = System.Drawing.SystemColors.Window
        Me.txtWork.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWork.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWork.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWork.Location = New System.Drawing.Point(460, 10)
        Me.txtWork.MaxLength = 10
        Me.txtWork.Name = "txtWork"
        Me.txtWork.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWork.Size = New System.Drawing.Size(24, 24)
        Me.txtWork.TabIndex = 137
        Me.txtWork.Text = "120"
        Me.txtWork.Visible = False
        '
        'LbLWork2
        '
        Me.LbLWork2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLWork2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbLWork2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWork2.Location = New System.Drawing.Point(431, 293)
        Me.LbLWork2.Name = "LbLWork2"
        Me.LbLWork2.Size = New System.Drawing.Size(53, 28)
        Me.LbLWork2.TabIndex = 138
        Me.LbLWork2.Text = "Work2"
        Me.LbLWork2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLWork2.Visible = False
        '
        'GrNewWimParam
        '
        Me.GrNewWimParam.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.GrNewWimParam.Controls.Add(Me.btnSimDots)
        Me.GrNewWimParam.Controls.Add(Me.txtInput4Status)
        Me.GrNewWimParam.Controls.Add(Me.cbxInput4Status)
        Me.GrNewWimParam.Controls.Add(Me.LbLInput4Mode)
        Me.GrNewWimParam.Controls.Add(Me.txtInput3Status)
        Me.GrNewWimParam.Controls.Add(Me.cbxInput3xStatus)
        Me.GrNewWimParam.Controls.Add(Me.LbLInput3Mode)
        Me.GrNewWimParam.Controls.Add(Me.txtExpectedSpeed)
        Me.GrNewWimParam.Controls.Add(Me.LbLUnitExpectedSpeed)
        Me.GrNewWimParam.Controls.Add(Me.LbLExpectedSpeed)
        Me.GrNewWimParam.Controls.Add(Me.TxtIntegration)
        Me.GrNewWimParam.Controls.Add(Me.LbLUnitIntegration)
        Me.GrNewWimParam.Controls.Add(Me.LbLIntegration)
        Me.GrNewWimParam.Controls.Add(Me.txtMainReadings)
        Me.GrNewWimParam.Controls.Add(Me.LbLUnitMainReadings)
        Me.GrNewWimParam.Controls.Add(Me.LbLSensitivity)
        Me.GrNewWimParam.Controls.Add(Me.txtStartNoise)
        Me.GrNewWimParam.Controls.Add(Me.LbLUnitStartNoise)
        Me.GrNewWimParam.Controls.Add(Me.LbLImpactLevel_wim)
        Me.GrNewWimParam.Controls.Add(Me.txtTime_Limit_ms)
        Me.GrNewWimParam.Controls.Add(Me.LbLUnitStartUp_ms)
        Me.GrNewWimParam.Controls.Add(Me.LbLTime_Limit_ms)
        Me.GrNewWimParam.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrNewWimParam.Location = New System.Drawing.Point(712, 348)
        Me.GrNewWimParam.Name = "GrNewWimParam"
        Me.GrNewWimParam.Size = New System.Drawing.Size(307, cSR300)
        Me.GrNewWimParam.TabIndex = 141
        Me.GrNewWimParam.TabStop = False
        Me.GrNewWimParam.Text = "Internal"
        '
        'btnSimDots
        '
        Me.btnSimDots.Location = New System.Drawing.Point(11, 91)
        Me.btnSimDots.Name = "btnSimDots"
        Me.btnSimDots.Size = New System.Drawing.Size(61, 30)
        Me.btnSimDots.TabIndex = 165
        Me.btnSimDots.Text = "Sim"
        Me.btnSimDots.Visible = False
        '
        'txtInput4Status
        '
        Me.txtInput4Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtInput4Status.Location = New System.Drawing.Point(244, 240)
        Me.txtInput4Status.Name = "txtInput4Status"
        Me.txtInput4Status.Size = New System.Drawing.Size(25, cSR2000_B)
        Me.txtInput4Status.TabIndex = 164
        Me.txtInput4Status.Text = "0"
        Me.txtInput4Status.Visible = False
        '
        'cbxInput4Status
        '
        Me.cbxInput4Status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxInput4Status.Items.AddRange(New Object() {"0", "1", "2"})
        Me.cbxInput4Status.Location = New System.Drawing.Point(180, 236)
        Me.cbxInput4Status.Name = "cbxInput4Status"
        Me.cbxInput4Status.Size = New System.Drawing.Size(45, 28)
        Me.cbxInput4Status.TabIndex = 163
        Me.cbxInput4Status.Visible = False
        '
        'LbLInput4Mode
        '
        Me.LbLInput4Mode.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLInput4Mode.Location = New System.Drawing.Point(12, 244)
        Me.LbLInput4Mode.Name = "LbLInput4Mode"
        Me.LbLInput4Mode.Size = New System.Drawing.Size(160, 20)
        Me.LbLInput4Mode.TabIndex = 162
        Me.LbLInput4Mode.Text = "Input#4 Mode"
        Me.LbLInput4Mode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLInput4Mode.Visible = False
        '
        'txtInput3Status
        '
        Me.txtInput3Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtInput3Status.Location = New System.Drawing.Point(243, 200)
        Me.txtInput3Status.Name = "txtInput3Status"
        Me.txtInput3Status.Size = New System.Drawing.Size(25, cSR2000_B)
        Me.txtInput3Status.TabIndex = 161
        Me.txtInput3Status.Text = "0"
        Me.txtInput3Status.Visible = False
        '
        'cbxInput3xStatus
        '
        Me.cbxInput3xStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxInput3xStatus.Items.AddRange(New Object() {"0", "1", "2"})
        Me.cbxInput3xStatus.Location = New System.Drawing.Point(179, 196)
        Me.cbxInput3xStatus.Name = "cbxInput3xStatus"
        Me.cbxInput3xStatus.Size = New System.Drawing.Size(45, 28)
        Me.cbxInput3xStatus.TabIndex = 160
        Me.cbxInput3xStatus.Visible = False
        '
        'LbLInput3Mode
        '
        Me.LbLInput3Mode.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLInput3Mode.Location = New System.Drawing.Point(11, 204)
        Me.LbLInput3Mode.Name = "LbLInput3Mode"
        Me.LbLInput3Mode.Size = New System.Drawing.Size(160, 20)
        Me.LbLInput3Mode.TabIndex = 158
        Me.LbLInput3Mode.Text = "Input#3 Mode"
        Me.LbLInput3Mode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLInput3Mode.Visible = False
        '
        'txtExpectedSpeed
        '
        Me.txtExpectedSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtExpectedSpeed.Location = New System.Drawing.Point(171, 160)
        Me.txtExpectedSpeed.Name = "txtExpectedSpeed"
        Me.txtExpectedSpeed.Size = New System.Drawing.Size(53, cSR2000_B)
        Me.txtExpectedSpeed.TabIndex = 157
        Me.txtExpectedSpeed.Text = "30"
        '
        'LbLUnitExpectedSpeed
        '
        Me.LbLUnitExpectedSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLUnitExpectedSpeed.Location = New System.Drawing.Point(229, 168)
        Me.LbLUnitExpectedSpeed.Name = "LbLUnitExpectedSpeed"
        Me.LbLUnitExpectedSpeed.Size = New System.Drawing.Size(70, 20)
        Me.LbLUnitExpectedSpeed.TabIndex = 156
        Me.LbLUnitExpectedSpeed.Text = "km/h"
        Me.LbLUnitExpectedSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLExpectedSpeed
        '
        Me.LbLExpectedSpeed.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLExpectedSpeed.Location = New System.Drawing.Point(11, 168)
        Me.LbLExpectedSpeed.Name = "LbLExpectedSpeed"
        Me.LbLExpectedSpeed.Size = New System.Drawing.Size(160, 20)
        Me.LbLExpectedSpeed.TabIndex = 155
        Me.LbLExpectedSpeed.Text = "Expected SpeedA"
        Me.LbLExpectedSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtIntegration
        '
        Me.TxtIntegration.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxtIntegration.Location = New System.Drawing.Point(183, 124)
        Me.TxtIntegration.Name = "TxtIntegration"
        Me.TxtIntegration.Size = New System.Drawing.Size(41, cSR2000_B)
        Me.TxtIntegration.TabIndex = 154
        Me.TxtIntegration.Text = "30"
        '
        'LbLUnitIntegration
        '
        Me.LbLUnitIntegration.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnitIntegration.Location = New System.Drawing.Point(229, 133)
        Me.LbLUnitIntegration.Name = "LbLUnitIntegration"
        Me.LbLUnitIntegration.Size = New System.Drawing.Size(70, 20)
        Me.LbLUnitIntegration.TabIndex = 153
        Me.LbLUnitIntegration.Text = "readings"
        Me.LbLUnitIntegration.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLUnitIntegration.Visible = False
        '
        'LbLIntegration
        '
        Me.LbLIntegration.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLIntegration.Location = New System.Drawing.Point(11, 133)
        Me.LbLIntegration.Name = "LbLIntegration"
        Me.LbLIntegration.Size = New System.Drawing.Size(172, 20)
        Me.LbLIntegration.TabIndex = 152
        Me.LbLIntegration.Text = "Integration Correction"
        Me.LbLIntegration.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMainReadings
        '
        Me.txtMainReadings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtMainReadings.Location = New System.Drawing.Point(183, 93)
        Me.txtMainReadings.Name = "txtMainReadings"
        Me.txtMainReadings.Size = New System.Drawing.Size(41, cSR2000_B)
        Me.txtMainReadings.TabIndex = 151
        Me.txtMainReadings.Text = "30"
        '
        'LbLUnitMainReadings
        '
        Me.LbLUnitMainReadings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnitMainReadings.Location = New System.Drawing.Point(229, 96)
        Me.LbLUnitMainReadings.Name = "LbLUnitMainReadings"
        Me.LbLUnitMainReadings.Size = New System.Drawing.Size(70, 20)
        Me.LbLUnitMainReadings.TabIndex = 150
        Me.LbLUnitMainReadings.Text = "%"
        Me.LbLUnitMainReadings.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLSensitivity
        '
        Me.LbLSensitivity.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLSensitivity.Location = New System.Drawing.Point(11, 96)
        Me.LbLSensitivity.Name = "LbLSensitivity"
        Me.LbLSensitivity.Size = New System.Drawing.Size(160, 20)
        Me.LbLSensitivity.TabIndex = 149
        Me.LbLSensitivity.Text = "Sensitivity"
        Me.LbLSensitivity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtStartNoise
        '
        Me.txtStartNoise.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtStartNoise.Location = New System.Drawing.Point(183, 56)
        Me.txtStartNoise.Name = "txtStartNoise"
        Me.txtStartNoise.Size = New System.Drawing.Size(41, cSR2000_B)
        Me.txtStartNoise.TabIndex = 148
        Me.txtStartNoise.Text = "30"
        '
        'LbLUnitStartNoise
        '
        Me.LbLUnitStartNoise.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnitStartNoise.Location = New System.Drawing.Point(229, 60)
        Me.LbLUnitStartNoise.Name = "LbLUnitStartNoise"
        Me.LbLUnitStartNoise.Size = New System.Drawing.Size(70, 20)
        Me.LbLUnitStartNoise.TabIndex = 147
        Me.LbLUnitStartNoise.Text = "%"
        Me.LbLUnitStartNoise.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLImpactLevel_wim
        '
        Me.LbLImpactLevel_wim.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLImpactLevel_wim.Location = New System.Drawing.Point(11, 60)
        Me.LbLImpactLevel_wim.Name = "LbLImpactLevel_wim"
        Me.LbLImpactLevel_wim.Size = New System.Drawing.Size(160, 20)
        Me.LbLImpactLevel_wim.TabIndex = 146
        Me.LbLImpactLevel_wim.Text = "Impact Level"
        Me.LbLImpactLevel_wim.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTime_Limit_ms
        '
        Me.txtTime_Limit_ms.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTime_Limit_ms.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtTime_Limit_ms.Location = New System.Drawing.Point(183, 24)
        Me.txtTime_Limit_ms.Name = "txtTime_Limit_ms"
        Me.txtTime_Limit_ms.Size = New System.Drawing.Size(41, cSR2000_B)
        Me.txtTime_Limit_ms.TabIndex = 144
        Me.txtTime_Limit_ms.Tag = "trre"
        Me.txtTime_Limit_ms.Text = "30"
        '
        'LbLUnitStartUp_ms
        '
        Me.LbLUnitStartUp_ms.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnitStartUp_ms.Location = New System.Drawing.Point(229, 28)
        Me.LbLUnitStartUp_ms.Name = "LbLUnitStartUp_ms"
        Me.LbLUnitStartUp_ms.Size = New System.Drawing.Size(70, 20)
        Me.LbLUnitStartUp_ms.TabIndex = 143
        Me.LbLUnitStartUp_ms.Text = "ms"
        Me.LbLUnitStartUp_ms.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLTime_Limit_ms
        '
        Me.LbLTime_Limit_ms.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTime_Limit_ms.Location = New System.Drawing.Point(11, 28)
        Me.LbLTime_Limit_ms.Name = "LbLTime_Limit_ms"
        Me.LbLTime_Limit_ms.Size = New System.Drawing.Size(160, 20)
        Me.LbLTime_Limit_ms.TabIndex = 142
        Me.LbLTime_Limit_ms.Text = "Time Limit"
        Me.LbLTime_Limit_ms.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FraFillingDefinition
        '
        Me.FraFillingDefinition.BackColor = System.Drawing.SystemColors.Control
        Me.FraFillingDefinition.Controls.Add(Me.BtnOutput4)
        Me.FraFillingDefinition.Controls.Add(Me.btnUnReDo)
        Me.FraFillingDefinition.Controls.Add(Me.GrLibrary)
        Me.FraFillingDefinition.Controls.Add(Me.GrLazyFilling)
        Me.FraFillingDefinition.Controls.Add(Me.fraStabilizationCriterion)
        Me.FraFillingDefinition.Controls.Add(Me.fraFastSpeedConfig)
        Me.FraFillingDefinition.Controls.Add(Me.FraWgt_time)
        Me.FraFillingDefinition.Controls.Add(Me.FraValidationLimits)
        Me.FraFillingDefinition.Controls.Add(Me.FraFillingBy)
        Me.FraFillingDefinition.Controls.Add(Me.FraAutoTare)
        Me.FraFillingDefinition.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraFillingDefinition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraFillingDefinition.Location = New System.Drawing.Point(788, 43)
        Me.FraFillingDefinition.Name = "FraFillingDefinition"
        Me.FraFillingDefinition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraFillingDefinition.Size = New System.Drawing.Size(389, 553)
        Me.FraFillingDefinition.TabIndex = 142
        Me.FraFillingDefinition.TabStop = False
        Me.FraFillingDefinition.Text = "Filling Definition"
        '
        'BtnOutput4
        '
        Me.BtnOutput4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOutput4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnOutput4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOutput4.Location = New System.Drawing.Point(331, 388)
        Me.BtnOutput4.Name = "BtnOutput4"
        Me.BtnOutput4.Size = New System.Drawing.Size(50, 42)
        Me.BtnOutput4.TabIndex = 77
        Me.BtnOutput4.Text = "Adv."
        '
        'btnUnReDo
        '
        Me.btnUnReDo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUnReDo.Location = New System.Drawing.Point(277, 388)
        Me.btnUnReDo.Name = "btnUnReDo"
        Me.btnUnReDo.Size = New System.Drawing.Size(54, 42)
        Me.btnUnReDo.TabIndex = 76
        Me.btnUnReDo.Text = "&Undo"
        '
        'GrLibrary
        '
        Me.GrLibrary.BackColor = System.Drawing.SystemColors.Control
        Me.GrLibrary.Controls.Add(Me.ChkSave2Library)
        Me.GrLibrary.Controls.Add(Me.txtLibName)
        Me.GrLibrary.Controls.Add(Me.btnLibrary)
        Me.GrLibrary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrLibrary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GrLibrary.Location = New System.Drawing.Point(9, 108)
        Me.GrLibrary.Name = "GrLibrary"
        Me.GrLibrary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrLibrary.Size = New System.Drawing.Size(126, 88)
        Me.GrLibrary.TabIndex = 75
        Me.GrLibrary.TabStop = False
        Me.GrLibrary.Text = "Library"
        '
        'ChkSave2Library
        '
        Me.ChkSave2Library.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSave2Library.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSave2Library.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSave2Library.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSave2Library.Location = New System.Drawing.Point(12, 60)
        Me.ChkSave2Library.Name = "ChkSave2Library"
        Me.ChkSave2Library.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSave2Library.Size = New System.Drawing.Size(21, 15)
        Me.ChkSave2Library.TabIndex = 77
        '
        'txtLibName
        '
        Me.txtLibName.AcceptsReturn = True
        Me.txtLibName.AutoSize = False
        Me.txtLibName.BackColor = System.Drawing.SystemColors.Window
        Me.txtLibName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLibName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLibName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLibName.Location = New System.Drawing.Point(5, 20)
        Me.txtLibName.MaxLength = 20
        Me.txtLibName.Name = "txtLibName"
        Me.txtLibName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLibName.Size = New System.Drawing.Size(112, 24)
        Me.txtLibName.TabIndex = 76
        Me.txtLibName.Text = "Library Name"
        '
        'btnLibrary
        '
        Me.btnLibrary.Location = New System.Drawing.Point(48, 50)
        Me.btnLibrary.Name = "btnLibrary"
        Me.btnLibrary.Size = New System.Drawing.Size(68, 30)
        Me.btnLibrary.TabIndex = 75
        Me.btnLibrary.Text = "&Select"
        '
        'GrLazyFilling
        '
        Me.GrLazyFilling.Controls.Add(Me.ChkLazyFillingActive)
        Me.GrLazyFilling.Location = New System.Drawing.Point(276, 315)
        Me.GrLazyFilling.Name = "GrLazyFilling"
        Me.GrLazyFilling.Size = New System.Drawing.Size(104, 61)
        Me.GrLazyFilling.TabIndex = 73
        Me.GrLazyFilling.TabStop = False
        Me.GrLazyFilling.Text = "Lazy Filling"
        '
        'ChkLazyFillingActive
        '
        Me.ChkLazyFillingActive.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLazyFillingActive.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLazyFillingActive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkLazyFillingActive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLazyFillingActive.Location = New System.Drawing.Point(11, 30)
        Me.ChkLazyFillingActive.Name = "ChkLazyFillingActive"
        Me.ChkLazyFillingActive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLazyFillingActive.Size = New System.Drawing.Size(85, 20)
        Me.ChkLazyFillingActive.TabIndex = 73
        Me.ChkLazyFillingActive.Text = "Activate"
        '
        'fraStabilizationCriterion
        '
        Me.fraStabilizationCriterion.BackColor = System.Drawing.SystemColors.Control
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLStabilizationTimeoutUnit)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLTareTime_msUnit)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLUnitDeltaWeight)
        Me.fraStabilizationCriterion.Controls.Add(Me.txtStabilizationTimeout)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLStabilizationTimeout)
        Me.fraStabilizationCriterion.Controls.Add(Me.txtDeltaTime_ms)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLDeltaTime_ms)
        Me.fraStabilizationCriterion.Controls.Add(Me.txtWeightInterval)
        Me.fraStabilizationCriterion.Controls.Add(Me.LbLDeltaWeight)
        Me.fraStabilizationCriterion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStabilizationCriterion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraStabilizationCriterion.Location = New System.Drawing.Point(8, 315)
        Me.fraStabilizationCriterion.Name = "fraStabilizationCriterion"
        Me.fraStabilizationCriterion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraStabilizationCriterion.Size = New System.Drawing.Size(259, 115)
        Me.fraStabilizationCriterion.TabIndex = 20
        Me.fraStabilizationCriterion.TabStop = False
        Me.fraStabilizationCriterion.Text = csStabilizationCriterionTareStop
        '
        'LbLStabilizationTimeoutUnit
        '
        Me.LbLStabilizationTimeoutUnit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLStabilizationTimeoutUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLStabilizationTimeoutUnit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLStabilizationTimeoutUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLStabilizationTimeoutUnit.Location = New System.Drawing.Point(213, 85)
        Me.LbLStabilizationTimeoutUnit.Name = "LbLStabilizationTimeoutUnit"
        Me.LbLStabilizationTimeoutUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLStabilizationTimeoutUnit.Size = New System.Drawing.Size(cSR1500_B, 19)
        Me.LbLStabilizationTimeoutUnit.TabIndex = 54
        Me.LbLStabilizationTimeoutUnit.Text = "ms"
        '
        'LbLTareTime_msUnit
        '
        Me.LbLTareTime_msUnit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTareTime_msUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLTareTime_msUnit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLTareTime_msUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLTareTime_msUnit.Location = New System.Drawing.Point(213, 55)
        Me.LbLTareTime_msUnit.Name = "LbLTareTime_msUnit"
        Me.LbLTareTime_msUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLTareTime_msUnit.Size = New System.Drawing.Size(cSR1500_B, 19)
        Me.LbLTareTime_msUnit.TabIndex = 53
        Me.LbLTareTime_msUnit.Text = "ms"
        '
        'LbLUnitDeltaWeight
        '
        Me.LbLUnitDeltaWeight.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitDeltaWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitDeltaWeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLUnitDeltaWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitDeltaWeight.Location = New System.Drawing.Point(213, 25)
        Me.LbLUnitDeltaWeight.Name = "LbLUnitDeltaWeight"
        Me.LbLUnitDeltaWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitDeltaWeight.Size = New System.Drawing.Size(cSR1500_B, 19)
        Me.LbLUnitDeltaWeight.TabIndex = cSR1000_B
        Me.LbLUnitDeltaWeight.Text = "%"
        '
        'txtStabilizationTimeout
        '
        Me.txtStabilizationTimeout.AcceptsReturn = True
        Me.txtStabilizationTimeout.AutoSize = False
        Me.txtStabilizationTimeout.BackColor = System.Drawing.SystemColors.Window
        Me.txtStabilizationTimeout.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStabilizationTimeout.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStabilizationTimeout.ForeColor = System.Drawing.SystemColors.WindowText
    End Sub

#End Region

End Class

Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.IO.Ports
Imports System.Threading
Imports System.Drawing.Printing
Imports System.IO.File
Imports System.Runtime.InteropServices 'DllImport
Imports System.Security.AccessControl 'RegistrySecurity
Imports System.IO   'MemoryStream
Imports System.Data.OleDb   '(Load Rs from an MDB )
Imports TORLATO.PrinterResolution.SupportedResolutions
Imports TORLATO.PrinterResolution

Partial Public Class FrmTORLATOS
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
		'
		'txtStabilizationTimeout
		'
		Me.txtStabilizationTimeout.Location = New System.Drawing.Point(155, 80)
		Me.txtStabilizationTimeout.MaxLength = 0
		Me.txtStabilizationTimeout.Name = "txtStabilizationTimeout"
		Me.txtStabilizationTimeout.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStabilizationTimeout.Size = New System.Drawing.Size(53, 24)
		Me.txtStabilizationTimeout.TabIndex = 27
		Me.txtStabilizationTimeout.Text = "1500"
		'
		'LbLStabilizationTimeout
		'
		Me.LbLStabilizationTimeout.BackColor = System.Drawing.SystemColors.Control
		Me.LbLStabilizationTimeout.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLStabilizationTimeout.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLStabilizationTimeout.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLStabilizationTimeout.Location = New System.Drawing.Point(11, 85)
		Me.LbLStabilizationTimeout.Name = "LbLStabilizationTimeout"
		Me.LbLStabilizationTimeout.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLStabilizationTimeout.Size = New System.Drawing.Size(144, 15)
		Me.LbLStabilizationTimeout.TabIndex = 28
		Me.LbLStabilizationTimeout.Text = "Stabilization Timeout"
		'
		'txtDeltaTime_ms
		'
		Me.txtDeltaTime_ms.AcceptsReturn = True
		Me.txtDeltaTime_ms.AutoSize = False
		Me.txtDeltaTime_ms.BackColor = System.Drawing.SystemColors.Window
		Me.txtDeltaTime_ms.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDeltaTime_ms.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDeltaTime_ms.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDeltaTime_ms.Location = New System.Drawing.Point(155, 50)
		Me.txtDeltaTime_ms.MaxLength = 0
		Me.txtDeltaTime_ms.Name = "txtDeltaTime_ms"
		Me.txtDeltaTime_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDeltaTime_ms.Size = New System.Drawing.Size(53, 24)
		Me.txtDeltaTime_ms.TabIndex = 25
		Me.txtDeltaTime_ms.Text = "500"
		'
		'LbLDeltaTime_ms
		'
		Me.LbLDeltaTime_ms.BackColor = System.Drawing.SystemColors.Control
		Me.LbLDeltaTime_ms.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLDeltaTime_ms.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLDeltaTime_ms.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLDeltaTime_ms.Location = New System.Drawing.Point(75, 55)
		Me.LbLDeltaTime_ms.Name = "LbLDeltaTime_ms"
		Me.LbLDeltaTime_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLDeltaTime_ms.Size = New System.Drawing.Size(80, 15)
		Me.LbLDeltaTime_ms.TabIndex = cSR2000_B
		Me.LbLDeltaTime_ms.Text = "Delta Time"
		'
		'txtWeightInterval
		'
		Me.txtWeightInterval.AcceptsReturn = True
		Me.txtWeightInterval.AutoSize = False
		Me.txtWeightInterval.BackColor = System.Drawing.SystemColors.Window
		Me.txtWeightInterval.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWeightInterval.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWeightInterval.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWeightInterval.Location = New System.Drawing.Point(155, 20)
		Me.txtWeightInterval.MaxLength = 0
		Me.txtWeightInterval.Name = "txtWeightInterval"
		Me.txtWeightInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWeightInterval.Size = New System.Drawing.Size(53, 24)
		Me.txtWeightInterval.TabIndex = 21
		Me.txtWeightInterval.Text = "5"
		'
		'LbLDeltaWeight
		'
		Me.LbLDeltaWeight.BackColor = System.Drawing.SystemColors.Control
		Me.LbLDeltaWeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLDeltaWeight.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLDeltaWeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLDeltaWeight.Location = New System.Drawing.Point(59, 25)
		Me.LbLDeltaWeight.Name = "LbLDeltaWeight"
		Me.LbLDeltaWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLDeltaWeight.Size = New System.Drawing.Size(90, 20)
		Me.LbLDeltaWeight.TabIndex = 23
		Me.LbLDeltaWeight.Text = "Delta Weight"
		'
		'fraFastSpeedConfig
		'
		Me.fraFastSpeedConfig.BackColor = System.Drawing.SystemColors.Control
		Me.fraFastSpeedConfig.Controls.Add(Me.FraFast)
		Me.fraFastSpeedConfig.Controls.Add(Me._Option1_2)
		Me.fraFastSpeedConfig.Controls.Add(Me._Option1_1)
		Me.fraFastSpeedConfig.Controls.Add(Me.FraSlow)
		Me.fraFastSpeedConfig.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFastSpeedConfig.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFastSpeedConfig.Location = New System.Drawing.Point(8, 440)
		Me.fraFastSpeedConfig.Name = "fraFastSpeedConfig"
		Me.fraFastSpeedConfig.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraFastSpeedConfig.Size = New System.Drawing.Size(372, 101)
		Me.fraFastSpeedConfig.TabIndex = 69
		Me.fraFastSpeedConfig.TabStop = False
		Me.fraFastSpeedConfig.Text = "Fast Speed Config"
		'
		'FraFast
		'
		Me.FraFast.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
		Me.FraFast.Controls.Add(Me.LbLOutput1)
		Me.FraFast.Controls.Add(Me.LbLOut1out2)
		Me.FraFast.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraFast.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraFast.Location = New System.Drawing.Point(101, 20)
		Me.FraFast.Name = "FraFast"
		Me.FraFast.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraFast.Size = New System.Drawing.Size(144, 75)
		Me.FraFast.TabIndex = 76
		Me.FraFast.TabStop = False
		Me.FraFast.Text = "Fast"
		'
		'LbLOutput1
		'
		Me.LbLOutput1.BackColor = System.Drawing.Color.FromArgb(255, 255, 128)
		Me.LbLOutput1.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLOutput1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLOutput1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLOutput1.Location = New System.Drawing.Point(8, 20)
		Me.LbLOutput1.Name = "LbLOutput1"
		Me.LbLOutput1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLOutput1.Size = New System.Drawing.Size(127, 19)
		Me.LbLOutput1.TabIndex = 79
		Me.LbLOutput1.Text = "Output1"
		Me.LbLOutput1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'LbLOut1out2
		'
		Me.LbLOut1out2.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
		Me.LbLOut1out2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLOut1out2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLOut1out2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLOut1out2.Location = New System.Drawing.Point(8, 48)
		Me.LbLOut1out2.Name = "LbLOut1out2"
		Me.LbLOut1out2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLOut1out2.Size = New System.Drawing.Size(127, 21)
		Me.LbLOut1out2.TabIndex = 78
		Me.LbLOut1out2.Text = "Output1 + Output2"
		Me.LbLOut1out2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'_Option1_2
		'
		Me._Option1_2.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
		Me._Option1_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option1_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Option1_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Option1_2.Location = New System.Drawing.Point(11, cSR800_B)
		Me._Option1_2.Name = "_Option1_2"
		Me._Option1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option1_2.Size = New System.Drawing.Size(85, 24)
		Me._Option1_2.TabIndex = 75
		Me._Option1_2.TabStop = True
		Me._Option1_2.Text = "Option2"
		'
		'_Option1_1
		'
		Me._Option1_1.BackColor = System.Drawing.Color.FromArgb(255, 255, 128)
		Me._Option1_1.Checked = True
		Me._Option1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option1_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Option1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Option1_1.Location = New System.Drawing.Point(11, cSR1500_B)
		Me._Option1_1.Name = "_Option1_1"
		Me._Option1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option1_1.Size = New System.Drawing.Size(85, 21)
		Me._Option1_1.TabIndex = 74
		Me._Option1_1.TabStop = True
		Me._Option1_1.Text = "Option1"
		'
		'FraSlow
		'
		Me.FraSlow.BackColor = System.Drawing.Color.FromArgb(192, 192, 255)
		Me.FraSlow.Controls.Add(Me.lblOut2Opt2)
		Me.FraSlow.Controls.Add(Me.lblOut2Opt1)
		Me.FraSlow.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraSlow.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraSlow.Location = New System.Drawing.Point(261, 20)
		Me.FraSlow.Name = "FraSlow"
		Me.FraSlow.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraSlow.Size = New System.Drawing.Size(99, 75)
		Me.FraSlow.TabIndex = 70
		Me.FraSlow.TabStop = False
		Me.FraSlow.Text = "Slow"
		'
		'lblOut2Opt2
		'
		Me.lblOut2Opt2.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
		Me.lblOut2Opt2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOut2Opt2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOut2Opt2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOut2Opt2.Location = New System.Drawing.Point(8, 43)
		Me.lblOut2Opt2.Name = "lblOut2Opt2"
		Me.lblOut2Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOut2Opt2.Size = New System.Drawing.Size(79, 21)
		Me.lblOut2Opt2.TabIndex = 73
		Me.lblOut2Opt2.Text = "Output2"
		Me.lblOut2Opt2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblOut2Opt1
		'
		Me.lblOut2Opt1.BackColor = System.Drawing.Color.FromArgb(255, 255, 128)
		Me.lblOut2Opt1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOut2Opt1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOut2Opt1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOut2Opt1.Location = New System.Drawing.Point(8, 20)
		Me.lblOut2Opt1.Name = "lblOut2Opt1"
		Me.lblOut2Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOut2Opt1.Size = New System.Drawing.Size(79, 19)
		Me.lblOut2Opt1.TabIndex = 72
		Me.lblOut2Opt1.Text = "Output2"
		Me.lblOut2Opt1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'FraWgt_time
		'
		Me.FraWgt_time.BackColor = System.Drawing.SystemColors.Control
		Me.FraWgt_time.Controls.Add(Me.chkSplitted_1st_Batch)
		Me.FraWgt_time.Controls.Add(Me.txtSetpoint1)
		Me.FraWgt_time.Controls.Add(Me.txtSetpoint3)
		Me.FraWgt_time.Controls.Add(Me.txtSetpoint2)
		Me.FraWgt_time.Controls.Add(Me.cbxSetPointIndex)
		Me.FraWgt_time.Controls.Add(Me.txtFill_Timeout_sec)
		Me.FraWgt_time.Controls.Add(Me.Label2)
		Me.FraWgt_time.Controls.Add(Me.LbLTimeoutUnit)
		Me.FraWgt_time.Controls.Add(Me.LblTimeout)
		Me.FraWgt_time.Controls.Add(Me.txtFill_Timeout)
		Me.FraWgt_time.Controls.Add(Me.LbLUnitSlowAmount)
		Me.FraWgt_time.Controls.Add(Me.LbLUnitSetPoint)
		Me.FraWgt_time.Controls.Add(Me.txtSlowSpeedAmount)
		Me.FraWgt_time.Controls.Add(Me.ChkAutoCorrection)
		Me.FraWgt_time.Controls.Add(Me.txtBufferSize)
		Me.FraWgt_time.Controls.Add(Me.LbLSlowAmount)
		Me.FraWgt_time.Controls.Add(Me.LbLTargetAmount)
		Me.FraWgt_time.Controls.Add(Me.LbLCounterPar)
		Me.FraWgt_time.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraWgt_time.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraWgt_time.Location = New System.Drawing.Point(144, 25)
		Me.FraWgt_time.Name = "FraWgt_time"
		Me.FraWgt_time.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraWgt_time.Size = New System.Drawing.Size(235, 173)
		Me.FraWgt_time.TabIndex = 37
		Me.FraWgt_time.TabStop = False
		Me.FraWgt_time.Text = "Filling by Weight Parameters"
		'
		'chkSplitted_1st_Batch
		'
		Me.chkSplitted_1st_Batch.BackColor = System.Drawing.SystemColors.Control
		Me.chkSplitted_1st_Batch.Checked = True
		Me.chkSplitted_1st_Batch.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSplitted_1st_Batch.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSplitted_1st_Batch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSplitted_1st_Batch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSplitted_1st_Batch.Location = New System.Drawing.Point(160, 110)
		Me.chkSplitted_1st_Batch.Name = "chkSplitted_1st_Batch"
		Me.chkSplitted_1st_Batch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSplitted_1st_Batch.Size = New System.Drawing.Size(69, 20)
		Me.chkSplitted_1st_Batch.TabIndex = 121
		Me.chkSplitted_1st_Batch.Text = "S1stB"
		'
		'txtSetpoint1
		'
		Me.txtSetpoint1.AcceptsReturn = True
		Me.txtSetpoint1.AutoSize = False
		Me.txtSetpoint1.BackColor = System.Drawing.SystemColors.Window
		Me.txtSetpoint1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSetpoint1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSetpoint1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSetpoint1.Location = New System.Drawing.Point(127, 21)
		Me.txtSetpoint1.MaxLength = 0
		Me.txtSetpoint1.Name = "txtSetpoint1"
		Me.txtSetpoint1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSetpoint1.Size = New System.Drawing.Size(61, 27)
		Me.txtSetpoint1.TabIndex = 120
		Me.txtSetpoint1.Text = "1000"
		'
		'txtSetpoint3
		'
		Me.txtSetpoint3.AcceptsReturn = True
		Me.txtSetpoint3.AutoSize = False
		Me.txtSetpoint3.BackColor = System.Drawing.SystemColors.Window
		Me.txtSetpoint3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSetpoint3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSetpoint3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSetpoint3.Location = New System.Drawing.Point(125, 115)
		Me.txtSetpoint3.MaxLength = 0
		Me.txtSetpoint3.Name = "txtSetpoint3"
		Me.txtSetpoint3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSetpoint3.Size = New System.Drawing.Size(62, cSR2000_B)
		Me.txtSetpoint3.TabIndex = 78
		Me.txtSetpoint3.Text = "1000"
		'
		'txtSetpoint2
		'
		Me.txtSetpoint2.AcceptsReturn = True
		Me.txtSetpoint2.AutoSize = False
		Me.txtSetpoint2.BackColor = System.Drawing.SystemColors.Window
		Me.txtSetpoint2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSetpoint2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSetpoint2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSetpoint2.Location = New System.Drawing.Point(77, 116)
		Me.txtSetpoint2.MaxLength = 0
		Me.txtSetpoint2.Name = "txtSetpoint2"
		Me.txtSetpoint2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSetpoint2.Size = New System.Drawing.Size(62, 27)
		Me.txtSetpoint2.TabIndex = 77
		Me.txtSetpoint2.Text = "1000"
		'
		'cbxSetPointIndex
		'
		Me.cbxSetPointIndex.Items.AddRange(New Object() {"1", "2", "3"})
		Me.cbxSetPointIndex.Location = New System.Drawing.Point(80, 20)
		Me.cbxSetPointIndex.Name = "cbxSetPointIndex"
		Me.cbxSetPointIndex.Size = New System.Drawing.Size(45, 24)
		Me.cbxSetPointIndex.TabIndex = 75
		Me.cbxSetPointIndex.Text = "1"
		'
		'txtFill_Timeout_sec
		'
		Me.txtFill_Timeout_sec.AcceptsReturn = True
		Me.txtFill_Timeout_sec.AutoSize = False
		Me.txtFill_Timeout_sec.BackColor = System.Drawing.SystemColors.Window
		Me.txtFill_Timeout_sec.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFill_Timeout_sec.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFill_Timeout_sec.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFill_Timeout_sec.Location = New System.Drawing.Point(219, 114)
		Me.txtFill_Timeout_sec.MaxLength = 10
		Me.txtFill_Timeout_sec.Name = "txtFill_Timeout_sec"
		Me.txtFill_Timeout_sec.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFill_Timeout_sec.Size = New System.Drawing.Size(42, 24)
		Me.txtFill_Timeout_sec.TabIndex = 53
		Me.txtFill_Timeout_sec.Text = "120"
		Me.txtFill_Timeout_sec.Visible = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(149, 145)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(74, 19)
		Me.Label2.TabIndex = cSR1000_B
		Me.Label2.Text = "last fillings"
		'
		'LbLTimeoutUnit
		'
		Me.LbLTimeoutUnit.BackColor = System.Drawing.SystemColors.Control
		Me.LbLTimeoutUnit.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLTimeoutUnit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLTimeoutUnit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLTimeoutUnit.Location = New System.Drawing.Point(187, 85)
		Me.LbLTimeoutUnit.Name = "LbLTimeoutUnit"
		Me.LbLTimeoutUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLTimeoutUnit.Size = New System.Drawing.Size(34, 19)
		Me.LbLTimeoutUnit.TabIndex = 51
		Me.LbLTimeoutUnit.Text = "ms"
		'
		'LblTimeout
		'
		Me.LblTimeout.BackColor = System.Drawing.SystemColors.Control
		Me.LblTimeout.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblTimeout.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblTimeout.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblTimeout.Location = New System.Drawing.Point(7, 83)
		Me.LblTimeout.Name = "LblTimeout"
		Me.LblTimeout.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblTimeout.Size = New System.Drawing.Size(100, 20)
		Me.LblTimeout.TabIndex = 50
		Me.LblTimeout.Text = "Filling Timeout"
		'
		'txtFill_Timeout
		'
		Me.txtFill_Timeout.AcceptsReturn = True
		Me.txtFill_Timeout.AutoSize = False
		Me.txtFill_Timeout.BackColor = System.Drawing.SystemColors.Window
		Me.txtFill_Timeout.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFill_Timeout.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFill_Timeout.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFill_Timeout.Location = New System.Drawing.Point(107, 80)
		Me.txtFill_Timeout.MaxLength = 10
		Me.txtFill_Timeout.Name = "txtFill_Timeout"
		Me.txtFill_Timeout.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFill_Timeout.Size = New System.Drawing.Size(74, 24)
		Me.txtFill_Timeout.TabIndex = 49
		Me.txtFill_Timeout.Text = "120"
		'
		'LbLUnitSlowAmount
		'
		Me.LbLUnitSlowAmount.BackColor = System.Drawing.SystemColors.Control
		Me.LbLUnitSlowAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLUnitSlowAmount.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLUnitSlowAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLUnitSlowAmount.Location = New System.Drawing.Point(187, 54)
		Me.LbLUnitSlowAmount.Name = "LbLUnitSlowAmount"
		Me.LbLUnitSlowAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLUnitSlowAmount.Size = New System.Drawing.Size(34, 19)
		Me.LbLUnitSlowAmount.TabIndex = 48
		Me.LbLUnitSlowAmount.Text = "%"
		'
		'LbLUnitSetPoint
		'
		Me.LbLUnitSetPoint.BackColor = System.Drawing.SystemColors.Control
		Me.LbLUnitSetPoint.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLUnitSetPoint.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLUnitSetPoint.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLUnitSetPoint.Location = New System.Drawing.Point(187, 25)
		Me.LbLUnitSetPoint.Name = "LbLUnitSetPoint"
		Me.LbLUnitSetPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLUnitSetPoint.Size = New System.Drawing.Size(34, 19)
		Me.LbLUnitSetPoint.TabIndex = 47
		Me.LbLUnitSetPoint.Text = "ton"
		'
		'txtSlowSpeedAmount
		'
		Me.txtSlowSpeedAmount.AcceptsReturn = True
		Me.txtSlowSpeedAmount.AutoSize = False
		Me.txtSlowSpeedAmount.BackColor = System.Drawing.SystemColors.Window
		Me.txtSlowSpeedAmount.ContextMenu = Me.ContextMenuGrParam
		Me.txtSlowSpeedAmount.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSlowSpeedAmount.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSlowSpeedAmount.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSlowSpeedAmount.Location = New System.Drawing.Point(136, 50)
		Me.txtSlowSpeedAmount.MaxLength = 0
		Me.txtSlowSpeedAmount.Name = "txtSlowSpeedAmount"
		Me.txtSlowSpeedAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSlowSpeedAmount.Size = New System.Drawing.Size(45, 24)
		Me.txtSlowSpeedAmount.TabIndex = 44
		Me.txtSlowSpeedAmount.Text = "400"
		'
		'ChkAutoCorrection
		'
		Me.ChkAutoCorrection.BackColor = System.Drawing.SystemColors.Control
		Me.ChkAutoCorrection.Checked = True
		Me.ChkAutoCorrection.CheckState = System.Windows.Forms.CheckState.Checked
		Me.ChkAutoCorrection.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkAutoCorrection.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkAutoCorrection.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkAutoCorrection.Location = New System.Drawing.Point(11, 110)
		Me.ChkAutoCorrection.Name = "ChkAutoCorrection"
		Me.ChkAutoCorrection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkAutoCorrection.Size = New System.Drawing.Size(140, 20)
		Me.ChkAutoCorrection.TabIndex = 42
		Me.ChkAutoCorrection.Text = "Auto Correction"
		'
		'txtBufferSize
		'
		Me.txtBufferSize.AcceptsReturn = True
		Me.txtBufferSize.AutoSize = False
		Me.txtBufferSize.BackColor = System.Drawing.SystemColors.Window
		Me.txtBufferSize.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtBufferSize.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtBufferSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtBufferSize.Location = New System.Drawing.Point(101, 140)
		Me.txtBufferSize.MaxLength = 0
		Me.txtBufferSize.Name = "txtBufferSize"
		Me.txtBufferSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtBufferSize.Size = New System.Drawing.Size(43, 24)
		Me.txtBufferSize.TabIndex = 38
		Me.txtBufferSize.Text = "3"
		'
		'LbLSlowAmount
		'
		Me.LbLSlowAmount.BackColor = System.Drawing.SystemColors.Control
		Me.LbLSlowAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLSlowAmount.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLSlowAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLSlowAmount.Location = New System.Drawing.Point(5, 55)
		Me.LbLSlowAmount.Name = "LbLSlowAmount"
		Me.LbLSlowAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLSlowAmount.Size = New System.Drawing.Size(96, 20)
		Me.LbLSlowAmount.TabIndex = 46
		Me.LbLSlowAmount.Text = "Slow Amount"
		'
		'LbLTargetAmount
		'
		Me.LbLTargetAmount.BackColor = System.Drawing.SystemColors.Control
		Me.LbLTargetAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLTargetAmount.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLTargetAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLTargetAmount.Location = New System.Drawing.Point(5, 25)
		Me.LbLTargetAmount.Name = "LbLTargetAmount"
		Me.LbLTargetAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLTargetAmount.Size = New System.Drawing.Size(83, 19)
		Me.LbLTargetAmount.TabIndex = 41
		Me.LbLTargetAmount.Text = "Setpoint #"
		'
		'LbLCounterPar
		'
		Me.LbLCounterPar.BackColor = System.Drawing.SystemColors.Control
		Me.LbLCounterPar.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLCounterPar.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLCounterPar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLCounterPar.Location = New System.Drawing.Point(21, 145)
		Me.LbLCounterPar.Name = "LbLCounterPar"
		Me.LbLCounterPar.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLCounterPar.Size = New System.Drawing.Size(75, 20)
		Me.LbLCounterPar.TabIndex = 39
		Me.LbLCounterPar.Text = "Averaging"
		'
		'FraValidationLimits
		'
		Me.FraValidationLimits.BackColor = System.Drawing.SystemColors.Control
		Me.FraValidationLimits.Controls.Add(Me.LbLUnitLoLim)
		Me.FraValidationLimits.Controls.Add(Me.txtHiLimit)
		Me.FraValidationLimits.Controls.Add(Me.txtStartFromNumber)
		Me.FraValidationLimits.Controls.Add(Me.LbLHiLimit)
		Me.FraValidationLimits.Controls.Add(Me.lbLStartFromNumber)
		Me.FraValidationLimits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraValidationLimits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraValidationLimits.Location = New System.Drawing.Point(192, 200)
		Me.FraValidationLimits.Name = "FraValidationLimits"
		Me.FraValidationLimits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraValidationLimits.Size = New System.Drawing.Size(189, 110)
		Me.FraValidationLimits.TabIndex = 30
		Me.FraValidationLimits.TabStop = False
		Me.FraValidationLimits.Text = "Valid Result Limits"
		'
		'LbLUnitLoLim
		'
		Me.LbLUnitLoLim.BackColor = System.Drawing.SystemColors.Control
		Me.LbLUnitLoLim.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLUnitLoLim.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLUnitLoLim.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLUnitLoLim.Location = New System.Drawing.Point(149, 70)
		Me.LbLUnitLoLim.Name = "LbLUnitLoLim"
		Me.LbLUnitLoLim.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLUnitLoLim.Size = New System.Drawing.Size(22, 24)
		Me.LbLUnitLoLim.TabIndex = 49
		Me.LbLUnitLoLim.Text = "%"
		Me.LbLUnitLoLim.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtHiLimit
		'
		Me.txtHiLimit.AcceptsReturn = True
		Me.txtHiLimit.AutoSize = False
		Me.txtHiLimit.BackColor = System.Drawing.SystemColors.Window
		Me.txtHiLimit.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtHiLimit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtHiLimit.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHiLimit.Location = New System.Drawing.Point(107, 70)
		Me.txtHiLimit.MaxLength = 0
		Me.txtHiLimit.Name = "txtHiLimit"
		Me.txtHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtHiLimit.Size = New System.Drawing.Size(42, 24)
		Me.txtHiLimit.TabIndex = 33
		Me.txtHiLimit.Text = "1005"
		'
		'txtStartFromNumber
		'
		Me.txtStartFromNumber.AcceptsReturn = True
		Me.txtStartFromNumber.AutoSize = False
		Me.txtStartFromNumber.BackColor = System.Drawing.SystemColors.Window
		Me.txtStartFromNumber.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStartFromNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStartFromNumber.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStartFromNumber.Location = New System.Drawing.Point(139, 20)
		Me.txtStartFromNumber.MaxLength = 0
		Me.txtStartFromNumber.Name = "txtStartFromNumber"
		Me.txtStartFromNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStartFromNumber.Size = New System.Drawing.Size(32, 25)
		Me.txtStartFromNumber.TabIndex = 31
		Me.txtStartFromNumber.Text = "3"
		'
		'LbLHiLimit
		'
		Me.LbLHiLimit.BackColor = System.Drawing.SystemColors.Control
		Me.LbLHiLimit.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLHiLimit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLHiLimit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLHiLimit.Location = New System.Drawing.Point(5, 70)
		Me.LbLHiLimit.Name = "LbLHiLimit"
		Me.LbLHiLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLHiLimit.Size = New System.Drawing.Size(114, 24)
		Me.LbLHiLimit.TabIndex = 36
		Me.LbLHiLimit.Text = "Valid Limits (±)"
		Me.LbLHiLimit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbLStartFromNumber
		'
		Me.lbLStartFromNumber.BackColor = System.Drawing.SystemColors.Control
		Me.lbLStartFromNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbLStartFromNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbLStartFromNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbLStartFromNumber.Location = New System.Drawing.Point(5, 25)
		Me.lbLStartFromNumber.Name = "lbLStartFromNumber"
		Me.lbLStartFromNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbLStartFromNumber.Size = New System.Drawing.Size(123, 19)
		Me.lbLStartFromNumber.TabIndex = 34
		Me.lbLStartFromNumber.Text = "Start from filling #"
		'
		'FraFillingBy
		'
		Me.FraFillingBy.BackColor = System.Drawing.SystemColors.Control
		Me.FraFillingBy.Controls.Add(Me._OptFillingBy_1)
		Me.FraFillingBy.Controls.Add(Me._OptFillingBy_2)
		Me.FraFillingBy.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraFillingBy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraFillingBy.Location = New System.Drawing.Point(8, 25)
		Me.FraFillingBy.Name = "FraFillingBy"
		Me.FraFillingBy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraFillingBy.Size = New System.Drawing.Size(125, 80)
		Me.FraFillingBy.TabIndex = 15
		Me.FraFillingBy.TabStop = False
		Me.FraFillingBy.Text = "Filling By"
		'
		'_OptFillingBy_1
		'
		Me._OptFillingBy_1.BackColor = System.Drawing.SystemColors.Control
		Me._OptFillingBy_1.Checked = True
		Me._OptFillingBy_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._OptFillingBy_1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._OptFillingBy_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptFillingBy_1.Location = New System.Drawing.Point(19, 20)
		Me._OptFillingBy_1.Name = "_OptFillingBy_1"
		Me._OptFillingBy_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._OptFillingBy_1.Size = New System.Drawing.Size(96, 25)
		Me._OptFillingBy_1.TabIndex = cSR3000_B
		Me._OptFillingBy_1.TabStop = True
		Me._OptFillingBy_1.Text = "Weight"
		'
		'_OptFillingBy_2
		'
		Me._OptFillingBy_2.BackColor = System.Drawing.SystemColors.Control
		Me._OptFillingBy_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._OptFillingBy_2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._OptFillingBy_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptFillingBy_2.Location = New System.Drawing.Point(19, 50)
		Me._OptFillingBy_2.Name = "_OptFillingBy_2"
		Me._OptFillingBy_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._OptFillingBy_2.Size = New System.Drawing.Size(88, 25)
		Me._OptFillingBy_2.TabIndex = 16
		Me._OptFillingBy_2.TabStop = True
		Me._OptFillingBy_2.Text = "Time"
		'
		'FraAutoTare
		'
		Me.FraAutoTare.BackColor = System.Drawing.SystemColors.Control
		Me.FraAutoTare.Controls.Add(Me.LbLUnitTareLoLimit)
		Me.FraAutoTare.Controls.Add(Me.LbLUnitTareHiLimit)
		Me.FraAutoTare.Controls.Add(Me.ChkAutoTare)
		Me.FraAutoTare.Controls.Add(Me.txtTareHiLimit)
		Me.FraAutoTare.Controls.Add(Me.txtTareLoLimit)
		Me.FraAutoTare.Controls.Add(Me.LbLTareHiLimit)
		Me.FraAutoTare.Controls.Add(Me.LbLTareLoLimit)
		Me.FraAutoTare.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraAutoTare.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraAutoTare.Location = New System.Drawing.Point(8, 200)
		Me.FraAutoTare.Name = "FraAutoTare"
		Me.FraAutoTare.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraAutoTare.Size = New System.Drawing.Size(172, 110)
		Me.FraAutoTare.TabIndex = 9
		Me.FraAutoTare.TabStop = False
		Me.FraAutoTare.Text = "AutoTare"
		'
		'LbLUnitTareLoLimit
		'
		Me.LbLUnitTareLoLimit.BackColor = System.Drawing.SystemColors.Control
		Me.LbLUnitTareLoLimit.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLUnitTareLoLimit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLUnitTareLoLimit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLUnitTareLoLimit.Location = New System.Drawing.Point(133, 80)
		Me.LbLUnitTareLoLimit.Name = "LbLUnitTareLoLimit"
		Me.LbLUnitTareLoLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LbLUnitTareLoLimit.Size = New System.Drawing.Size(32, 19)
		Me.LbLUnitTareLoLimit.TabIndex = 51
		Me.LbLUnitTareLoLimit.Text = "ton"
		'
		'LbLUnitTareHiLimit
		'
		Me.LbLUnitTareHiLimit.BackColor = System.Drawing.SystemColors.Control
		Me.LbLUnitTareHiLimit.Cursor = System.Windows.Forms.Cursors.Default
		Me.LbLUnitTareHiLimit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LbLUnitTareHiLimit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LbLUnitTareHiLimit.Location = New System.Drawing.Point(133, 50)
	End Sub
#End Region 
End Class

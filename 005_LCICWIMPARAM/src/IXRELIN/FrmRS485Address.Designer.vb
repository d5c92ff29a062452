Namespace IXRELIN
Partial Public Class FrmRS485Address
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ChkLstbxRS485Address As System.Windows.Forms.CheckedListBox
    Friend WithEvents LstbxRS485AddressAuto As System.Windows.Forms.ListBox
    Friend WithEvents chkAddressList_Base As System.Windows.Forms.CheckBox
    Friend WithEvents LbLMsg As System.Windows.Forms.Label
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents LbLAfter As System.Windows.Forms.Label
    Friend WithEvents LBLSec As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LbLPCBaudrate As System.Windows.Forms.Label
    Friend WithEvents txtAfter As System.Windows.Forms.Label
    Friend WithEvents GrLegend As System.Windows.Forms.GroupBox
    Friend WithEvents LbLTotalAddress As System.Windows.Forms.Label
    Friend WithEvents LbLAddressToBeAccessedFirst As System.Windows.Forms.Label
    Friend WithEvents ChkLgndUnchecked As System.Windows.Forms.CheckBox
    Friend WithEvents ChkLgndCheckedDetected As System.Windows.Forms.CheckBox
    Friend WithEvents LbLLgndUnchecked As System.Windows.Forms.Label
    Friend WithEvents LbLLgndCheckedDetected As System.Windows.Forms.Label
    Friend WithEvents ChkLgndCheckedNotDetected As System.Windows.Forms.CheckBox
    Friend WithEvents LbLLgndCheckedNotDetected As System.Windows.Forms.Label
    Friend WithEvents LbLmarkedToBeCalibratedFirst As System.Windows.Forms.Label
    Friend WithEvents ChkLgndMarkedToBeAccesseddFirst As System.Windows.Forms.CheckBox
    Friend WithEvents LbLTotalAddressNumber As System.Windows.Forms.Label
    Friend WithEvents LbLAddressToBeAccessedFirstNumber As System.Windows.Forms.Label
    Friend WithEvents LbLRS485Port As System.Windows.Forms.Label
    Friend WithEvents GrDefinedInAdvance As System.Windows.Forms.GroupBox
    Friend WithEvents chkDefinedInAdvance As System.Windows.Forms.CheckBox
    Friend WithEvents LbLMaximalAddress As System.Windows.Forms.Label
    Friend WithEvents txtMaximalAddress As System.Windows.Forms.TextBox
    Friend WithEvents LbLTotal_NumberOfBoards As System.Windows.Forms.Label
    Friend WithEvents txtTotal_NumberOfBoards As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ChkLstbxRS485Address = New System.Windows.Forms.CheckedListBox
        Me.btnContinue = New System.Windows.Forms.Button
        Me.LstbxRS485AddressAuto = New System.Windows.Forms.ListBox
        Me.chkAddressList_Base = New System.Windows.Forms.CheckBox
        Me.LbLMsg = New System.Windows.Forms.Label
        Me.btnStop = New System.Windows.Forms.Button
        Me.LbLAfter = New System.Windows.Forms.Label
        Me.LBLSec = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LbLPCBaudrate = New System.Windows.Forms.Label
        Me.txtAfter = New System.Windows.Forms.Label
        Me.GrLegend = New System.Windows.Forms.GroupBox
        Me.LbLmarkedToBeCalibratedFirst = New System.Windows.Forms.Label
        Me.LbLLgndCheckedNotDetected = New System.Windows.Forms.Label
        Me.LbLLgndCheckedDetected = New System.Windows.Forms.Label
        Me.LbLLgndUnchecked = New System.Windows.Forms.Label
        Me.ChkLgndMarkedToBeAccesseddFirst = New System.Windows.Forms.CheckBox
        Me.ChkLgndCheckedDetected = New System.Windows.Forms.CheckBox
        Me.ChkLgndCheckedNotDetected = New System.Windows.Forms.CheckBox
        Me.ChkLgndUnchecked = New System.Windows.Forms.CheckBox
        Me.LbLTotalAddress = New System.Windows.Forms.Label
        Me.LbLAddressToBeAccessedFirst = New System.Windows.Forms.Label
        Me.LbLTotalAddressNumber = New System.Windows.Forms.Label
        Me.LbLAddressToBeAccessedFirstNumber = New System.Windows.Forms.Label
        Me.LbLRS485Port = New System.Windows.Forms.Label
        Me.GrDefinedInAdvance = New System.Windows.Forms.GroupBox
        Me.txtTotal_NumberOfBoards = New System.Windows.Forms.TextBox
        Me.LbLTotal_NumberOfBoards = New System.Windows.Forms.Label
        Me.txtMaximalAddress = New System.Windows.Forms.TextBox
        Me.LbLMaximalAddress = New System.Windows.Forms.Label
        Me.chkDefinedInAdvance = New System.Windows.Forms.CheckBox
        Me.GrLegend.SuspendLayout()
        Me.GrDefinedInAdvance.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkLstbxRS485Address
        '
        Me.ChkLstbxRS485Address.CheckOnClick = True
        Me.ChkLstbxRS485Address.Location = New System.Drawing.Point(4, 4)
        Me.ChkLstbxRS485Address.Name = "ChkLstbxRS485Address"
        Me.ChkLstbxRS485Address.Size = New System.Drawing.Size(65, 64)
        Me.ChkLstbxRS485Address.TabIndex = 0
        Me.ChkLstbxRS485Address.Visible = False
        '
        'btnContinue
        '
        Me.btnContinue.Enabled = False
        Me.btnContinue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnContinue.Location = New System.Drawing.Point(96, 290)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(84, 23)
        Me.btnContinue.TabIndex = 1
        Me.btnContinue.Text = "Continue"
        '
        'LstbxRS485AddressAuto
        '
        Me.LstbxRS485AddressAuto.Location = New System.Drawing.Point(363, 15)
        Me.LstbxRS485AddressAuto.Name = "LstbxRS485AddressAuto"
        Me.LstbxRS485AddressAuto.Size = New System.Drawing.Size(65, 56)
        Me.LstbxRS485AddressAuto.TabIndex = 5
        Me.LstbxRS485AddressAuto.Visible = False
        '
        'chkAddressList_Base
        '
        Me.chkAddressList_Base.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkAddressList_Base.BackColor = System.Drawing.Color.SandyBrown
        Me.chkAddressList_Base.Checked = True
        Me.chkAddressList_Base.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddressList_Base.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkAddressList_Base.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkAddressList_Base.Location = New System.Drawing.Point(88, 41)
        Me.chkAddressList_Base.Name = "chkAddressList_Base"
        Me.chkAddressList_Base.Size = New System.Drawing.Size(26, 28)
        Me.chkAddressList_Base.TabIndex = 6
        Me.chkAddressList_Base.Text = "1"
        Me.chkAddressList_Base.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAddressList_Base.ThreeState = True
        Me.chkAddressList_Base.Visible = False
        '
        'LbLMsg
        '
        Me.LbLMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLMsg.Location = New System.Drawing.Point(28, 324)
        Me.LbLMsg.Name = "LbLMsg"
        Me.LbLMsg.Size = New System.Drawing.Size(359, 46)
        Me.LbLMsg.TabIndex = 7
        '
        'btnStop
        '
        Me.btnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnStop.Location = New System.Drawing.Point(36, 290)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(53, 23)
        Me.btnStop.TabIndex = 8
        Me.btnStop.Text = "Stop"
        '
        'LbLAfter
        '
        Me.LbLAfter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLAfter.Location = New System.Drawing.Point(204, 293)
        Me.LbLAfter.Name = "LbLAfter"
        Me.LbLAfter.Size = New System.Drawing.Size(130, 18)
        Me.LbLAfter.TabIndex = 10
        Me.LbLAfter.Text = "Automatically After"
        '
        'LBLSec
        '
        Me.LBLSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LBLSec.Location = New System.Drawing.Point(366, 293)
        Me.LBLSec.Name = "LBLSec"
        Me.LBLSec.Size = New System.Drawing.Size(28, 18)
        Me.LBLSec.TabIndex = 11
        Me.LBLSec.Text = "sec."
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'LbLPCBaudrate
        '
        Me.LbLPCBaudrate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLPCBaudrate.Location = New System.Drawing.Point(216, 9)
        Me.LbLPCBaudrate.Name = "LbLPCBaudrate"
        Me.LbLPCBaudrate.Size = New System.Drawing.Size(159, 21)
        Me.LbLPCBaudrate.TabIndex = 12
        Me.LbLPCBaudrate.Text = "PC Baudrate = 115200"
        Me.LbLPCBaudrate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAfter
        '
        Me.txtAfter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAfter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtAfter.Location = New System.Drawing.Point(336, 293)
        Me.txtAfter.Name = "txtAfter"
        Me.txtAfter.Size = New System.Drawing.Size(22, 20)
        Me.txtAfter.TabIndex = 13
        Me.txtAfter.Text = "60"
        '
        'GrLegend
        '
        Me.GrLegend.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrLegend.Controls.Add(Me.LbLmarkedToBeCalibratedFirst)
        Me.GrLegend.Controls.Add(Me.LbLLgndCheckedNotDetected)
        Me.GrLegend.Controls.Add(Me.LbLLgndCheckedDetected)
        Me.GrLegend.Controls.Add(Me.LbLLgndUnchecked)
        Me.GrLegend.Controls.Add(Me.ChkLgndMarkedToBeAccesseddFirst)
        Me.GrLegend.Controls.Add(Me.ChkLgndCheckedDetected)
        Me.GrLegend.Controls.Add(Me.ChkLgndCheckedNotDetected)
        Me.GrLegend.Controls.Add(Me.ChkLgndUnchecked)
        Me.GrLegend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrLegend.Location = New System.Drawing.Point(474, 17)
        Me.GrLegend.Name = "GrLegend"
        Me.GrLegend.Size = New System.Drawing.Size(188, 242)
        Me.GrLegend.TabIndex = 14
        Me.GrLegend.TabStop = False
        Me.GrLegend.Text = "Legend for Address Status"
        '
        'LbLmarkedToBeCalibratedFirst
        '
        Me.LbLmarkedToBeCalibratedFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLmarkedToBeCalibratedFirst.Location = New System.Drawing.Point(64, 196)
        Me.LbLmarkedToBeCalibratedFirst.Name = "LbLmarkedToBeCalibratedFirst"
        Me.LbLmarkedToBeCalibratedFirst.Size = New System.Drawing.Size(104, 32)
        Me.LbLmarkedToBeCalibratedFirst.TabIndex = 19
        Me.LbLmarkedToBeCalibratedFirst.Text = "- marked to be      accessed first"
        '
        'LbLLgndCheckedNotDetected
        '
        Me.LbLLgndCheckedNotDetected.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLLgndCheckedNotDetected.Location = New System.Drawing.Point(64, 128)
        Me.LbLLgndCheckedNotDetected.Name = "LbLLgndCheckedNotDetected"
        Me.LbLLgndCheckedNotDetected.Size = New System.Drawing.Size(100, 37)
        Me.LbLLgndCheckedNotDetected.TabIndex = 18
        Me.LbLLgndCheckedNotDetected.Text = " - checked but           not detected"
        '
        'LbLLgndCheckedDetected
        '
        Me.LbLLgndCheckedDetected.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLLgndCheckedDetected.Location = New System.Drawing.Point(64, 68)
        Me.LbLLgndCheckedDetected.Name = "LbLLgndCheckedDetected"
        Me.LbLLgndCheckedDetected.Size = New System.Drawing.Size(100, 39)
        Me.LbLLgndCheckedDetected.TabIndex = 17
        Me.LbLLgndCheckedDetected.Text = "- checked and detected"
        '
        'LbLLgndUnchecked
        '
        Me.LbLLgndUnchecked.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLLgndUnchecked.Location = New System.Drawing.Point(60, 28)
        Me.LbLLgndUnchecked.Name = "LbLLgndUnchecked"
        Me.LbLLgndUnchecked.Size = New System.Drawing.Size(104, 22)
        Me.LbLLgndUnchecked.TabIndex = 16
        Me.LbLLgndUnchecked.Text = " - not checked"
        '
        'ChkLgndMarkedToBeAccesseddFirst
        '
        Me.ChkLgndMarkedToBeAccesseddFirst.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkLgndMarkedToBeAccesseddFirst.BackColor = System.Drawing.Color.SandyBrown
        Me.ChkLgndMarkedToBeAccesseddFirst.Checked = True
        Me.ChkLgndMarkedToBeAccesseddFirst.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkLgndMarkedToBeAccesseddFirst.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ChkLgndMarkedToBeAccesseddFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkLgndMarkedToBeAccesseddFirst.Location = New System.Drawing.Point(13, 204)
        Me.ChkLgndMarkedToBeAccesseddFirst.Name = "ChkLgndMarkedToBeAccesseddFirst"
        Me.ChkLgndMarkedToBeAccesseddFirst.Size = New System.Drawing.Size(37, 21)
        Me.ChkLgndMarkedToBeAccesseddFirst.TabIndex = 10
        Me.ChkLgndMarkedToBeAccesseddFirst.Text = "4"
        Me.ChkLgndMarkedToBeAccesseddFirst.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkLgndMarkedToBeAccesseddFirst.ThreeState = True
        '
        'ChkLgndCheckedDetected
        '
        Me.ChkLgndCheckedDetected.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkLgndCheckedDetected.BackColor = System.Drawing.Color.SandyBrown
        Me.ChkLgndCheckedDetected.Checked = True
        Me.ChkLgndCheckedDetected.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkLgndCheckedDetected.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ChkLgndCheckedDetected.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkLgndCheckedDetected.Location = New System.Drawing.Point(12, 84)
        Me.ChkLgndCheckedDetected.Name = "ChkLgndCheckedDetected"
        Me.ChkLgndCheckedDetected.Size = New System.Drawing.Size(37, 21)
        Me.ChkLgndCheckedDetected.TabIndex = 9
        Me.ChkLgndCheckedDetected.Text = "2"
        Me.ChkLgndCheckedDetected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkLgndCheckedDetected.ThreeState = True
        '
        'ChkLgndCheckedNotDetected
        '
        Me.ChkLgndCheckedNotDetected.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkLgndCheckedNotDetected.BackColor = System.Drawing.Color.SandyBrown
        Me.ChkLgndCheckedNotDetected.Checked = True
        Me.ChkLgndCheckedNotDetected.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkLgndCheckedNotDetected.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ChkLgndCheckedNotDetected.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkLgndCheckedNotDetected.Location = New System.Drawing.Point(12, 140)
        Me.ChkLgndCheckedNotDetected.Name = "ChkLgndCheckedNotDetected"
        Me.ChkLgndCheckedNotDetected.Size = New System.Drawing.Size(37, 21)
        Me.ChkLgndCheckedNotDetected.TabIndex = 8
        Me.ChkLgndCheckedNotDetected.Text = "3"
        Me.ChkLgndCheckedNotDetected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkLgndCheckedNotDetected.ThreeState = True
        '
        'ChkLgndUnchecked
        '
        Me.ChkLgndUnchecked.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkLgndUnchecked.BackColor = System.Drawing.Color.SandyBrown
        Me.ChkLgndUnchecked.Checked = True
        Me.ChkLgndUnchecked.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkLgndUnchecked.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ChkLgndUnchecked.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkLgndUnchecked.Location = New System.Drawing.Point(12, 32)
        Me.ChkLgndUnchecked.Name = "ChkLgndUnchecked"
        Me.ChkLgndUnchecked.Size = New System.Drawing.Size(37, 21)
        Me.ChkLgndUnchecked.TabIndex = 7
        Me.ChkLgndUnchecked.Text = "1"
        Me.ChkLgndUnchecked.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkLgndUnchecked.ThreeState = True
        '
        'LbLTotalAddress
        '
        Me.LbLTotalAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTotalAddress.Location = New System.Drawing.Point(32, 391)
        Me.LbLTotalAddress.Name = "LbLTotalAddress"
        Me.LbLTotalAddress.Size = New System.Drawing.Size(156, 22)
        Me.LbLTotalAddress.TabIndex = 15
        Me.LbLTotalAddress.Text = "Total boards detected:"
        Me.LbLTotalAddress.Visible = False
        '
        'LbLAddressToBeAccessedFirst
        '
        Me.LbLAddressToBeAccessedFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLAddressToBeAccessedFirst.Location = New System.Drawing.Point(408, 391)
        Me.LbLAddressToBeAccessedFirst.Name = "LbLAddressToBeAccessedFirst"
        Me.LbLAddressToBeAccessedFirst.Size = New System.Drawing.Size(194, 22)
        Me.LbLAddressToBeAccessedFirst.TabIndex = 16
        Me.LbLAddressToBeAccessedFirst.Text = "Board to be accessed first:   #"
        Me.LbLAddressToBeAccessedFirst.Visible = False
        '
        'LbLTotalAddressNumber
        '
        Me.LbLTotalAddressNumber.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLTotalAddressNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTotalAddressNumber.Location = New System.Drawing.Point(192, 391)
        Me.LbLTotalAddressNumber.Name = "LbLTotalAddressNumber"
        Me.LbLTotalAddressNumber.Size = New System.Drawing.Size(32, 22)
        Me.LbLTotalAddressNumber.TabIndex = 17
        Me.LbLTotalAddressNumber.Text = "0"
        Me.LbLTotalAddressNumber.Visible = False
        '
        'LbLAddressToBeAccessedFirstNumber
        '
        Me.LbLAddressToBeAccessedFirstNumber.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAddressToBeAccessedFirstNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLAddressToBeAccessedFirstNumber.Location = New System.Drawing.Point(614, 391)
        Me.LbLAddressToBeAccessedFirstNumber.Name = "LbLAddressToBeAccessedFirstNumber"
        Me.LbLAddressToBeAccessedFirstNumber.Size = New System.Drawing.Size(32, 22)
        Me.LbLAddressToBeAccessedFirstNumber.TabIndex = 18
        Me.LbLAddressToBeAccessedFirstNumber.Text = "0"
        Me.LbLAddressToBeAccessedFirstNumber.Visible = False
        '
        'LbLRS485Port
        '
        Me.LbLRS485Port.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLRS485Port.Location = New System.Drawing.Point(65, 9)
        Me.LbLRS485Port.Name = "LbLRS485Port"
        Me.LbLRS485Port.Size = New System.Drawing.Size(138, 21)
        Me.LbLRS485Port.TabIndex = 19
        Me.LbLRS485Port.Text = "Port"
        Me.LbLRS485Port.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrDefinedInAdvance
        '
        Me.GrDefinedInAdvance.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrDefinedInAdvance.Controls.Add(Me.txtTotal_NumberOfBoards)
        Me.GrDefinedInAdvance.Controls.Add(Me.LbLTotal_NumberOfBoards)
        Me.GrDefinedInAdvance.Controls.Add(Me.txtMaximalAddress)
        Me.GrDefinedInAdvance.Controls.Add(Me.LbLMaximalAddress)
        Me.GrDefinedInAdvance.Controls.Add(Me.chkDefinedInAdvance)
        Me.GrDefinedInAdvance.Location = New System.Drawing.Point(471, 288)
        Me.GrDefinedInAdvance.Name = "GrDefinedInAdvance"
        Me.GrDefinedInAdvance.Size = New System.Drawing.Size(189, 86)
        Me.GrDefinedInAdvance.TabIndex = 20
        Me.GrDefinedInAdvance.TabStop = False
        Me.GrDefinedInAdvance.Text = "Define In Advance"
        '
        'txtTotal_NumberOfBoards
        '
        Me.txtTotal_NumberOfBoards.Location = New System.Drawing.Point(148, 40)
        Me.txtTotal_NumberOfBoards.Name = "txtTotal_NumberOfBoards"
        Me.txtTotal_NumberOfBoards.Size = New System.Drawing.Size(28, 20)
        Me.txtTotal_NumberOfBoards.TabIndex = 4
        Me.txtTotal_NumberOfBoards.Text = "2"
        '
        'LbLTotal_NumberOfBoards
        '
        Me.LbLTotal_NumberOfBoards.Location = New System.Drawing.Point(11, 44)
        Me.LbLTotal_NumberOfBoards.Name = "LbLTotal_NumberOfBoards"
        Me.LbLTotal_NumberOfBoards.Size = New System.Drawing.Size(133, 16)
        Me.LbLTotal_NumberOfBoards.TabIndex = 3
        Me.LbLTotal_NumberOfBoards.Text = "Total Number of Boards"
        '
        'txtMaximalAddress
        '
        Me.txtMaximalAddress.Location = New System.Drawing.Point(148, 16)
        Me.txtMaximalAddress.Name = "txtMaximalAddress"
        Me.txtMaximalAddress.Size = New System.Drawing.Size(28, 20)
        Me.txtMaximalAddress.TabIndex = 2
        Me.txtMaximalAddress.Text = "4"
        '
        'LbLMaximalAddress
        '
        Me.LbLMaximalAddress.Location = New System.Drawing.Point(12, 20)
        Me.LbLMaximalAddress.Name = "LbLMaximalAddress"
        Me.LbLMaximalAddress.Size = New System.Drawing.Size(134, 16)
        Me.LbLMaximalAddress.TabIndex = 1
        Me.LbLMaximalAddress.Text = "Maximal Address"
        '
        'chkDefinedInAdvance
        '
        Me.chkDefinedInAdvance.Checked = True
        Me.chkDefinedInAdvance.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDefinedInAdvance.Location = New System.Drawing.Point(7, 64)
        Me.chkDefinedInAdvance.Name = "chkDefinedInAdvance"
        Me.chkDefinedInAdvance.Size = New System.Drawing.Size(121, 18)
        Me.chkDefinedInAdvance.TabIndex = 0
        Me.chkDefinedInAdvance.Text = "Activate"
        '
        'FrmRS485Address
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(670, 429)
        Me.Controls.Add(Me.GrDefinedInAdvance)
        Me.Controls.Add(Me.LbLRS485Port)
        Me.Controls.Add(Me.LbLAddressToBeAccessedFirstNumber)
        Me.Controls.Add(Me.LbLTotalAddressNumber)
        Me.Controls.Add(Me.LbLAddressToBeAccessedFirst)
        Me.Controls.Add(Me.LbLTotalAddress)
        Me.Controls.Add(Me.GrLegend)
        Me.Controls.Add(Me.txtAfter)
        Me.Controls.Add(Me.LbLPCBaudrate)
        Me.Controls.Add(Me.LBLSec)
        Me.Controls.Add(Me.LbLAfter)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.LbLMsg)
        Me.Controls.Add(Me.chkAddressList_Base)
        Me.Controls.Add(Me.LstbxRS485AddressAuto)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.ChkLstbxRS485Address)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmRS485Address"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RS485 Boards Scanning"
        Me.GrLegend.ResumeLayout(False)
        Me.GrDefinedInAdvance.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace

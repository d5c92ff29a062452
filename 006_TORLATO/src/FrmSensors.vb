''' <summary>
''' Shows, edits and writes three board parameters for input sensors: polarity at address 320,
''' sensitivity at 319 and an in-use flag at 318. The three text boxes hold the working values, and
''' the radio buttons and check box only mirror them or write into them. Read_Sensors_parameters
''' fills each box through Master_M_Form.Read_LCIC_WIM_TXTBOX and then sets the mirror controls.
''' After the form is first activated, each edit is range-checked by Master_M_Form.Txt_box_Changed.
''' Save_To_Board_Sensors_parameters writes each value through Master_M_Form and then reads all
''' three back.
''' </summary>
Public Class FrmSensors
    ''' <summary>
    ''' Filled in the constructor with the three parameter text boxes in the order polarity,
    ''' sensitivity, in-use.
    ''' </summary>
    Public CollSensor As Collection
    Private toolTip1 As New System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Set True on the first Activated event and never reset. Until then the TextChanged handlers
    ''' return early, so text written before activation is not passed to Txt_box_Changed.
    ''' </summary>
    Private Activated_form_Flag As Boolean = False
    Private Const csNormallyOpen As String = "Change from Low to High"
    Private Const csNormallyClose As String = "Change from High to Low"
    '-----------------------sensor polaryty -W320 tag-----------------
    Const cASensorPolarityIndex As Integer = 320
    ''' <summary>
    ''' Each parameter has three constants: the A constant is the numeric address used for reading
    ''' and for indexing bReadAfterSave_Flag, the W constant is the write command ending in a
    ''' carriage return, and the D constant is the default passed on read.
    ''' </summary>
    Const cWSensorPolarityIndex As String = "W320" & vbCr
    'ColdStart default for TxtSensorPolarityIndex = "0" + cCR
    Const cDSensorPolarityIndex As String = "1"
    ''' <summary>
    ''' Holds the polarity value passed to Master_M_Form; the bounds below allow only 0 or 1.
    ''' </summary>
    Dim iSensorPolarityIndex As Integer
    Dim iSensorPolarityIndex_min As Integer = 0
    Dim iSensorPolarityIndex_max As Integer = 1
    '-----------------------Sensor Sensitivity -W319 tag-----------------
    Const cASensorSensitivity As Integer = 319
    Const cWSensorSensitivity As String = "W319" & vbCr
    Const cDSensorSensitivity As String = "50"
    Dim iSensorSensitivity As Integer
    ''' <summary>
    ''' The sensitivity range 20 to 60000 is passed to Txt_box_Changed for every edit after
    ''' activation.
    ''' </summary>
    Dim iSensorSensitivity_min As Integer = 20
    Dim iSensorSensitivity_max As Integer = 60000
    '-----------------------SensorsIN_USE  -W318 tag-----------------
    Const cASensorsIN_USE As Integer = 318
    Const cWSensorsIN_USE As String = "W318" & vbCr
    Const cDSensorsIN_USE As String = "0"
    Dim iSensorsIN_USE As Integer
    Dim iSensorsIN_USE_min As Integer = 0
    Dim iSensorsIN_USE_max As Integer = 1
    '--------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        CollSensor = New Collection
        'Fill Collection -Control Array
        CollSensor.Add(TxtSensorPolarityIndex)
        CollSensor.Add(txtSensorSensitivity)
        CollSensor.Add(txtSensorsIN_USE)
    End Sub

    Private Sub FrmSensors_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Closing the form re-enables the main form's Sensors button.
        Master_M_Form.btnSensors.Enabled = True
    End Sub

    ''' <summary>
    ''' Takes the index from the sender's Tag and writes it to the polarity text box, which raises
    ''' TextChanged and its range check. If the conversion throws, DoStop runs and Index stays 0, so
    ''' the label still shows red "On". For example, a button whose Tag is 1 sets the text to "1"
    ''' and the label to gray "Off".
    ''' </summary>
    Sub Select_SensorPolarity(ByVal sender As Object)
        Dim Index As Integer
        Dim exc As Exception
        Try
            ' Late-bound conversion of Tag; a non-numeric Tag throws into the Catch below.
            Index = sender.tag
            TxtSensorPolarityIndex.Text = CStr(Index)
        Catch exc
            DoStop()
        End Try
        SetBackColorForSensorPolarity_Index()
        If Index = 0 Then
            LbLFreeSensor.BackColor = Color.Red
            LbLFreeSensor.ForeColor = Color.White
            LbLFreeSensor.Text = "On"
        Else
            LbLFreeSensor.BackColor = Color.Gray
            LbLFreeSensor.ForeColor = Color.White
            LbLFreeSensor.Text = "Off"
        End If
    End Sub
    ''' <summary>
    ''' Copies the text box's LightGray state onto both radio buttons; otherwise they take the group
    ''' box colour.
    ''' </summary>
    Sub SetBackColorForSensorPolarity_Index()
        If TxtSensorPolarityIndex.BackColor.Equals(Color.LightGray) Then
            RBNormalyOpen.BackColor = Color.LightGray
            RBNormalyClose.BackColor = Color.LightGray
        Else
            RBNormalyOpen.BackColor = Me.GrSensorPolarity.BackColor
            RBNormalyClose.BackColor = Me.GrSensorPolarity.BackColor
        End If
    End Sub

    Private Sub RBNormalyClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBNormalyClose.Click
        Select_SensorPolarity(sender)
    End Sub
    Private Sub RBNormalyOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBNormalyOpen.Click
        Select_SensorPolarity(sender)
    End Sub
    Private Sub TxtSensorPolarityIndex_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSensorPolarityIndex.TextChanged
        ' Edits made before activation are not range-checked.
        If Not Activated_form_Flag Then Exit Sub
        Master_M_Form.Txt_box_Changed(sender, iSensorPolarityIndex_min, iSensorPolarityIndex_max, iSensorPolarityIndex)
    End Sub
    ''' <summary>
    ''' Reads the three values in order: polarity, sensitivity, in-use. When Only_New_Param1 is 1,
    ''' each address's bReadAfterSave_Flag entry is set to 1 just before its read. Any exception
    ''' calls DoStop and skips the rest, which leaves the progress bar visible and the save button
    ''' in its current state.
    ''' </summary>
    Public Sub Read_Sensors_parameters(ByVal Only_New_Param1 As Integer)
        progBarSensor.Visible = True
        progBarSensor.Value = 0
        Const StepProgress As Integer = 25
        Try
            ' Each step of 25 is taken only if the bar stays below Maximum. With Maximum 100, the
            ' three steps reach 75, and the end of the method sets the bar to 100.
            If progBarSensor.Value + StepProgress < progBarSensor.Maximum Then progBarSensor.Value += StepProgress
            'fparam089 = input sensor polarity (0=normally close, 1=normally open )
            'fparam086 = input sensor sensitivity
            'fparam087 = display if sensors are in use (bit per sensor.
            '                              bit0=free register sensor. bit1=nozzle sensor, bit2=syringe sensor)

            If Only_New_Param1 = 1 Then Master_M_Form.bReadAfterSave_Flag(cASensorPolarityIndex) = 1
            'Read "$%R320"  'Sensor Polarity  320
            'Send command: "R320[CR]"
            'Check reply:  "R320[CR]"
            'Check reply(NotANumber): "R320NAN[CR]"
            'Default "1"
            Master_M_Form.Read_LCIC_WIM_TXTBOX(cASensorPolarityIndex, Me.TxtSensorPolarityIndex, Me.iSensorPolarityIndex, cDSensorPolarityIndex, "0")
            ' Any text other than "0" or "1" leaves both radio buttons and the label unchanged.
            Select Case Me.TxtSensorPolarityIndex.Text
                Case "0"
                    Me.RBNormalyClose.Checked = True
                    ' Checked is set directly, which raises no Click, so Select_SensorPolarity is
                    ' called here with the button as sender, and its Tag supplies the index.
                    Me.Select_SensorPolarity(sender:=RBNormalyClose)
                Case "1"
                    Me.RBNormalyOpen.Checked = True
                    Me.Select_SensorPolarity(sender:=RBNormalyOpen)
            End Select

            If Only_New_Param1 = 1 Then Master_M_Form.bReadAfterSave_Flag(cASensorSensitivity) = 1
            Master_M_Form.Read_LCIC_WIM_TXTBOX(cASensorSensitivity, Me.txtSensorSensitivity, Me.iSensorSensitivity, cDSensorSensitivity, "0")

            If progBarSensor.Value + StepProgress < progBarSensor.Maximum Then progBarSensor.Value += StepProgress
            If progBarSensor.Value + StepProgress < progBarSensor.Maximum Then progBarSensor.Value += StepProgress

            If Only_New_Param1 = 1 Then Master_M_Form.bReadAfterSave_Flag(cASensorsIN_USE) = 1
            'Read "$%R318" 'Sensors IN USE
            'Send command: "R318[CR]"
            'Check reply:  "R318[CR]"
            'Check reply(NotANumber): "R318NAN[CR]"
            'Default "0"
            Master_M_Form.Read_LCIC_WIM_TXTBOX(cASensorsIN_USE, Me.txtSensorsIN_USE, Me.iSensorsIN_USE, cDSensorsIN_USE, "0")
            ' The in-use check box follows the text; values other than "0" or "1" leave it as it
            ' was.
            Select Case Me.txtSensorsIN_USE.Text
                Case "0"
                    Me.chkSensorsIN_USE.Checked = False
                Case "1"
                    Me.chkSensorsIN_USE.Checked = True
            End Select
            '----------------------------------------------------------

            progBarSensor.Value = progBarSensor.Maximum
            Delay(111)
            progBarSensor.Visible = False
            ' After a read the form matches the board, so saving is disabled until something
            ' changes it.
            Me.btnSaveToBoard.Enabled = False
            Do_mm_button_Enabled(Me.btnSaveToBoard, False)
            Me.chkSensorsIN_USE.BackColor = Me.BackColor
        Catch exc As Exception
            DoStop()
        End Try
    End Sub
    ''' <summary>
    ''' Each If_fParam_is_New_Then_Save_to_Board4 call gets the text box, the stored value, the
    ''' write command and the progress bar. The final Read_Sensors_parameters(0) refreshes all three
    ''' boxes from the board without setting the bReadAfterSave_Flag entries.
    ''' </summary>
    Public Sub Save_To_Board_Sensors_parameters()
        '//////////////////////////////////////////////////////////////////////////////////

        ' fparam089	input Sensor Polarity 0=normally close, 1=normally open) 
        'Defaults Master Parameters
        'cASensorPolarityIndex = 320
        'cWSensorPolarityIndex = "W320" & cCR
        'ColdStart default for TxtSensorPolarityIndex = "0" + cCR

        'Save Current Parameters if the New Parameters are different from the current parameters and read to check saved values
        Master_M_Form.If_fParam_is_New_Then_Save_to_Board4(Me.TxtSensorPolarityIndex, Me.iSensorPolarityIndex, cWSensorPolarityIndex, progBarSensor)
        '////////////////////////////////////////////////////////////////////////////////////////////

        ' fparam086	Sensor Sensitivity 
        'Defaults Master Parameters
        'cASensorSensitivity = 319
        'cWSensorSensitivity = "W319" &	cCR
        'ColdStart default for txtSensorSensitivity = "50"

        Master_M_Form.If_fParam_is_New_Then_Save_to_Board4(Me.txtSensorSensitivity, Me.iSensorSensitivity, cWSensorSensitivity, progBarSensor)
        '////////////////////////////////////////////////////////////////////////////////////////////

        ' fparam087	SensorsIN_USE (display if sensors are in use) 
        'Defaults Master Parameters
        'cASensorsIN_USE = 318
        'cWSensorsIN_USE = "W318" & cCR
        'ColdStart default for txtSensorsIN_USE = "0"

        Master_M_Form.If_fParam_is_New_Then_Save_to_Board4(Me.txtSensorsIN_USE, Me.iSensorsIN_USE, cWSensorsIN_USE, progBarSensor)
        '////////////////////////////////////////////////

        Read_Sensors_parameters(0)
    End Sub


    ''' <summary>
    ''' Replaces toolTip1 with a new instance: 10000 ms before it hides, 100 ms before it first
    ''' shows and 50 ms between tips. Only the two polarity radio buttons get text.
    ''' </summary>
    Private Sub Init_ToolTips()
        Dim mFlag As Boolean = False
        toolTip1 = New System.Windows.Forms.ToolTip
        'Set up tool tip information using the System.Windows.Forms control object
        toolTip1.AutoPopDelay = 10000
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = 50
        toolTip1.SetToolTip(RBNormalyOpen, csNormallyOpen)
        toolTip1.SetToolTip(RBNormalyClose, csNormallyClose)
    End Sub

    Private Sub btnSaveToBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveToBoard.Click
        ' The click writes nothing itself; it only raises the save flag on Master_M_Form.
        Master_M_Form.Flag_Save_To_Board_Sensors_parameters = True
    End Sub

    Private Sub FrmSensors_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Activated_form_Flag = True
    End Sub

    Private Sub txtSensorSensitivity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSensorSensitivity.TextChanged
        If Not Activated_form_Flag Then Exit Sub
        Master_M_Form.Txt_box_Changed(sender, iSensorSensitivity_min, iSensorSensitivity_max, iSensorSensitivity)
    End Sub

    ''' <summary>
    ''' Mirrors the check box into the text box as "1" or "0", which raises
    ''' txtSensorsIN_USE_TextChanged.
    ''' </summary>
    Private Sub chkSensorsIN_USE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSensorsIN_USE.Click
        If chkSensorsIN_USE.Checked = True Then
            txtSensorsIN_USE.Text = CStr(1)
        Else
            txtSensorsIN_USE.Text = CStr(0)
        End If
    End Sub

    Private Sub txtSensorsIN_USE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSensorsIN_USE.TextChanged
        If Not Activated_form_Flag Then Exit Sub
        Master_M_Form.Txt_box_Changed(sender, iSensorsIN_USE_min, iSensorsIN_USE_max, iSensorsIN_USE)
        ' The check box background follows the text box: LightGray when the text box is LightGray,
        ' otherwise the form colour.
        If Not Me.txtSensorsIN_USE.BackColor.Equals(Color.LightGray) Then
            Me.chkSensorsIN_USE.BackColor = Me.BackColor
        Else
            Me.chkSensorsIN_USE.BackColor = Color.LightGray
        End If
    End Sub
End Class

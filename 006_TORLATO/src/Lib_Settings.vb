' A Windows Forms dialog that holds its own controls and selection state as fields and builds its
' layout through InitializeComponent when constructed. The controls include text boxes for weight
' limits, a voltage limit and an update frequency, a list box of library files with a delete
' button, several output group boxes with mode combo boxes and setpoint fields, a lazy-filling
' check box, and a button for saving to the board. Disposal releases the designer component
' container before the base form cleans up.
Partial Public Class Lib_Settings
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Together with PrevSelectedIndex further down, this holds a current and a previous selection
    ''' position. Both are Integers, so each reads 0 until code assigns it.
    ''' </summary>
    Dim CurSelectedIndex As Integer
    ''' <summary>
    ''' This flag is False until it is set, so any comparison against a previous state starts from
    ''' False.
    ''' </summary>
    Dim PrevGrBoxLibraryParameters As Boolean
    Dim toolTip1 As New ToolTip

    ''' <summary>
    ''' The base Form constructor runs first, so the form exists before InitializeComponent creates
    ''' the controls and attaches them to it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing argument is True only on an explicit Dispose call. During finalization,
        ' the managed components may already have been finalized, so they are left alone then.
        If disposing Then
            ' components stays Nothing when nothing was placed in the designer container, so this
            ' check avoids a null reference on disposal.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is True, so the form's own window resources
        ' are always released.
        MyBase.Dispose(disposing)
    End Sub
#End Region
    Dim PrevSelectedIndex As Integer
    ''' <summary>
    ''' This is the designer container whose contents the Dispose override releases.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' This width is 0 until it is assigned, so any layout based on it sees 0 before then.
    ''' </summary>
    Private LibForm_Width As Integer
    ''' <summary>
    ''' Declaring the controls WithEvents lets methods attach to their events with Handles clauses.
    ''' The Public ones can be reached from outside the assembly, while the Friend ones cannot.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LbLZeroMin As System.Windows.Forms.Label
    Friend WithEvents LbLMin As System.Windows.Forms.Label
    Friend WithEvents LbLMax As System.Windows.Forms.Label
    Friend WithEvents Gr_Limits As System.Windows.Forms.GroupBox
    Friend WithEvents LbLMaxVoltage As System.Windows.Forms.Label
    Friend WithEvents txtMaxVoltage As System.Windows.Forms.TextBox
    Friend WithEvents LbL_Unit_Wgt_min As System.Windows.Forms.Label
    Friend WithEvents LbL_Unit_Wgt_max As System.Windows.Forms.Label
    Friend WithEvents LbL_Unit_V As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSaveToBoard As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LbLUpdateFreq As System.Windows.Forms.Label
    Friend WithEvents txtUpdateFreq As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitUpdateFreq As System.Windows.Forms.Label
    Friend WithEvents txtMinWgt As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxWgt As System.Windows.Forms.TextBox
    Friend WithEvents GrLibraryFiles As System.Windows.Forms.GroupBox
    Friend WithEvents Lst_bx_LibraryFiles As System.Windows.Forms.ListBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents GrLazyFilling As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Unlike most of the controls, this check box is Public, so code outside the assembly can read
    ''' or set it directly.
    ''' </summary>
    Public WithEvents ChkLazyFillingActive As System.Windows.Forms.CheckBox
    Friend WithEvents GrOutput1 As System.Windows.Forms.GroupBox
    Public WithEvents fraStabilizationCriterion As System.Windows.Forms.GroupBox
    Friend WithEvents CbxOutputMode1 As System.Windows.Forms.ComboBox
    Public WithEvents LbLStabilizationTimeoutUnit As System.Windows.Forms.Label
    Friend WithEvents LbLOutputMode As System.Windows.Forms.Label
    Friend WithEvents LbLSetpoint1 As System.Windows.Forms.Label
    Public WithEvents LbLTareTime_msUnit As System.Windows.Forms.Label
    Friend WithEvents LbLUnit1 As System.Windows.Forms.Label
    Public WithEvents LbLUnitDeltaWeight As System.Windows.Forms.Label
    Friend WithEvents txtSetpointG1 As System.Windows.Forms.TextBox
    Public WithEvents txtStabilizationTimeout As System.Windows.Forms.TextBox
    Friend WithEvents GrOutput2 As System.Windows.Forms.GroupBox
    Public WithEvents LbLStabilizationTimeout As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    ''' <summary>
    ''' The output group boxes have parallel layouts: a mode combo box plus a text box and its
    ''' labels, each independent of the others.
    ''' </summary>
    Friend WithEvents GrOutput4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LbLOutp4FlashesIfScaleIsEmpty_X_ms As System.Windows.Forms.Label
    Friend WithEvents LbLDelay_before_picking_up_the_Result As System.Windows.Forms.Label
    Friend WithEvents LbLOutput4onAfterEndFiLL As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class

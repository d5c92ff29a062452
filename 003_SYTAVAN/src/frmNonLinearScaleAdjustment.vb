' Declares the controls, drawing resources and state fields for a scale-adjustment form, with a
' constructor that runs designer setup and a Dispose override that releases the designer
' container. Ten-slot control arrays and matching Single arrays share one bound, so a single point
' index selects the same entry in each. Brushes, pens and Graphics objects are only declared here
' and stay Nothing until other code assigns them. Option Strict Off permits implicit narrowing
' conversions and late binding throughout the class.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Drawing.Graphics
Partial Public Class frmNonLinearScaleAdjustment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declaring these fields WithEvents lets handlers attach through Handles clauses, and that
    ''' attachment moves with whatever control is later assigned to the field.
    ''' </summary>
    Friend WithEvents LblPointNumberBase As System.Windows.Forms.Label
    Friend WithEvents txtWGTpointBase As System.Windows.Forms.TextBox
    Friend WithEvents btnOKbase As System.Windows.Forms.Button
    Friend WithEvents LbLTableSize As System.Windows.Forms.Label
    Friend WithEvents GrScaleSetpoint As System.Windows.Forms.GroupBox
    Friend WithEvents LbLStability As System.Windows.Forms.Label
    Friend WithEvents LbLStabilityComments As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnSavetoBoard As System.Windows.Forms.Button
    Friend WithEvents LbLA2DpointBase As System.Windows.Forms.Label
    Friend WithEvents LbLErrMessage As System.Windows.Forms.Label
    Friend WithEvents LbLGainPointBase As System.Windows.Forms.Label
    Friend WithEvents txtWGTcardbase As System.Windows.Forms.TextBox
    Friend WithEvents txtTableSize As System.Windows.Forms.TextBox
    Friend WithEvents txtTableSizeUser As System.Windows.Forms.TextBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LbLResolutionText As System.Windows.Forms.Label
    Friend WithEvents LbLResolutionNumber As System.Windows.Forms.Label
    Friend WithEvents LbLWgtReal As System.Windows.Forms.Label
    Friend WithEvents LbLWgtCard As System.Windows.Forms.Label
    Friend WithEvents btnUndo As System.Windows.Forms.Button
    Friend WithEvents LbLUnit As System.Windows.Forms.Label
    Friend WithEvents ToolTipNLSA As System.Windows.Forms.ToolTip
    Friend WithEvents GrGraph As System.Windows.Forms.GroupBox
    Friend WithEvents LbLAutoSize As System.Windows.Forms.Label
    Friend WithEvents btnShowGraph As System.Windows.Forms.Button
    Friend WithEvents PicXscale As System.Windows.Forms.PictureBox
    Friend WithEvents PicYscale As System.Windows.Forms.PictureBox
    Friend WithEvents picGraph As System.Windows.Forms.PictureBox
    Friend WithEvents TimerPic As System.Windows.Forms.Timer
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    '---- brush and pen to draw
    Private m_Brush As Brush
    ''' <summary>
    ''' Each brush field starts as Nothing, so drawing with one before it is created raises a null
    ''' reference error.
    ''' </summary>
    Private m_BrushGen As Brush
    Private m_BrushY As Brush
    Private m_BrushX As Brush
    Private m_BrushYgrid As Brush
    Private m_BrushXgrid As Brush
    '------- end brush

    Private m_Color1 As Color = Color.Blue
    Private m_ColorLG As Color = Color.LightGreen
    Private m_Color2 As Color = Color.White
    Private m_ColorX As Color = Color.Black
    Private m_ColorY As Color = Color.Black
    Private m_ColorXgrid As Color = Color.LightBlue
    Private m_ColorYgrid As Color = Color.LightBlue
    ''' <summary>
    ''' Pens, like the brushes, need assignment before any drawing call uses them.
    ''' </summary>
    Dim m_Pen As Pen
    Dim m_PenY As Pen
    Dim m_PenX As Pen
    Dim m_PenYgrid As Pen
    Dim m_PenXgrid As Pen

    Dim m_BrushSize2 As Rectangle
    '-------------------------
    Dim myGraphics As Graphics
    Dim myYGraphics As Graphics
    Dim myXGraphics As Graphics
    '---------------------
    Dim sWgtUnit As String = "kg"
    Dim iSz As Integer = 15
    Private txtMaxCap_Text As Single = 1111
    '-------------------------
    Dim TimerPicCounter As Integer = 0
    Private Flag_Show_Tip_Linear_Scale As Boolean = False

    Private X As Integer = 0
    Private Y As Integer = 0
    Private DD As Single = 0
    Private dR As Single = 0
    Private fEpsilon As Single = 0.02
    Dim sResolution_Unit As String = "0.1 kg"
    Dim Flag_AdvancedUser As Boolean = False

    ''' <summary>
    ''' Visual Basic array declarations take an upper bound, so ciSize = 9 gives every array below
    ''' ten elements, indexed 0 through 9.
    ''' </summary>
    Const ciSize As Integer = 9
    Dim LbLWgtPoints(ciSize) As System.Windows.Forms.Label
    Friend LblPointNumbers(ciSize) As System.Windows.Forms.Label
    Friend txtWGTreal(ciSize) As System.Windows.Forms.TextBox
    Friend txtWGTcard(ciSize) As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These Single arrays share the control arrays' bound, so index k in them lines up with index
    ''' k in txtWGTreal and txtWGTcard.
    ''' </summary>
    Friend txtWGTreal_Graph(ciSize) As Single
    Friend txtWGTcard_Graph(ciSize) As Single

    Friend btnOKs(ciSize) As System.Windows.Forms.Button
    Friend GrScaleSetpoints(ciSize) As System.Windows.Forms.GroupBox
    Friend LbLA2Dpoints(ciSize) As System.Windows.Forms.Label
    Friend LbLGainPoints(ciSize) As System.Windows.Forms.Label
    ''' <summary>
    ''' A Visual Basic Collection indexes from 1 and stores items as Object, so readers must convert
    ''' what they take out.
    ''' </summary>
    Private NLC_Coll As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Public and starting at 0, this index can be set from outside the form before it is shown.
    ''' </summary>
    Public WgtPointIndex As Integer = 0
    '----------------------------
    Private Activated_form_Flag As Boolean = False
    Private Activate_msg_Flag As Boolean = False
    Friend Flag_No_MsgBoxDuringSave2Board As Boolean = False
    '--------------------------------------------
    Private Flag_CTRL_U As Boolean = False
    '--------------------------------------------

    Public Sub New()
        ' The base Form constructor runs first so the form exists before InitializeComponent adds
        ' controls to it.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When disposing is False the call comes from finalization, so only the base class cleanup
    ''' runs and the components container is left alone.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container may be Nothing if no designer component was ever created, hence the
            ' check before disposing it.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so the form's own window resources are always released.
        MyBase.Dispose(disposing)
    End Sub
End Class

' Shows a live weight graph in an OscGraph control, framed by a Y scale of weight marks, an X
' scale of elapsed seconds, and labels for the sampling rate, the last sample and a next-sample
' countdown. Load runs InitRTGraph, which reads ranges and rates from Master_M_Form settings and
' lays the controls out around Frame1. ChangeXscale sets tmrGraph to 1000 ms, so after the first
' tick the timer runs each second while Flag_Do_GraphTimer_ON holds, adding one second to every
' filled TimeX slot and to the time boxes. Resizing invalidates the scale boxes and empties TimeX
' through InitXscale, and the paint handlers redraw the marks and align the graph grid with them.
' Closing clears the timer flag, and Closed tells Master_M_Form the form is gone.
Imports JalveVex.Win.Widgets
Imports System.Drawing.Graphics
Imports System.ComponentModel
Imports ELLETRO.GlobalConsts

Public Class frmGraph
    Inherits System.Windows.Forms.Form

    Public MinTemp As String
    Public MaxTemp As String

    ''' <summary>
    ''' Seconds left until the next weight sample; counts down once per tick and wraps back to
    ''' iWgtSample_sec.
    ''' </summary>
    Private iNextSampleCounter As Integer
    Private iWgtSample_sec As Integer
    ''' <summary>
    ''' Sampling intervals shorter than this many seconds get no countdown row.
    ''' </summary>
    Private Const ciShowNextSample_sec As Integer = 10
    ''' <summary>
    ''' Set after the first tick, which lays out the bottom label rows twice instead of once.
    ''' </summary>
    Private Flag_1 As Boolean = False
    Private SamplingRate As Single
    Private iGraphHeight4Win7 As Integer

    Friend CopyLogFileCounter As Integer = 0
    Private Flag_CopyLogFileCounter As Boolean = False
    Private iFlag_CopyLogFileCounter As Integer = 0
    Dim FCW As Integer                   'Full Consol Width
    Dim FCH As Integer                   'Full Consol Hight
    Public TaskBarHeight As Short        'Task Bar Height
    Dim NumberOfPoints As Integer        'number of points picturebox can contain
    Dim curWidthPixelNumber As Long      'current picturebox width = NumberOfPoints
    Public m_Points As New ArrayList
    Public CurToolTipText_FlagUp As Boolean

    ''' <summary>
    ''' The four sizes below are two saved bounds sets. Told, Lold, Wold and Hold hold the normal
    ''' bounds saved before enlarging. TMax, LMax, WMax and HHMax hold the enlarged bounds set in
    ''' InitRTGraph.
    ''' </summary>
    Private m_MaxPointsOnGraph As Integer = 50 'max number of points on graph (calc by pctGraph.width)
    Private m_SingleTemper() As Single 'temperatures array (global for former Edge)
    Public TimeCounter As Integer
    Private iRightIndReSise As Long
    Private picHnew As Single
    Private picHold As Single
    Dim MaxT, MinT

    Private mPen As New Pen(Color.GreenYellow, 2.0)
    Private mPenG As New Pen(Color.Green, 1.0)
    Private mPen4Limits As New Pen(Color.Blue, 1.0)
    ''' <summary>
    ''' Bounds remembered by frmGraph_Resize and re-applied through DoFormLocationAndSize on the
    ''' next resize.
    ''' </summary>
    Private oldTop As Integer
    Private oldLeft As Integer
    Private oldWidth As Integer
    Private oldHeight As Integer
    ''' <summary>
    ''' Toggles between 0 and 1 on successive resizes, so remembered bounds are re-applied only on
    ''' every second resize.
    ''' </summary>
    Private clickCounter As Integer = 0
    Private Told, Lold, Wold, Hold, TMax As Integer
    Private LMax As Integer = 0
    Private WMax, HHMax As Integer
    Friend ToolTipRT_Graph As New ToolTip
    Private Paint_XscaleCounter As Integer = 0
    Private StartTimeForGraph As Integer = 0
    Private Const MaxScale As Short = 30
    ''' <summary>
    ''' Thirty-one slots, 0 to MaxScale, hold the seconds shown under the X scale marks. The value
    ''' -1 marks an empty slot, which painting and counting skip.
    ''' </summary>
    Public TimeX(MaxScale) As Integer
    Public XscaleCounter As Integer
    ''' <summary>
    ''' Number of X scale divisions, set from the scale width by DoPaint_Xscale and forced to 30 by
    ''' btnRestore_Click.
    ''' </summary>
    Public XscaleMax As Integer
    Public XscaleIsReady As Boolean

    ''' <summary>
    ''' Re-shows the A2D display on Master_M_Form and clears its GraphFormExistsFlag, so the master
    ''' form knows the graph window has closed.
    ''' </summary>
    Private Sub frmGraph_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dim watingAnswer As Short
        watingAnswer = Me.Tag
        Master_M_Form.Show_Hide_A2D(True)
        Master_M_Form.GraphFormExistsFlag = False
    End Sub
    Private Sub frmGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Start_Form_Initialize()
    End Sub
    Public Sub Start_Form_Initialize()
        Start_Form_Load()
    End Sub
    Public Sub Start_Form_Load()
        ' InitRTGraph must run first, because it fills the range boxes that MinT and MaxT copy
        ' here.
        InitRTGraph()
        MinT = txtMinRange.Text
        MaxT = txtMaxRange.Text
        LblErr_Msg.Text = ""
    End Sub

    Dim blnSetNewYScale As Boolean
    Dim blnConnected_Line As Boolean
    Dim LoldMax As Long
    Dim LoldMin As Long
    Dim pctH As Long
    Dim px As Long
    Dim py As Long
    Dim p2x As Long
    Dim p2y As Long
    Dim PreVp2x As Long
    Dim PreVp2y As Long
    Dim prevX As Long
    Dim prevY As Long
    Dim GlobTime As Long
    Dim MyPointColor As Color
    Dim dp2x As Long
    Dim dp2y As Long
    Dim pctGraphLeft As Long
    Dim NewQ As Long
    Dim Xsteps As Byte
    Dim Ysteps As Byte
    Dim DeltaTime As Single
    Dim MyXscaleColor As Long
    Dim NumberOfChan As Byte
    Const AddUbound As Integer = 100
    Dim UboundOfArrTemp As Long
    Dim ResultMessage As Integer
    Private mblnUpdateGraphFirstTime As Boolean
    Private iCurMinMax As Integer
    Private intPctXscaleStatus As Integer
    Private vbGreen As Color = Color.Green
    Private lngGraphBackColor As Color
    Private mbytNumberType As Byte
    Private mLxOpt As Long
    Private mlngArrA2DValueOpt As Long
    Private mstrExtremumTypeOpt As String

    Public Sub InitRTGraph()
        LCurMax = 0
        LCurMin = 65536
        LNextMax = 0
        LNextMin = 65536
        LGlobMaxReading = 0 'remember values
        LGlobMinReading = 65536 'remember values
        MaxTemp = 32768
        MinTemp = 0
        MaxTemp = fMaximumLoad
        MaxTemp = AddUbound
        MinTemp = -0.01 * fMaximumLoad
        SamplingRate = 0.02
        ' Each setting falls back to its default when its text is not numeric.
        If IsNumeric2(Master_M_Form.TxtGraphMaxWgt_Text) Then
            MaxTemp = Master_M_Form.TxtGraphMaxWgt_Text
        Else
            MaxTemp = Master_M_Form.TxtGraphMaxWgt_Text_Def
        End If
        If IsNumeric2(Master_M_Form.TxtGraphMinWgt_Text) Then
            MinTemp = Master_M_Form.TxtGraphMinWgt_Text
        Else
            MinTemp = Master_M_Form.TxtGraphMinWgt_Text_Def
        End If
        If IsNumeric2(Master_M_Form.TxtSamplingRate_sec_Text) Then
            SamplingRate = Master_M_Form.TxtSamplingRate_sec_Text
        Else
            SamplingRate = 0.02
        End If
        ' The master form gets the rate in milliseconds; for example, 0.5 s gives 500. This
        ' happens before the next block gives SamplingRate a different value.
        Master_M_Form.iSamplingRate = SamplingRate * 1000
        If IsNumeric2(Master_M_Form.sTemperatureSumpFactor2) Then
            SamplingRate = Master_M_Form.sTemperatureSumpFactor2
        Else
            SamplingRate = 0.02
        End If
        If IsNumeric2(Master_M_Form.sGraphHeight4Win7) Then
            iGraphHeight4Win7 = Master_M_Form.sGraphHeight4Win7
        Else
            iGraphHeight4Win7 = Master_M_Form.sGraphHeight4Win7_Def
        End If

        FCW = Screen.PrimaryScreen.Bounds.Width           'Full Consol Width
        ' FCH is half the screen height. On a 1080-pixel screen, FCH is 540, TaskBarHeight is 81
        ' and HHMax is 918.
        FCH = CInt(Screen.PrimaryScreen.Bounds.Height / 2) 'Full Consol Hight
        TaskBarHeight = CShort(0.15 * FCH)                'Task Bar Height
        NumberOfPoints = AddUbound       'number of points picturebox can contain
        ' The enlarged bounds start at the top-left corner, span the full screen width and take
        ' 1.7 times FCH, which is 85% of the screen height.
        TMax = 0
        LMax = 0
        WMax = FCW
        HHMax = FCH * 1.7
        '
        Dim Wdt As Integer
        Dim Hgt As Integer
        Wdt = Screen.PrimaryScreen.Bounds.Width           'Full Consol Width
        Hgt = Screen.PrimaryScreen.Bounds.Height
        If Wdt > 800 And Hgt > 600 Then
        End If
        Me.Width = 200
        Me.Height = iGraphHeight4Win7
        Dim H, H2 As Integer
        ' Frame1 is the anchor of the layout. The X scale sits directly below it, the Y scale
        ' fills the 60 px to its left, and the graph runs from the top down to the X scale.
        Frame1.Height = 55
        H = pctGraph.Top
        H2 = Frame1.Top
        Frame1.Left = 60
        pctGraph.Top = 0
        pctGraph.Left = 0
        pctXscale.Top = Frame1.Height + Frame1.Top
        pctXscale.Left = Frame1.Left
        pctXscale.Width = Frame1.Width
        pctXscale.Height = txtMinRange.Height
        pctGraph.Height = pctXscale.Top
        pctYscale.Top = Frame1.Top
        pctYscale.Left = 0
        pctYscale.Width = Frame1.Left
        pctYscale.Height = Frame1.Height
        ' The max range box sits just above the Y scale and the min box just below it, so the two
        ' values frame the marks.
        txtMaxRange.Top = pctYscale.Top - txtMaxRange.Height
        txtMinRange.Top = pctYscale.Top + pctYscale.Height
        txtMaxRange.Left = 0
        txtMinRange.Left = 0
        txtMaxRange.Width = pctYscale.Width
        txtMinRange.Width = txtMaxRange.Width
        txtMaxRange.Text = MaxTemp
        txtMinRange.Text = MinTemp
        TxtMaxTime.Top = pctXscale.Top + pctXscale.Height
        TxtMinTime.Top = TxtMaxTime.Top
        TxtMaxTime.Height = txtMinRange.Height
        TxtMinTime.Height = TxtMaxTime.Height
        TxtMinTime.Left = pctXscale.Left
        TxtMaxTime.Left = pctXscale.Left + pctXscale.Width - TxtMaxTime.Width
        TxtMaxTime.Enabled = False
        TxtMinTime.Enabled = False
        LbLLast_sampleValue.Text = Master_M_Form.sLastSampleValue
        LbLWgtSamplingRate.Text = "Weight Sampling Rate: Each " + Master_M_Form.TxtSamplingRate_sec_Text + " sec."
        LbLLast_sample.Text = "Last sample:"
        LbLLast_sampleUnit.Text = Master_M_Form.lblUnitNameWGT.Text
        LbLSPstateD.Top = 0
        LbLSPstateD.Left = Me.Width - 2 * LbLSPstateD.Width
        LbLUnit.Top = txtMaxRange.Top
        LbLUnit.Height = txtMaxRange.Height
        LbLUnit.Left = txtMaxRange.Left + txtMaxRange.Width
        LbLTimeUnit.Top = TxtMaxTime.Top
        LbLTimeUnit.Height = TxtMaxTime.Height
        LbLTimeUnit.Left = TxtMaxTime.Left - 1.9 * LbLTimeUnit.Width
        ' Hides every top-level TextBox and Label. The sampling labels must be made visible again
        ' afterwards, which the lines below do.
        DoVisible_State_For_Auxiliary_Controls(False)

        OscGraph.Top = pctGraph.Top
        OscGraph.Left = pctGraph.Left
        OscGraph.Width = Frame1.Width
        OscGraph.Height = pctGraph.Height
        ' These are starting grid steps only; DoPaint_Xscale and pctYscale_Paint replace them when
        ' they paint.
        OscGraph.GridStepX = pctXscale.Width / 10
        OscGraph.GridStepY = pctYscale.Height / 9
        LbLWgtSamplingRate.Visible = True
        LbLLast_sample.Visible = True
        LbLLast_sampleValue.Visible = True
        LbLLast_sampleUnit.Visible = True
        ' The rate text is rounded to a whole number of seconds, so 0.02 becomes 0 and the
        ' countdown stays hidden. Non-numeric text falls back to 0.02, as above.
        If IsNumeric2(Master_M_Form.TxtSamplingRate_sec_Text) Then
            iWgtSample_sec = CSng(Master_M_Form.TxtSamplingRate_sec_Text)
        Else
            iWgtSample_sec = CSng(0.02)
        End If
        ' With a 15 s interval, for example, the row shows "Next sample in 15 sec." and counts
        ' down from there.
        If iWgtSample_sec >= ciShowNextSample_sec Then
            LbLNextSample.Text = "Next sample in "
            iNextSampleCounter = iWgtSample_sec
            LbLNextSampleValue.Text = iWgtSample_sec
            LbLNextSampleUnit.Text = "sec."
            LbLNextSample.Visible = True
            LbLNextSampleValue.Visible = True
            LbLNextSampleUnit.Visible = True
        Else
            LbLNextSample.Visible = False
            LbLNextSampleValue.Visible = False
            LbLNextSampleUnit.Visible = False
        End If
        btnRestore.Top = 0
        btnRestore.Width = 25
        btnRestore.Height = 25
        btnMaximize.Width = 25
        btnMaximize.Height = 25
        ' Both buttons share one spot, and the click handlers keep only one of them visible at a
        ' time.
        btnMaximize.Location = btnRestore.Location
        ToolTipRT_Graph = New ToolTip
        ToolTipRT_Graph.AutoPopDelay = 5000
        ToolTipRT_Graph.InitialDelay = 100
        ToolTipRT_Graph.ReshowDelay = 50
        ToolTipRT_Graph.ShowAlways = True
        ' The tooltips follow behaviour: clicking btnRestore enlarges the form and clicking
        ' btnMaximize restores it, through ChangeFormSize.
        ToolTipRT_Graph.SetToolTip(btnMaximize, "Restore Down")
        ToolTipRT_Graph.SetToolTip(btnRestore, "Maximize")
        ToolTipRT_Graph.SetToolTip(BtnCopyLogFile, "Copy - Click to produce a copy of current Log file.")
        ToolTipRT_Graph.SetToolTip(OscGraph, "CATCH & WATCH: Click to produce a screenshot of the current graph.")
        ToolTipRT_Graph.SetToolTip(Me.lblMsg_text, "HHHHHHHHHHH")
        LbLUnit.Text = Master_M_Form.lblUnitNameWGT.Text
        Me.Text = "DATA-LOGGER-GRAPH"

    End Sub
    ''' <summary>
    ''' Only controls placed directly on the form are affected, not those inside containers.
    ''' Whatever FT is, the range boxes, time boxes, graph and unit labels end up visible, and the
    ''' window returns to the normal state.
    ''' </summary>
    Private Sub DoVisible_State_For_Auxiliary_Controls(ByVal FT As Boolean)
        Dim Ctrl As Control
        Dim ss As String
        For Each Ctrl In Me.Controls
            ss = Ctrl.Name
            If TypeOf Ctrl Is TextBox Then Ctrl.Visible = FT
            If TypeOf Ctrl Is Label Then Ctrl.Visible = FT
        Next Ctrl
        txtMinRange.Visible = True
        txtMaxRange.Visible = True
        TxtMinTime.Visible = True
        TxtMaxTime.Visible = True
        OscGraph.Visible = True
        LbLUnit.Visible = True
        LbLTimeUnit.Visible = True
        WindowState = FormWindowState.Normal
    End Sub

    Private Sub pctGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctGraph.Paint
        DoPoint(e)
    End Sub

    ''' <summary>
    ''' Draws nothing. It only records Frame1's width in curWidthPixelNumber each time pctGraph
    ''' repaints.
    ''' </summary>
    Private Sub DoPoint(ByVal e As PaintEventArgs)
        Dim g2 As Graphics = e.Graphics
        Dim g4 As Graphics = e.Graphics
        Dim aw As Single
        aw = 0.1
        g4 = e.Graphics
        Dim FT As Short = Me.Tag
        Dim pbmp1 As Bitmap
        Dim pbmp2 As Bitmap
        Dim _Width_ As Long
        _Width_ = Me.Frame1.Width
        curWidthPixelNumber = _Width_
    End Sub

    ''' <summary>
    ''' Draws six marks that split the box height into seven equal parts, labelled from txtMn up.
    ''' With Hy = 140, the first mark sits 20 px above the bottom and shows txtMn + (txtMx -
    ''' txtMn)/7.
    ''' </summary>
    Private Sub pctXorYscale_Paint(ByVal pctScale As PictureBox, ByVal txtMn As Single, _
    ByVal txtMx As Single, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim yvalueX As String
        Dim MyFont As Font = pctScale.Font
        Dim NumberOfMarks As Short
        Dim FixedNumberOfMarks As Single
        Dim Hy, Wx, Wx2, yf, y, vX, vY2, vValue As Single
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MyBrush As SolidBrush = New SolidBrush(Color.Red)
        FixedNumberOfMarks = 7.0
        Hy = pctScale.Height
        yf = Hy / (FixedNumberOfMarks)
        Wx2 = pctScale.Width
        Wx = pctScale.Width - 5
        For NumberOfMarks = 1 To CShort(FixedNumberOfMarks - 1)
            y = NumberOfMarks * yf
            vX = Hy - y
            vY2 = vX
            vValue = txtMn + (NumberOfMarks * (txtMx - txtMn) / FixedNumberOfMarks)
            yvalueX = vValue.ToString("0.0")
            g.DrawString(yvalueX, MyFont, MyBrush, 20, vX - 6)
            vX = Hy - y
            vY2 = vX
            g.DrawLine(MyPen, Wx2, vX, Wx, vY2)
        Next

    End Sub
    Private Sub pctXscale_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctXscale.Paint
        Dim Lshift As Integer
        Lshift = Convert.ToInt32(Me.Tag)
        DoPaint_Xscale(e)
    End Sub
    ''' <summary>
    ''' Adds one second to every non-negative TimeX slot from 1 to XscaleMax and to both time boxes,
    ''' then repaints the X scale. Empty or non-numeric time text, or an XscaleMax above 30, ends up
    ''' in DoStop.
    ''' </summary>
    Public Sub ChangeXscale()
        tmrGraph.Interval = 1000
        For i As Byte = 1 To XscaleMax
            Try
                If TimeX(i) >= 0 Then
                    '1 sec. increment
                    TimeX(i) += 1
                End If
            Catch exp As Exception
                DoStop()
            End Try
        Next
        Try
            If TxtMinTime.Text <> "" Then
                ' The text is numeric, so + adds 1 rather than concatenating; non-numeric text
                ' throws, which the Catch below handles.
                TxtMinTime.Text += 1
            Else
                DoStop()
            End If
            If TxtMaxTime.Text <> "" Then
                TxtMaxTime.Text += 1
            Else
                DoStop()
            End If
        Catch ex2 As Exception
            DoStop()
        End Try
        pctXscale.Invalidate()


    End Sub

    ''' <summary>
    ''' Works out the division count from the width; for example, 640 px gives 1 + CInt(6.4) = 7
    ''' divisions about 91 px apart. It stores that count in XscaleMax, labels marks 1 to 6 from
    ''' TimeX, and sets the graph's X grid step to the same spacing.
    ''' </summary>
    Private Sub DoPaint_Xscale(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim yvalueX As String
        Dim MyFont As Font = pctYscale.Font
        Dim NumberOfMarks As Short
        Dim FixedNumberOfMarks As Single
        Dim Hy, Hy2, Wx, yf As Single
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MyBrush As SolidBrush = New SolidBrush(Color.Black)

        FixedNumberOfMarks = 20.0
        Wx = pctXscale.Width
        ' Boxes narrower than 120 px get no marks; the pen and brush are still disposed.
        If Wx < 120 Then MyPen.Dispose() : MyBrush.Dispose() : Exit Sub
        FixedNumberOfMarks = 1 + CInt(Wx / 100)
        Dim Lshift As Short
        Lshift = Me.Tag
        XscaleMax = FixedNumberOfMarks
        Dim Wy As Single
        Wy = 1.1
        yf = Wx / (FixedNumberOfMarks)
        Dim x, vY, VY2 As Single
        Dim txtMn, txtMx As Single
        txtMn = CSng(TxtMinTime.Text)
        txtMx = CSng(TxtMaxTime.Text)
        Hy = 0
        Hy2 = 5
        For NumberOfMarks = 1 To CShort(FixedNumberOfMarks - 1)
            x = NumberOfMarks * yf
            vY = x
            VY2 = vY
            yvalueX = TimeX(NumberOfMarks)
            ' Slots still at -1 have no label drawn.
            If CDbl(yvalueX) >= 0 Then g.DrawString(yvalueX, MyFont, MyBrush, vY, 0)
            ' Ticks are placed at Wx - x, measured from the right. Because the spacing is even,
            ' each tick lands on another label's position, so the set of ticks still matches the
            ' labels.
            vY = Wx - x
            VY2 = vY
            g.DrawLine(MyPen, vY, Hy, VY2, Hy2)
        Next
        OscGraph.GridStepX = yf
        MyPen.Dispose()
        MyBrush.Dispose()
    End Sub
    Private Sub tmrGraph_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrGraph.Tick
        ' Closing clears this flag, so a tick that arrives after that does nothing.
        If Not Flag_Do_GraphTimer_ON Then Exit Sub
        ChangeXscale()
        Try
            LbLLast_sampleValue.Text = Master_M_Form.sLastSampleValue
            If iWgtSample_sec >= ciShowNextSample_sec Then
                ' The value is shown before it is decremented. With 15, the display runs 15, 14
                ' down to 1, and then the counter reloads to 15.
                LbLNextSampleValue.Text = iNextSampleCounter
                iNextSampleCounter -= 1
                If iNextSampleCounter = 0 Then
                    iNextSampleCounter = iWgtSample_sec
                End If
            End If
        Catch exp As Exception
            DoStop()
        End Try
        Try
            If Not Flag_1 Then
                ' On the very first tick the layout pass runs twice; after that it runs once per
                ' tick.
                Locate_Down_param()
                Flag_1 = True
            End If
            Locate_Down_param()
        Catch err1 As Exception
            DoStop()
        End Try
        Try
            ' Locate_Down_param has just reset both labels, so each tick offsets them 3 px in
            ' opposite directions from fresh positions. The direction depends on whether the
            ' message label's Left is even or odd.
            If lblMsg_text.Visible Then
                Dim dL As Integer = 3
                Me.LbLLast_sampleValue.ForeColor = Color.Red
                If lblMsg_text.Left Mod 2 = 0 Then
                    lblMsg_text.Left += dL
                    LbLLast_sampleValue.Left -= dL
                Else
                    lblMsg_text.Left -= dL
                    LbLLast_sampleValue.Left += dL
                End If
            Else
                Me.LbLLast_sampleValue.ForeColor = Color.Black
            End If
        Catch ex3 As Exception
            DoStop()
        End Try
    End Sub
    ''' <summary>
    ''' Applies the given bounds only when the form's Top is exactly -30; in every other position,
    ''' calls are ignored.
    ''' </summary>
    Public Sub DoFormLocationAndSize(ByVal Top As Integer, ByVal Left As Integer, _
    ByVal Width As Integer, ByVal Height As Integer)
        'clickCounter = 0 is to avoid drop on self
        'through a Show event
        If Me.Top = -30 Then
            WindowState = FormWindowState.Normal
            Me.Top = Top
            Me.Left = Left
            Me.Width = Width
            Me.Height = Height
        End If

    End Sub
    Public Sub RememberFormLocationAndSize(ByRef Top As Integer, ByRef Left As Integer, _
    ByRef Width As Integer, ByRef Height As Integer)
        Top = Me.Top
        Left = Me.Left
        Width = Me.Width
        Height = Me.Height
    End Sub
    ''' <summary>
    ''' The click handlers toggle button visibility before calling this. A visible btnMaximize means
    ''' enlarge: save the current bounds and apply the max bounds. Otherwise the saved bounds are
    ''' put back.
    ''' </summary>
    Private Sub ChangeFormSize()
        If btnMaximize.Visible = True Then
            GetLocation(Told, Lold, Wold, Hold)
            SetLocation(TMax, LMax, WMax, HHMax)
        Else
            SetLocation(Told, Lold, Wold, Hold)
        End If

    End Sub
    Private Sub GetLocation(ByRef T As Integer, ByRef L As Integer, ByRef W As Integer, ByRef H As Integer)
        T = Me.Top
        L = Me.Left
        W = Me.Width
        H = Me.Height
    End Sub
    Private Sub SetLocation(ByVal T As Integer, ByVal L As Integer, ByVal W As Integer, ByVal H As Integer)
        Me.Top = T
        Me.Left = L
        Me.Width = W
        Me.Height = H
    End Sub
    ''' <summary>
    ''' Keeps the restore and maximize buttons 40 px in from the right edge, with the copy button to
    ''' their left. The error label stretches from the Y scale's right edge to the copy button and
    ''' is bottom-aligned with it.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim Dx, Dy As Integer
        Dx = Me.btnRestore.Width + 15
        Dy = 70
        btnRestore.Left = Me.Width - Dx
        btnMaximize.Left = Me.Width - Dx
        BtnCopyLogFile.Left = btnRestore.Left - btnRestore.Width
        BtnCopyLogFile.Top = btnRestore.Top
        LblErr_Msg.Width = OscGraph.Width - (Me.Width - BtnCopyLogFile.Left)
        LblErr_Msg.Left = OscGraph.Left + pctYscale.Width
        LblErr_Msg.Top = BtnCopyLogFile.Top + (BtnCopyLogFile.Height - LblErr_Msg.Height)
        Locate_Down_param()
        LblErr_Msg.Visible = True
        Paint_XscaleCounter += 1
        StartTimeForGraph = GetTickCount()
        Master_M_Form.Do_iScreen_Shot_Size()
    End Sub

    ''' <summary>
    ''' Invalidates all three picture boxes so the scales redraw at the new size. It also restarts
    ''' the master form's graph count and start time, and empties the time slots.
    ''' </summary>
    Private Sub frmGraph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        pctGraph.Invalidate()
        pctYscale.Invalidate()
        pctXscale.Invalidate()
        Dim iWhatForm As Byte
        iWhatForm = sender.tag
        Master_M_Form.GraphCounter = 0
        Master_M_Form.GraphStartTime = Master_M_Form.GetTickCount_Ext()
        InitXscale()
        ' picHold keeps the previous Y scale height and picHnew keeps the current one.
        picHold = picHnew
        picHnew = pctYscale.Height
        If clickCounter = 0 Then
            clickCounter = 1
        Else
            DoFormLocationAndSize(oldTop, oldLeft, oldWidth, oldHeight)
            clickCounter = 0
        End If
        ' A small form lying below the master form's height has its bounds remembered, and the
        ' resize toggle is reset.
        If Me.Height < 0.7 * Master_M_Form.Height Then
            If Me.Width < 0.9 * Master_M_Form.Width Then
                If Me.Top > Master_M_Form.Height Then
                    RememberFormLocationAndSize(oldTop, oldLeft, oldWidth, oldHeight)
                    clickCounter = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Walks from slot 9 down, copying each slot from the one below it. It stops at the first
    ''' negative slot it meets, leaving that slot and all lower ones untouched. Slots above 9 are
    ''' never touched, whatever XscaleMax is.
    ''' </summary>
    Public Sub Do_Shiftyyy()
        Dim jCounter As Integer
        jCounter = 9
        Do
            'go down the list Shift
            If TimeX(jCounter - 1) < 0 Then Exit Sub
            TimeX(jCounter) = TimeX(jCounter - 1)
            jCounter -= 1
        Loop Until jCounter < 1

    End Sub
    ''' <summary>
    ''' Repeats bubble-sort passes over slots 0 to XscaleMax until a pass makes no swap, then shows
    ''' the largest value in the max time box. Example: [-1, 3, 1] becomes [-1, 1, 3] after one
    ''' pass, so empty slots gather at the front.
    ''' </summary>
    Public Sub Do_Sortiii()
        Dim jTemp As Integer
        Dim Done As Boolean
        Dim jCounter As Short
        If XscaleMax < 2 Then
            Exit Sub
        End If
sort:
        Done = True
        'Make one loop here
        For jCounter = 1 To XscaleMax
            If TimeX(jCounter) < TimeX(jCounter - 1) Then
                jTemp = TimeX(jCounter - 1)
                TimeX(jCounter - 1) = TimeX(jCounter)
                TimeX(jCounter) = jTemp
                Done = False
            End If
        Next
        If Not Done Then GoTo sort
        TxtMaxTime.Text = TimeX(XscaleMax)

    End Sub

    ''' <summary>
    ''' Marks all 31 slots empty and restarts the scale count. When there is more than one division,
    ''' the right-most slot and the max time box start at 0.
    ''' </summary>
    Public Sub InitXscale()
        Dim jCounter As Byte
        For jCounter = 0 To MaxScale
            TimeX(jCounter) = -1
        Next
        iRightIndReSise = TimeCounter
        XscaleIsReady = False
        XscaleCounter = 0
        If XscaleMax > 1 Then
            TimeX(XscaleMax) = 0
            TxtMaxTime.Text = 0
        End If
        TxtMinTime.Visible = False
    End Sub

    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        btnRestore.Visible = False
        btnMaximize.Visible = True
        ChangeFormSize()
        ' Set before InitXscale, so slot 30 receives the 0. The next X scale paint recomputes
        ' XscaleMax from the new width.
        XscaleMax = 30
        InitXscale()
    End Sub

    Private Sub btnMaximize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaximize.Click
        btnMaximize.Visible = False
        btnRestore.Visible = True
        ChangeFormSize()
        InitXscale()
    End Sub
    Private Sub pctYscale_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctYscale.Paint
        Dim g As Graphics = e.Graphics
        Dim yvalueX As String
        Dim MyFont As Font = pctYscale.Font
        Dim NumberOfMarks As Short
        Dim FixedNumberOfMarks As Single
        Dim Hy, yf, y, vX, vY, vValue As Single
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MyPen2 As Pen = New Pen(Color.Yellow)
        Dim MyBrush As SolidBrush = New SolidBrush(Color.Black)
        FixedNumberOfMarks = 7.0
        ' The graph is given the Y scale's height and vertical range. A grid step of 0.145 of the
        ' height comes close to the 1/7 spacing of the marks.
        Hy = pctYscale.Height
        OscGraph.Top = 0
        OscGraph.Height = Hy
        OscGraph.Maximum = Hy
        OscGraph.GridStepY = 0.145 * Hy
        yf = Hy / (FixedNumberOfMarks)
        Dim txtMn, txtMx, Wx, Wx2, vY2 As Single
        ' If a range box holds non-numeric text, no marks are drawn.
        If Not (IsNumeric2(txtMinRange.Text) And IsNumeric2(txtMaxRange.Text)) Then
            MyPen.Dispose()
            MyPen2.Dispose()
            MyBrush.Dispose()
            Exit Sub
        End If
        txtMn = CSng(txtMinRange.Text)
        txtMx = CSng(txtMaxRange.Text)
        vX = txtMx - txtMn
        Wx2 = pctYscale.Width
        Wx = pctYscale.Width - 5
        vX = txtMx - txtMn
        Dim TempXY As String
        ' The number format is chosen from the span between max and min, not from each mark's
        ' value.
        TempXY = GetAutoFormat(vX)
        Dim dx As Integer
        If txtMx > 0 And txtMn < 0 Then
        End If
        For NumberOfMarks = 1 To CShort(FixedNumberOfMarks - 1)
            y = NumberOfMarks * yf
            vY = Hy - y
            vY2 = vY
            ' With min 0 and max 70, the six marks read 10 to 60, rising 1/7 of the height each,
            ' from the bottom.
            vValue = txtMn + (NumberOfMarks * (vX) / FixedNumberOfMarks)
            yvalueX = Format(vValue, TempXY)
            LBLAutosize.Text = yvalueX
            ' The label's width after it takes the text is used to right-align each value 16 px
            ' from the box edge.
            LBLAutosize.Left = sender.Width - LBLAutosize.Width - 16
            g.DrawString(yvalueX, MyFont, MyBrush, LBLAutosize.Left, vY - 6)
            vY = Hy - y
            vY2 = vY
            g.DrawLine(MyPen, Wx2, vY, Wx, vY2)
        Next
        MyPen.Dispose()
        MyPen2.Dispose()
        MyBrush.Dispose()

    End Sub

    Private Sub OscGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OscGraph.Click
        ' Each click flips the master form's stop flag for the real-time graph and sets the second
        ' ray colour to light yellow.
        Master_M_Form.Flag_Stop_RT_Graph = Not Master_M_Form.Flag_Stop_RT_Graph
        OscGraph.RayColor2 = Color.LightYellow
    End Sub

    Private Sub ContMenuDoCopyLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Counts copy requests and disables the button. It starts TmrCopyMsg to flash the message
    ''' label.
    ''' </summary>
    Private Sub BtnCopyLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopyLogFile.Click
        CopyLogFileCounter += 1
        BtnCopyLogFile.Enabled = False
        Flag_CopyLogFileCounter = True
        iFlag_CopyLogFileCounter = 0
        TmrCopyMsg.Enabled = True
    End Sub

    ''' <summary>
    ''' Ticks 1 to 6 alternate the label between white (shifted -2 px) and red (shifted +2 px); tick
    ''' 7 stops the timer. The shifts cancel out, so the label ends red at its starting Left.
    ''' </summary>
    Private Sub TmrCopyMsg_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrCopyMsg.Tick
        If Flag_CopyLogFileCounter Then
            iFlag_CopyLogFileCounter += 1
            If iFlag_CopyLogFileCounter > 6 Then
                iFlag_CopyLogFileCounter = 0
                TmrCopyMsg.Enabled = False
                Flag_CopyLogFileCounter = False
            Else
                If iFlag_CopyLogFileCounter Mod 2 = 0 Then
                    LblErr_Msg.Left += 2
                    LblErr_Msg.ForeColor = Color.Red
                Else
                    LblErr_Msg.ForeColor = Color.White
                    LblErr_Msg.Left -= 2
                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Stacks the sampling-rate label 5 px below the time boxes and puts both sample rows 5 px
    ''' below that. The next-sample row builds left to right from Frame1's left edge with 3 px gaps.
    ''' The last-sample row builds right to left from Frame1's right edge, and the message label
    ''' sits just above it.
    ''' </summary>
    Public Sub Locate_Down_param()
        LbLWgtSamplingRate.Top = TxtMinTime.Top + TxtMinTime.Height + 5
        LbLNextSample.Top = LbLWgtSamplingRate.Top + LbLWgtSamplingRate.Height + 5
        LbLLast_sample.Top = LbLNextSample.Top
        LbLLast_sampleValue.Top = LbLNextSample.Top
        LbLLast_sampleUnit.Top = LbLNextSample.Top
        LbLNextSampleValue.Top = LbLNextSample.Top
        LbLNextSampleUnit.Top = LbLNextSample.Top
        LbLWgtSamplingRate.Left = Frame1.Left
        lblMsg_text.Top = LbLNextSampleUnit.Top - lblMsg_text.Height - 3
        LbLNextSample.Left = Frame1.Left
        LbLNextSampleValue.Left = LbLNextSample.Left + LbLNextSample.Width + 3
        LbLNextSampleUnit.Left = LbLNextSampleValue.Left + LbLNextSampleValue.Width + 3
        LbLNextSampleValue.Height = LbLNextSample.Height
        LbLNextSampleUnit.Height = LbLNextSample.Height
        LbLLast_sampleUnit.Left = Frame1.Left + Frame1.Width - LbLLast_sampleUnit.Width
        LbLLast_sampleValue.Left = LbLLast_sampleUnit.Left - LbLLast_sampleValue.Width - 3
        LbLLast_sample.Left = LbLLast_sampleValue.Left - LbLLast_sample.Width - 3
        lblMsg_text.Left = Frame1.Left + Frame1.Width - lblMsg_text.Width
        LbLMaxGraphWgt_Limit.Left = 0
        LbLMinGraphWgt_Limit.Left = 0
        LbLMaxGraphWgt_Limit.Width = Me.Width
        LbLMinGraphWgt_Limit.Width = Me.Width
        ' Range 3 parks both limit lines at -10, above the visible area.
        If Master_M_Form.iSelectedRange = 3 Then
            LbLMaxGraphWgt_Limit.Top = -10
            LbLMinGraphWgt_Limit.Top = -10
        Else
            Dim vVal1, vVal2, Hy, Wy As Single
            Dim YY1, YY2 As Integer
            vVal2 = Master_M_Form.TxtGraphMaxWgt_Text
            vVal1 = Master_M_Form.TxtGraphMinWgt_Text
            Hy = pctYscale.Height
            Wy = Master_M_Form.TxtLog_MaxWgt_Text
            ' The log limits are mapped into Y scale pixels using the graph's min and max weights,
            ' and each is drawn as a 2 px line across the full form width.
            YY1 = Get_CurY(vVal1, vVal2, Hy, Wy)
            Wy = Master_M_Form.TxtLog_MinWgt_Text
            YY2 = Get_CurY(vVal1, vVal2, Hy, Wy)

            LbLMaxGraphWgt_Limit.Top = YY1
            LbLMinGraphWgt_Limit.Top = YY2
            LbLMaxGraphWgt_Limit.Height = 2
            LbLMinGraphWgt_Limit.Height = 2
            LbLMaxGraphWgt_Limit.BringToFront()
            LbLMinGraphWgt_Limit.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Maps a value linearly to a pixel row, with Ymax at row 0 and Ymin at row HHH. Example: Ymin
    ''' 0, Ymax 100, HHH 200 and CurY 25 give 200 × 0.75 = 150. Values outside the range fall
    ''' outside 0 to HHH.
    ''' </summary>
    Public Function Get_CurY(ByVal Ymin As Single, ByVal Ymax As Single, ByVal HHH As Single, ByVal CurY As Single) As Integer
        Dim jj As Integer
        jj = HHH * (1 - (CurY - Ymin) / (Ymax - Ymin))
        Return jj
    End Function

    Private Sub frmGraph_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Stops the tick handler from doing any more work before the form goes away.
        Flag_Do_GraphTimer_ON = False
    End Sub
End Class

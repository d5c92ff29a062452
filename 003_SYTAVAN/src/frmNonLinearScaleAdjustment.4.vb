' Checks and plots a user-edited table of paired real and card weights. AreTheWeightsValid checks
' rows 1 to the count in txtTableSizeUser against the maximum load, the displayed resolution and
' strictly rising order. It highlights the offending boxes and returns a coded integer, which
' Show_InvalidWeightsResult turns into a message; Get_OK_Status chains the two. Create____Graph
' draws the table as a polyline over a diagonal reference line, using GetPicWWgt and GetPicHWgt to
' turn weights into pixels. The drawing goes to CreateGraphics surfaces and is not kept, so Paint,
' form moves and the graph button set Flag_XXXX, and TimerPic then redraws it a few times.
Partial Public Class frmNonLinearScaleAdjustment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 0 when the table is acceptable; otherwise returns a code. 300 + count means weights
    ''' above the maximum load, 400 + count means weights off the resolution grid. 100 + row means
    ''' the real column is not strictly rising at that row, and 200 + row means the same for the
    ''' card column. The checks run in that order and the first failing group decides the result.
    ''' Text that cannot convert to Single raises an exception out of this function.
    ''' </summary>
    Private Function AreTheWeightsValid() As Integer

        Dim SS As Integer = 0
        Dim iJ As Integer = 0
        Dim N As Integer = CInt(txtTableSizeUser.Text)

        Dim Wgt_SPreal_Max As Single
        Dim Wgt_SPcard_Max As Single

        Wgt_SPreal_Max = CType(Master_M_Form.fCurMaximumLoad_old, Single)
        Wgt_SPcard_Max = CType(Master_M_Form.fCurMaximumLoad_old, Single)
        ' Starting the counter at 300 keeps these codes clear of the 100 and 200 ordering codes.
        ' For example, two boxes over the limit give 302.
        iJ = 300

        For SS = 1 To N
            If CType(Me.txtWGTreal(SS).Text, Single) > Wgt_SPreal_Max Then
                Me.txtWGTreal(SS).BackColor = System.Drawing.Color.Yellow
                iJ = iJ + 1
            End If
        Next
        For SS = 1 To N
            If CType(Me.txtWGTcard(SS).Text, Single) > Wgt_SPcard_Max Then
                Me.txtWGTcard(SS).BackColor = System.Drawing.Color.Yellow
                iJ = iJ + 1
            End If
        Next
        'Weights above the maximum load
        If iJ > 300 Then Return iJ

        ' This stage is reached only when no weight exceeds the maximum. Each box that fails the
        ' resolution test adds one to 400.
        iJ = 400
        For SS = 1 To N
            If Not IsWgtWithValidResolution(CType(Me.txtWGTreal(SS).Text, Single)) Then
                Me.txtWGTreal(SS).BackColor = System.Drawing.Color.Yellow
                iJ = iJ + 1
            End If
        Next
        For SS = 1 To N
            If Not IsWgtWithValidResolution(CType(Me.txtWGTcard(SS).Text, Single)) Then
                Me.txtWGTcard(SS).BackColor = System.Drawing.Color.Yellow
                iJ = iJ + 1
            End If
        Next

        'Invalid weight resolution
        If iJ > 400 Then Return iJ

        iJ = 0
        ' All boxes are disabled and any yellow highlight from earlier runs is cleared. After
        ' this, only the offending pair gets re-enabled, so the user can edit nothing but the two
        ' boxes that break the order.
        Do_txtWGT_ALL_Enabled(False)

        ' Equal neighbours count as a failure, so the column must rise strictly. Example: real
        ' weights 100, 200, 200, 400 stop at SS = 2, and the function returns 102.
        For SS = 1 To N - 1
            If CType(Me.txtWGTreal(SS).Text, Single) >= CType(Me.txtWGTreal(SS + 1).Text, Single) Then
                Me.txtWGTreal(SS).BackColor = System.Drawing.Color.Yellow
                Me.txtWGTreal(SS + 1).BackColor = System.Drawing.Color.Yellow
                Me.txtWGTreal(SS).ForeColor = System.Drawing.Color.Red
                Me.txtWGTreal(SS + 1).ForeColor = System.Drawing.Color.Red
                ' Enabling comes before Focus because a disabled TextBox cannot take the focus.
                Me.txtWGTreal(SS).Enabled = True
                Me.txtWGTreal(SS + 1).Enabled = True

                Me.txtWGTreal(SS + 1).Focus()
                Me.txtWGTreal(SS).Refresh()
                Me.txtWGTreal(SS + 1).Refresh()
                iJ = 100 + SS
                Exit For
            End If
        Next
        ' The card column is checked only when the real column passed. At most one ordering fault
        ' is ever reported per call.
        If iJ = 0 Then
            For SS = 1 To N - 1

                If CType(Me.txtWGTcard(SS).Text, Single) >= CType(Me.txtWGTcard(SS + 1).Text, Single) Then
                    Me.txtWGTcard(SS).BackColor = System.Drawing.Color.Yellow
                    Me.txtWGTcard(SS + 1).BackColor = System.Drawing.Color.Yellow
                    Me.txtWGTcard(SS).ForeColor = System.Drawing.Color.Red
                    Me.txtWGTcard(SS + 1).ForeColor = System.Drawing.Color.Red
                    Me.txtWGTcard(SS).Enabled = True
                    Me.txtWGTcard(SS + 1).Enabled = True

                    Me.txtWGTcard(SS + 1).Focus()
                    Me.txtWGTcard(SS).Refresh()
                    Me.txtWGTcard(SS + 1).Refresh()
                    Application.DoEvents()
                    iJ = 200 + SS
                    Exit For
                End If
            Next
        End If

        Return iJ

    End Function

    ''' <summary>
    ''' Decodes the value from AreTheWeightsValid by range, from highest to lowest, and shows one
    ''' error box. For ordering faults it then restores the normal colours of the two cells.
    ''' Example: 102 gives ss = 2 and ss2 = 3, so the InvalidRealWeights text has YYY replaced by 2
    ''' and XXX by 3. Zero or less does nothing.
    ''' </summary>
    Public Sub Show_InvalidWeightsResult(ByVal Index As Object)
        Dim ss2 As Integer = 0
        Dim ss As Integer = 0
        Dim sText As String = ""

        If Index > 0 Then

            If Index > 400 Then

                sText = sBad_Resolution.Replace("XXXXX", sResolution_Unit)

            ElseIf Index > 300 Then

                ' The limit named in the message is taken from fWGT_SPcard_Max together with the
                ' unit label.
                Dim sWeight As String = Master_M_Form.fWGT_SPcard_Max & " " & LbLUnit.Text
                sText = sWgtIsTooLarge
                sText = sText.Replace("XXXXX", sWeight)

            Else

                If Index > 200 Then
                    sText = InvalidCardWeights
                    ss = CType(Index - 200, Integer)
                ElseIf Index > 100 Then
                    sText = InvalidRealWeights
                    ss = CType(Index - 100, Integer)
                End If

                ss2 = ss + 1
                sText = sText.Replace("YYY", CStr(ss))
                sText = sText.Replace("XXX", CStr(ss2))

            End If
            MessageBox.Show(sText, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' Only ordering codes name a row pair. Resolution and maximum-load codes are above
            ' 200, so they also reach this branch, with ss and ss2 still at 0 and 1.
            If Index > 200 Then
                SetCardWgtBackFore2BlackWhite(ss)
                SetCardWgtBackFore2BlackWhite(ss2)
            ElseIf Index > 100 Then
                SetRealWgtBackFore2BlackWhite(ss)
                SetRealWgtBackFore2BlackWhite(ss2)

            End If
        Else

        End If
    End Sub
    ''' <summary>
    ''' Returns False after showing the error when the table fails the checks. Otherwise, for a
    ''' non-empty table it copies the master form's zero A/D reading into the first A/D point label
    ''' and refreshes the gains.
    ''' </summary>
    Public Function Get_OK_Status() As Boolean

        Dim bRet As Boolean = True
        Dim InValidWeights As Integer = AreTheWeightsValid()

        If InValidWeights > 0 Then
            Show_InvalidWeightsResult(InValidWeights)
            bRet = False
            Return bRet
        End If

        If CInt(txtTableSizeUser.Text) > 0 Then
            If LbLA2Dpoints(0).Text <> Master_M_Form.LbLZeroA2D_LC.Text Then LbLA2Dpoints(0).Text = Master_M_Form.LbLZeroA2D_LC.Text
            Call Show_A2D_Gains()
        End If
        Return bRet
    End Function


    Public Sub Do_txtWGTreal_Enabled(ByVal FT As Boolean)

        Dim N As Integer = CInt(txtTableSizeUser.Text)
        Dim SS As Integer = 0
        Dim iJ2 As Integer = 0
        For SS = 1 To N
            txtWGTreal(SS).Enabled = FT
            Me.txtWGTreal(SS).Refresh()
        Next
    End Sub
    ''' <summary>
    ''' Unlike the real-column version, this one also forces every card box back to white and black,
    ''' whatever highlight it had.
    ''' </summary>
    Public Sub Do_txtWGTcard_Enabled(ByVal FT As Boolean)

        Dim N As Integer = CInt(txtTableSizeUser.Text)
        Dim SS As Integer = 0
        Dim iJ2 As Integer = 0

        For SS = 1 To N
            Me.txtWGTcard(SS).BackColor = System.Drawing.Color.White 'Standard Textbox color 
            Me.txtWGTcard(SS).ForeColor = System.Drawing.Color.Black 'Standard Textbox color 
            txtWGTcard(SS).Enabled = FT
            Me.txtWGTcard(SS).Refresh()
        Next
    End Sub
    ''' <summary>
    ''' Resets colours only on boxes currently marked yellow, so red-on-white or other states set
    ''' elsewhere survive. It then sets the enabled state of both columns for rows 1 to N.
    ''' </summary>
    Public Sub Do_txtWGT_ALL_Enabled(ByVal FT As Boolean)

        Dim N As Integer = CInt(txtTableSizeUser.Text)
        Dim SS As Integer = 0
        Dim iJ2 As Integer = 0
        For SS = 1 To N

            Select Case Me.txtWGTcard(SS).BackColor
                Case System.Drawing.Color.Yellow
                    Me.txtWGTcard(SS).BackColor = System.Drawing.Color.White 'Standard Textbox color 
                    Me.txtWGTcard(SS).ForeColor = System.Drawing.Color.Black 'Standard Textbox color 
            End Select
            txtWGTcard(SS).Enabled = FT
            Me.txtWGTcard(SS).Refresh()

            Select Case Me.txtWGTreal(SS).BackColor
                Case System.Drawing.Color.Yellow
                    Me.txtWGTreal(SS).BackColor = System.Drawing.Color.White 'Standard Textbox color 
                    Me.txtWGTreal(SS).ForeColor = System.Drawing.Color.Black 'Standard Textbox color 
            End Select
            txtWGTreal(SS).Enabled = FT
            Me.txtWGTreal(SS).Refresh()
        Next
    End Sub


    ''' <summary>
    ''' Shakes the error label while it has text. Moving it by 3, an odd step, flips the parity of
    ''' Left on each tick, so it alternates right and red, then left and black. Example: Left = 100
    ''' becomes 103, then 100 again.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If LbLErrMessage.Text <> "" Then
            LbLErrMessage.Visible = True
            If LbLErrMessage.Left Mod 2 = 0 Then
                LbLErrMessage.Left += 3
                LbLErrMessage.ForeColor = Color.Red
            Else
                LbLErrMessage.Left -= 3
                LbLErrMessage.ForeColor = Color.Black
            End If
            If LbLErrMessage.Text = WaitPlease_ Then
                Show_progressBar(10)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Advances the bar and wraps instead of reaching Maximum. Example: Maximum 100, Value 90,
    ''' delta 10 gives 100, which is not below 100, so Value becomes 10.
    ''' </summary>
    Public Sub Show_progressBar(ByVal iDelta As Integer)
        If ProgressBar1.Value + iDelta < ProgressBar1.Maximum Then
            ProgressBar1.Value += iDelta
        Else
            ProgressBar1.Value = iDelta
        End If

    End Sub

    ''' <summary>
    ''' Counts a weight as valid when weight divided by resolution is whole. CType to Integer rounds
    ''' the quotient, and the rounded value is compared with the unrounded one. Example: 25 with
    ''' resolution 5 gives 5 = 5, True; 27 gives 5 against 5.4, False.
    ''' </summary>
    Public Function IsWgtWithValidResolution_OLD(ByVal Wgt As Single) As Boolean

        Dim f As Single
        Dim fr As Single
        Dim iWr As Integer
        Dim fWr As Single

        f = CType(LbLResolutionNumber.Text, Single)
        fr = Wgt / f

        fWr = CType(Wgt / f, Single)
        iWr = CType(fWr, Integer)
        If iWr = fr Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' A weight passes only when the text from Get_Wgt_with_Resolution for this weight and the
    ''' displayed resolution is exactly the same as the weight's own default ToString text. The
    ''' result therefore depends on both producing the same number format.
    ''' </summary>
    Public Function IsWgtWithValidResolution(ByVal Wgt As Single) As Boolean
        Dim r As String
        Dim fWr As String
        Dim f As String
        Dim ff As Single
        f = LbLResolutionNumber.Text
        ff = CType(f, Single)
        r = ""
        fWr = Get_Wgt_with_Resolution(Wgt, ff)
        If fWr = Wgt.ToString Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        ShowBoard_WgtReal_WgtCard()
    End Sub

    ''' <summary>
    ''' Keeps Undo available exactly when saving to the board is available.
    ''' </summary>
    Private Sub btnSavetoBoard_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSavetoBoard.EnabledChanged
        btnUndo.Enabled = btnSavetoBoard.Enabled
    End Sub

    Public Sub Show_Resolution(ByVal FT As Boolean)
        LbLResolutionNumber.Visible = FT
        LbLResolutionText.Visible = FT
        LbLUnit.Visible = FT
    End Sub

    ''' <summary>
    ''' The sender's Tag holds the row index and selects which real and card boxes get tooltips. The
    ''' card tip shows the real weight of the same row and the unit.
    ''' </summary>
    Public Sub Do_CardWeightTip(ByVal sender As Object)
        Dim Tag As Integer = CInt(sender.Tag)
        Dim tt As String = gsCardWgtInLinearState_Tip
        tt = tt.Replace("XXXXX", txtWGTreal(Tag).Text)
        tt = tt.Replace("YYYYY", LbLUnit.Text)
        ToolTipNLSA.SetToolTip(txtWGTcard(Tag), tt)
        ToolTipNLSA.SetToolTip(txtWGTreal(Tag), gsRealWgtInLinearState_Tip)

    End Sub

    ''' <summary>
    ''' Always clears all eight rows, whatever the current table size, so both arrays must have
    ''' indexes up to 8.
    ''' </summary>
    Public Sub ClearTooltips()
        Dim i As Integer = 0
        For i = 1 To 8

            ToolTipNLSA.SetToolTip(txtWGTreal(i), "")
            ToolTipNLSA.SetToolTip(txtWGTcard(i), "")
        Next
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.TimerPic.Enabled = True
    End Sub

    Private Sub DisposeIfSet(ByVal o As IDisposable)
        If o IsNot Nothing Then o.Dispose()
    End Sub

    ''' <summary>
    ''' Redraws the whole graph: the diagonal reference line, the table polyline and its marker
    ''' labels, the grid, the scale labels and the axis titles. It draws nothing unless GrGraph is
    ''' already visible. Errors are logged, not raised. Pens are disposed in Finally, while brushes
    ''' and Graphics objects are kept in fields and disposed at the start of the next call.
    ''' </summary>
    Public Sub Create____Graph()
        Dim i As Integer = 0
        Dim SS As Integer
        Dim wgt_Step As Single

        Dim fV As Single
        Dim fH As Single

        Dim ft As Drawing.Font
        Dim ftb As Drawing.Font

        Dim PicW As Single
        Dim PicH As Single

        Dim PicL As Single
        Dim PicT As Single


        Dim fX As Single

        Dim fMaxCapacity As Single
        Dim bBr1 As Pen
        Dim bBrGen As Pen
        Dim bBr2 As Pen
        Dim bBr3 As Pen
        Dim bBrgrY As Pen
        Dim bBrgrX As Pen


        Dim mBrush1 As Drawing.SolidBrush
        Dim mBrushGen As Drawing.SolidBrush
        Dim SS2 As Integer
        Dim sLab As String

        Dim FS As Single
        Dim k As Integer = 0
        Dim k2 As Integer = 0

        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim ki As Single
        Dim So2 As Single
        Dim So0 As Single
        Dim XXB As Integer
        Try
            If Not Me.GrGraph.Visible Then Exit Sub


            ' Brushes from the previous draw are released before being replaced, so repeated timer
            ' redraws do not pile up GDI objects.
            DisposeIfSet(m_Brush)
            DisposeIfSet(m_BrushGen)
            DisposeIfSet(m_BrushY)
            DisposeIfSet(m_BrushX)
            DisposeIfSet(m_BrushYgrid)
            DisposeIfSet(m_BrushXgrid)
            mBrush1 = New Drawing.SolidBrush(m_Color1)
            mBrushGen = New Drawing.SolidBrush(m_ColorLG)
            m_Brush = mBrush1
            m_BrushY = New Drawing.SolidBrush(m_ColorY)
            m_BrushX = New Drawing.SolidBrush(m_ColorX)
            m_BrushYgrid = New Drawing.SolidBrush(m_ColorYgrid)
            m_BrushXgrid = New Drawing.SolidBrush(m_ColorXgrid)
            bBrgrY = New Pen(m_BrushYgrid, 1)
            bBrgrX = New Pen(m_BrushXgrid, 1)

            bBr2 = New Pen(m_BrushX, 2)
            bBr3 = New Pen(m_BrushY, 2)

            XXB = 0
            ' Four interior grid lines divide the range into five steps. Example: a maximum of
            ' 1000 gives a step of 200 and lines at 200, 400, 600 and 800.
            SS = 4

            fMaxCapacity = txtMaxCap_Text
            wgt_Step = CType((fMaxCapacity / (SS + 1)), Single)
            ft = PicYscale.Font
            ftb = PicXscale.Font
            fH = 0.0
            fX = 0.0
            PicW = Me.picGraph.Width
            PicH = Me.picGraph.Height
            PicL = Me.picGraph.Left
            PicT = Me.picGraph.Top
            m_BrushGen = mBrushGen
            bBr1 = New Pen(m_Brush, 2)
            bBrGen = New Drawing.Pen(m_BrushGen, 3)

            DisposeIfSet(myGraphics)
            DisposeIfSet(myYGraphics)
            DisposeIfSet(myXGraphics)
            myGraphics = Me.picGraph.CreateGraphics
            myYGraphics = Me.PicYscale.CreateGraphics
            myXGraphics = Me.PicXscale.CreateGraphics

            myGraphics.Clear(Color.White)

            ' Real equal to card maps to the same fraction of width and height, so this line runs
            ' corner to corner. picGraph_MouseMove tests against the same line.
            myGraphics.DrawLine(bBrGen, GetPicWWgt(0), GetPicHWgt(0), GetPicWWgt(fMaxCapacity), GetPicHWgt(fMaxCapacity))
            i = 0
            k = CInt(Me.txtTableSizeUser.Text)

            k2 = 10
            ' Row 0 is loaded too, as the start of the first segment. A box whose text is not
            ' numeric keeps the value from the previous draw.
            For i = 0 To k
                If IsNumeric2(Me.txtWGTreal(i).Text) Then txtWGTreal_Graph(i) = CType(Me.txtWGTreal(i).Text, Single)
                If IsNumeric2(Me.txtWGTcard(i).Text) Then txtWGTcard_Graph(i) = CType(Me.txtWGTcard(i).Text, Single)
            Next

            For i = 1 To k
                k2 += 1
                X1 = GetPicWWgt(txtWGTreal_Graph(i - 1))
                Y1 = GetPicHWgt(txtWGTcard_Graph(i - 1))

                X2 = GetPicWWgt(txtWGTreal_Graph(i))
                Y2 = GetPicHWgt(txtWGTcard_Graph(i))
                ' The last segment is extended to the right edge with its own slope. Example:
                ' (50,150) to (100,100) with width 200 gives slope -1 and ends at (200,0). A
                ' vertical last segment gets a zero-length extension instead.
                If i = k Then
                    If X2 <> X1 Then
                        ki = (Y2 - Y1) / (X2 - X1)
                        So2 = Y2 + ki * (PicW - X2)
                        So0 = PicW
                    Else
                        So2 = Y2
                        So0 = X2
                    End If
                End If

                ' The marker's top-left corner is placed at the point, shifted into GrGraph
                ' coordinates by picGraph's own offset.
                Me.LbLWgtPoints(i).Top = CInt(PicT + Y2)
                Me.LbLWgtPoints(i).Left = CInt(PicL + X2)
                Me.LbLWgtPoints(i).Visible = True
                Dim s As String = TipReal_Card.Replace("XXXXX", txtWGTreal(i).Text)
                s = s.Replace("YYYYY", txtWGTcard(i).Text)
                s = s.Replace("KG", sWgtUnit)
                ToolTipNLSA.SetToolTip(LbLWgtPoints(i), s)
                myGraphics.DrawLine(bBr1, X1, Y1, X2, Y2)
            Next
            ' With a table size of 0 the loop does not run and this draws a zero-length line at
            ' the origin.
            myGraphics.DrawLine(bBr1, X2, Y2, So0, So2)

            SS2 = 0

            k2 += 110
            For SS2 = 1 To SS
                k2 += 1
                fH = GetPicHWgt(SS2 * wgt_Step)
                fV = CType(SS2 * wgt_Step, Single)
                sLab = fV.ToString
                ' LbLAutoSize serves only as a text ruler: setting its text and reading its width
                ' lets each scale label be right-aligned 5 pixels left of its tick.
                Me.LbLAutoSize.Text = sLab
                fS = PicYscale.Width - 5 - Me.LbLAutoSize.Width

                myGraphics.DrawLine(bBrgrX, GetPicWWgt(0), fH, GetPicWWgt(fMaxCapacity), fH)
                myYGraphics.DrawString(sLab, ft, m_BrushY, fS, fH)
                myYGraphics.DrawLine(bBr3, PicYscale.Width - 5, fH, PicYscale.Width, fH)

            Next

            fH = 5

            k2 += 1110

            sLab = sShortCard
            Me.LbLAutoSize.Text = sLab
            fS = PicYscale.Width - 5 - Me.LbLAutoSize.Width
            myYGraphics.DrawString(sLab, ft, m_BrushY, fS, fH)

            ' Labels on the X scale end at their grid line, so each number sits just left of its
            ' tick.
            For XXB = 1 To SS
                fX = GetPicWWgt(XXB * wgt_Step)
                k2 += 1
                myGraphics.DrawLine(bBrgrY, fX, GetPicHWgt(0), fX, GetPicHWgt(fMaxCapacity))
                fV = CType(XXB * wgt_Step, Single)
                sLab = fV.ToString
                Me.LbLAutoSize.Text = sLab
                fS = fX - Me.LbLAutoSize.Width
                myXGraphics.DrawString(sLab, ftb, m_BrushX, fS, 3)
                myXGraphics.DrawLine(bBr3, fX, 0, fX, 5)
            Next
            k2 += 2000
            ' This position is the full maximum, the right edge. The title is offset by the width
            ' of the last grid label still held in LbLAutoSize, not by its own width.
            fX = GetPicWWgt(wgt_Step + SS * wgt_Step)
            fS = fX - Me.LbLAutoSize.Width
            sLab = sShortReal
            myXGraphics.DrawString(sLab, ftb, m_BrushX, fS, 3)

            ' Markers beyond the current table size are hidden, up to the fixed eight.
            For i = k + 1 To 8

                Me.LbLWgtPoints(i).Visible = False

            Next

            Me.GrGraph.Visible = True
        Catch ex As Exception
            App_To_ErrorLogFile("Sub: Create____Graph() ex=" & ex.Message, 1)
        Finally
            DisposeIfSet(bBr1)
            DisposeIfSet(bBrGen)
            DisposeIfSet(bBr2)
            DisposeIfSet(bBr3)
            DisposeIfSet(bBrgrY)
            DisposeIfSet(bBrgrX)
        End Try
    End Sub
    ''' <summary>
    ''' Moving the form clears the drawn surfaces, so the redraw flag is set and the timer's redraw
    ''' count restarts.
    ''' </summary>
    Private Sub Lab_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        Flag_XXXX = True
        TimerPicCounter = 0

    End Sub

    ''' <summary>
    ''' Lays out the plot, the two scale boxes and the button inside GrGraph for the given height,
    ''' then starts the redraw timer. The Y scale width is the measured width of the maximum
    ''' capacity text plus "W". The plot height is GrHeight - 60; for example, 300 gives 240.
    ''' </summary>
    Public Sub Init_Graph_Interface(ByVal GrHeight As Integer)
        Dim Delta As Integer = 30
        Dim Delta2 As Integer = 5
        Dim GrWidth As Integer
        Dim DeltaText As Integer
        Dim Gst As Integer
        txtMaxCap_Text = 1000
        sWgtUnit = Me.LbLUnit.Text
        ' The 1000 set above is replaced by the master form's real-weight maximum. This value is
        ' the full scale for both axes.
        txtMaxCap_Text = CType(Master_M_Form.fWGT_SPreal_Max, Single)
        LbLAutoSize.Text = txtMaxCap_Text & "W"
        DeltaText = LbLAutoSize.Width
        GrWidth = 5 * LbLAutoSize.Width
        Gst = 25
        GrGraph.Height = GrHeight

        Dim sText As String = GrGraph_Text.Replace("XXXXX", sWgtUnit)
        GrGraph.Text = sText


        picGraph.Height = GrHeight - Gst - 2 * Delta + Delta - Delta2
        PicYscale.Top = Delta
        PicYscale.Left = Delta2
        PicYscale.Width = DeltaText
        PicYscale.Height = picGraph.Height

        picGraph.Top = PicYscale.Top
        picGraph.Left = PicYscale.Left + PicYscale.Width

        PicXscale.Top = picGraph.Top + picGraph.Height
        PicXscale.Left = picGraph.Left
        PicXscale.Width = picGraph.Width
        PicXscale.Height = Gst

        GrGraph.Width = PicXscale.Left + PicXscale.Width + iSz

        btnShowGraph.Top = PicXscale.Top
        btnShowGraph.Left = PicYscale.Left
        btnShowGraph.Width = PicYscale.Width
        btnShowGraph.Height = PicXscale.Height
        Call Init_Wgts()
        TimerPic.Enabled = True

    End Sub

    Private Sub btnShowGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGraph.Click
        TimerPic.Enabled = True
        Flag_XXXX = True
        TimerPicCounter = 0
    End Sub
    ''' <summary>
    ''' Maps a weight to a Y pixel with zero at the bottom and the maximum at the top. Example:
    ''' height 300, maximum 1000, weight 250 gives 300 - 75 = 225.
    ''' </summary>
    Public Function GetPicHWgt(ByVal fWgtCur As Single) As Single
        Dim fMaxWgt As Single
        Dim fMinWgt As Single
        Dim fPicH As Single
        Dim WR As Single
        Dim HR As Single
        fMaxWgt = txtMaxCap_Text
        fMinWgt = 0
        fPicH = picGraph.Height
        HR = fPicH / (fMaxWgt - fMinWgt)
        WR = fPicH - HR * fWgtCur

        Return WR

    End Function
    ''' <summary>
    ''' Maps a weight to an X pixel in proportion to plot width. Example: width 400, maximum 1000,
    ''' weight 250 gives 100.
    ''' </summary>
    Public Function GetPicWWgt(ByVal fWgtCur As Single) As Single
        Dim fMaxWgt As Single
        Dim fMinWgt As Single
        Dim fPicW As Single
        Dim WR As Single
        Dim HR As Single

        fMaxWgt = txtMaxCap_Text
        fMinWgt = 0
        fPicW = picGraph.Width
        WR = fPicW / (fMaxWgt - fMinWgt)

        HR = WR * fWgtCur

        Return HR

    End Function


    Public Sub Init_Wgts()
    End Sub

    ''' <summary>
    ''' Creates the eight hidden marker labels as iSz-pixel squares inside GrGraph. Tag and text
    ''' carry the row number. BringToFront keeps them above picGraph, and Create____Graph later sets
    ''' their real positions.
    ''' </summary>
    Public Sub Create_LbLWgtPoints(ByVal iSz As Integer)

        Dim YY As Integer
        Dim N As Integer = 8
        Dim JJ As Integer = iSz
        For YY = 1 To N
            Try
                LbLWgtPoints(YY) = New Label
                LbLWgtPoints(YY).BackColor = Color.Yellow
                LbLWgtPoints(YY).BorderStyle = BorderStyle.FixedSingle
                LbLWgtPoints(YY).Location = New System.Drawing.Point(228, 48 + 10 * YY)
                LbLWgtPoints(YY).Name = "LbLWgtPoints" & YY.ToString

                LbLWgtPoints(YY).Size = New System.Drawing.Size(JJ, JJ)
                LbLWgtPoints(YY).TabIndex = 20 + YY
                LbLWgtPoints(YY).Tag = YY.ToString
                LbLWgtPoints(YY).Text = YY.ToString
                LbLWgtPoints(YY).TextAlign = ContentAlignment.MiddleCenter
                LbLWgtPoints(YY).Visible = False
                Me.GrGraph.Controls.Add(LbLWgtPoints(YY))
                LbLWgtPoints(YY).BringToFront()

            Catch ex As Exception
                App_To_ErrorLogFile("Sub: Create_LbLWgtPoints() ex=" & ex.Message, 1)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Each flagged tick redraws. The counter reaches 4 before the flag clears, so one trigger
    ''' gives four redraws. The graph tooltip follows the flag set on mouse move.
    ''' </summary>
    Private Sub TimerPic_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPic.Tick
        If Flag_XXXX Then
            Create____Graph()
            TimerPicCounter += 1
            If TimerPicCounter > 3 Then

                Flag_XXXX = False
                TimerPicCounter = 0

            End If
        End If
        If Flag_Show_Tip_Linear_Scale Then
            ToolTipNLSA.SetToolTip(Me.picGraph, sGreenLineTip)
        Else
            ToolTipNLSA.SetToolTip(Me.picGraph, "")
        End If

    End Sub

    ''' <summary>
    ''' Moving the form right and back raises LocationChanged, which flags a redraw. Refresh then
    ''' repaints, and picGraph_Paint flags one as well.
    ''' </summary>
    Public Sub UpDateGraph()

        Me.Left = Me.Left + 1
        Me.Left = Me.Left - 1
        Dim txt As String
        txt = Me.txtTableSizeUser.Text
        Me.txtTableSizeUser.Text = txt
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Compares the plot's height-to-width ratio with the slope from the bottom-left corner to the
    ''' cursor. A ratio within fEpsilon of 1 means the cursor is near the diagonal reference line.
    ''' Example: a 200 by 400 plot gives 0.5; the cursor at (100,150) gives 50/100 = 0.5, so dR = 1.
    ''' </summary>
    Private Sub picGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseMove
        X = e.X
        Y = e.Y
        Dim Hh, WW, fD1, fD2 As Single
        Hh = Me.picGraph.Height
        WW = Me.picGraph.Width
        fD1 = Hh / WW
        fD2 = (Hh - Y) / X
        dR = Math.Abs(fD1 / fD2)

        If dR > 1 - fEpsilon And dR <= 1 + fEpsilon Then
            Flag_Show_Tip_Linear_Scale = True
        Else
            Flag_Show_Tip_Linear_Scale = False
        End If

    End Sub
    ''' <summary>
    ''' Painting wipes what CreateGraphics drew, so this only flags the timer to draw again.
    ''' </summary>
    Private Sub picGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picGraph.Paint
        Flag_XXXX = True
    End Sub
    ''' <summary>
    ''' Clicking a card-weight base box, or a change in the gain label below, counts as activity for
    ''' ParamLockPW's timeout.
    ''' </summary>
    Private Sub txtWGTcardbase_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtWGTcardbase.Click
        ParamLockPW.Update_PW_Timeout()
    End Sub

    Private Sub LbLGainPointBase_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LbLGainPointBase.TextChanged
        ParamLockPW.Update_PW_Timeout()

    End Sub

    ''' <summary>
    ''' Fills each row with its digit repeated three times, for example row 3 gives 333, in both
    ''' columns. The table maps each weight to itself and rises strictly for up to nine rows.
    ''' </summary>
    Public Sub Do_Table_1234()
        For ss As Integer = 1 To CType(txtTableSizeUser.Text, Integer)
            txtWGTreal(ss).Text = CStr(ss * 100 + ss * 10 + ss)
            txtWGTcard(ss).Text = CStr(ss * 100 + ss * 10 + ss)

        Next
    End Sub
End Class

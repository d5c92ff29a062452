' Builds and runs the non-linear correction table form: a grid of up to nine setpoint rows, each
' pairing a real weight, a card weight, an A2D count and a gain. Create_Table copies the layout of
' the designer's base controls into per-row control arrays, seeds the real weights from the master
' form's A2D counts and gains, then calls Do_Change_Ranges_SIZE to show only as many rows as the
' table size. Edits go through Txt_box_Changed for range checking and colouring, and
' Do_WgtPointsGain recomputes gains from neighbouring rows. Saving and per-point A2D averaging are
' requested by setting flags on Master_M_Form, not by direct calls.
#Region " Imports "

	Imports SDMan
	Imports System.ComponentModel

#End Region

Partial Public Class frmNonLinearScaleAdjustment
    Inherits System.Windows.Forms.Form

#Region " Global Variables Interface:frmNonLinearScaleAdjustment "

        'NLC
        'Adjust Scale setpoints

        'Measure Wgt or Card Wgt was clicked . (index of the weight point)


        'CTRL-U keys were pressed

#End Region

#Region "NLC"
        ''' <summary>
        ''' Creates the nine dynamic rows, fills them from Master_M_Form, then sets row visibility,
        ''' tooltips, the user table and the graph. It must run before any handler that indexes the
        ''' row arrays.
        ''' </summary>
        Sub Create_Table()
            Dim i As Integer
            Dim iTable As Integer
            Dim fResolution As Single
            Dim sResolution_Format As String
			' The resolution is read once here and scales every A2D difference into weight units
			' in the loop below.
			fResolution = Master_M_Form.fCurResolution_old
			sResolution_Format = Master_M_Form.sResolution_Format

			' The user-facing size is one less than the stored size, for example 5 becomes 4;
			' sizes of 0 or 1 both show 0.
			txtTableSize.Text = Master_M_Form.NLC_TableSize
			If Master_M_Form.NLC_TableSize > 1 Then
				txtTableSizeUser.Text = Master_M_Form.NLC_TableSize - 1
			Else
				txtTableSizeUser.Text = 0
			End If

			iTable = txtTableSize.Text

			LbLResolutionNumber.Text = fResolution
			LbLResolutionText.Text = LbLResolution_txt
			btnSavetoBoard.Text = btnNextSave2Board_Text
			LbLTableSize.Text = LbLTableSize_txt
			LbLWgtReal.Text = txtWGTpointBase_txt
			LbLWgtCard.Text = txtWGTcardBase_txt
			LbLGainPointBase.Text = LbLGainPointBase_Txt
			LbLA2DpointBase.Text = LbLA2DpointBase_Txt

			Try
				NLC_Coll = New Collection
				'Keep Table size in collection so we do not disable it.
				NLC_Coll.Add(txtTableSize)
				NLC_Coll.Add(txtTableSizeUser)
				btnShowGraph.Visible = False

				' Nine rows are always built, matching the upper bound of 9 used when the table
				' size is checked.
				For i = 0 To 8
					GrScaleSetpoints(i) = New System.Windows.Forms.GroupBox
					GrScaleSetpoints(i).Size = GrScaleSetpoint.Size
					GrScaleSetpoints(i).Location = GrScaleSetpoint.Location
					' Rows stack one header height apart below GrScaleSetpoint, for example with
					' Top 40 and Height 30 row 2 sits at 40 + 3*30 = 130.
					GrScaleSetpoints(i).Top = GrScaleSetpoint.Top + (i + 1) * GrScaleSetpoint.Height
					'''''''''''''''''''''''''''''''' Add
					txtWGTreal(i) = New TextBox
					txtWGTreal(i).Name = "txtWGTpoints" & i
					txtWGTreal(i).Location = txtWGTpointBase.Location
					txtWGTreal(i).Size = txtWGTpointBase.Size
					txtWGTreal(i).Text = "0"
					txtWGTreal(i).TextAlign = HorizontalAlignment.Right
					txtWGTreal(i).Visible = True
					' The row index is kept in Tag so the shared handlers can tell which row
					' raised an event.
					txtWGTreal(i).Tag = i
					AddHandler txtWGTreal(i).TextChanged, AddressOf txtWGTpointBase_TextChanged
					AddHandler txtWGTreal(i).Click, AddressOf txtWGTpointBase_Click
					AddHandler txtWGTreal(i).KeyDown, AddressOf txtWGTpointBase_KeyDown
                    NLC_Coll.Add(txtWGTreal(i))


					'''''''''''''''''''''''''''''''' Add
					txtWGTcard(i) = New TextBox
					txtWGTcard(i).Name = "txtWGTreading" & i
					txtWGTcard(i).Location = txtWGTcardbase.Location
					txtWGTcard(i).Size = txtWGTcardbase.Size
					txtWGTcard(i).Text = "0"
					txtWGTcard(i).TextAlign = HorizontalAlignment.Right
					txtWGTcard(i).Visible = True
					txtWGTcard(i).Tag = i
					AddHandler txtWGTcard(i).TextChanged, AddressOf txtWGTcardbase_TextChanged
					AddHandler txtWGTcard(i).Click, AddressOf txtWGTcardbase_Click
					AddHandler txtWGTcard(i).KeyDown, AddressOf txtWGTcardbase_KeyDown
                    NLC_Coll.Add(txtWGTcard(i))

					ToolTipNLSA.SetToolTip(txtWGTreal(i), gsRealWgtInLinearState_Tip)

					LblPointNumbers(i) = New Label
					LblPointNumbers(i).Name = "LbLA2Dpoints" & i
					LblPointNumbers(i).Location = LblPointNumberBase.Location
					LblPointNumbers(i).BorderStyle = LblPointNumberBase.BorderStyle
					LblPointNumbers(i).Size = LblPointNumberBase.Size
					LblPointNumbers(i).Text = "#" & i
					LblPointNumbers(i).TextAlign = ContentAlignment.MiddleLeft
					LblPointNumbers(i).Visible = True

					LbLA2Dpoints(i) = New Label
					LbLA2Dpoints(i).Name = "LbLA2Dpoints" & i
					LbLA2Dpoints(i).Location = LbLA2DpointBase.Location
					LbLA2Dpoints(i).BorderStyle = LbLA2DpointBase.BorderStyle
					LbLA2Dpoints(i).Size = LbLA2DpointBase.Size
					LbLA2Dpoints(i).Text = "0"
					LbLA2Dpoints(i).BorderStyle = LbLA2DpointBase.BorderStyle
					LbLA2Dpoints(i).TextAlign = ContentAlignment.MiddleLeft
					LbLA2Dpoints(i).Visible = True
					LbLA2Dpoints(i).Text = Master_M_Form.iA2Dpoints(i)


					LbLGainPoints(i) = New Label
					LbLGainPoints(i).Name = "LbLGainPoints" & i
					LbLGainPoints(i).Location = LbLGainPointBase.Location
					LbLGainPoints(i).BorderStyle = LbLGainPointBase.BorderStyle
					LbLGainPoints(i).Size = LbLGainPointBase.Size
					LbLGainPoints(i).TextAlign = ContentAlignment.MiddleLeft
					AddHandler LbLGainPoints(i).TextChanged, AddressOf LbLGainPointBase_TextChanged
					LbLGainPoints(i).Visible = True
					LbLGainPoints(i).Text = "0"
					Dim slb As String
					slb = Master_M_Form.fGainPoints(i)
					If (slb.IndexOf("E") > 0) Then
					End If
					' Gains are shown with ten decimals, the same format Do_WgtPointsGain writes
					' back.
					LbLGainPoints(i).Text = Master_M_Form.fGainPoints(i).ToString("0.0000000000")
					LbLGainPoints(i).Visible = True

					btnOKs(i) = New Button
					btnOKs(i).Name = "btnOks" & i
					btnOKs(i).Location = btnOKbase.Location
					btnOKs(i).Size = btnOKbase.Size
					btnOKs(i).Text = "Ok " + i.ToString
					btnOKs(i).Visible = False
					btnOKs(i).Tag = i

					NLC_Coll.Add(btnOKs(i))

					AddHandler btnOKs(i).Click, AddressOf btnOKbase_Click

					GrScaleSetpoints(i).Controls.Add(txtWGTreal(i))
					GrScaleSetpoints(i).Controls.Add(txtWGTcard(i))
					GrScaleSetpoints(i).Controls.Add(LbLA2Dpoints(i))
					GrScaleSetpoints(i).Controls.Add(LbLGainPoints(i))
					GrScaleSetpoints(i).Controls.Add(btnOKs(i))
					GrScaleSetpoints(i).Controls.Add(LblPointNumbers(i))
					GrScaleSetpoints(i).ResumeLayout(False)
					Me.Controls.Add(GrScaleSetpoints(i))
					If i > 0 Then
						Dim TempWGT As Single
						' Each real weight is chained from the previous row, for example weight
						' 100, gain 1.0, resolution 0.5 and an A2D step of 40 give 100 +
						' 1.0*0.5*40 = 120, which is then rounded to the resolution.
						TempWGT = txtWGTreal(i - 1).Text + LbLGainPoints(i - 1).Text * fResolution * (LbLA2Dpoints(i).Text - LbLA2Dpoints(i - 1).Text)
						TempWGT = Get_Wgt_with_Resolution(TempWGT, fResolution)

						txtWGTreal(i).Text = TempWGT.ToString(Master_M_Form.sResolution_Format)
						' The rounded text, not the raw sum, is stored back on the master form, so
						' the form and master agree.
						Master_M_Form.fWGT_SPreal(i) = txtWGTreal(i).Text
					Else
						' Row 0 starts hidden; Do_Change_Ranges_SIZE later sets visibility for
						' every row from the table size.
						GrScaleSetpoints(i).Visible = False
					End If
				Next
				GrScaleSetpoint.Text = Master_M_Form.LbLWeight_C.Text + " (" + Master_M_Form.LbLUnitWgt.Text + ")"
				LbLWgtReal.Left = txtWGTpointBase.Left
				LbLWgtReal.Top = txtWGTpointBase.Top
				LbLWgtReal.Width = txtWGTpointBase.Width
				LbLWgtReal.Height = txtWGTpointBase.Height


				LbLWgtCard.Left = txtWGTcardbase.Left
				LbLWgtCard.Top = txtWGTcardbase.Top
				LbLWgtCard.Width = txtWGTcardbase.Width
				LbLWgtCard.Height = txtWGTcardbase.Height

				' Until this flag is set, Txt_box_Changed and Do_Change_Ranges_SIZE return at
				' once, so the TextChanged events raised while the table size text was filled
				' above had no effect.
				Activated_form_Flag = True

				'This Procedure will set the Visible property for the boxes based on the Size of the table
				Do_Change_Ranges_SIZE()


				'Shows WgtReal and WgtCard from Master_M_Form
				ShowWgtReal_WgtCard()
				Activate_msg_Flag = True

				Flag_CTRL_U = True

				sResolution_Unit = LbLResolutionNumber.Text & Master_M_Form.Cbx_Unit.Text
				LbLUnit.Text = Master_M_Form.Cbx_Unit.Text

				'This procedure will Populate the GUI boxes based on the Real Table
				Do_tableForUser(Flag_CTRL_U)

				UpDateGraph()
				' Row 0 is the base point; the real weight handler also ignores index 0.
				txtWGTreal(0).ReadOnly = True
				txtWGTcard(0).ReadOnly = True
				btnOKbase.Focus()

				If Master_M_Form.NLC_TableSize > 1 Then
					ClearTooltips()
				End If

				' The XXXXX placeholder in the tip is replaced by the table size the board
				' currently holds.
				ToolTipNLSA.SetToolTip(txtTableSizeUser, gsCurrBoardValue_Tip.Replace("XXXXX", Master_M_Form.NLC_TableSizeUser))

				Create_LbLWgtPoints(iSz)

			Catch ex As Exception
				' Any exception is only logged, which can leave the table partly built.
				App_To_ErrorLogFile("Sub:Create_Table() ex=" & ex.Message, 1)
			End Try
		End Sub

#End Region


    Private Sub frmNonLinearScaleAdjustment_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub


        ''' <summary>
        ''' Validates a real weight edit against the master form's min and max, and lets a new
        ''' calibration start only when no error message resulted.
        ''' </summary>
        Private Sub txtWGTpointBase_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWGTpointBase.TextChanged
            Dim index As Integer				'Index item in array
            Dim fData As Single
            Dim smsg As String

            Update_PW_Timeout()


            ' Tag holds the row index set in Create_Table.
            index = sender.tag

            ' Hidden rows beyond the table size are skipped.
            If sender.Visible = False Then Exit Sub

            If index > 0 Then
                fData = Master_M_Form.fWGT_SPreal(index)

                Txt_box_Changed(sender, CSng(Master_M_Form.fWGT_SPreal_Min), CSng(Master_M_Form.fWGT_SPreal_Max), fData)

                If LbLErrMessage.Text = "" Then

                    AllowNewNonLinearCalib(sender, fData)


                End If

            End If
        End Sub

        Private Sub txtWGTpointBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWGTpointBase.Click

        End Sub

        Private Sub txtWGTpointBase_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtWGTpointBase.KeyDown

        End Sub

        ''' <summary>
        ''' A row's OK button stores its index and raises Flag_AverA2D on the master form to request
        ''' an averaged A2D reading for that point; Get_OK_Status is reached only when the tag is
        ''' negative.
        ''' </summary>
        Private Sub btnOKbase___Click(ByVal sender As Object)
            Try
                Dim i As Integer
                i = sender.tag
                If i >= 0 Then
                    WgtPointIndex = i
                    Master_M_Form.Flag_AverA2D = True
                    Exit Sub
                End If


                Get_OK_Status()

            Catch ex As Exception
                App_To_ErrorLogFile("Sub:btnOKbase___Click() ex=" & ex.Message, 1)
            End Try
        End Sub

        Private Sub btnOKbase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOKbase.Click
            btnOKbase___Click(sender)
        End Sub


        Private Sub frmNonLinearScaleAdjustment_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
            Master_M_Form.FlagOpenNonLinearScaleAdjustment = False
        End Sub

        ''' <summary>
        ''' Derives the gain between a point and the one before it, the reverse of the chaining used
        ''' in Create_Table.
        ''' </summary>
        Sub Do_WgtPointsGain(ByVal iCurrentPoint As Integer)
            Dim fGain As Single
            Dim fG2D As Single
            Dim fW2D As Single
            Dim fResolution As Single

            If iCurrentPoint > 0 Then

                fGain = 1
                fW2D = Me.txtWGTreal(iCurrentPoint).Text - Me.txtWGTreal(iCurrentPoint - 1).Text

                fG2D = Me.LbLA2Dpoints(iCurrentPoint).Text - LbLA2Dpoints(iCurrentPoint - 1).Text

				fResolution = Master_M_Form.fCurResolution_old

                ' For example weights 100 and 120, A2D counts 1000 and 1040 and resolution 0.5
                ' give 20 / (40*0.5) = 1.0.
                fGain = fW2D / (fG2D * fResolution)
                LbLGainPoints(iCurrentPoint - 1).Text = fGain.ToString("0.0000000000")


                'Also copy fGain to the next entry
                fGain = LbLGainPoints(iCurrentPoint - 1).Text
                LbLGainPoints(iCurrentPoint).Text = fGain.ToString("0.0000000000")

            End If

        End Sub



        ''' <summary>
        ''' Saving needs a good OK status and a connected master; the save itself is requested by
        ''' raising a flag on the master form.
        ''' </summary>
        Private Sub btnSavetoBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavetoBoard.Click
            If Get_OK_Status() Then
                ' When the master button reads Resume the connection is suspended, so the request
                ' is refused with a message.
                If Master_M_Form.btnSuspendResume.Text = CommonMessages.csResume Then
                    LbLErrMessage.Text = CommonMessages.csClickResume2reconnectThisAppL1	'Click Resume before sending this command
                    Exit Sub
                End If

                Master_M_Form.Flag_SaveToBoard_NLCParameters = True
                Flag_No_MsgBoxDuringSave2Board = True	'Example, Data will be save to Board, No questions anymore !
                LbLErrMessage.Text = CommonMessages.WaitPlease_
                ClearTooltips()
                LbLErrMessage.Visible = True
                btnSavetoBoard.BackColor = Color.Green
                ' The button stays disabled and green after the request; nothing in this form
                ' turns it back on.
                btnSavetoBoard.Enabled = False	   'Disable   send table to board
                btnSavetoBoard.Refresh()
            End If
        End Sub

    ''' <summary>
    ''' Closing is cancelled and the form hidden, so the same instance and its dynamic controls are
    ''' kept for reuse.
    ''' </summary>
    Private Sub frmNonLinearScaleAdjustment_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
            e.Cancel = True
            Me.Hide()
            Master_M_Form.btnNext.Enabled = True
    End Sub

    ''' <summary>
    ''' The error text is cleared first so an earlier message does not stop the resize below.
    ''' </summary>
    Private Sub txtTableSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTableSize.TextChanged
        Update_PW_Timeout()
        LbLErrMessage.Text = ""
        Txt_box_Changed(sender, Master_M_Form.NLC_TableSize_min, 9, Master_M_Form.NLC_TableSize)

        If LbLErrMessage.Text = "" Then
            Do_Change_Ranges_SIZE()
        End If
    End Sub

        ''' <summary>
        ''' Shows the first iSz rows, moves the error label below the last visible row and sizes the
        ''' form to fit, then refreshes the user table and graph.
        ''' </summary>
        Sub Do_Change_Ranges_SIZE()
            Dim i As Integer
            Dim iSz As Integer
            Dim iBtnBaseVisibility As Boolean
            Dim iTableEntry As Boolean

            i = 0
            If Activated_form_Flag = False Then Exit Sub

            iSz = txtTableSize.Text

            iBtnBaseVisibility = False
            Dim iMax As Integer = 9
            ' Sizes above nine are ignored, as only nine rows exist.
            If iSz > iMax Then Exit Sub

            For i = 0 To iMax - 1
                iTableEntry = i < iSz
                GrScaleSetpoints(i).Visible = iTableEntry

            ' With no card table on the board, each card weight box gets a tip.
            If Master_M_Form.NLC_CardTableSize = 0 Then
                Do_CardWeightTip(txtWGTcard(i))
            End If
        Next

            i = iSz
            If iSz > 0 Then
                ' For example iSz = 4 places the label and form height from row 3, the last
                ' visible row.
                LbLErrMessage.Top = GrScaleSetpoints(i - 1).Top + 1.2 * GrScaleSetpoints(i - 1).Height

            'resize form to fit more of all controls comfortably relative to the number of rows displayed in table
            Me.Height = GrScaleSetpoints(i - 1).Top + 3 * GrScaleSetpoints(i - 1).Height

            Do_tableForUser(True)
            UpDateGraph()
            GrScaleSetpoint.Visible = True
        Else
            ' With a size of zero, row 0 gives the geometry and the header group is hidden.
            LbLErrMessage.Top = GrScaleSetpoints(0).Top + 1.2 * GrScaleSetpoints(0).Height
            LbLErrMessage.Visible = True

            'resize form to fit more of all controls comfortably relative to the number of rows displayed in table
            Me.Height = GrScaleSetpoints(0).Top + 3 * GrScaleSetpoints(0).Height

            GrScaleSetpoint.Visible = False

        End If
            LbLErrMessage.Visible = True
    End Sub

    ''' <summary>
    ''' Range-checks a text box, greys it when its value differs from OldValue and white when equal,
    ''' then re-evaluates changed data.
    ''' </summary>
    Sub Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single)

        Dim ss As String
        Dim sErr As String = "Txt_box_Changed"

        Dim fData As Single
        Dim iData As Single


        ss = ""
        Dim fOldValue As Single

        If Activated_form_Flag = False Then Exit Sub

        Try

            ' A failed range check disables saving to the board and skips straight to the message
            ' handling.
            If txt_Test(sender, Min, max) = False Then
                btnSavetoBoard.Enabled = False	   'Disable   send table to board
                GoTo EndCheck
            End If

            ss = sender.text
            ' An empty box is left uncoloured and does not reach Are_data_changed.
            If ss = "" Then
                GoTo EndCheck

            End If

            iData = Convert.ToSingle(sender.text)
            fData = iData

            ' Grey marks an unsaved change; equal values restore white.
            If fData <> OldValue Then
                sender.backcolor = Color.LightGray
                sender.Refresh()
            Else
                sender.backcolor = Color.White
            End If

            Are_data_changed(0)


' The error label is shown only when txt_Test or a caller left text in it, and a visible box keeps
' the focus for correction.
EndCheck:
            LbLErrMessage.Text = LbLErrMessage.Text
            LbLErrMessage.Visible = (LbLErrMessage.Text <> "")
            If sender.Visible Then
                sender.Enabled = True
                sender.Focus()
            Else
            End If


        Catch ex As Exception
            ' Exceptions are caught and kept only in sErr, so a bad conversion leaves the box's
            ' colour unchanged.
            sErr = ex.Message
        End Try


    End Sub

End Class

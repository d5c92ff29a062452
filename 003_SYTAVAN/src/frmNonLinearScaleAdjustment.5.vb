' Copies eight real weights and eight card weights from the master form into two indexed text box
' arrays, formatting each with the master form's format string. Each pair of boxes is reset to
' black on white, and the card tip is run for each card box.
Imports System.Messaging
Imports System.Exception
Imports JalveVex.Win.Widgets.Tree

Partial Public Class frmNonLinearScaleAdjustment
    Inherits System.Windows.Forms.Form

#Region "Variables Declaration "

#Region "Text Box "


#End Region

#End Region

#Region "Subroutines "

    Public Sub ShowBoard_WgtReal_WgtCard()

        Dim loop1 As Integer = 1
        Dim sResolution As Single
        Dim sWeight As Single
        Dim sRealWeight As Single
        Dim sResolution_Format As String
        Dim TableSize As Integer

        Dim uWgtDrftTxt2, uWgtDrftTxt3, uWgtDrftTxt4 As Single
        Dim udummy_net_temp_weight As Single

        sResolution = GlobalConsts.Master_M_Form.fCurResolution_old
        sResolution_Format = GlobalConsts.Master_M_Form.sResolution_Format
        ' CInt throws if txtTableSize holds non-numeric text, so that box needs a number before
        ' this runs.
        TableSize = CInt(Me.txtTableSize.Text) - 1


        ' Both text box arrays and both master arrays must accept indexes 1 through 8.
        For loop1 = 1 To 8
            sRealWeight = GlobalConsts.Master_M_Form.fWGT_SPreal(loop1)
            ' With a format of "0.0", a weight of 12.34 would show as "12.3".
            Me.txtWGTreal(loop1).Text = sRealWeight.ToString(sResolution_Format)

            sWeight = GlobalConsts.Master_M_Form.fWGT_SPcard(loop1)
            Me.txtWGTcard(loop1).Text = sWeight.ToString(sResolution_Format)

            SetRealWgtBackFore2BlackWhite(loop1)
            SetCardWgtBackFore2BlackWhite(loop1)
            ' This runs after the card text is set, so it receives the box holding the new value.
            Do_CardWeightTip(Me.txtWGTcard(loop1))
        Next loop1

    End Sub

    Sub SetRealWgtBackFore2BlackWhite(ByVal i As Integer)
        Me.txtWGTreal(i).BackColor = Color.White
        Me.txtWGTreal(i).ForeColor = Color.Black

    End Sub
    Sub SetCardWgtBackFore2BlackWhite(ByVal i As Integer)
        Me.txtWGTcard(i).BackColor = Color.White
        Me.txtWGTcard(i).ForeColor = Color.Black
    End Sub

#End Region

End Class

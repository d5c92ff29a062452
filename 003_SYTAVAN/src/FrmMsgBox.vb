' Builds a message box at run time. CreateTotalMsg splits the text held in LbLTotalMsg into lines.
' It puts the first line in LbLMsgText1 and adds a new label for each further line. It then sizes
' the form to the widest line, or to at least four OK-button widths, and places the buttons below
' the text. The Do_Buttons_* methods show one set of buttons and space them across Me.Width, so
' they rely on CreateTotalMsg having set that width. When Timer1 ticks, it focuses the visible
' button chosen by the digit after "~Button" in LbLParameters.
Partial Public Class FrmMsgBox

    ''' <summary>
    ''' Holds the buttons in the order Yes, No, Ok, Cancel; Timer1_Tick numbers the visible ones in
    ''' this order.
    ''' </summary>
    Private btnColl As Collection
    ''' <summary>
    ''' Labels for the message lines after the first; LbLMsg(i) holds split line i + 1.
    ''' </summary>
    Private LbLMsg() As Label

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub FrmMsgBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnColl = New Collection
        btnColl.Add(btnYes)
        btnColl.Add(btnNo)
        btnColl.Add(btnOk)
        btnColl.Add(btnCancel)
        Try
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim b, ind As Integer
        Try
            ' Only visible buttons are counted, so with No and Cancel visible, "~Button2" focuses
            ' Cancel.
            For Each b1 As Button In btnColl
                If b1.Visible Then
                    b = b + 1
                    ind = LbLParameters.Text.IndexOf("~Button")
                    If ind >= 0 Then
                        Dim s As String
                        ' Adding 7 skips the length of "~Button". Only one character is read, so
                        ' buttons 1 to 9 can be picked.
                        s = LbLParameters.Text.Substring(ind + 7, 1)
                        If s = CStr(b) Then
                            b1.Focus()
                            Exit For
                        End If
                    End If
                End If
            Next
            ' The timer is switched off after one tick, so the focus is set only once for each
            ' time the timer is enabled.
            Timer1.Enabled = False
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub


    Public Sub CreateTotalMsg()
        Dim s As String
        Dim s1() As String

        Dim sTotalMsg As String = LbLTotalMsg.Text
        Try
            sTotalMsg.Replace(vbCrLf, vbCr)
            s1 = sTotalMsg.Split(ControlChars.Cr)

            Dim j, TopMax, Ls, i As Integer
            ' Ls counts the lines after the first. For example, three lines give Ls = 2: the first
            ' goes to LbLMsgText1 and the other two to LbLMsg(0) and LbLMsg(1).
            Ls = s1.Length - 1
            TopMax = LbLMsgText1.Top + LbLMsgText1.Height
            ReDim Preserve LbLMsg(Ls)
            j = 0
            LbLMsgText1.Text = s1(0)
            ' LbLAutoSize serves as a measuring label: after its Text is set, its Width gives the
            ' width of that text. j keeps the rightmost text edge seen so far.
            LbLAutoSize.Text = LbLMsgText1.Text
            j = LbLAutoSize.Width + LbLMsgText1.Left
            For i = 0 To Ls - 1
                LbLMsg(i) = New Label
                LbLMsg(i).BackColor = System.Drawing.SystemColors.Control
                LbLMsg(i).Font = New System.Drawing.Font("Tahoma", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
                ' Each extra line sits 24 pixels below the one before, starting just under
                ' LbLMsgText1.
                LbLMsg(i).Location = New System.Drawing.Point(16, TopMax + 24 * i)
                LbLMsg(i).Name = "LbLMsgTex" & i
                LbLMsg(i).Size = New System.Drawing.Size(488, 24)
                s = s1(i + 1)
                LbLMsg(i).Text = s.Replace(vbLf, "")
                LbLAutoSize.Text = LbLMsg(i).Text 'Mirem si es tanca la amplada per sobre

                If LbLAutoSize.Width + LbLMsg(i).Left > j Then
                    j = LbLAutoSize.Width + LbLMsg(i).Left
                End If
                LbLMsg(i).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                Me.Controls.Add(LbLMsg(i))
            Next
            LbLMsgText1.Width = j - LbLMsgText1.Left
            For i = 0 To Ls - 1
                LbLMsg(i).Width = j - LbLMsg(i).Left
            Next
            'lbllotalmsg es etiqueta cachera
            Dim k, j1 As Integer
            ' k is the text width plus the left margin on both sides. For example, a width of 300
            ' and a Left of 16 give 332, which beats 4 × 75 = 300 for a 75-pixel OK button.
            k = LbLMsgText1.Width + 2 * LbLMsgText1.Left
            j1 = 4 * btnOk.Width
            If k <= j1 Then
                Me.Width = j1
            Else
                Me.Width = k
            End If
            If Ls > 0 Then
                LbLMsgText1.Width = Me.Width - LbLMsgText1.Left - LbLMsg(0).Left
            Else
                LbLMsgText1.Width = Me.Width - 2 * LbLMsgText1.Left
            End If
            For i = 0 To Ls - 1
                LbLMsg(i).Width = Me.Width - 2 * LbLMsg(0).Left
            Next


            If Ls > 0 Then
                ' The buttons go two label heights below the last label's top, which leaves about
                ' one line of gap.
                btnOk.Top = LbLMsg(Ls - 1).Top + 2 * LbLMsg(Ls - 1).Height
            Else
                btnOk.Top = LbLMsgText1.Top + 2 * LbLMsgText1.Height
            End If

            btnYes.Top = btnOk.Top
            btnNo.Top = btnOk.Top
            btnCancel.Top = btnOk.Top
            Me.Height = btnOk.Top + 3 * btnOk.Height
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub


    Public Sub Do_Buttons_YesNo()
        btnYes.Visible = True
        btnNo.Visible = True
        Dim dif As Integer
        ' Splits the spare width into three equal gaps. For a width of 400 and two 75-pixel
        ' buttons, dif = 83, so Yes sits at 83 and No at 241.
        dif = CInt((Me.Width - btnYes.Width - btnNo.Width) / 3)
        btnYes.Left = dif
        btnNo.Left = 2 * dif + btnYes.Width
    End Sub


    Public Sub Do_Buttons_YesNoCancel()
        btnYes.Visible = True
        btnNo.Visible = True
        btnCancel.Visible = True
        Dim dif As Integer
        ' Four gaps frame the three buttons: before Yes, between each pair, and after Cancel.
        dif = CInt((Me.Width - btnYes.Width - btnNo.Width - btnCancel.Width) / 4)
        btnYes.Left = dif
        btnNo.Left = 2 * dif + btnYes.Width
        btnCancel.Left = 3 * dif + 2 * btnYes.Width
    End Sub


    Public Sub Do_Buttons_OkCancel()
        btnOk.Visible = True
        btnCancel.Visible = True
        Dim dif As Integer
        dif = CInt((Me.Width - btnOk.Width - btnCancel.Width) / 3)
        btnOk.Left = dif
        btnCancel.Left = 2 * dif + btnOk.Width
    End Sub

    ''' <summary>
    ''' Looks for a control by Name among the form's own controls. The first match is shown and
    ''' moved to picIcon's place; if no name matches, nothing changes.
    ''' </summary>
    Public Sub Do_Icon(ByVal IconN As String)
        Dim ctr1 As Control
        For Each ctr1 In Me.Controls
            If ctr1.Name = IconN Then
                ctr1.Visible = True
                ctr1.Location = picIcon.Location
                Exit For
            End If
        Next
    End Sub

    Public Sub Do_Buttons_Ok()
        btnOk.Visible = True
        Dim dif As Integer
        ' Centres the OK button on the form's width.
        dif = CInt((Me.Width - btnOk.Width) / 2)
        btnOk.Left = dif
        btnCancel.Left = dif + btnOk.Width
    End Sub
End Class

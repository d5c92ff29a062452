''' <summary>
''' The About box: the program's title and version.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Title falls back to the assembly name when no AssemblyTitle attribute is set or it is empty,
    ''' so the caption and label always have text.
    ''' </summary>
    Friend WithEvents lblTitle As New Label
    Friend WithEvents btnOK As New Button

    Public Sub New()
        MyBase.New()
        Dim myAbout As New AssemblyInfo()
        Me.Text = String.Format("About {0}", myAbout.Title)
        lblTitle.Text = myAbout.Title & vbCrLf & "Version " & myAbout.Version
        lblTitle.SetBounds(12, 12, 260, 40)
        btnOK.Text = "OK"
        ' When the box is shown with ShowDialog, this closes it with OK, and AcceptButton makes
        ' Enter do the same.
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(197, 60, 75, 23)
        Me.AcceptButton = btnOK
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(284, 95)
        Me.Controls.AddRange(New Control() {lblTitle, btnOK})
    End Sub

End Class

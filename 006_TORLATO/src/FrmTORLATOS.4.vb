' Declares public WithEvents fields on the form for text boxes, labels, a check box and group
' boxes, so Handles clauses in the class can bind to their events and other code can reach the
' controls directly.
Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field is Nothing until a control is assigned; reassigning one moves its Handles-bound
    ''' handlers to the new control.
    ''' </summary>
    Public WithEvents txtHiLimit As System.Windows.Forms.TextBox
    Public WithEvents txtStartFromNumber As System.Windows.Forms.TextBox
    Public WithEvents LbLHiLimit As System.Windows.Forms.Label
    Public WithEvents lbLStartFromNumber As System.Windows.Forms.Label
    Public WithEvents FraFillingBy As System.Windows.Forms.GroupBox
    Public WithEvents FraAutoTare As System.Windows.Forms.GroupBox
    Public WithEvents LbLUnitTareLoLimit As System.Windows.Forms.Label
    Public WithEvents LbLUnitTareHiLimit As System.Windows.Forms.Label
    Public WithEvents ChkAutoTare As System.Windows.Forms.CheckBox
    Public WithEvents txtTareHiLimit As System.Windows.Forms.TextBox
    Public WithEvents txtTareLoLimit As System.Windows.Forms.TextBox
    Public WithEvents LbLTareHiLimit As System.Windows.Forms.Label
    Public WithEvents LbLTareLoLimit As System.Windows.Forms.Label
    Public WithEvents txtSamplingRate As System.Windows.Forms.TextBox

End Class

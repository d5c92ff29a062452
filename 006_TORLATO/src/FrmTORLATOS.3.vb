' Declares one part of the partial form class: four labels and a text box, public and WithEvents
' so Handles clauses can bind their events.
Imports JalveVex.Win.Widgets
Imports SDMan

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    Public WithEvents LbLResolutionCap As System.Windows.Forms.Label
    Public WithEvents LbLResolution As System.Windows.Forms.Label
    Public WithEvents LbLShortPortName As System.Windows.Forms.Label
    Public WithEvents LbLBaudRate As System.Windows.Forms.Label
    Public WithEvents txtWork As System.Windows.Forms.TextBox
End Class

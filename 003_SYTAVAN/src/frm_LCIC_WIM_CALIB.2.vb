' Declares part of a Windows Forms class with two labels and a text box as public WithEvents
' fields, so their events can be bound with Handles clauses.
Option Strict Off
Option Explicit On
Imports System.Threading
Imports System.Data.SqlClient
Imports JalveVex.Win.Widgets
Imports SDMan

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    Public WithEvents LbLShortPortName As System.Windows.Forms.Label
    Public WithEvents LbLBaudRate As System.Windows.Forms.Label
    Public WithEvents TxtBoardResetByInp4 As System.Windows.Forms.TextBox
End Class

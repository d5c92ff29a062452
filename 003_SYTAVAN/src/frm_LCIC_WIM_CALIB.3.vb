' Adds one designer-declared text box field to this partial Windows Forms form class.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Threading
Imports System.Timers
Imports System.Resources

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
	
	''' <summary>
	''' WithEvents lets methods in this class handle this text box's events through Handles clauses.
	''' </summary>
	Public WithEvents txtWork As System.Windows.Forms.TextBox
#End Region 
End Class

' Adds one designer-declared text box to the partial form, permitting late binding.
Option Strict Off
Option Explicit On
Imports MSCommLib
Partial Public Class A2d_Weight
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class subscribe to its events.
    ''' </summary>
    Public WithEvents txtBufferSize As System.Windows.Forms.TextBox
#End Region 
End Class

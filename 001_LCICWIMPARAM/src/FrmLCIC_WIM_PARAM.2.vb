Imports System.Threading
Imports LCIC_WIM_PARAM_TYPES


Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form

End Class

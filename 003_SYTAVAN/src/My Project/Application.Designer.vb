Namespace My

    ''' <summary>
    ''' The program starts as a WindowsForms application: the splash (Zast) and the main form
    ''' (Master_M_Form) are made here, before the main form's Load and Activated read them.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Create_Forms()
            Me.MainForm = GlobalConsts.Master_M_Form
        End Sub

        ''' <summary>Makes the splash and the main form, and gives them the texts of the language
        ''' chosen.</summary>
        Friend Shared Sub Create_Forms()
            GlobalConsts.Zast = New Global.SYTAVAN.frmWelcome
            GlobalConsts.Master_M_Form = New Global.SYTAVAN.frm_LCIC_WIM_CALIB
            GlobalConsts.Read_Language_Files()
        End Sub

    End Class

End Namespace

Namespace My

    ''' <summary>
    ''' The start: A2d_Weight is the main form. The forms the code reaches through GlobalConsts are
    ''' made here, before the main form's first Activated reads them.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            GlobalConsts.F_SEL_PRT = New FrmSelectPort
            GlobalConsts.F_SEL_RS485Address = New IXRELIN.FrmRS485Address
            GlobalConsts.Frm_WimModeForm = New WimModeForm
            GlobalConsts.Zast = New frmWelcome
            GlobalConsts.Master_M_Form = New A2d_Weight
            Me.MainForm = GlobalConsts.Master_M_Form
        End Sub

    End Class

End Namespace

Namespace My

    ''' <summary>
    ''' The start: FrmTORLATOS is the main form and Master_M_Form before any other form is made;
    ''' then the port chooser and the splash its first Activated uses. The form reads the argument
    ''' "Do_DefaultParam" from the command line itself.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            GlobalConsts.Master_M_Form = New FrmTORLATOS
            GlobalConsts.F_SEL_PRT = New FrmSelectPort
            GlobalConsts.zast = New frmWelcome
            Me.MainForm = GlobalConsts.Master_M_Form
        End Sub

    End Class

End Namespace

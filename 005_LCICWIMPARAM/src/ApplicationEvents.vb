Namespace My

    ''' <summary>
    ''' The start: FrmLCIC_WIM_PARAM_LOCK is the main form and Master_M_Form. What the form reads
    ''' before it sets it (the resolution table, the RS-485 address form) is made here, before its
    ''' first Activated.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            GlobalConsts.Init_Resolution()
            GlobalConsts.F_SEL_RS485Address = New IXRELIN.FrmRS485Address
            GlobalConsts.Master_M_Form = New FrmLCIC_WIM_PARAM_LOCK
            Me.MainForm = GlobalConsts.Master_M_Form
        End Sub

    End Class

End Namespace

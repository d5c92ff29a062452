Partial Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtSpeedCorrectionFactor As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveToBoard As JalveVex.Win.Widgets.MultimediaButton
    Friend WithEvents txtRecoveryTimeout As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnitRecoveryTimeout As System.Windows.Forms.Label
    Friend WithEvents LbLTimeoutMessage As System.Windows.Forms.Label
    Friend WithEvents TimerPasswordTimeout As System.Windows.Forms.Timer
    Friend WithEvents txtTime_Limit_ms As System.Windows.Forms.TextBox
    Friend WithEvents TimerMenu As System.Windows.Forms.Timer
    Friend WithEvents txtInput3Status As System.Windows.Forms.TextBox
    Friend WithEvents LbLInput3Mode As System.Windows.Forms.Label
    Friend WithEvents btnWeightCorrFactor As System.Windows.Forms.Button
    Friend WithEvents ChkWiMmodeStartByReset As System.Windows.Forms.CheckBox
    Friend WithEvents CMLang As System.Windows.Forms.ContextMenu
    Friend WithEvents btnLang As System.Windows.Forms.Button
    Friend WithEvents DLED_WGT As JalveVex.Win.Widgets.DigitalLED
    Friend WithEvents GrManualZero As System.Windows.Forms.GroupBox
    Friend WithEvents LbLMaxZeroShift As System.Windows.Forms.Label
    Friend WithEvents txtMaxZeroShift As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnitMaxZeroShift As System.Windows.Forms.Label
    Friend WithEvents LbLCloseManualZero As System.Windows.Forms.Label
    Friend WithEvents RB_Fixed As System.Windows.Forms.RadioButton
    Friend WithEvents GrMinMaxLimitationType As System.Windows.Forms.GroupBox
    Friend WithEvents RB_SemiFloating As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Floating As System.Windows.Forms.RadioButton
    Friend WithEvents txtMinMaxLimitationType As System.Windows.Forms.TextBox
    Friend WithEvents txtAllowChangeAZ_Limits As System.Windows.Forms.TextBox
    Friend WithEvents txtAllowByMZ_ChangeAZLimits As System.Windows.Forms.TextBox
    Friend WithEvents txtInput4Status As System.Windows.Forms.TextBox
    Friend WithEvents cbxInput4Status As System.Windows.Forms.ComboBox
    Friend WithEvents LbLInput4Mode As System.Windows.Forms.Label
    Friend WithEvents cbxInput3xStatus As System.Windows.Forms.ComboBox
    Friend WithEvents btnSimDots As System.Windows.Forms.Button
    Friend WithEvents TimerMainLoop As System.Windows.Forms.Timer

End Class

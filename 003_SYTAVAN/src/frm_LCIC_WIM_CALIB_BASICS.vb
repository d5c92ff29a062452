' Provides the calibration form's helpers: switching the step-2 inputs on or off, toggling a
' single field's font and state, and setting up labels, tooltips and the user-action log.
' ClickWeight22 starts sampling a known weight after MaxLoadWeight_Test accepts it, and resets the
' averaging state it shares with other code. Init_Labels also computes the four tick positions on
' DLED_A2D and places the mV/V text box over its combo.
Imports SYTAVAN.LCIC_WIM_CALIB_BASICS
Imports SYTAVAN.GlobalConsts
Imports SYTAVAN.LCIC_WIM_Step0Modes
Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form
#Region " members "
    '****1 Declarations ************


    'Text properties

    'Gain properties

    'Text Properties

    'Text Properties

#End Region
#Region " Control names and properties "

    '===================================
    '===Widget controls names ==========
    '===================================


#End Region
#Region " Methods "


    ''' <summary>
    ''' Sets every step-2 input and navigation button to FT, but always enables and focuses
    ''' ErrorTextBox, so the field in error stays usable while everything else is locked.
    ''' </summary>
    Private Sub Do_EnDis_ableStep2(ByVal FT As Boolean, ByRef ErrorTextBox As TextBox)

        Me.txtLoadCellsCapacity.Enabled = FT
        Me.txtMaximumLoad.Enabled = FT
        Me.txtCalib_Name.Enabled = FT
        Me.btnNext.Enabled = FT
        Me.btnBack.Enabled = FT
        Me.btnCancel.Enabled = FT
        Me.btnLibrary.Enabled = FT
        ' New parameters
        Me.Cbx_Unit.Enabled = FT
        Do_V_mV_disabled(FT)
        Me.CbxResolution.Enabled = FT
        Me.ChkSave2Library.Enabled = FT

        ErrorTextBox.Enabled = True
        ErrorTextBox.Focus()

    End Sub

    Private Sub Do_EnDis_able(ByVal LbL As Label, ByVal Obj As Object, ByVal FT As Boolean)
        ' The label stays bold in both cases; only the field switches between bold (enabled) and
        ' regular (disabled), and Obj is set late-bound.
        If FT Then
            LbL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
            Obj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Else
            LbL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
            Obj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        End If
        Obj.Enabled = FT
    End Sub

#Region " Handlers "
#Region "  Form Handlers "
    Private Sub frm_LCIC_WIM_CALIB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        zast.Show() ' We need show form  
    End Sub

#End Region
#Region "  Buttons and Check - boxes  Handlers "

    ''' <summary>
    ''' Once zero is taken, weight entry and the Ready button are enabled and Zero is disabled, so
    ''' zero cannot be taken twice.
    ''' </summary>
    Private Sub btnZero_Click2(ByVal sender As Object, ByVal e As System.EventArgs)
        LbLZeroA2D.Text = "13"
        Do_EnDis_able(LbLSpecifyWeight, txtSpecifyWeight, True)
        Do_EnDis_able(LbLClickWeight, btnReady, True)
        btnZero.Enabled = False
    End Sub

    Public Sub ClickWeight22()
        Do_current_protocoll("Sample Weight = " & txtSpecifyWeight.Text)
        Do_current_protocoll("Click 'Ready'")
        Update_PW_Timeout()
        Weight_SkipTrue_NextFalse_Flag = False
        ' On a valid weight the averaging state is reset and its start tick recorded before
        ' sampling is flagged on; Ready turns red and Next stays disabled meanwhile.
        If MaxLoadWeight_Test() Then
            btnReady.BackColor = Color.Red
            btnNext.Enabled = False
            Sample_Weight_A2D_Aver = 0
            Sample_Weight_A2D_Flag = True
            Sample_Weight_A2D_index = 0
            Sample_Weight_A2D_Start = GetTickCount()
            LbLNext.Text = LbLNext_Text
            LbLNext.Visible = True
            ' Moves the status from start to weight only when it is still at start, so a later
            ' status is not overwritten.
            If iFlag_CurrZeroNLSAStatus = ciFlag_StartZeroNLSAStatus Then iFlag_CurrZeroNLSAStatus = ciFlag_WgtZeroNLSAStatus
            txtSpecifyWeight.Enabled = False
        Else
            ' A rejected weight leaves the sampling state untouched and only raises this flag.
            Invalid_sample_weight_Flag = True
        End If
    End Sub

#End Region

    Private Sub Init_Labels()

        LbLClickWeight.Text = ""
        LbLSpecifyWeight.Text = sLbL_Put_a_Known_Weight
        LbLClickZero.Text = sClickZero

        'Tool Tips
        toolTip1 = New ToolTip
        'IMPORTANT
        toolTip1.AutoPopDelay = ciReadAfterSave_Max
        toolTip1.InitialDelay = 100 ' Adjust to suit
        toolTip1.ReshowDelay = 50 ' Adjust to suit

        ' toolTip_Big keeps its tips up for 10000 ms for the longer texts; ShowAlways is set only
        ' on toolTip1.
        toolTip_Big = New ToolTip
        toolTip_Big.AutoPopDelay = 10000
        toolTip_Big.InitialDelay = 100
        toolTip_Big.ReshowDelay = 50
        toolTip1.ShowAlways = True ' Important!!!

        toolTip1.SetToolTip(CbxLoadCellmV_V, TipCbxLoadCellmV_V)
        toolTip1.SetToolTip(txtLoadCellmV_V_REAL, TipCbxLoadCellmV_V)
        toolTip1.SetToolTip(txtCalib_Name, TipCalibName)
        toolTip1.SetToolTip(Cbx_Unit, TipCbx_Unit)
        toolTip_Big.SetToolTip(txtLoadCellsCapacity, csTip_Full_Load_Cell_Capacity_for_Step_2)
        toolTip1.SetToolTip(txtMaximumLoad, TiptxtMaximumLoad)
        toolTip1.SetToolTip(CbxResolution, TipCbxResolution)
        toolTip_Big.SetToolTip(LbLCalibEfficiencyOld, clbLCalib_Efficiency_Tip)
        toolTip1.SetToolTip(LbLGainStep1Capt, csTip_Gain_for_Step_1)
        toolTip_Big.SetToolTip(LbLCalibEfficiency, clbLCalib_Efficiency_Tip)
        toolTip1.SetToolTip(LbLGainC_NC, csTip_Gain_for_Step_1)
        toolTip1.SetToolTip(btnSuspendResume, csClickSuspend2runOtherAppl)

        ' Tick marks sit at 20, 40, 60 and 80 percent of half the width, e.g. a width of 200 gives
        ' 20, 40, 60 and 80.
        DLED_A2D_Width_0_5 = 0.5 * DLED_A2D.Width
        iE_X1 = 0.2 * DLED_A2D_Width_0_5
        iE_X2 = 0.4 * DLED_A2D_Width_0_5
        iE_X3 = 0.6 * DLED_A2D_Width_0_5
        iE_X4 = 0.8 * DLED_A2D_Width_0_5
        Dim FileNumber As Integer
        FileNumber = FreeFile()
        ' Output mode starts the log afresh each time, writing its file name and the current time
        ' as a header.
        FileOpen(FileNumber, sFileNameUserActionsLog, OpenMode.Output)
        PrintLine(FileNumber, sFileNameUserActionsLog)
        PrintLine(FileNumber, Now.ToString)
        FileClose(FileNumber)

        ' mV/V text box location
        Me.txtLoadCellmV_V_REAL.Top = Me.CbxLoadCellmV_V.Top
        ' The real-value text box takes the combo's exact position, so the two occupy the same
        ' spot.
        Me.txtLoadCellmV_V_REAL.Left = Me.CbxLoadCellmV_V.Left
    End Sub

#End Region

#End Region

End Class

' Reads and writes settings on a connected board through Read_LCIC_WIM and Write_LCIC_WIM, using
' command strings such as "R1047" and "W1047" that end in vbCr. Each read puts the value into a
' control (often the scratch label LBLWork), then copies it into checkboxes and into cached fields
' such as i_CowStartByReSet and i_WIM_PARAM40_D. The save routine compares the current controls
' with those cached fields, writes only the values that differ, and then calls the read routine so
' the controls and caches match the board again. The reads also copy a yellow back color from
' LBLWork onto the matching checkbox.
Imports System.Threading
Imports System.Resources


Imports TORLATO.GlobalConsts


Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form





    ''' <summary>
    ''' Loads the auto-zero on/off flag, the zero window (min/max) and the time limit. The window
    ''' values use sCurResolutionFormat, so Read_Common_Parameters must run first to set that
    ''' format.
    ''' </summary>
    Private Sub Read_Auto_Zero_Parameters()
        Dim sAnswer As String
        Dim sWriteAnswer As String
        LBLWork.BackColor = Me.BackColor
        Read_LCIC_WIM("R1047" & vbCr, LBLWork, "0", sAnswer, "1")
        i_AutoZeroAct = CInt(LBLWork.Text)
        txt_AutoZeroAct = i_AutoZeroAct 'for further checking 
        If LBLWork.Text = "1" Then
            chkAutoZeroAct.CheckState = CheckState.Checked
            chkAutoZeroAct.ForeColor = LBLWork.ForeColor
        Else
            chkAutoZeroAct.CheckState = CheckState.Unchecked
            chkAutoZeroAct.ForeColor = LBLWork.ForeColor
            ' Any value other than "0" or "1" is forced back to 0 on the board. The 200 ms pause
            ' gives the board time to process the write before the next command.
            If LBLWork.Text <> "0" Then
                Write_LCIC_WIM("W1047" & vbCr & "0" & vbCr, LBLWork, "0", sWriteAnswer)
                Thread.Sleep(200)
            End If
        End If
        '-------------------------
        Dim Yello_Col As Color = LBLWork.BackColor
        If Yello_Col.Equals(Color.Yellow) Then
            chkAutoZeroAct.BackColor = LBLWork.BackColor
            chkAutoZeroAct.ForeColor = LBLWork.ForeColor
        Else
            chkAutoZeroAct.BackColor = Me.BackColor
            chkAutoZeroAct.ForeColor = Me.ForeColor
        End If


        ' Max is read before min, and the time limit last. All three are parsed from the textbox
        ' text, so an unparsable reply would make CSng throw here.
        Read_LCIC_WIM("R1049" & vbCr, txtZeroMax, sCurResolutionFormat, sAnswer, "15")
        Read_LCIC_WIM("R1048" & vbCr, txtZeroMin, sCurResolutionFormat, sAnswer, "-10")
        Read_LCIC_WIM("R1050" & vbCr, txtAutoZero_TimeLimit, "0", sAnswer, "4")
        f_AutoZeroMin = CSng(txtZeroMin.Text)
        f_AutoZeroMax = CSng(txtZeroMax.Text)
        f_AutoZero_TimeLimit = CSng(txtAutoZero_TimeLimit.Text)

    End Sub


    ''' <summary>
    ''' Writes timeout, Param40 and the start-by-reset flag when they differ from the cached values.
    ''' With All_or_new = 1, the caches are first set to -1. A checkbox value (0 or 1) can never
    ''' equal -1, so the start-by-reset comparison for the current card always writes.
    ''' </summary>
    Private Sub SaveToBoard_Timeout_Start_GetResultIm(ByVal All_or_new As Integer)
        Dim iSaved_CowStartByReSet As Integer
        Dim iSaved_Param40 As Integer
        Dim sAnswer As String
        Dim iSaved_CATCH_W_StartByReSet As Integer
        Dim iSaved_Fill_W_StartByReSet As Integer
        Dim iNew As Integer
        Dim iOld As Integer
        Dim iSaved_Timeout As Integer
        Dim iSaved_WIMStartByReSet_BRD As Integer

        If All_or_new = 1 Then
            iSaved_Timeout = i_Wim_Timeout
            iSaved_CowStartByReSet = i_CowStartByReSet
            iSaved_CATCH_W_StartByReSet = txt_CATCH_W_StartByReSet
            iSaved_Fill_W_StartByReSet = txt_Fill_W_StartByReSet
            iSaved_Param40 = i_WIM_PARAM40_D
            iSaved_WIMStartByReSet_BRD = i_WIMStartByReSet_BRD
            i_Wim_Timeout = -1
            i_CowStartByReSet = -1
            txt_CATCH_W_StartByReSet = -1
            txt_Fill_W_StartByReSet = -1
            i_WIM_PARAM40_D = -1
            i_WIMStartByReSet_BRD = -1
        End If

        If_fParam_is_New_Then_Save_to_Board(txtWim_Timeout, i_Wim_Timeout, "W1041" & vbCr)

        ' iOld is overwritten before it is used, both in the Param40 branch and in each card
        ' branch.
        iOld = CInt(f_CowmodeStartsByReSet)
        iNew = Get_Param40()
        ' Get_Param40 builds the value from the controls. When it differs from the cached board
        ' value, the Param40 controls are recolored and the whole value is written with W1040.
        If i_WIM_PARAM40_D <> iNew Then
            SetBackColorForParam40(ChkGetResultsimmediately)
            SetBackColorForParam40(RB_Starts_by_PC)
            SetBackColorForParam40(RB_Starts_Ends_by_input1_on_input2_on)
            SetBackColorForParam40(RB_Starts_Ends_by_input1_on_off)
            iOld = i_WIM_PARAM40_D
            Write_LCIC_WIM("W1040" & vbCr & iNew.ToString("0") & vbCr, LBLWork, "0", sAnswer)
        End If

        ' Each card version reads a different checkbox and compares it with its own cache. For
        ' example, on a fill card, checked gives iNew = 1; with txt_Fill_W_StartByReSet = 0, the
        ' code writes cW_CowmodeStartsByReSet & "1" & vbCr and turns the checkbox green. All four
        ' branches send the same command prefix.
        Select Case gsSelsCard_version
            Case gc1FILL_Card_version1
                If ChkmodeStartsByReSet.CheckState = CheckState.Checked Then
                    iNew = 1
                Else
                    iNew = 0
                End If
                iOld = txt_Fill_W_StartByReSet
                If iNew <> iOld Then
                    ChkmodeStartsByReSet.BackColor = Color.Green
                    Write_LCIC_WIM(cW_CowmodeStartsByReSet & iNew.ToString("0") & vbCr, LBLWork, "0", sAnswer)
                    Thread.Sleep(200)
                End If

            Case gc2COW_Card_version2
                If ChkStartsByReset.CheckState = CheckState.Checked Then
                    iNew = 1
                Else
                    iNew = 0
                End If
                iOld = i_CowStartByReSet
                If iNew <> iOld Then
                    chkCW_modeStartsByReSet.BackColor = Color.Green
                    ChkStartsByReset.BackColor = Color.Green
                    Write_LCIC_WIM(cW_CowmodeStartsByReSet & iNew.ToString("0") & vbCr, LBLWork, "0", sAnswer)
                    Thread.Sleep(200)
                End If

            Case gc3WIM_Card_version3
                If ChkWiMmodeStartByReset.CheckState = CheckState.Checked Then
                    iNew = 1
                Else
                    iNew = 0
                End If
                iOld = i_WIMStartByReSet_BRD
                If iNew <> iOld Then
                    ChkWiMmodeStartByReset.BackColor = Color.Green
                    ChkStartsByReset.BackColor = Color.Green
                    ChkmodeStartsByReSet.BackColor = Color.Green
                    ChkWiMmodeStartByReset.BackColor = Color.Green
                    Write_LCIC_WIM(cW_CowmodeStartsByReSet & iNew.ToString("0") & vbCr, LBLWork, "0", sAnswer)
                    Thread.Sleep(200)
                End If

            Case gc6CATCH_Card_version6, gc7SORT_Card_version7
                If chkCW_modeStartsByReSet.CheckState = CheckState.Checked Then
                    iNew = 1
                Else
                    iNew = 0
                End If
                iOld = txt_CATCH_W_StartByReSet
                If iNew <> iOld Then
                    chkCW_modeStartsByReSet.BackColor = Color.Green
                    Write_LCIC_WIM(cW_CowmodeStartsByReSet & iNew.ToString("0") & vbCr, LBLWork, "0", sAnswer)
                    Thread.Sleep(200)
                End If
        End Select

        If All_or_new = 1 Then
            i_Wim_Timeout = i_Wim_Timeout
            i_CowStartByReSet = iSaved_CowStartByReSet
            txt_CATCH_W_StartByReSet = iSaved_CATCH_W_StartByReSet
            txt_Fill_W_StartByReSet = iSaved_Fill_W_StartByReSet
            i_WIM_PARAM40_D = iSaved_Param40
            i_WIMStartByReSet_BRD = iSaved_WIMStartByReSet_BRD
        End If
        ' Re-reading from the board replaces the restored caches and checkbox states with what the
        ' board now holds.
        Read_Timeout_Start_GetResultIm()
    End Sub


    ''' <summary>
    ''' Reads the timeout, Param40 and the start-by-reset flag, and refreshes their checkboxes,
    ''' tooltip and caches. The save routine depends on these caches to detect changes.
    ''' </summary>
    Private Sub Read_Timeout_Start_GetResultIm()
        Dim sAnswer As String
        Dim Yello_Col As Color

        Read_LCIC_WIM("R1041" & vbCr, txtWim_Timeout, "0", sAnswer, "5")
        LBLWork.BackColor = Me.BackColor
        Read_LCIC_WIM("R1040" & vbCr, LBLWork, "0", sAnswer, "5")
        i_WIM_PARAM40_D = CInt(LBLWork.Text)
        Read_Param40()
        ' Bit value 4 of Param40 means "results immediately". For example, 6 (binary 110) sets the
        ' checkbox, while 3 (binary 011) clears it.
        If (i_WIM_PARAM40_D And 4) = 4 Then
            ChkGetResultsimmediately.CheckState = CheckState.Checked
            txt_Resultsimmediatelly = 1
        Else
            ChkGetResultsimmediately.CheckState = CheckState.Unchecked
            txt_Resultsimmediatelly = 0
        End If
        i_Resultsimmediatelly = txt_Resultsimmediatelly
        Yello_Col = LBLWork.BackColor
        If Yello_Col.Equals(Color.Yellow) Then
            ChkGetResultsimmediately.BackColor = LBLWork.BackColor
            ChkGetResultsimmediately.ForeColor = LBLWork.ForeColor
        Else
            ChkGetResultsimmediately.BackColor = Me.BackColor
            ChkGetResultsimmediately.ForeColor = Me.ForeColor
        End If

        ' Taken from LBLWork's text as it stands after Read_Param40. The checkbox is checked only
        ' when that value is exactly 1.
        i_WIM_WITH_PC_D = CInt(LBLWork.Text)
        If i_WIM_WITH_PC_D = 1 Then
            ChkWithPC.CheckState = CheckState.Checked
            txt_With_PC = 1
        Else
            ChkWithPC.CheckState = CheckState.Unchecked
            txt_With_PC = 0
        End If
        i_With_PC = txt_With_PC
        ChkWithPC.BackColor = Me.BackColor
        Yello_Col = LBLWork.BackColor
        If Yello_Col.Equals(Color.Yellow) Then
            ChkWithPC.BackColor = LBLWork.BackColor
            ChkWithPC.ForeColor = LBLWork.ForeColor
        Else
            ChkWithPC.BackColor = Me.BackColor
            ChkWithPC.ForeColor = Me.ForeColor
        End If

        i_Wim_Timeout = CInt(txtWim_Timeout.Text)
        i_Resultsimmediatelly = txt_Resultsimmediatelly

        Read_LCIC_WIM(cR_CowmodeStartsByReSet, LBLWork, "0", sAnswer, "0")
        f_CowmodeStartsByReSet = CSng(LBLWork.Text)
        i_CowStartByReSet = CInt(LBLWork.Text)
        ' The single board flag drives all four start-by-reset checkboxes, one per card layout,
        ' and chooses the tooltip text.
        If LBLWork.Text = "1" Then
            ChkStartsByReset.CheckState = CheckState.Checked
            ChkmodeStartsByReSet.CheckState = CheckState.Checked
            chkCW_modeStartsByReSet.CheckState = CheckState.Checked
            ChkWiMmodeStartByReset.CheckState = CheckState.Checked
            sTTT_AfterBoardReset_runs = TooltipsSettings.gTipAfterBrdResetWimModeRuns
            txt_CowStartByReSet = 1
            txt_CwStartByReSet = 1
            i_WIMStartByReSet_BRD = 1
        Else
            ChkStartsByReset.CheckState = CheckState.Unchecked
            ChkmodeStartsByReSet.CheckState = CheckState.Unchecked
            chkCW_modeStartsByReSet.CheckState = CheckState.Unchecked
            ChkWiMmodeStartByReset.CheckState = CheckState.Unchecked
            sTTT_AfterBoardReset_runs = TooltipsSettings.gTipAfterBrdResetGenModeRuns
            txt_CowStartByReSet = 0
            txt_CwStartByReSet = 0
            i_WIMStartByReSet_BRD = 0
            ' As with auto-zero, a value other than 0 or 1 is rewritten to the board through
            ' cW2_CowmodeStartsByReSet.
            If LBLWork.Text <> "0" Then
                Write_LCIC_WIM(cW2_CowmodeStartsByReSet, LBLWork, "0", sAnswer)
                Thread.Sleep(200)
            End If
        End If
        i_CowStartByReSet = txt_CowStartByReSet
        ' The fill and catch caches mirror the same flag, so each card branch in the save routine
        ' compares against the board value.
        txt_CATCH_W_StartByReSet = i_CowStartByReSet
        txt_Fill_W_StartByReSet = i_CowStartByReSet
        i_WiMStartByReSet_PC = i_WIMStartByReSet_BRD
        toolTip_Big.SetToolTip(ChkWiMmodeStartByReset, sTTT_AfterBoardReset_runs)

        Yello_Col = LBLWork.BackColor
        If Yello_Col.Equals(Color.Yellow) Then
            ChkStartsByReset.BackColor = LBLWork.BackColor
            ChkStartsByReset.ForeColor = LBLWork.ForeColor
            ' ChkmodeStartsByReSet always takes the group box color, in both branches, and only
            ' its fore color follows the yellow state.
            ChkmodeStartsByReSet.BackColor = Gr_Start_End_Mode.BackColor
            ChkmodeStartsByReSet.ForeColor = LBLWork.ForeColor
            chkCW_modeStartsByReSet.BackColor = Gr_Start_End_Mode.BackColor
            chkCW_modeStartsByReSet.ForeColor = LBLWork.ForeColor
            ChkWiMmodeStartByReset.BackColor = Gr_Start_End_Mode.BackColor
            ChkWiMmodeStartByReset.ForeColor = LBLWork.ForeColor
        Else
            ChkStartsByReset.BackColor = Me.BackColor
            ChkStartsByReset.ForeColor = Me.ForeColor
            ChkmodeStartsByReSet.BackColor = Gr_Start_End_Mode.BackColor
            ChkmodeStartsByReSet.ForeColor = Me.ForeColor
            chkCW_modeStartsByReSet.BackColor = Me.BackColor
            chkCW_modeStartsByReSet.ForeColor = Me.ForeColor
            ChkWiMmodeStartByReset.BackColor = Me.BackColor
            ChkWiMmodeStartByReset.ForeColor = Me.ForeColor
        End If
        i_CowStartByReSet = txt_CowStartByReSet
        Show_how_starts_vehicle()
    End Sub


    ''' <summary>
    ''' Reads the unit index and the resolution, then sets the unit labels, resolution labels and
    ''' number formats that later reads use. It returns immediately for a virtual board, and clears
    ''' Is_Default_Value first.
    ''' </summary>
    Private Sub Read_Common_Parameters()
        Is_Default_Value = False
        If Virtual_LCIC_Flag Then Return
        Thread.Sleep(100)
        LBLWork.BackColor = Color.White

        Dim sAnswer As String
        Dim fResolution As Single
        Dim iResolutionIndex As Integer
        Dim sResolution As String
        Dim sTip As String

        Read_LCIC_WIM("R2" & vbCr, LBLWork, "0", sAnswer, "1")
        ' A non-numeric reply ends the application after a message. A reply containing "Cow" gets
        ' a separate busy message.
        If IsNumeric2(sAnswer) Then
            Try
                fResponse = Convert.ToDouble(sAnswer)
                ' Out-of-range indexes fall back to item 0. For example, with three units, "2"
                ' selects item 2, and "5" or "-1" selects item 0.
                If 0 <= fResponse And fResponse < Cbx_Unit.Items.Count Then
                Else
                    sAnswer = CStr(0)
                End If
            Catch ex As Exception
                sAnswer = CStr(0)
                End
            End Try
            Cbx_Unit.Text = CStr(Cbx_Unit.Items(CInt(sAnswer)))
            Unit_Text = Cbx_Unit.Text
            LbLUnit_TareMax.Text = Cbx_Unit.Text
            LbLUnit_TareMin.Text = Cbx_Unit.Text
            LbLUnit_threshold.Text = Cbx_Unit.Text
            LbLUnit_In.Text = Cbx_Unit.Text
            LbLUnit_Out.Text = Cbx_Unit.Text
            LBLUnitThreshold_In_CW.Text = Cbx_Unit.Text
            LBLUnitStableDeltaWeight.Text = Cbx_Unit.Text
            LbLUnitMainReadings.Text = ""
            LbLUnitMaxZeroShift.Text = Cbx_Unit.Text
            LbLUnitSetPoint.Text = Cbx_Unit.Text
            ' The slow-amount, low-limit and delta-weight labels always show "%" whatever the
            ' unit, and the main-readings unit is left blank.
            LbLUnitSlowAmount.Text = "%"
            LbLUnitLoLim.Text = "%"
            LbLUnitTareHiLimit.Text = Cbx_Unit.Text
            LbLUnitTareLoLimit.Text = Cbx_Unit.Text
            LbLUnitDeltaWeight.Text = "%"
            LbLUnit.Text = Cbx_Unit.Text
        Else
            If sAnswer.IndexOf("Cow") >= 0 Then
                MessageBox.Show("Card is buzy in Cow-mode", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Unknown unit :( ", "Error ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            End_Application()
        End If

        ReadSPIBaudRate()
        ReadSPIRecovery_Timeout()
        Init_Resolution()

        ' The resolution index is accepted only in 0..17. A reply that is non-numeric, unparsable
        ' or out of range uses index 11. For example, "20" becomes 11.
        Read_LCIC_WIM("R5" & vbCr, LBLWork, "00", sAnswer, "-1")
        If IsNumeric2(sAnswer) Then
            Try
                fResponse = Convert.ToSingle(sAnswer)
                If 0 <= fResponse And fResponse <= 17 Then
                Else
                    fResponse = CDbl("11")
                End If
            Catch ex As Exception
                fResponse = CDbl("11")
            End Try
        Else
            fResponse = CDbl("11")
        End If
        iResolutionIndex = Convert.ToInt32(fResponse)
        sResolution = ResolutionCalib(iResolutionIndex)
        LbLResolution.Text = sResolution
        LbLResolutionCap.Text = "Resolution = " & sResolution
        If IsNumeric2(sResolution) Then
            gfCurResolution = Convert.ToSingle(sResolution)
            fResolution = gfCurResolution
            fStableDeltaWeightMin = gfCurResolution
            ' For resolutions below 1, the format is the resolution string with its last character
            ' replaced by "0". For example, "0.05" becomes "0.00", which shows two decimals.
            ' Resolutions of 1 or more use "0", which shows no decimals.
            If fResolution < 1 Then
                sCurResolutionFormat = sResolution.Substring(0, sResolution.Length - 1) & "0"
            Else
                sCurResolutionFormat = "0"
            End If
            gsCurResolutionFormat = sCurResolutionFormat
            sWeight_SDT_Format = gsCurResolutionFormat
            sTip = TooltipsSettings.tip4DLED_WGT.Replace("XXXXX", sResolution)
            toolTip1.SetToolTip(DLED_WGT, sTip)
        End If
    End Sub


    Public Function Get_Resolution_Format(ByVal Resolution_Index As Object) As String
        Dim iLen As Integer
        Dim sFormat As String = ResolutionCalib(CInt(Resolution_Index))
        iLen = Len(sFormat)
        If iLen > 2 Then
            If sFormat.Substring(0, 2) = "0." Then
                iLen = Len(sFormat)
                sFormat = sFormat.Substring(0, iLen - 1) & "0"
            Else
                sFormat = "0"
            End If
        Else
            sFormat = "0"
        End If
        Return sFormat
    End Function


    ''' <summary>
    ''' The save button is disabled around the read. Afterwards it is enabled only when
    ''' Is_Default_Value is set, meaning that some parameters fell back to defaults and need saving.
    ''' </summary>
    Private Sub Read_Wim_Parameters()
        Do_mm_button_Enabled(btnSaveToBoard, False)
        Do_txt_enabled(True)
        Do_mm_button_Enabled(btnSaveToBoard, False)
        ' The message reflects Is_Default_Value from earlier reads, since it is tested before
        ' Read_New_Wim_Parameters runs. Read_Common_Parameters clears the flag at its start.
        If Is_Default_Value Then
            lblErrMessage.Text = "Red parameters are set by default."
            lblErrMessage.Visible = True
        End If
        Read_New_Wim_Parameters()
        Do_mm_button_Enabled(btnSaveToBoard, Is_Default_Value)
    End Sub

End Class

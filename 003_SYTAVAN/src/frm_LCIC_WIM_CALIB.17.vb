' Drives the calibration form's layout and its non-linear scale adjustment (NLSA) table, which
' holds up to nine A2D points and nine gains kept on the load cell board. Layout routines use the
' shared LbLTop cursor before each Do_1_Align call, so that label pairs stack inside a group box.
' Saving writes the table size and then each point with "W<address>" commands, marks each written
' address in bReadAfterSave_Flag, and re-reads the flagged addresses through Read_NLC_TableSize.
' Read_LCIC_WIM_TXTBOX and Read_LCIC_WIM parse the replies. Opening the adjustment form needs the
' board-version check and an unchanged calibration counter.
Imports VB = Microsoft.VisualBasic
Imports System.drawing.Image
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Math
Imports System.Threading
Imports Microsoft.Union
Imports Microsoft.Win32
Imports SytaVan.GlobalConsts
Imports System.ComponentModel
Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Lays out the last-calibration group in two rows of label pairs, then sizes the NLSA button
    ''' to fill the gap between that group and GrBaudrate.
    ''' </summary>
    Public Sub Do_Step1_Align()
        Dim i32Space_hr As Integer
        Dim i32Top_vrt_gr2 As Integer
        Dim FTr As Boolean = True
        'Ok, I get the LbLCalibrationName left side, top side, height
        'Now I have to find the form width/2. 
        'The next labal LbLCalibrationNameD left side =form width/2,
        FTr = True
        ' LbLH is one row height, taken from an auto-sized label; the first row starts at 9% of
        ' the group's height.
        LbLH = LbLAutoSize.Height
        LbLTop = 0.09 * GrLastCalibration.Height
        Do_1_Align(GrLastCalibration, LbLCalibrationName, LbLCalibrationNameD, FTr)
        Do_1_Align(GrLastCalibration, LbLCalibDate, LbLDate, FTr)
        Do_1_Align(GrLastCalibration, LbLCalibTime, LbLTime, FTr)
        Do_1_Align(GrLastCalibration, LbLCounter, LbLCounterD, FTr)

        FTr = True
        LbLTop = LbLTop + LbLH
        ' The load-cell group's top is saved so that the second group can start at the same
        ' height.
        i32Top_vrt_gr2 = LbLTop

        Do_1_Align(GrLastCalibration, LbLLoadCellmV_V_S1, LbLLoadCellmV_V_S1_D, FTr)
        Do_1_Align(GrLastCalibration, LbLLoadCellsCapacity_S1, LbLLoadCellsCapacity_S1_D, FTr)
        Do_1_Align(GrLastCalibration, LbLMaximumLoad_S1, LbLMaximumLoad_S1_D, FTr)
        Do_1_Align(GrLastCalibration, LbLResolution_S1, LbLResolution_S1_D_unit, FTr)
        ' FTr False is used for the zero/gain/efficiency/serial group, which
        ' Do_CTRL_I_switch_Step1 shows in place of the load-cell group.
        FTr = False
        'SECOND VERTICAL GORUP
        LbLTop = i32Top_vrt_gr2

        Do_1_Align(GrLastCalibration, LbLZeroA2D_C_LC, LbLZeroA2D_LC, FTr)
        Do_1_Align(GrLastCalibration, LbLGainStep1Capt, LbLGainStep1Val, FTr)

        Do_1_Align(GrLastCalibration, LbLCalibEfficiencyOld, lbLCalib_EfficiencyDold, FTr)
        Do_1_Align(GrLastCalibration, LBLCalib_SerialNumber, LbLSerialNumberD, FTr)
        'ADD BUTTON FOR NonlinearScale Adjustment
        i32Space_hr = 5
        ' The button keeps a 5 px gap from GrLastCalibration's right edge and from GrBaudrate's
        ' left edge, and its bottom sits 5 px above GrBaudrate's bottom.
        btnNLAdjustment.Left = GrLastCalibration.Left + GrLastCalibration.Width + i32Space_hr
        btnNLAdjustment.Top = GrLastCalibration.Top + i32Space_hr
        btnNLAdjustment.Width = GrBaudrate.Left - btnNLAdjustment.Left - i32Space_hr
        btnNLAdjustment.Height = GrBaudrate.Top + GrBaudrate.Height - btnNLAdjustment.Top - i32Space_hr

        Dim CBleft As Integer = 2

        ' The label is 2 px larger than the button on every side, so it shows as a frame around
        ' the button.
        LbLbtnNLAdjustment.Top = btnNLAdjustment.Top - CBleft
        LbLbtnNLAdjustment.Left = btnNLAdjustment.Left - CBleft
        LbLbtnNLAdjustment.Width = btnNLAdjustment.Width + 2 * CBleft
        LbLbtnNLAdjustment.Height = btnNLAdjustment.Height + 2 * CBleft


        GrSteps.Left = LbLbtnNLAdjustment.Left
        LbLNext.Left = GrSteps.Left

        ' GrSteps and LbLNext stretch from the frame's left edge to the right edge of
        ' GrCurrentReading.
        GrSteps.Width = GrCurrentReading.Left + GrCurrentReading.Width - GrSteps.Left
        LbLNext.Width = GrSteps.Width
        btnNLAdjustment.Visible = True
    End Sub
    ''' <summary>
    ''' Acts only in step 1. FT True shows the load-cell rows and hides the
    ''' zero/gain/efficiency/serial rows, and FT False does the reverse, so the two groups laid out
    ''' at the same height never show together.
    ''' </summary>
    Public Sub Do_CTRL_I_switch_Step1(ByVal FT As Boolean)

        If CurStep = 1 Then

            LbLLoadCellmV_V_S1.Visible = FT
            LbLLoadCellsCapacity_S1.Visible = FT
            LbLMaximumLoad_S1.Visible = FT
            LbLResolution_S1.Visible = FT

            LbLLoadCellmV_V_S1_D.Visible = FT
            LbLLoadCellsCapacity_S1_D.Visible = FT
            LbLMaximumLoad_S1_D.Visible = FT
            LbLResolution_S1_D_unit.Visible = FT

            LbLZeroA2D_C_LC.Visible = Not FT
            LbLGainStep1Capt.Visible = Not FT
            LbLCalibEfficiencyOld.Visible = Not FT
            LBLCalib_SerialNumber.Visible = Not FT

            LbLZeroA2D_LC.Visible = Not FT
            LbLGainStep1Val.Visible = Not FT
            lbLCalib_EfficiencyDold.Visible = Not FT
            LbLSerialNumberD.Visible = Not FT

            Exit Sub
        End If

    End Sub

    Public Sub Do_CTRL_I_switch_Step5()

        ' The rows start at 20% of the new-calibration group's height.
        LbLTop = 0.2 * GrNewCalibration.Height

        GrNewCalibration.BackColor = SystemColors.ControlLight

        Do_1_Align(GrNewCalibration, LbLZeroA2DC, LbLZeroA2D, True)
        Do_1_Align(GrNewCalibration, LbLGainC_NC, LbLGain_NC, True)

        Do_1_Align(GrNewCalibration, LbLCalibEfficiency, lbLCalib_EfficiencyD, True)

    End Sub

    ''' <summary>
    ''' Creates the NLSA form only once, guarded by FlagOpenNonLinearScaleAdjustment. If creation
    ''' throws, the error is logged and the flag stays False, so the next call tries again.
    ''' </summary>
    Public Sub Do_CTRL_OpenCalibAJUST()
        Dim ex As Exception

        If Flag_AppLSupports_NonLinearScale = False Then
            MessageBox.Show(BoardNotSuportsNLSA, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If FlagOpenNonLinearScaleAdjustment = False Then
            Try


                frm_NonLinearScaleAdjustment = New frmNonLinearScaleAdjustment
                frm_NonLinearScaleAdjustment.Create_Table()
                frm_NonLinearScaleAdjustment.btnUndo.Text = gsUndo
                FlagOpenNonLinearScaleAdjustment = True
                btnNLAdjustment.Enabled = True
            Catch ex
                App_To_ErrorLogFile("Sub: Do_CTRL_OpenCalibAJUST() ex=" & ex.Message, 1)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Averages A2D samples over a time window across repeated calls, keeping its state in
    ''' StartTimeAverA2D, AverA2DTotalSum and AverA2DCounter. It returns True only on the call that
    ''' closes the window. Example: samples 100, 102 and 104 inside the window, then one call after
    ''' it, give CInt(306/3) = 102.
    ''' </summary>
    Public Function Do_AverA2D(ByVal TimeInterval_mc As Integer, ByVal CurGoodA2D As Integer, ByRef AverA2DResult As Integer) As Boolean

        ' A zero start time means no window is open. This call opens one and seeds the sum with
        ' its sample.
        If StartTimeAverA2D = 0 Then
            StartTimeAverA2D = GetTickCount()
            AverA2DTotalSum = CurGoodA2D
            AverA2DCounter = 1
            Return False
        End If

        If GetTickCount() - StartTimeAverA2D < TimeInterval_mc Then
            AverA2DTotalSum = AverA2DTotalSum + CurGoodA2D
            AverA2DCounter = AverA2DCounter + 1
            Return False
        End If

        ' The sample passed on the closing call is not added. CInt rounds halves to even, so 301/2
        ' gives 150. Resetting the start time to zero makes the next call open a new window.
        AverA2DResult = CInt(AverA2DTotalSum / AverA2DCounter)
        StartTimeAverA2D = 0
        Return True
    End Function

    ''' <summary>
    ''' Writes the edited NLSA table to the board and then reads it back. The table size goes first,
    ''' then each point's A2D value and gain. The written addresses are flagged, re-read, copied
    ''' back into the labels, and the board is finally sent the "S" command.
    ''' </summary>
    Public Sub SaveToBoard_NonLinearScaleParameters()

        Dim I As Integer
        Dim s As String
        Dim W_COmmand As String
        Dim W_value As String
        Dim i32TableSize As Integer
        Dim PBVal As Integer
        Dim i32param As Integer
        Dim i32PointIndex As Integer
        Dim fGain As Single
        Dim cMaxA2D As Integer

        s = ""
        W_COmmand = ""
        W_value = ""
        Flag_AutoExit_From_Mode = True

        FLag_TMP_Save_Board2 = True

        Get_Right_To_Save()

        ' The table size is written before the points so the board has the new size before the
        ' point values arrive.
        If_i32Param_is_New_Then_Save_to_Board(frm_NonLinearScaleAdjustment.txtTableSize, NLC_TableSize, cW_NLC_TableSize, frm_NonLinearScaleAdjustment.ProgressBar1)

        i32TableSize = CInt(frm_NonLinearScaleAdjustment.txtTableSize.Text)
        PBVal = 0
        ' Points are taken from txtTableSize here, while Read_NLC_TableSize below always reads
        ' points 0 to 8.
        For I = 0 To i32TableSize - 1
            W_COmmand = cW_NLC_A2Dpoints(I) & frm_NonLinearScaleAdjustment.LbLA2Dpoints(I).Text & vbCr
            ' LightGray boxes turn Green while their point is written and White once it is done,
            ' which shows save progress in the adjustment form.
            If frm_NonLinearScaleAdjustment.txtWGTreal(I).BackColor.Equals(Color.LightGray) Then frm_NonLinearScaleAdjustment.txtWGTreal(I).BackColor = Color.Green
            i32param = CInt(frm_NonLinearScaleAdjustment.LbLA2Dpoints(I).Text)

            ' An out-of-range A2D value is only logged. The write below still goes ahead.
            If Math.Abs(i32param) > 8388608 Then
                App_To_ErrorLogFile("Abs(iTmp) > cMaxA2D " & Math.Abs(i32param), 1)
            End If
            Get_Right_To_Save()

            If_i32Param_is_New_Then_Save_to_Board(frm_NonLinearScaleAdjustment.LbLA2Dpoints(I), iA2Dpoints(I), cW_NLC_A2Dpoints(I), frm_NonLinearScaleAdjustment.ProgressBar1)


            frm_NonLinearScaleAdjustment.txtWGTreal(I).BackColor = Color.White
            If frm_NonLinearScaleAdjustment.txtWGTcard(I).BackColor.Equals(Color.LightGray) Then frm_NonLinearScaleAdjustment.txtWGTcard(I).BackColor = Color.Green

            If_fParam_is_New_Then_Save_to_Board(frm_NonLinearScaleAdjustment.LbLGainPoints(I), fGainPoints(I), cW_NLC_Gainpoints(I), frm_NonLinearScaleAdjustment.ProgressBar1)

            frm_NonLinearScaleAdjustment.txtWGTcard(I).BackColor = Color.White
            ' Both of the point's addresses are flagged so that Read_NLC_TableSize re-reads them
            ' even if the write was skipped as unchanged.
            i32PointIndex = cA_NLC_A2Dpoints + I
            bReadAfterSave_Flag(i32PointIndex) = 1
            i32PointIndex = cA_NLC_GainPoints + I
            bReadAfterSave_Flag(i32PointIndex) = 1
        Next I

        '****************************************************
        Read_NLC_TableSize(frm_NonLinearScaleAdjustment, 0.5F)
        For I = 0 To i32TableSize - 1
            frm_NonLinearScaleAdjustment.LbLA2Dpoints(I).Text = iA2Dpoints(I)
            frm_NonLinearScaleAdjustment.LbLGainPoints(I).Text = fGainPoints(I).ToString("0.0000000000")
            frm_NonLinearScaleAdjustment.ShowWgtReal_WgtCard()

            'TXTBOX BACK COLOR
            frm_NonLinearScaleAdjustment.LbLA2Dpoints(I).BackColor = txtWork.BackColor
            frm_NonLinearScaleAdjustment.LbLGainPoints(I).BackColor = txtWork.BackColor
        Next I

        '****************************************************
        Do_High_Speed_LCIC_WIM_Command("S", s)
        DelayWithDoEvents(6000)

        frm_NonLinearScaleAdjustment.LbLErrMessage.Text = ""
        ' The progress bar is shown full for a moment and then reset.
        frm_NonLinearScaleAdjustment.ProgressBar1.Value = frm_NonLinearScaleAdjustment.ProgressBar1.Maximum
        Delay(555)
        frm_NonLinearScaleAdjustment.ProgressBar1.Value = 0
        frm_NonLinearScaleAdjustment.ToolTipNLSA.SetToolTip(frm_NonLinearScaleAdjustment.txtTableSizeUser, gsCurrBoardValue_Tip.Replace("XXXXX", CStr(Master_M_Form.NLC_TableSizeUser)))
        If Is_LCIC_Port(m_LCICPort) Then
        Else
        End If

        frm_NonLinearScaleAdjustment.txtTableSize.BackColor = txtWork.BackColor
        frm_NonLinearScaleAdjustment.LbLErrMessage.Text = ""
        ' Disabling the save button marks the table as in step with the board until it is edited
        ' again.
        frm_NonLinearScaleAdjustment.btnSavetoBoard.Enabled = False
        frm_NonLinearScaleAdjustment.btnSavetoBoard.BackColor = frm_NonLinearScaleAdjustment.BackColor
        frm_NonLinearScaleAdjustment.Do_txtWGT_ALL_Enabled(True)

    End Sub

    ''' <summary>
    ''' Reads one board address into Txt_Box and fTxtValue, but only while bReadAfterSave_Flag for
    ''' that address is 1. Yellow marks a read in progress. Read_LCIC_WIM turns the box White only
    ''' when it parses a reply, so the flag clears and fTxtValue updates only on success, and a
    ''' failed address is retried on the next pass.
    ''' </summary>
    Private Sub Read_LCIC_WIM_TXTBOX(ByVal iAddress As Integer,
                                    ByRef Txt_Box As TextBox,
                                    ByRef fTxtValue As Single,
                                    ByVal sDefaultValue As String,
                                    ByVal sReadFormat As String)

        Dim sResponse As String
        Dim R_command As String
        '*****************************
        If bReadAfterSave_Flag(iAddress) = 1 Then
            R_command = "R" & iAddress.ToString & vbCr
            Txt_Box.BackColor = Color.Yellow
            Read_LCIC_WIM(R_command, Txt_Box, sReadFormat, sResponse, sDefaultValue)
            If Txt_Box.BackColor.Equals(Color.White) Then
                fTxtValue = Convert.ToSingle(Txt_Box.Text)
                bReadAfterSave_Flag(iAddress) = 0
            End If
            Txt_Box.Tag = iAddress
        Else

        End If

        '**************************************

    End Sub

    ''' <summary>
    ''' Sends an "R&lt;address&gt;" command and retries until the reply echoes the address. The
    ''' value is then formatted into txtControl. After 10 failed tries it asks Exit_From_XXX_mode to
    ''' leave Wim-mode and then Cow-mode: a result of 1 restarts the read, 0 ends the application,
    ''' and any other result shows "Error reading".
    ''' </summary>
    Public Sub Read_LCIC_WIM(ByVal R_command As String, ByRef txtControl As Control,
                             ByVal sResponseFormat As String, ByRef sResponse As String, _
                             ByVal defaultValue As String)

        Dim I As Integer
        Dim C_String As String
        Dim AddrLength As Integer
        Dim readlength As Integer
        Dim tmpResp2 As String
        Dim start_pos As Integer
        Dim jjj As Integer
        '*****************************
        start_pos = R_command.IndexOf(vbCr)
        ' The address is the text between the leading "R" and the CR. For "R123" plus CR it is
        ' "123".
        If start_pos >= 0 Then C_String = R_command.Substring(1, start_pos - 1)
        ' Addresses above 10 use their digit count as the echo length, and others use 1. The
        ' expected reply length passed on is 25 plus that length.
        If CInt(C_String) > 10 Then
            AddrLength = 2
            AddrLength = C_String.Length
        Else
            AddrLength = 1
        End If

A_300:
        sResponse = ""
        ' If Get_Response_From_LCIC returns False, the method exits at once with no retry.
        If Get_Response_From_LCIC(R_command, 25 + AddrLength, sResponse) = False Then
            GoTo A_400
        End If

        readlength = sResponse.Length
        If sResponse.Substring(0, AddrLength) = C_String Then

            'ANALYZE COMMAND// PREPARE PARAMET VALUES
            start_pos = sResponse.LastIndexOf(vbCr)
            ' Takes the text between the separator after the address and the last CR. For the
            ' reply "123 45.6" plus CR, with length 3 and the CR at index 8, Substring(4, 4) gives
            ' "45.6".
            tmpResp2 = sResponse.Substring(AddrLength + 1, start_pos - 1 - AddrLength)
            sResponse = sResponse.Substring(AddrLength + 1)

            sResponse = tmpResp2

            ' The board sends "." as its decimal point. It is swapped for the local decimal symbol
            ' so that Convert.ToSingle parses the value under the current culture.
            If sResponse.IndexOf(".") > 0 Then
                If DecSym <> "." Then sResponse = sResponse.Replace(".", DecSym)
            End If

            ' A value that fails to parse leaves the control's colours as they were, which
            ' Read_LCIC_WIM_TXTBOX treats as a failed read.
            Try
                txtControl.Text = Convert.ToSingle(sResponse).ToString(sResponseFormat)
                txtControl.ForeColor = Color.Black
                txtControl.BackColor = Color.White
                Add_Step_Show_ProgrBar2(5)
            Catch ex1 As Exception
            End Try

            Exit Sub
        End If

        Thread.Sleep(100)
        Application.DoEvents()

        ' A Cow-mode reply stops the read at once, before the retry count is checked.
        If sResponse.IndexOf("Cow") >= 0 Then
            MessageBox.Show("Card is buzy in Cow-mode", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        ' jjj is local and keeps counting across GoTo retries within one call.
        jjj = jjj + 1
        If jjj >= 10 Then

            I = Exit_From_XXX_mode(sResponse, "Wim-mode")
            If I = 1 Then GoTo A_300
            If I = 0 Then
                Do_End_Application()
            Else
                I = Exit_From_XXX_mode(sResponse, "Cow-mode")
                If I = 1 Then GoTo A_300
                If I = 0 Then
                    Do_End_Application()
                End If
            End If
            MessageBox.Show("Error reading", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        GoTo A_300

A_400:

    End Sub

    ''' <summary>
    ''' Advances the progress bar of F_SEL_PRT and stops at its maximum. With value 98, maximum 100
    ''' and a step of 5, the result is 100.
    ''' </summary>
    Private Sub Add_Step_Show_ProgrBar2(ByVal add_x As Integer)
        If F_SEL_PRT.ProgressBar1.Value + add_x > F_SEL_PRT.ProgressBar1.Maximum Then
            F_SEL_PRT.ProgressBar1.Value = F_SEL_PRT.ProgressBar1.Maximum
        Else
            F_SEL_PRT.ProgressBar1.Value += add_x
        End If

    End Sub

    ''' <summary>
    ''' Sets every read-after-save flag, including index ciReadAfterSave_Max, to RW. A value of 1
    ''' forces every address to be re-read on the next pass.
    ''' </summary>
    Private Sub Init_ReadAfterSave_Flag(ByVal RW As Byte)
        Dim I As Integer
        For I = 0 To ciReadAfterSave_Max
            bReadAfterSave_Flag(I) = RW
        Next
    End Sub

    ''' <summary>
    ''' Re-reads the table size and all nine A2D/gain pairs, moving FRM's progress bar by dx after
    ''' each read. It also derives the user-facing table size. Only addresses with a set
    ''' read-after-save flag are actually read.
    ''' </summary>
    Public Sub Read_NLC_TableSize(ByVal FRM As System.Windows.Forms.Form, ByVal dx As Single)

        Dim i As Integer
        Dim ss As String
        '******************************************

        ss = FRM.Name
        zast.ProgressBar1.Value = 0
        zast.ProgressBar1.Visible = True


        '1)
        Read_LCIC_WIM_TXTBOX(cA_NLC_TableSize, txtWork, NLC_TableSize, "0", "0")
        '2)
        Add_Step_Show_ProgrBar(FRM, dx)
        ' The user-facing size is one less than the board's count. A board size of 5 gives 4, and
        ' 1 or 0 gives 0.
        If NLC_TableSize > 1 Then NLC_TableSizeUser = NLC_TableSize - 1 Else NLC_TableSizeUser = 0
        Update_btnNLAdjustment()
        NLC_CardTableSize = NLC_TableSize
        '3)
        For i = 0 To 8
            Read_LCIC_WIM_TXTBOX(cA_NLC_A2Dpoints + i, txtWork, iA2Dpoints(i), "0", "0")
            Add_Step_Show_ProgrBar(FRM, dx)

            '2)
            Read_LCIC_WIM_TXTBOX(cA_NLC_GainPoints + i, txtWork, fGainPoints(i), "0", "0.0000000000")
            Add_Step_Show_ProgrBar(FRM, dx)
        Next

        ss = fGainPoints(0)
        If dGain_old = fGainPoints(0) Then

        Else

        End If

        '*****************************************

    End Sub


    ''' <summary>
    ''' Decides NLSA support from the board version alone, using four ranges: 1220 to 1999 including
    ''' 1220, 3123 to 3999, 4276 to 4999 and 5221 to 5999. For example, 3500 gives True and 2500
    ''' gives False.
    ''' </summary>
    Public Function GetAppLSupports_NonLinearScale() As Boolean

        If iCard_version_EX > 3122 And iCard_version_EX < 4000 Then
            Return True
        End If
        If iCard_version_EX >= 1220 And iCard_version_EX < 2000 Then
            Return True
        End If

        If iCard_version_EX > 4275 And iCard_version_EX < 5000 Then Return True
        If iCard_version_EX > 5220 And iCard_version_EX < 6000 Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Builds the write-command prefixes for the nine points. For address 123 the prefix is "W123"
    ''' plus CR, and the save routine appends the value and another CR.
    ''' </summary>
    Public Sub Init_cW_NLC_A2Dpoints()
        Dim I As Integer
        For I = 0 To 8

            cW_NLC_A2Dpoints(I) = "W" & (cA_NLC_A2Dpoints + I) & vbCr
            cW_NLC_Gainpoints(I) = "W" & (cA_NLC_GainPoints + I) & vbCr

        Next
    End Sub


    ''' <summary>
    ''' Writes the integer in txtBox to the board when it differs from the stored value. A box in
    ''' the default-value colour, or Save_all_parameters_Flag, forces the write by making the old
    ''' value iNew - 1, and Save_all_parameters_Flag2 forces it directly. Text that is not numeric
    ''' calls DoStop and writes nothing.
    ''' </summary>
    Public Sub If_i32Param_is_New_Then_Save_to_Board(ByVal txtBox As Control,
                                                         ByVal fOld_param As Integer,
                                                         ByVal W_Command As String,
                                                         ByVal pbProgressBAR As ProgressBar)
        Dim iOld As Integer
        Dim iNew As Integer
        Dim s As String
        Dim I As Integer
        Dim i32add As Integer
        Dim w_resp As String

        If IsNumeric2(txtBox.Text) Then
            iNew = Convert.ToInt32(txtBox.Text)
            iOld = fOld_param
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then iOld = iNew - 1
            If Save_all_parameters_Flag = True Then iOld = iNew - 1
            If iNew <> iOld Or Save_all_parameters_Flag2 = True Then
                txtBox.BackColor = Color.Green
                Write_LCIC_WIM4(W_Command & iNew.ToString("0") & vbCr, LBLWork, "0", w_resp)
                ' The address is read back out of the command. For "W123" plus CR, Substring(1, 4)
                ' is "123" plus CR, which Convert.ToInt32 accepts because trailing whitespace is
                ' allowed. That address is then flagged for re-reading.
                i32add = W_Command.IndexOf(vbCr)
                If i32add > 1 Then
                    I = Convert.ToInt32(W_Command.Substring(1, i32add))
                End If
                bReadAfterSave_Flag(I) = 1
                ' The bar advances by dPBval only when the step stays within the maximum.
                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then pbProgressBAR.Value += dPBval
                Thread.Sleep(iProgressBAR_Save_Delay)
            End If
        Else
            DoStop()
        End If

    End Sub

    Private Sub btnNLAdjustment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNLAdjustment.Click

        Update_PW_Timeout()

        NonLinearScaleAdjustment_Show()

    End Sub


    ''' <summary>
    ''' Opens the adjustment form only when the board supports NLSA and the displayed calibration
    ''' counter still equals StartCalibCounter. Otherwise it explains that the calibration changed.
    ''' The form must already exist from Do_CTRL_OpenCalibAJUST: if it is Nothing, or the counter
    ''' label is not numeric, the exception is caught and logged.
    ''' </summary>
    Public Sub NonLinearScaleAdjustment_Show()

        '"LC_TableSize"  - Size of the Non-Linear Scale Adjustment Table - 3 words.
        '"LC_A2D_points1-9" - Nine Non-Linear Scale Adjustment A2D value table size - 3 words.
        '"LC_gains_values1-9" - Load cell gains values at non-linear scale points 
        '                     - Nine 10-digit floating point values.

        Dim I As Integer
        Dim ik As Integer
        Dim s As String
        Dim ss As String
        Dim Fl As Boolean
        Dim FlagTMP As Boolean
        Dim keyValue As String


        Try

            If Flag_AppLSupports_NonLinearScale = False Then
                MessageBox.Show(BoardNotSuportsNLSA, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Update_PW_Timeout()
                Exit Sub
            End If


            Dim iValueOfCounter As Integer = CInt(LbLCounterD.Text)

            If StartCalibCounter = iValueOfCounter Then


                ' btnNext stays disabled while the adjustment form is open.
                btnNext.Enabled = False
                frm_NonLinearScaleAdjustment.Show()
                frm_NonLinearScaleAdjustment.Top = 0
                frm_NonLinearScaleAdjustment.Text = frmNLC_Adjustment
                frm_NonLinearScaleAdjustment.WindowState = FormWindowState.Normal
                frm_NonLinearScaleAdjustment.BringToFront()

                frm_NonLinearScaleAdjustment.UpDateGraph()

                If frm_NonLinearScaleAdjustment.LbLErrMessage.Text <> "" Then
                    App_To_ErrorLogFile("NonLinearScaleAdjustment_Show()=", 1)

                End If
            Else
                Dim SMessage As String = ""
                SMessage = sNLSACalibWasChanged1
                SMessage = SMessage & vbCrLf & sNLSACalibWasChanged2
                SMessage = SMessage & vbCrLf & sNLSACalibWasChanged3
                Dim AAnswer As DialogResult = MessageBox.Show(SMessage, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

            End If
            Me.Update()

        Catch ex As Exception
            App_To_ErrorLogFile("NonLinearScaleAdjustment_Show() ex=" & ex.Message, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the button caption to the first three space-separated words of the title, each on its
    ''' own line, followed by "(sNow N)", where N is the user table size. A title with fewer than
    ''' three words throws, and the caption is then left unchanged and the error logged.
    ''' </summary>
    Public Sub Update_btnNLAdjustment()
        Dim gs As String
        Try


            gs = ""

            Dim SA() As String = frmNLC_Adjustment.Split(" ")

            'OPENNONLINEARSCALEADJUSTMENT_TITLE 
            gs = SA(0) & vbCrLf
            gs = gs & SA(1) & vbCrLf
            gs = gs & SA(2) & vbCrLf

            gs = gs & "(" & sNow & " " & CStr(NLC_TableSizeUser) & ")"

            ' A non-empty table puts the zero-NLSA status into its start state.
            If NLC_TableSizeUser > 0 Then iFlag_CurrZeroNLSAStatus = ciFlag_StartZeroNLSAStatus
            btnNLAdjustment.Text = gs

            Exit Sub

        Catch ex As Exception
            App_To_ErrorLogFile("Update_btnNLAdjustment() ex=" & ex.Message, 1)
            Debug.Print(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Shifts all nine A2D points by the zero change and writes each changed one. A point of 50000
    ''' with an argument of 1200 becomes 48800.
    ''' </summary>
    Public Sub Update_NLSA_A2Dpoints_in_Table(ByVal A2D_OldZro__NewDZro As Integer)

        Dim I As Integer
        Dim fA2D As Single
        Dim iNewTableSize As Integer
        fA2D = 1
        iNewTableSize = CInt(frm_NonLinearScaleAdjustment.txtTableSize.Text)

        For I = 0 To 8
            fA2D = CDbl(frm_NonLinearScaleAdjustment.LbLA2Dpoints(I).Text) - A2D_OldZro__NewDZro
            frm_NonLinearScaleAdjustment.LbLA2Dpoints(I).Text = fA2D
            If_i32Param_is_New_Then_Save_to_Board(frm_NonLinearScaleAdjustment.LbLA2Dpoints(I), iA2Dpoints(I), cW_NLC_A2Dpoints(I), frm_NonLinearScaleAdjustment.ProgressBar1)
        Next

    End Sub

    ''' <summary>
    ''' Scales all nine gains by the resolution ratio and writes each changed one. A gain of 1.2
    ''' with a ratio of 0.5 becomes "0.6000000000".
    ''' </summary>
    Public Sub Update_NLSA_Gains_in_Table(ByVal Old_Resol_div_New_Resol As Single)
        Dim I As Integer
        Dim fGain As Single
        I = 0
        fGain = 1
        Dim iNewTableSize As Integer

        iNewTableSize = CInt(frm_NonLinearScaleAdjustment.txtTableSize.Text)
        For I = 0 To 8
            fGain = Old_Resol_div_New_Resol * CSng(frm_NonLinearScaleAdjustment.LbLGainPoints(I).Text)
            frm_NonLinearScaleAdjustment.LbLGainPoints(I).Text = fGain.ToString("0.0000000000")
            If_fParam_is_New_Then_Save_to_Board(frm_NonLinearScaleAdjustment.LbLGainPoints(I), fGainPoints(I), cW_NLC_Gainpoints(I), frm_NonLinearScaleAdjustment.ProgressBar1)
        Next

    End Sub

    ''' <summary>
    ''' Puts TableSize in the user box, then writes txtTableSize's value when it differs from
    ''' NLC_TableSize.
    ''' </summary>
    Public Sub DoZeroTableSize2(ByVal TableSize As Integer)
        Dim I As Integer
        frm_NonLinearScaleAdjustment.txtTableSizeUser.Text = CStr(TableSize)
        If_i32Param_is_New_Then_Save_to_Board(frm_NonLinearScaleAdjustment.txtTableSize, NLC_TableSize, cW_NLC_TableSize, frm_NonLinearScaleAdjustment.ProgressBar1)
        I = CInt(frm_NonLinearScaleAdjustment.txtTableSize.Text)

    End Sub
    Private Sub frm_LCIC_WIM_CALIB_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged

        ' Moving this form while the adjustment form is open raises Flag_XXXX.
        If FlagOpenNonLinearScaleAdjustment Then Flag_XXXX = True

    End Sub

    ''' <summary>
    ''' The frame label only reports an unsupported board and otherwise does nothing.
    ''' </summary>
    Private Sub LbLbtnNLAdjustment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbLbtnNLAdjustment.Click

        If Flag_AppLSupports_NonLinearScale = False Then
            MessageBox.Show(BoardNotSuportsNLSA, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


    End Sub

End Class

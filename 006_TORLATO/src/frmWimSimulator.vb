''' <summary>
''' Edits and stores the simulator settings (a speed, weights and the times between them), each tied
''' to a read command, a write command and a default value. ReadFromBoard_Simulator_Param fills each
''' text box through the master form's Read_LCIC_WIM and then parses the box back into its matching
''' Single field, which acts as the last value read. SaveToBoard_Simulator_Param gives each box, its
''' cached field and its write command to the master form, then reads everything back. The form's
''' own Load and Save-button events never call these routines directly; they only raise flags on the
''' master form, and closing clears the master's reference to this form.
''' </summary>
Public Class frmWimSimulator

#Region "Simulator Parameters: Speed, Weights, Times"

#Region "Weight Sensitivities Calibration"
    ''' <summary>
    ''' Each setting pairs an R string and a W string that share one number, both ending in a
    ''' carriage return, plus a cD value that the read routine receives as its default.
    ''' </summary>
    Private Const cR_Speed_Sim As String = "R1127" & Chr(13)
    Private Const CW_Speed_Sim As String = "W1127" & Chr(13)
    Private Const cD_Speed_Sim As Single = 20
    ''' <summary>
    ''' Starts at 1 and keeps that value until the first ReadFromBoard_Simulator_Param replaces it
    ''' with the parsed text box value; the save routine receives it alongside the box.
    ''' </summary>
    Private fSpeed_Sim_km_h As Single = 1

    Private Const cMin_Speed_Sim_km_h As Single = 0.01
    Private Const cMax_Speed_Sim_km_h As Single = 500

#End Region


#Region "Weight Sensitivities Calibration: Weights"
    Private Const cR_Wgt0_Sim As String = "R1130" & Chr(13)
    Private Const CW_Wgt0_Sim As String = "W1130" & Chr(13)
    Private Const cD_Wgt0_Sim As Single = 0
    Private f_Wgt0_Sim As Single = 1
    Private f_Wgt1_Sim As Single = 1
    Private f_Wgt2_Sim As Single = 1
    Private f_Wgt3_Sim As Single = 1
    Private f_Wgt4_Sim As Single = 1
    Private f_Wgt5_Sim As Single = 1
#End Region

#Region "Weight Sensitivities Calibration: Times"
    Private Const cR_Time0_1_Sim As String = "R1120" & Chr(13)
    Private Const CW_Time0_1_Sim As String = "W1120" & Chr(13)
    Private Const cD_Time0_1_Sim As Single = 2000
    Private fTime0_1_ms As Single = 1

    Private fTime1_2_ms As Single = 1
    Private fTime2_3_ms As Single = 1
    Private fTime3_4_ms As Single = 1
    Private fTime4_5_ms As Single = 1
#End Region

#End Region

#Region "Simulator Parameters: Temporary (Practical) Parameters"

#Region "Weight Sensitivities Calibration: Weights"
    Private Const cR_Wgt1_Sim As String = "R1131" & Chr(13)
    Private Const CW_Wgt1_Sim As String = "W1131" & Chr(13)
    Private Const cD_Wgt1_Sim As Single = 0

#End Region

#Region "Weight Sensitivities Calibration: Times"
    Private Const cR_Time1_2_Sim As String = "R1121" & Chr(13)
    Private Const CW_Time1_2_Sim As String = "W1121" & Chr(13)
    Private Const cD_Time1_2_Sim As Single = 50

#End Region

    Private Const cR_Wgt2_Sim As String = "R1132" & Chr(13)
    Private Const CW_Wgt2_Sim As String = "W1132" & Chr(13)
    Private Const cD_Wgt2_Sim As Single = 1000

    Private Const cR_Time2_3_Sim As String = "R1122" & Chr(13)
    Private Const CW_Time2_3_Sim As String = "W1122" & Chr(13)
    Private Const cD_Time2_3_Sim As Single = 100

    Private Const cR_Wgt3_Sim As String = "R1133" & Chr(13)
    Private Const CW_Wgt3_Sim As String = "W1133" & Chr(13)
    Private Const cD_Wgt3_Sim As Single = 1000

    Private Const cR_Time3_4_Sim As String = "R1123" & Chr(13)
    Private Const CW_Time3_4_Sim As String = "W1123" & Chr(13)
    Private Const cD_Time3_4_Sim As Single = 50

    Private Const cR_Wgt4_Sim As String = "R1134" & Chr(13)
    Private Const CW_Wgt4_Sim As String = "W1134" & Chr(13)
    Private Const cD_Wgt4_Sim As Single = 0

    Private Const cR_Time4_5_Sim As String = "R1124" & Chr(13)
    Private Const CW_Time4_5_Sim As String = "W1124" & Chr(13)
    Private Const cD_Time4_5_Sim As Single = 1000

#End Region

#Region "Save to Board and Read from Board Simulator Parameters"
    ''' <summary>
    ''' Clearing SimulatorForm drops the master's reference to this closed instance, and enabling
    ''' ctmShowSimulatorForm makes the menu item usable again for opening the simulator.
    ''' </summary>
    Private Sub frmWimSimulator_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        GlobalConsts.Master_M_Form.SimulatorForm = Nothing
        GlobalConsts.Master_M_Form.ctmShowSimulatorForm.Enabled = True
    End Sub

    Public Sub SaveToBoard_Simulator_Param()
        ' Each call receives the text box holding the user's edit, the value last read into the
        ' cached field, and the write command for that setting. Weights 0 to 4 are handled first,
        ' then the five times.
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtSpeed_Sim_km_h, fSpeed_Sim_km_h, CW_Speed_Sim)
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtWeight0, f_Wgt0_Sim, CW_Wgt0_Sim)
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtWeight1, f_Wgt1_Sim, CW_Wgt1_Sim)
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtWeight2, f_Wgt2_Sim, CW_Wgt2_Sim)
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtWeight3, f_Wgt3_Sim, CW_Wgt3_Sim)
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtWeight4, f_Wgt4_Sim, CW_Wgt4_Sim)

        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtTime0_1_ms, fTime0_1_ms, CW_Time0_1_Sim)
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtTime1_2_ms, fTime1_2_ms, CW_Time1_2_Sim)
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtTime2_3_ms, fTime2_3_ms, CW_Time2_3_Sim)
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtTime3_4_ms, fTime3_4_ms, CW_Time3_4_Sim)
        GlobalConsts.Master_M_Form.If_fParam_is_New_Then_Save_to_Board(txtTime4_5_ms, fTime4_5_ms, CW_Time4_5_Sim)

        ' Reading back after the writes refreshes both the text boxes and the cached fields, so
        ' the next save compares against what the board now reports.
        ReadFromBoard_Simulator_Param()
    End Sub

    Public Sub ReadFromBoard_Simulator_Param()
        ' Arguments are the read command, the target box, the display format "0.00", Nothing, and
        ' the default value, here 20 for speed.
        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Speed_Sim, _
                         txtSpeed_Sim_km_h, "0.00", Nothing, cD_Speed_Sim)
        ' CSng converts the box text using the current culture and throws InvalidCastException if
        ' the text is not numeric, which stops the remaining reads.
        fSpeed_Sim_km_h = CSng(txtSpeed_Sim_km_h.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Wgt0_Sim, _
                         txtWeight0, "0.00", Nothing, cD_Wgt0_Sim)
        ' From here reads alternate weight and time (Wgt0, Time0_1, Wgt1, Time1_2, and so on), and
        ' each result is parsed straight back into its field the same way.
        f_Wgt0_Sim = CSng(txtWeight0.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Time0_1_Sim, _
                         txtTime0_1_ms, "0.00", Nothing, cD_Time0_1_Sim)
        fTime0_1_ms = CSng(txtTime0_1_ms.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Wgt1_Sim, _
                         txtWeight1, "0.00", Nothing, cD_Wgt1_Sim)
        f_Wgt1_Sim = CSng(txtWeight1.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Time1_2_Sim, _
                         txtTime1_2_ms, "0.00", Nothing, cD_Time1_2_Sim)
        fTime1_2_ms = CSng(txtTime1_2_ms.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Wgt2_Sim, _
                         txtWeight2, "0.00", Nothing, cD_Wgt2_Sim)
        f_Wgt2_Sim = CSng(txtWeight2.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Time2_3_Sim, _
                         txtTime2_3_ms, "0.00", Nothing, cD_Time2_3_Sim)
        fTime2_3_ms = CSng(txtTime2_3_ms.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Wgt3_Sim, _
                         txtWeight3, "0.00", Nothing, cD_Wgt3_Sim)
        f_Wgt3_Sim = CSng(txtWeight3.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Time3_4_Sim, _
                         txtTime3_4_ms, "0.00", Nothing, cD_Time3_4_Sim)
        fTime3_4_ms = CSng(txtTime3_4_ms.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Wgt4_Sim, _
                         txtWeight4, "0.00", Nothing, cD_Wgt4_Sim)
        f_Wgt4_Sim = CSng(txtWeight4.Text)

        GlobalConsts.Master_M_Form.Read_LCIC_WIM( _
                         cR_Time4_5_Sim, _
                         txtTime4_5_ms, "0.00", Nothing, cD_Time4_5_Sim)
        ' After this line every cached field used by the save routine holds the value just read,
        ' with speed, Wgt0 to Wgt4 and all five times refreshed.
        fTime4_5_ms = CSng(txtTime4_5_ms.Text)

    End Sub

    Private Sub frmWimSimulator_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Loading does not read the board itself; it sets Read_Simulator_Param_Flag on the master
        ' form.
        GlobalConsts.Master_M_Form.Read_Simulator_Param_Flag = True
    End Sub

    Private Sub btnSaveToBord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveToBord.Click
        ' The Save button likewise only sets Save_Simulator_Param_Flag on the master form instead
        ' of calling SaveToBoard_Simulator_Param itself.
        GlobalConsts.Master_M_Form.Save_Simulator_Param_Flag = True
    End Sub
#End Region


End Class

' Code-behind for the load-cell calibration form: it updates the weight display for out-of-range
' readings, handles the Skip button for the zero and weight steps, counts how far new calibration
' settings differ from the old ones, and checks a sampled weight reading against the zero band.
' Most routines read and write state that is shared across the partial class, such as CurStep,
' Zero_A2D_Final, A2D_WGT_AVER and the old/new parameter pairs, so they depend on earlier steps
' having filled it in. The rest are layout helpers for this form and the welcome form, plus date,
' time and progress-bar formatting.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Data.Common
Imports SDMan

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    ' ###################################################

    ' ###################################################

    Private Sub Overflow_test(ByVal a2d As Integer)

        ' Readings at or above 8388408 (8388600 - 192) count as overflow and readings at or below
        ' -8388408 as underflow; both show the text label in place of the digital display.
        If a2d >= 8388600 - 192 Then
            ' Passing False hides DLED_Weight, shows LbLWeight and sets Overflow_Flag, so the
            ' overflow text written next is what the user sees.
            Do_Overflow_disable(False)
            LbLWeight.Text = csOverflow
        Else
            If a2d <= -8388600 + 192 Then
                Do_Overflow_disable(False)
                LbLWeight.Text = csUnderflow
            Else        '##########################################
                ' In-range reading: which display is visible depends on the wizard step. Step 1
                ' shows the digital display, step 5 chooses by calibration state, and any other
                ' step hides LbLWeight while leaving DLED_Weight as it was.
                If CurStep = 1 Then
                    DLED_Weight.Visible = True
                Else
                    If CurStep = 5 Then ' =5
                        ' After a finished calibration, Next is locked and explained through
                        ' LbLNext, and any error or timeout text is cleared.
                        If AfterCalibration_flag = True Then
                            DLED_Weight.Visible = True
                            LbLWeight.Visible = False
                            btnNext.Enabled = False
                            LbLNext.Text = csAfterCalibration
                            LbLNext.Visible = True
                            lblErrMessage.Text = ""
                            LbLTimeoutMessage.Text = ""
                            btnNext.BackColor = SystemColors.Control
                            ' ###################################################

                        Else
                            ' While step 5 has no progress bar running (MaxProgrBar = 0) the
                            ' digital display is shown; during progress the text label is shown
                            ' instead.
                            If MaxProgrBar = 0 Then
                                DLED_Weight.Visible = True
                                LbLWeight.Visible = False
                            Else
                                DLED_Weight.Visible = False
                                LbLWeight.Visible = True
                            End If
                        End If
                    Else
                        LbLWeight.Visible = False
                    End If
                End If 'If CurStep = 1 Then
                ' Each in-range reading clears the overflow state and restores black text,
                ' whichever branch ran above.
                Overflow_Flag = False
                LbLWeight.ForeColor = Color.Black
            End If
        End If

    End Sub

    ''' <summary>
    ''' FT = True shows the digital display and clears Overflow_Flag; FT = False shows the text
    ''' label and sets Overflow_Flag, so the flag always matches which control is visible.
    ''' </summary>
    Private Sub Do_Overflow_disable(ByVal FT As Boolean)

        DLED_Weight.Visible = FT
        LbLWeight.Visible = Not FT

        Overflow_Flag = Not FT

    End Sub

    Private Sub Do_ZeroA2D_Tip()
        ' The tooltip is rebuilt from the current zero label on every call, so it follows
        ' LbLZeroA2D_LC. When a new zero text exists it is added on a second line after Chr(13),
        ' and the same text goes to all four zero-related controls.
        Old_ZeroA2D_Tip = gsOld_ZeroA2D__Tip & LbLZeroA2D_LC.Text
        If New_ZeroA2D_Tip = "" Then
            toolTip1.SetToolTip(LbLZeroZeroA2D, Old_ZeroA2D_Tip)
            toolTip1.SetToolTip(GrZero, Old_ZeroA2D_Tip)
            toolTip1.SetToolTip(btnZero, Old_ZeroA2D_Tip)
            toolTip1.SetToolTip(btnReady, Old_ZeroA2D_Tip)
            Exit Sub
        End If
        toolTip1.SetToolTip(LbLZeroZeroA2D, Old_ZeroA2D_Tip & Chr(13) & New_ZeroA2D_Tip)
        toolTip1.SetToolTip(GrZero, Old_ZeroA2D_Tip & Chr(13) & New_ZeroA2D_Tip)
        toolTip1.SetToolTip(btnZero, Old_ZeroA2D_Tip & Chr(13) & New_ZeroA2D_Tip)
        toolTip1.SetToolTip(btnReady, Old_ZeroA2D_Tip & Chr(13) & New_ZeroA2D_Tip)

    End Sub

    ''' <summary>
    ''' Skip logic is kept apart from the event handler so it can be called without sender or event
    ''' arguments. Only steps 3 and 4 react, and any other step does nothing.
    ''' </summary>
    Private Sub btnSkip__Click()
        Update_PW_Timeout()
        Do_current_protocoll("Click 'Skip'")

        Select Case CurStep
            Case 3   'Zero_SkipTrue_NextFalse_Flag
                Zero_SkipTrue_NextFalse_Flag = True ' must be just before "Zero_A2D_Final = CInt(LbLZeroA2D_LC.Text)"
                ' CInt throws if the zero label is not numeric, and the exception leaves this
                ' routine uncaught.
                Zero_A2D_Final = CInt(LbLZeroA2D_LC.Text)

                ' Skipping the zero step keeps the displayed zero as final, opens weight entry and
                ' the Ready button, and moves the wizard on to step 4.
                Do_EnDis_able(LbLSpecifyWeight, txtSpecifyWeight, True)
                Do_EnDis_able(LbLClickWeight, btnReady, True)
                CurStep = CurStep + 1
                btnNext.BackColor = System.Windows.Forms.Control.DefaultBackColor

                Show_Step_Number(CurStep)
            Case 4
                ' Skipping at step 4 starts a fresh weight A/D sampling run (index 0, start tick
                ' from GetTickCount) and marks the weight as undefined and skipped; CurStep is not
                ' advanced here.
                Sample_Weight_A2D_Flag = True
                Sample_Weight_A2D_index = 0
                Sample_Weight_A2D_Start = GetTickCount
                Sample_Weight_A2D_Flag = True

                txtSpecifyWeight.Text = ""
                Weight_defined_flag = Weight_defined_flag
                Weight_defined_flag = False
                Weight_SkipTrue_NextFalse_Flag = True

        End Select
    End Sub

    Private Sub btnSkip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSkip.Click
        btnSkip__Click()
    End Sub

    ''' <summary>
    ''' Returns how many calibration parameters differ between the old and new sets, so 0 means
    ''' nothing changed. Gen1_Lib2 = 1 takes gain and zero from the generated calibration, and any
    ''' other value takes them from the library. For example, if only the unit and the board serial
    ''' number differ, the result is 2.
    ''' </summary>
    Public Function Is_new_calibration(ByVal Gen1_Lib2 As Integer) As Integer
        Dim linn As Integer
        Dim S3 As String
        Dim s4 As String
        linn = 0

        Try
            If Gen1_Lib2 = 1 Then
                dGain_new = CDbl(Gain_Final)
                iZeroA2D_new = Zero_A2D_Final

            Else 'so i>0
                dGain_new = CDbl(Library_Gain)
                iZeroA2D_new = Library_Zero_A2D
            End If
            ' Comparing formatted strings against sZero7String decides whether the new gain is
            ' worth comparing at all; a gain that formats to that string is not counted.
            S3 = dGain_old.ToString(sZero7String) 'due to "format exception"
            s4 = dGain_new.ToString(sZero7String)   'due to "format exception"

            If s4 <> sZero7String Then
                'OK, we have substantial gain here
                If dGain_old > 0 And dGain_new > 0 Then
                    'almost every settimg in FW Eprom has no change
                    If dGain_old <> dGain_new Then
                        ' A gain change counts only when both gains are positive and they differ
                        ' by more than fMinDeltaGain; if either gain is not positive, DoStop is
                        ' called instead.
                        If Math.Abs(dGain_old - dGain_new) > fMinDeltaGain Then
                            linn = linn + 1
                        End If
                    End If
                Else
                    'well that there may be no error like this, but
                    DoStop()
                End If
            End If

            ' A new zero of 0 is never counted as a change.
            If iZeroA2D_new <> 0 Then
                If iZeroA2D_Old <> iZeroA2D_new Then
                    linn = linn + 1
                Else
                End If
            End If

            If sCur_Calib_Name_old <> sCur_Calib_Name_New Then
                linn = linn + 1
            End If

            If fCurMaximumLoad_old <> fCurMaximumLoad_new Then
                linn = linn + 1
            End If

            If fCurResolution_old <> fCurResolution_new Then
                linn = linn + 1
            End If

            If fCurLoadCellsCapacity_old <> fCurLoadCellsCapacity_new Then
                linn = linn + 1
            Else

            End If

            ' The mV/V comparison uses the text-box values in fast digital mode and the combo-box
            ' values otherwise, so only one of the two pairs is ever checked.
            If Me.ChkFast_digital_calibration.Checked Then
                If ftxtCurLoadCellmV_V_old <> ftxtCurLoadCellmV_V_new Then
                    linn = linn + 1
                End If
            Else
                If fcbxCurLoadCellmV_V_old <> fcbxCurLoadCellmV_V_new Then
                    linn = linn + 1
                End If
            End If

            If sCur_Unit_old <> sCur_Unit_new Then
                linn = linn + 1
            End If

            If sCur_Calib_Serial_Number_Old <> sCur_Calib_Serial_Number_New Then
                linn = linn + 1
            End If

            If sCur_Board_Serial_Number_Old <> sCur_Board_Serial_Number_New Then
                linn = linn + 1
            End If

            If Gen1_Lib2 = 2 Then
                ' The REAL zero balance and mV/V values from the library form are compared only in
                ' library mode and only while its REAL field is visible.
                If Lib_Calib_Form.txtZeroBalance_REAL.Visible Then
                    If fZeroBalance_REAL_New <> Lib_Calib_Form.fZeroBalance_REAL_Old Then
                        linn = linn + 1
                    End If
                    If fLoadCellmV_V_REAL_New <> Lib_Calib_Form.fLoadCellmV_V_REAL_old Then
                        linn = linn + 1
                    End If
                Else
                End If
            End If

            If ChkFast_digital_calibration.CheckState = CheckState.Checked Then
                ' CSng throws on non-numeric text; the Catch then logs the error and the count
                ' gathered so far is still returned.
                If CSng(txtZeroBalance_REAL.Text) <> fZeroBalance_REAL Then
                    linn = linn + 1
                End If
                If CSng(txtLoadCellmV_V_REAL.Text) <> fLoadCellmV_V_REAL Then
                    linn = linn + 1
                End If
            End If
            '###################

            If Gen1_Lib2 = 1 Then
                ' In generated mode at the final step the result also sets the Next button: red
                ' and enabled when something changed (unless the after-calibration message is
                ' showing or red is suppressed), disabled with a no-changes message otherwise.
                If CurStep = 5 Then ' =5    'Final Step in calibration 
                    If linn > 0 Then
                        If LbLNext.Text <> csAfterCalibration Then
                            If Flag_No_Red_After_Calib = False Then
                                btnNext.Enabled = True
                                btnNext.BackColor = Color.Red
                            End If
                        End If
                    Else
                        btnNext.Enabled = False
                        LbLNext.Text = cNo_Calibaration_Changes & "."
                        btnNext.BackColor = SystemColors.Control
                    End If
                End If
            End If 'If Gen1_Lib2 = 1 Then

        Catch ex As Exception
            App_To_ErrorLogFile("sub:Is_new_calibration() ex=" & ex.Message, 0)
        End Try

        Return linn
    End Function

    ''' <summary>
    ''' The check uses the shared average A2D_WGT_AVER rather than the A2D_WGT argument. Averages
    ''' within ±Delta_Zero_A2D of the final zero, or below that band, are rejected with a message
    ''' before any weight is computed.
    ''' </summary>
    Private Function Expected_Weight(ByVal A2D_WGT As Single) As Boolean
        Dim wgt_red As Single
        Dim vhi_a2d As Integer
        Dim vlow_a2d As Integer
        Dim delta_wgt As Single
        Dim dCurRange As Single
        Dim expWeight As Single
        Dim Exp_Weight_low, Exp_Weight_high As Integer

        vlow_a2d = Zero_A2D_Final - Delta_Zero_A2D
        vhi_a2d = Zero_A2D_Final + Delta_Zero_A2D

        If vlow_a2d <= A2D_WGT_AVER And A2D_WGT_AVER <= vhi_a2d Then
            ' Update_PW_Timeout is called before and after the modal message box, so the time the
            ' user spends in the dialog sits between two updates.
            Update_PW_Timeout()
            MessageBox.Show(cError_Still_Zero + csZero_A2D_range & " [" & vlow_a2d & ", " & vhi_a2d & "].)", cError_Still_Zero_Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Update_PW_Timeout()
            Do_current_protocoll("Sub Expected__Weight  ->  MessageBox: " & cError_Still_Zero & csZero_A2D_range & " [" & vlow_a2d & ", " & vhi_a2d & "].)")

            ' A reading still in the zero band sends the user back to the weight box and disables
            ' Ready until a new reading arrives.
            txtSpecifyWeight.Focus()
            btnReady.Enabled = False
            Return False
        End If

        If vlow_a2d > A2D_WGT_AVER Then
            Update_PW_Timeout()
            MessageBox.Show(cNegative_Weight & " [" & vlow_a2d & ", " & vhi_a2d & "]", cNegative_Weight_Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Update_PW_Timeout()
            Do_current_protocoll("Sub Expected__Weight  ->  MessageBox: " & cNegative_Weight & " [" & vlow_a2d & ", " & vhi_a2d & "]")

            Return False
        End If

        wgt_red = System.Convert.ToSingle(txtSpecifyWeight.Text)    ' input weight (value in 'Weight' form cell)
        dCurRange = 0.3F * System.Convert.ToSingle(txtLoadCellsCapacity.Text)

        ' Expected weight is the reading's share of the span from the zero up to 8388608, scaled
        ' by load-cell capacity. For example, a zero of 100000, an average of 1100000 and a
        ' capacity of 1000 give 1000000 / 8288608 ≈ 0.1206, so about 120.6.
        delta_wgt = System.Convert.ToSingle(A2D_WGT_AVER - Zero_A2D_Final) / System.Convert.ToSingle(8388608 - Zero_A2D_Final)
        expWeight = delta_wgt * txtLoadCellsCapacity.Text

        ' The tolerance band is the entered weight ±30% of capacity, stored as Integers and
        ' therefore rounded; a capacity of 1000 and an entry of 500 give 200 to 800.
        Exp_Weight_low = wgt_red - dCurRange
        Exp_Weight_high = wgt_red + dCurRange
        btnReady.BackColor = Color.Green

        If Exp_Weight_low <= expWeight And expWeight <= Exp_Weight_high Then
            Return True
        Else
            Return True
        End If

    End Function

    Private Sub Get_Date_as_Month_DD_Year()
        '   II.    Source-Date = Long or str With format mmddyy
        Dim imm As Integer
        Dim idd As Integer
        Dim iyyyy As Integer

        ' Only numeric text above 10000 is reformatted; other text is left as it is.
        If IsNumeric2(LbLDate.Text) = True Then
            If CDbl(LbLDate.Text) > 10000 Then
                ' For mmddyy text, imm takes the two digits before the year and idd the leading
                ' digits (the whole value divided by 10000 and rounded on assignment to Integer);
                ' MonthName then names the month and the year is counted from 2000.
                imm = CInt(Left_VB7(Right_VB7(LbLDate.Text, 4), 2))
                idd = CDbl(LbLDate.Text) / 10000
                iyyyy = 2000 + CDbl(Right_VB7(LbLDate.Text, 2))
                LbLDate.Text = MonthName(idd) & " " & imm & ", " & iyyyy

            Else
            End If
        Else
        End If
    End Sub

    Private Sub Get_Time_as_HH_mm()
        Try
            ' Text such as "945" becomes "09:45": the last two digits are minutes and Int of
            ' value/100 gives the hour. Values of 100 or less and non-numeric text get fixed
            ' strings instead.
            If IsNumeric2(LbLTime.Text) Then   ' Source-Time = Long or str With format hhnnss
                If CDbl(LbLTime.Text) > 100 Then
                    Dim iHr, imm As Integer
                    imm = CInt(Right_VB7(LbLTime.Text, 2))
                    iHr = Int(CDbl(LbLTime.Text) / 100)
                    LbLTime.Text = iHr.ToString("00") & ":" & imm.ToString("00")
                Else
                    LbLTime.Text = "13:13"
                End If
            Else
                LbLTime.Text = "13:14"
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Do_ProgressBar1()

        ' Each call advances the bar by 10. The value is capped at Maximum because
        ' ProgressBar.Value throws ArgumentOutOfRangeException above it.
        ProgressCounter = ProgressCounter + 10

        If ProgressCounter > ProgressBar1.Maximum Then
            ProgressBar1.Value = ProgressBar1.Maximum
        Else
            ProgressBar1.Value = ProgressCounter
        End If
        ' The half-second sleep blocks whichever thread calls this, the UI thread included.
        System.Threading.Thread.Sleep(500)
    End Sub

    Public Function Get_Warning_Suspected_Weight(ByVal xx2 As Single, ByVal proc As Single) As String

        ' The message combines capacity and entered weight, each with the selected unit, the
        ' deviation proc as a percentage and xx2 to two decimals, set between the five
        ' cWarning_Suspected_Weight text pieces.
        Dim wgt1 As String = txtLoadCellsCapacity.Text & " " & Cbx_Unit.Text
        Dim wgt2 As String = txtSpecifyWeight.Text & " " & Cbx_Unit.Text

        Dim sRv As String
        Try
            sRv = cWarning_Suspected_Weight1 & wgt1 & cWarning_Suspected_Weight2 & proc.ToString & " %" _
             & cWarning_Suspected_Weight3 & xx2.ToString("0.00") & " " & Cbx_Unit.Text _
             & cWarning_Suspected_Weight4 & wgt2 & cWarning_Suspected_Weight5
        Catch ex As Exception

        End Try
        Return sRv
    End Function

    Private Sub ChangeFormSize(ByVal frm As frmWelcome, ByVal k As Integer)
        Dim yyyy As Integer
        Dim Ratio_x As Single = 1.02

        ' Only the first wizard step resizes the welcome form; later steps return at once.
        If CurStep > 1 Then
            Exit Sub
        End If

        yyyy = k / 25
        yyyy = k
        Try     ' using integer
            Select Case yyyy
                Case 1
                Case 2
                    frm.ProgressBar1.Visible = True
                Case Else

            End Select
            Dim sCur_Welcome_message As String
            ' LbLAutoSize0 holds the longer of a fixed sentence and gsFirst_WarningMaxStr, and its
            ' width is the reference for deciding when the warning text will fit.
            frm.LbLAutoSize0.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold, GraphicsUnit.Point, CType(177, Byte))
            frm.LbLAutoSize0.Text = "* The current calibration (= the calibration that  resides on"
            If gsFirst_WarningMaxStr.Length > frm.LbLAutoSize0.Text.Length Then
                frm.LbLAutoSize0.Text = gsFirst_WarningMaxStr
            End If

            Dim LbLWelcomeWidth, LbLWelcomeHeight As Single
            sCur_Welcome_message = frm.LbLWelcome.Text
            ' The size grows linearly with k. For example, a base of 400 × 200 gives
            ' LbLWelcomeWidth = 20, so k = 2 gives a width of 400 + 118 = 518, a height of 200 +
            ' 80 = 280 and a 16-point font.
            LbLWelcomeWidth = 10 * fStarWelcomeWidth / fStarWelcomeHeight
            ' This branch runs only while LbLWelcome is hidden, and it shows that label, so once
            ' the switch below happens later calls no longer resize.
            If frm.LbLWelcome.Visible = False Then
                frm.Width = fStarWelcomeWidth + 2.95 * k * LbLWelcomeWidth
                frm.Height = fStarWelcomeHeight + 2.0 * k * LbLWelcomeWidth

                frm.LbLAutosize.Font = New Font("Microsoft Sans Serif", 12 + 2 * k, FontStyle.Bold, GraphicsUnit.Point, CType(177, Byte))

                frm.Do_Labels()

                ' Refresh lays out the new sizes first, so the width comparison that follows uses
                ' the current sizes.
                frm.Refresh()
                ' When the welcome label has grown wider than the reference, the decorative labels
                ' are hidden, the warning (or the locked-forever text) takes their place, and the
                ' progress bar is placed just below it at the same width.
                If frm.LbLWelcome.Width > frm.LbLAutoSize0.Width Then
                    frm.LbL_ELRELIO_WIM.Visible = False
                    frm.LbLWelcomTo.Visible = False
                    frm.LbLCalib.Visible = False
                    frm.LBLFoot.Visible = False
                    If Flag_Locked_Forever Then
                        frm.LbLWelcome.Text = cNext1_Card_is_Locked_Forever
                    Else
                        frm.LbLWelcome.Text = gsFirst_Warning
                    End If
                    frm.LbLWelcome.Visible = True
                    frm.ProgressBar1.Top = frm.LbLWelcome.Top + frm.LbLWelcome.Height
                    frm.ProgressBar1.Left = frm.LbLWelcome.Left
                    frm.ProgressBar1.Width = frm.LbLWelcome.Width

                    frm.LbLWelcome.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold, GraphicsUnit.Point, CType(177, Byte))
                    frm.LbLWelcome.BackColor = Color_Data_Changed
                    frm.LbLWelcome.ForeColor = Color.Black

                    frm.Refresh()
                    Dim fWelcomeFontHeight As Single = frm.LbLWelcome.Font.GetHeight
                    Dim iWelcomeFontHeight As Integer = frm.LbLWelcome.Font.Height

                End If

            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Init_Current_Board_Parameteters2(ByVal FT As Boolean)
        Dim xx As Single
        Dim dLeft As Integer
        Dim Temp_Width As Single

        ' The last-calibration group is set to half the form width each time this runs.
        xx = Me.Width * 0.5
        dLeft = LbLZeroA2D_C_LC.Left
        Me.GrLastCalibration.Width = xx

        ' FT = True shows zero, efficiency and serial-number labels and hides the load-cell S1
        ' labels; FT = False does the opposite. The serial-number labels always take the
        ' resolution labels' position.
        Me.LbLZeroA2D_C_LC.Visible = FT
        Me.LbLZeroA2D_LC.Visible = FT
        ' ###################################################
        Me.LbLCalibEfficiencyOld.Visible = FT
        Me.lbLCalib_EfficiencyDold.Visible = FT
        Me.LBLCalib_SerialNumber.Visible = FT
        Me.LbLSerialNumberD.Visible = FT

        Me.LbLLoadCellmV_V_S1.Visible = Not FT
        Me.LbLLoadCellmV_V_S1_D.Visible = Not FT

        Me.LbLLoadCellsCapacity_S1.Visible = Not FT
        Me.LbLLoadCellsCapacity_S1_D.Visible = Not FT
        Me.LbLMaximumLoad_S1.Visible = Not FT
        Me.LbLMaximumLoad_S1_D.Visible = Not FT
        Me.LbLResolution_S1.Visible = Not FT
        Me.LbLResolution_S1_D_unit.Visible = Not FT

        Me.LBLCalib_SerialNumber.Top = LbLResolution_S1.Top
        Me.LBLCalib_SerialNumber.Left = LbLResolution_S1.Left
        Me.LbLSerialNumberD.Top = LbLResolution_S1_D_unit.Top
        Me.LbLSerialNumberD.Left = LbLResolution_S1_D_unit.Left

        If FT = False Then
            ' With FT = False the load-cell labels move into the slots of the zero, gain and
            ' efficiency labels, so the hidden set and the shown set share one layout.
            Me.LbLLoadCellmV_V_S1.Top = Me.LbLZeroA2D_C_LC.Top
            Me.LbLLoadCellmV_V_S1_D.Top = Me.LbLZeroA2D_C_LC.Top
            Me.LbLLoadCellmV_V_S1.Left = Me.LbLZeroA2D_C_LC.Left
            Temp_Width = Me.LbLLoadCellmV_V_S1.Left + Me.LbLLoadCellmV_V_S1.Width + 160
            ' Value labels are right-aligned to LbLDate's right edge by subtracting each label's
            ' own width from that edge.
            Temp_Width = Me.LbLDate.Left + Me.LbLDate.Width
            Me.LbLLoadCellmV_V_S1_D.Left = Temp_Width - Me.LbLLoadCellmV_V_S1_D.Width
            '###################

            ' ###################################################
            Me.LbLLoadCellsCapacity_S1.Top = Me.LbLGainStep1Capt.Top
            Me.LbLLoadCellsCapacity_S1_D.Top = Me.LbLGainStep1Val.Top
            Me.LbLLoadCellsCapacity_S1.Left = Me.LbLGainStep1Capt.Left
            Me.LbLLoadCellsCapacity_S1_D.Left = Me.LbLDate.Left
            Me.LbLLoadCellsCapacity_S1_D.Left = Temp_Width - Me.LbLLoadCellsCapacity_S1_D.Width
            Me.LbLMaximumLoad_S1.Top = Me.LbLCalibEfficiencyOld.Top
            Me.LbLMaximumLoad_S1_D.Top = Me.lbLCalib_EfficiencyDold.Top
            Me.LbLMaximumLoad_S1.Left = Me.LbLCalibEfficiencyOld.Left
            Me.LbLMaximumLoad_S1_D.Left = Temp_Width - Me.LbLMaximumLoad_S1_D.Width

        End If

    End Sub

    ''' <summary>
    ''' Shows one caption/value pair and hides the other, then moves the load-cell pair onto the
    ''' zero/gain pair's position with the value placed just right of the zero/gain caption.
    ''' </summary>
    Private Sub L_ocate(ByVal ZeroGain As Label, ByVal LoadCell As Label, ByVal ZeroGain_d As Label, ByVal LoadCell_d As Label, ByVal FT As Boolean)

        ZeroGain.Visible = FT
        ZeroGain_d.Visible = FT
        LoadCell.Visible = Not FT
        LoadCell_d.Visible = Not FT
        LoadCell.Top = ZeroGain.Top
        LoadCell.Left = ZeroGain.Left
        LoadCell_d.Top = ZeroGain_d.Top
        LoadCell_d.Left = ZeroGain.Left + ZeroGain.Width

    End Sub ' L_ocate

    Private Sub frm_LCIC_WIM_CALIB_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter only moves focus to Ready, and only while Ready is enabled; it does not click the
        ' button.
        If e.KeyChar = Convert.ToChar(Keys.Enter) Then
            If btnReady.Enabled = True Then
                btnReady.Focus()
            End If
        End If
    End Sub 'frm_LCIC_WIM_CALIB_KeyPress

End Class

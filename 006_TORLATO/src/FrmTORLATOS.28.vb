' Backs part of the TORLATOS settings form: the zero-limit type selector, the input-4 mode combo,
' speed warning colours, simulator and correction-table captions, the locked-board view and serial
' port reopening. The three radio buttons Fixed, Floating and SemiFloating are kept in step with
' three small code boxes in both directions. txtMinMaxLimitationType_Text writes codes from the
' radio buttons into the boxes, ReadBoardMinMaxLimitType sets the radio buttons from the box
' values, and each box's TextChanged handler narrows its value before handing it to the shared
' Txt_box_Changed. Most user-activity handlers call Update_PW_Timeout first. TimerMainLoop_Tick
' drives Do_mainLoop with its timer paused while it runs.
Option Strict Off
Option Explicit On


Imports System.IO
Imports COMport_DirectUSB

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pairs a machine name with a list of port numbers held from index 1 upward.
    ''' </summary>
    Public Structure MachinePortsList
        Dim MachineName As String
        Dim PortListSize As Integer
        Dim PortList() As Integer

        ''' <summary>
        ''' ReDim gives PortList PortListSize + 1 slots, indexes 0 to PortListSize, and index 0 is
        ''' never filled. Values are copied only when iPortList has more than PortListSize elements;
        ''' otherwise PortList stays all zeros. Example: size 3 with input {a, b, c, d} gives
        ''' PortList(1..3) = b, c, d and PortList(0) = 0.
        ''' </summary>
        Public Sub New(ByVal m_name As String, ByVal iPortListSize As Integer, ByVal iPortList() As Integer)
            MachineName = m_name
            PortListSize = iPortListSize
            ReDim Preserve PortList(PortListSize)
            If iPortList.Length > PortListSize Then
                Dim I As Integer
                For I = 1 To PortListSize
                    PortList(I) = iPortList(I)
                Next I
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Sets the correction-factor table form's captions from the current language's Messages. If an
    ''' exception is thrown, the Catch block's Stop breaks into an attached debugger.
    ''' </summary>
    Public Sub Show_CorrFactorTable_with_Lang()
        Try
            With frm_CorrFactorTable2
                .Text = Messages.WCFT_Me_Txt
                .LbLTableSize.Text = Messages.WCFT_LbLTableSize_Txt
                .LbLPleaseWait.Text = Messages.WCFT_LbLPleaseWait_Txt
                .txtCorrectionFactor.Text = Messages.WCFT_txtCorrFactor_Txt
                .txtSpeed.Text = Messages.WCFT_txtSpeed_Txt
                .btnSave.Text = Messages.btnSaveToBoard_Txt
            End With
        Catch ex As Exception
            Stop
        End Try
    End Sub

    ''' <summary>
    ''' Only the upper bound is checked. Example: Value 95, Maximum 100, Delta 10 gives 105, so
    ''' Value is set to 100. A negative Delta is added with no lower check.
    ''' </summary>
    Public Sub UpDate_ProgressBar1(ByVal Delta As Integer)
        Dim vv, i As Integer
        vv = SetpointForm.ProgressBar1.Value + Delta
        If vv > SetpointForm.ProgressBar1.Maximum Then
            SetpointForm.ProgressBar1.Value = SetpointForm.ProgressBar1.Maximum
        Else
            SetpointForm.ProgressBar1.Value += Delta
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation before restoring default parameters. The dialog defaults to No
    ''' (Button2), so pressing Enter cancels. Update_PW_Timeout runs both before and after the modal
    ''' dialog, so time spent in the dialog counts as activity.
    ''' </summary>
    Private Sub Menu_SetToDefaultParameters()
        Dim msg As String
        Dim DeCIsion As DialogResult

        msg = "        " & CommonMessages.PleaseNote
        ' Each message line is separated by LF followed by CR.
        msg &= vbLf & vbCr & Messages.DefaultParamMsg1
        msg &= vbLf & vbCr & Messages.DefaultParamMsg2
        msg &= vbLf & vbCr & Messages.DefaultParamMsg3
        Update_PW_Timeout()

        DeCIsion = MessageBox.Show(msg, CommonMessages.cAttention, MessageBoxButtons.YesNo, _
                                      MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        Update_PW_Timeout()
        ' After a Yes, the manual-zero group is also closed if it is open.
        If DeCIsion = DialogResult.Yes Then
            SetToDefaultParameters()
            '------------------
            If GrManualZero.Visible Then CloseGrManualZero()
        End If
    End Sub

    ''' <summary>
    ''' Writes nothing to the board itself. It only raises the two save flags and closes the
    ''' correction-factor table form if one has been created.
    ''' </summary>
    Private Sub SetToDefaultParameters()
        FLAG_Save_Default_Parameters = True
        FLag_TMP_Save_Board2 = True
        If Not frm_CorrFactorTable2 Is Nothing Then frm_CorrFactorTable2.Close()
    End Sub

    '------------------------------------------------------------------

    Private Sub GrAutoZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrAutoZero.Click
        ' Clicks on the auto-zero group and its labels pass True. Clicks on the manual-zero group
        ' and the max-shift label pass False.
        ShowHideAutoManualZero(True)
    End Sub

    Private Sub GrManualZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrManualZero.Click
        ShowHideAutoManualZero(False)
    End Sub

    Public Sub ShowHideAutoManualZero(ByVal FT As Boolean)
    End Sub

    Private Sub LbLZeroMax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLZeroMax.Click
        ShowHideAutoManualZero(True)
    End Sub

    Private Sub LbLZeroMin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLZeroMin.Click
        ShowHideAutoManualZero(True)
    End Sub

    Private Sub LbLAutoTare_TimeLimit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLAutoTare_TimeLimit.Click
        ShowHideAutoManualZero(True)
    End Sub

    Private Sub LbLMaxZeroShift_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLMaxZeroShift.Click
        ShowHideAutoManualZero(False)
    End Sub

    ''' <summary>
    ''' Passes the box, its min/max limits and fMaxZeroShift to the shared Txt_box_Changed.
    ''' </summary>
    Private Sub txtMaxZeroShift_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxZeroShift.TextChanged
        Update_PW_Timeout()
        Txt_box_Changed(sender, fMaxZeroShift_Min, fMaxZeroShift_Max, fMaxZeroShift)
    End Sub

    ''' <summary>
    ''' The button caption doubles as the open/closed state. The manual group opens only while the
    ''' caption equals Messages.btnMoreMore. When it opens, it is placed directly under GrAutoZero
    ''' and the radio button enable states are refreshed.
    ''' </summary>
    Private Sub btnMore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMore.Click
        Update_PW_Timeout()
        If btnMore.Text = Messages.btnMoreMore Then
            GrManualZero.Top = GrAutoZero.Top + GrAutoZero.Height
            GrManualZero.Visible = True
            btnMore.Text = Messages.btnMoreLess
            Do_A_Z_LimitationTypeEnamble()
        Else
            CloseGrManualZero()
        End If
    End Sub

    Public Sub CloseGrManualZero()
        GrManualZero.Visible = False
        btnMore.Text = Messages.btnMoreMore
    End Sub

    Private Sub LbLCloseManualZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLCloseManualZero.Click
        Update_PW_Timeout()
        CloseGrManualZero()
    End Sub

    ''' <summary>
    ''' The three limit-type radio buttons are usable only while auto-zero is checked. In that case
    ''' the explanatory tooltip is cleared with an empty string; otherwise it is shown.
    ''' </summary>
    Public Sub Do_A_Z_LimitationTypeEnamble()
        Dim FT As Boolean
        FT = chkAutoZeroAct.Checked
        RB_Fixed.Enabled = FT
        RB_Floating.Enabled = FT
        RB_SemiFloating.Enabled = FT
        If Not FT Then
            toolTip_Big.SetToolTip(GrMinMaxLimitationType, gTipEnabledMinMaxZeroLimits)
        Else
            toolTip_Big.SetToolTip(GrMinMaxLimitationType, "")
        End If

    End Sub

    ''' <summary>
    ''' Returns at once until Activated_form_Flag is set, so radio changes before then do not
    ''' rewrite the boxes. Codes written: Fixed gives 1/170/0, Floating gives 2/85 plus the board's
    ''' i_AllowByMZ_ChangeAZLimitsBRD, SemiFloating gives 3/170/1. All three radio handlers call
    ''' this. It reads the Checked states rather than the sender, so the result is the same
    ''' whichever handler fires.
    ''' </summary>
    Public Sub txtMinMaxLimitationType_Text()
        If Not Activated_form_Flag Then Exit Sub
        Update_PW_Timeout()
        If RB_Fixed.Checked Then
            txtMinMaxLimitationType.Text = 1
            ' Writing these boxes fires their TextChanged handlers, which narrow the value and run
            ' Txt_box_Changed.
            txtAllowChangeAZ_Limits.Text = 170
            txtAllowByMZ_ChangeAZLimits.Text = 0
            Do_backColorForMinMaxLimType()
        Else
            If RB_Floating.Checked Then
                txtMinMaxLimitationType.Text = 2
                txtAllowChangeAZ_Limits.Text = 85
                txtAllowByMZ_ChangeAZLimits.Text = i_AllowByMZ_ChangeAZLimitsBRD
                Do_backColorForMinMaxLimType()
            Else
                If RB_SemiFloating.Checked Then
                    txtMinMaxLimitationType.Text = 3
                    txtAllowChangeAZ_Limits.Text = 170
                    txtAllowByMZ_ChangeAZLimits.Text = 1
                    Do_backColorForMinMaxLimType()
                Else

                End If
            End If
        End If
    End Sub

    Private Sub RB_Fixed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Fixed.CheckedChanged
        txtMinMaxLimitationType_Text()
    End Sub

    Private Sub RB_Floating_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Floating.CheckedChanged
        txtMinMaxLimitationType_Text()
    End Sub

    Private Sub RB_SemiFloating_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_SemiFloating.CheckedChanged
        txtMinMaxLimitationType_Text()
    End Sub

    ''' <summary>
    ''' Reverses txtMinMaxLimitationType_Text. 170 with 0 selects Fixed. 85 selects Floating
    ''' whatever the second value is. 170 with 1 selects SemiFloating. Any other combination leaves
    ''' the radio buttons and type box untouched. CInt throws if either box holds non-numeric text.
    ''' </summary>
    Public Sub ReadBoardMinMaxLimitType()
        Dim mMinMaxLimitationType, mAllowByMZ_ChangeAZLimits, mAllowChangeAZ_Limits As Integer
        mAllowChangeAZ_Limits = CInt(txtAllowChangeAZ_Limits.Text)
        mAllowByMZ_ChangeAZLimits = CInt(txtAllowByMZ_ChangeAZLimits.Text)
        If mAllowChangeAZ_Limits = 170 Then
            If mAllowByMZ_ChangeAZLimits = 0 Then
                txtMinMaxLimitationType.Text = 1
                ' Checking a radio button fires its CheckedChanged. Once the form is activated,
                ' that rewrites the boxes from the new choice. Example: 85 with 1 selects
                ' Floating, and the second box is then replaced by the board value.
                RB_Fixed.Checked = True
                Exit Sub
            End If
        End If
        If mAllowChangeAZ_Limits = 85 Then
            txtMinMaxLimitationType.Text = 2
            RB_Floating.Checked = True
        Else
            If mAllowChangeAZ_Limits = 170 Then
                If mAllowByMZ_ChangeAZLimits = 1 Then
                    txtMinMaxLimitationType.Text = 3
                    RB_SemiFloating.Checked = True
                Else

                End If
            Else

            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the type code back to the two values. Floating sets only the first, leaving the second
    ''' at its default of 0. A code outside 1..3 leaves both at 0.
    ''' </summary>
    Public Sub Save2BoardMinMaxLimitType()
        Dim mMinMaxLimitationType, mAllowByMZ_ChangeAZLimits, mAllowChangeAZ_Limits As Integer

        mMinMaxLimitationType = CInt(txtMinMaxLimitationType.Text)

        Select Case mMinMaxLimitationType
            Case 1 'fixed
                mAllowChangeAZ_Limits = 170
                mAllowByMZ_ChangeAZLimits = 0
            Case 2 'floating
                mAllowChangeAZ_Limits = 85

            Case 3 'semi-floating
                mAllowChangeAZ_Limits = 170
                mAllowByMZ_ChangeAZLimits = 1
        End Select
    End Sub

    ''' <summary>
    ''' Any numeric entry other than 85 is forced to 170. Example: typing 100 gives 170. The
    ''' reassignment re-enters this handler once, finds 170 and leaves it, so Txt_box_Changed runs
    ''' for both passes. Non-numeric text passes through unchanged.
    ''' </summary>
    Private Sub txtAllowChangeAZ_Limits_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAllowChangeAZ_Limits.TextChanged
        Update_PW_Timeout()
        If IsNumeric2(txtAllowChangeAZ_Limits.Text) Then
            If CDbl(txtAllowChangeAZ_Limits.Text) <> 85 Then
                txtAllowChangeAZ_Limits.Text = 170
            End If
        End If
        Txt_box_Changed(sender, i_AllowChangeAZ_Limits_Min, i_AllowChangeAZ_Limits_Max, i_AllowChangeAZ_LimitsBRD)
    End Sub

    ''' <summary>
    ''' Same narrowing as the limits box: any numeric value other than 1 becomes 0.
    ''' </summary>
    Private Sub txtAllowByMZ_ChangeAZLimits_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAllowByMZ_ChangeAZLimits.TextChanged
        Update_PW_Timeout()
        If IsNumeric2(txtAllowByMZ_ChangeAZLimits.Text) Then
            If CDbl(txtAllowByMZ_ChangeAZLimits.Text) <> 1 Then
                txtAllowByMZ_ChangeAZLimits.Text = 0
            End If
        End If
        Txt_box_Changed(sender, i_AllowByMZ_ChangeAZLimits_Min, i_AllowByMZ_ChangeAZLimits_Max, i_AllowByMZ_ChangeAZLimitsBRD)
    End Sub

    ''' <summary>
    ''' First resets all three radio buttons to the group colour. If the chosen type differs from
    ''' the board's MinMaxLimitationTypeBRD, both the chosen button and the board's button are
    ''' shaded light gray. Example: board 1 with SemiFloating chosen shades Fixed and SemiFloating
    ''' and leaves Floating plain.
    ''' </summary>
    Public Sub Do_backColorForMinMaxLimType()
        Dim F_Color As System.Drawing.Color
        RB_Fixed.BackColor = GrMinMaxLimitationType.BackColor
        RB_Floating.BackColor = GrMinMaxLimitationType.BackColor
        RB_SemiFloating.BackColor = GrMinMaxLimitationType.BackColor
        With txtMinMaxLimitationType
            F_Color = .BackColor

            If MinMaxLimitationTypeBRD <> CInt(.Text) Then
                Select Case CInt(.Text)
                    Case 1 'fixed
                        RB_Fixed.BackColor = Color.LightGray
                    Case 2 'floating
                        RB_Floating.BackColor = Color.LightGray
                    Case 3 'semi-floating
                        RB_SemiFloating.BackColor = Color.LightGray
                End Select
                '-1-
                Select Case MinMaxLimitationTypeBRD
                    Case 1 'fixed
                        RB_Fixed.BackColor = Color.LightGray
                    Case 2 'floating
                        RB_Floating.BackColor = Color.LightGray
                    Case 3 'semi-floating
                        RB_SemiFloating.BackColor = Color.LightGray
                End Select

            End If
        End With


    End Sub

    ''' <summary>
    ''' Toggles all three code boxes together, based on the current visibility of
    ''' txtAllowByMZ_ChangeAZLimits, so they stay in step.
    ''' </summary>
    Public Sub ShowHideSecretParams()
        With txtAllowByMZ_ChangeAZLimits
            Dim flag As Boolean
            flag = .Visible
            .Visible = Not flag
            txtAllowChangeAZ_Limits.Visible = Not flag
            txtMinMaxLimitationType.Visible = Not flag
        End With
    End Sub

    ''' <summary>
    ''' Fills the tip template's placeholders: XXXXX gets the negated shift, YYYYY the shift and
    ''' ZZZZZ the unit label. Example: fMaxZeroShift 5 gives -5 and 5. The same text goes on both
    ''' the box and its label.
    ''' </summary>
    Public Sub UpdateTip_SpecifyMaxZeroShift2()
        Dim i, j, ss As String
        i = gTipSpecifyMaxZeroShift2.Replace("XXXXX", -fMaxZeroShift)
        j = i.Replace("YYYYY", fMaxZeroShift)
        ss = j.Replace("ZZZZZ", LbLUnitMaxZeroShift.Text)
        toolTip_Big.SetToolTip(txtMaxZeroShift, gTipSpecifyMaxZeroShift1 _
                                   & ControlChars.CrLf _
                                   & ss)
        toolTip_Big.SetToolTip(LbLMaxZeroShift, gTipSpecifyMaxZeroShift1 _
                                   & ControlChars.CrLf _
                                   & ss)
    End Sub

    ''' <summary>
    ''' sender is read late-bound through Text, which Option Strict Off allows. Colours change only
    ''' when that text is numeric. The error message is built only when the chosen colour is red.
    ''' Its wording depends on whether txtMaxSpeed is enabled, and the two templates take the labels
    ''' in opposite placeholder order. Any "~" in the result is removed.
    ''' </summary>
    Public Sub ShowForeColorMaxExpectedSpeed(ByVal sender As Object, ByVal RB As System.Drawing.Color)
        If Not Activated_form_Flag Then Exit Sub
        Dim ss As String
        ss = CStr(sender.Text)
        If IsNumeric2(ss) Then
            LbLExpectedSpeed.ForeColor = RB
            txtExpectedSpeed.ForeColor = RB
            LbLMaxSpeed.ForeColor = RB
            txtMaxSpeed.ForeColor = RB
            '-----------------
            If LbLMaxSpeed.ForeColor.Equals(Color.Red) Then
                Dim m_Err As String
                If txtMaxSpeed.Enabled Then
                    m_Err = Messages.MaxSpeedLessEstimatedSpeed
                    m_Err = m_Err.Replace("YYYYY", LbLExpectedSpeed.Text)
                    m_Err = m_Err.Replace("XXXXX", LbLMaxSpeed.Text)
                    m_Err = m_Err.Replace("~", "")
                Else
                    m_Err = Messages.EstimatedSpeedMoreMaxSpeed
                    m_Err = m_Err.Replace("XXXXX", LbLExpectedSpeed.Text)
                    m_Err = m_Err.Replace("YYYYY", LbLMaxSpeed.Text)
                    m_Err = m_Err.Replace("~", "")
                End If
                lblErrMessage.Text = m_Err
            End If
            '----------------
        End If
    End Sub

    ''' <summary>
    ''' Only a fully Checked state counts. Indeterminate falls to the Else branch, giving
    ''' i_WiMStartByReSet_PC 0 and the general-mode texts.
    ''' </summary>
    Public Sub Show_how_starts_vehicle()
        If ChkWiMmodeStartByReset.CheckState = CheckState.Checked Then
            i_WiMStartByReSet_PC = 1
            sTTT_AfterBoardReset_runs = gTipAfterBrdResetWimModeRuns
            Gr_Start_End_Mode.Text = Messages.Gr_Start_End_Mode_Txt_chk
            toolTip1.SetToolTip(Gr_Start_End_Mode, sTipWIMmodeHowTostart_chk)
        Else
            i_WiMStartByReSet_PC = 0
            sTTT_AfterBoardReset_runs = gTipAfterBrdResetGenModeRuns
            Gr_Start_End_Mode.Text = Messages.Gr_Start_End_Mode_Txt_unchk
            toolTip1.SetToolTip(Gr_Start_End_Mode, sTipWIMmodeHowTostart_unchk)
        End If

    End Sub

    ''' <summary>
    ''' CInt throws on non-numeric text. Values 0 to 2 are copied into txtInput4Status, which
    ''' validates through its own TextChanged, and are then checked for changes. Any other value
    ''' calls DoStop instead. The tooltip is refreshed in both cases.
    ''' </summary>
    Private Sub cbxInput4Status_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput4Status.SelectedIndexChanged
        Dim i As Integer
        i = CInt(cbxInput4Status.Text)
        Update_PW_Timeout()
        If (i >= 0) And (i <= 2) Then
            txtInput4Status.Text = i
            Are_data_changed()
        Else
            DoStop()
        End If
        Do_Input4_Status_toolTip(i)
    End Sub

    ''' <summary>
    ''' Builds the three mode texts and their combination. Case 0 shows and enables both start/end
    ''' radio buttons. Case 1 (abort) hides the second, forces the first checked and locks it. Case
    ''' 2 changes only the tooltip and leaves the radio buttons as they were. LbLInput4Mode always
    ''' gets all three texts joined.
    ''' </summary>
    Public Sub Do_Input4_Status_toolTip(ByVal iInput4_Param As Integer)
        Dim sTip As String
        Dim gToolTip1 As String 'Input 4 NOT Used
        Dim s1, s2, ss1 As String
        Dim i As String
        gToolTip1 = gToolTip4Text0 & vbLf & vbCr

        'IF Input 4 Used as Abort button
        ss1 = gToolTip4Text1a & vbLf & vbCr
        ss1 &= gToolTip4Text1b & vbLf & vbCr

        'IF Input 4 used for Simulation
        s1 = gToolTip4Text2a & vbLf & vbCr
        s1 &= gToolTip4Text2b & vbLf & vbCr

        i = gToolTip1 & vbLf & vbCr
        i &= ss1 & vbLf & vbCr
        i &= s1
        '-----------------------------------------------
        Select Case iInput4_Param
            Case 0
                sTip = gToolTip1
                RB_Starts_Ends_by_input1_on_off.Visible = True
                RB_Starts_Ends_by_input1_on_input2_on.Visible = True
                RB_Starts_Ends_by_input1_on_off.Enabled = True
            Case 1
                'abort
                sTip = ss1
                RB_Starts_Ends_by_input1_on_off.Visible = True
                RB_Starts_Ends_by_input1_on_input2_on.Visible = False
                RB_Starts_Ends_by_input1_on_off.Checked = True
                RB_Starts_Ends_by_input1_on_off.Enabled = False

            Case 2
                sTip = s1
        End Select
        '---------------------
        toolTip1.SetToolTip(cbxInput4Status, sTip)

        toolTip1.SetToolTip(LbLInput4Mode, i)
    End Sub

    ''' <summary>
    ''' The combo copies the text box's BackColor after Txt_box_Changed, so both show the same
    ''' colour.
    ''' </summary>
    Private Sub txtInput4Status_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput4Status.TextChanged
        Update_PW_Timeout()
        Txt_box_Changed(sender, i_Input4Status_Min, i_Input4Status_Max, i_Input4Status)
        cbxInput4Status.BackColor = txtInput4Status.BackColor
    End Sub

    ''' <summary>
    ''' These focus, click, drop-down and drag handlers exist only to register user activity through
    ''' Update_PW_Timeout.
    ''' </summary>
    Private Sub cbxInput4Status_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput4Status.Click
        Update_PW_Timeout()
    End Sub

    Private Sub cbxInput4Status_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput4Status.DoubleClick
        Update_PW_Timeout()
    End Sub

    Private Sub cbxInput4Status_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput4Status.DropDown
        Update_PW_Timeout()
    End Sub

    Private Sub cbxInput4Status_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInput4Status.GotFocus
        Update_PW_Timeout()
    End Sub

    Private Sub cbxInput4Status_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cbxInput4Status.DragOver
        Update_PW_Timeout()
    End Sub

    Private Sub txtRS485address_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRS485address.GotFocus
        Update_PW_Timeout()
    End Sub


    Private Sub txtMaxZeroShift_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxZeroShift.GotFocus
        Update_PW_Timeout()
    End Sub

    Private Sub RB_Fixed_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Fixed.GotFocus
        Update_PW_Timeout()
    End Sub

    '-----------------
    Public Sub initPort()
        ' The port number is read before Close, so the same number is reopened with the current
        ' baud rate, 8 data bits, no parity and 1 stop bit. For any type other than COM, the
        ' serial number is taken from Serial_Number at port minus one. Example: port 2 uses
        ' Serial_Number(1). The log prefixes 1 and 2 tell the two paths apart.
        Dim m_PortNumber As Integer
        m_PortNumber = m_CommPort.Port

        m_CommPort.Close()

        If m_CommPort.sPortType = "COM" Then
            m_CommPort.Open(m_PortNumber, iBaudRateCur, 8, DataParity.Parity_None, DataStopBit.StopBit_1, 4096)
            Add_to_LogFile("1 port " & m_PortNumber & " is opened.")
        Else
            m_CommPort.SerialNumber = Serial_Number(m_PortNumber - 1)
            m_CommPort.Open(m_PortNumber, iBaudRateCur, 8, DataParity.Parity_None, DataStopBit.StopBit_1, 4096)
            Add_to_LogFile("2 port " & m_PortNumber & " is opened.")
        End If
    End Sub

    '------------
    Public Sub Do_all_controls_disable()
        ' Does nothing unless Flag_Locked_Forever is set. Me.Controls covers only top-level
        ' controls, so each group is re-enabled and its direct children disabled one at a time.
        ' This leaves btnMore, btnWeightCorrFactor, btnSimDots and btnSuspendResume usable.
        ' GrParameters is re-enabled without touching its children.
        If Not Flag_Locked_Forever Then Exit Sub
        Dim ss As String
        Dim ctrl As Control

        For Each ctrl In Me.Controls
            ctrl.Enabled = False
        Next ctrl

        GrFiltering.Enabled = True
        For Each ctrl In GrFiltering.Controls
            ctrl.Enabled = False
        Next ctrl
        GrZeroResetTime.Enabled = True
        For Each ctrl In GrZeroResetTime.Controls
            ctrl.Enabled = False
        Next ctrl
        GrAutoZero.Enabled = True
        For Each ctrl In GrAutoZero.Controls
            ctrl.Enabled = False
        Next ctrl
        btnMore.Enabled = True
        GrManualZero.Enabled = True
        For Each ctrl In GrManualZero.Controls
            ctrl.Enabled = False
        Next ctrl
        GrParameters.Enabled = True

        GrWim_Parameters.Enabled = True
        For Each ctrl In GrWim_Parameters.Controls
            ctrl.Enabled = False
        Next ctrl
        btnWeightCorrFactor.Enabled = True
        btnSimDots.Enabled = True
        For Each ctrl In GrNewWimParam.Controls
            ctrl.Enabled = False
        Next ctrl

        MenuTools.Enabled = False

        GrCommunication.Enabled = True
        ChkGetResultsimmediately.Enabled = False
        txtRS485address.Enabled = False
        btnSuspendResume.Enabled = True

        ' Two CRLFs separate the dialog lines. The label version below gets a single space between
        ' them instead.
        ss = Messages.sCard_is_Locked_Forever
        ss &= ControlChars.CrLf & ControlChars.CrLf
        ss &= Messages.sYou_can_only_VIEW_the_parameters
        MessageBox.Show(ss, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Show_Board_isLocked_forever(" ")

    End Sub

    ''' <summary>
    ''' Text is inserted between the two messages unchanged. Nothing is shown unless the board is
    ''' flagged as locked forever.
    ''' </summary>
    Public Sub Show_Board_isLocked_forever(ByVal Text As String)
        If Not Flag_Locked_Forever Then Exit Sub
        Dim ss As String
        ss = Messages.sCard_is_Locked_Forever
        ss &= Text
        ss &= Messages.sYou_can_only_VIEW_the_parameters
        lblErrMessage.Text = ss
        lblErrMessage.Visible = True
    End Sub

    Private Sub txtFilter1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter1.EnabledChanged
        Dim i As String
        i = CStr(1)
    End Sub

    ''' <summary>
    ''' Builds a command of the form prefix, address, CR. Example: "W" and 819 give "W819" followed
    ''' by a carriage return, the same form built in Save_Default_SimDotsTable_Parameters.
    ''' </summary>
    Public Overloads Function getRW_SimAddr(ByVal RW As String, ByVal AddressBase As Integer) As String
        getRW_SimAddr = RW & CStr(AddressBase) & vbCr
    End Function

    ''' <summary>
    ''' A board version value below 3127 shows only the warning. Otherwise the table opens only
    ''' while Flag_Open_ButtonSDF is set.
    ''' </summary>
    Public Sub btnSimDots__Click()
        Dim msg As String = ""
        msg = CommonMessages.PleaseNote & vbLf & vbCr
        msg &= "The 'Internal Simulator' option is supported only by board version V3.127.1 and up."
        If iCard_version_EX < 3127 Then
            MessageBox.Show(msg, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            If Flag_Open_ButtonSDF Then
                Show_SimDotsTable()
            End If
        End If
    End Sub

    Private Sub btnSimDots_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSimDots.Click
        btnSimDots__Click()
    End Sub

    ''' <summary>
    ''' Same caption setup as the correction-factor table, here for the simulator table form. An
    ''' exception likewise hits Stop.
    ''' </summary>
    Public Sub Show_SimDotsTable_with_Lang()
        Try
            With frm_SimDotsTable
                .Text = SDT_Me_Txt
                .LbLTableSize.Text = Messages.WCFT_LbLTableSize_Txt
                .LbLPleaseWait.Text = Messages.WCFT_LbLPleaseWait_Txt
                .txtWgt.Text = Messages.SDTW_txtWeight_Txt
                .txtTimeMS.Text = Messages.SDTT_txtTimeMS_Txt
                .btnSaveToBoard.Text = Messages.btnSaveToBoard_Txt
            End With
        Catch ex As Exception
            Stop
        End Try
    End Sub

    ''' <summary>
    ''' Returns the result of Allow_Find_Board_Using_AppL unchanged.
    ''' </summary>
    Public Function Allow_IMS_internal_Options() As Boolean
        Return Allow_Find_Board_Using_AppL()
    End Function

    ''' <summary>
    ''' Returns True only when BoardTimeWgtSimulator.txt exists in ApplicationFolder and its first
    ''' line equals csTextTimeWgtSimulator_txt exactly. Any read error, including an empty file
    ''' where LineInput reads past the end, is caught and gives False. The file is closed on every
    ''' path that opened it.
    ''' </summary>
    Private Function Allow_Use_BoardTimeWgtSimulator() As Boolean
        Dim FilePath As String
        Dim FileNumber, u As Integer
        Dim sTextFromFile As String
        FilePath = ApplicationFolder & "\BoardTimeWgtSimulator.txt"
        FileNumber = FreeFile()
        If File.Exists(FilePath) Then
            Try
                FileOpen(FileNumber, FilePath, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                sTextFromFile = LineInput(FileNumber)
                If sTextFromFile = csTextTimeWgtSimulator_txt Then
                    FileClose(FileNumber)
                    Allow_Use_BoardTimeWgtSimulator = True
                    Exit Function
                Else
                End If
                FileClose(FileNumber)
                Allow_Use_BoardTimeWgtSimulator = False
            Catch ex As Exception
                FileClose(FileNumber)
                Allow_Use_BoardTimeWgtSimulator = False
            End Try
        Else
            Allow_Use_BoardTimeWgtSimulator = False
        End If
    End Function

    ''' <summary>
    ''' Sends "W819", CR, "0", CR through Write_LCIC_WIM4, writing 0 at index 819. It then sets
    ''' bReadAfterSave_Flag(819) to 1 to mark that entry.
    ''' </summary>
    Public Sub Save_Default_SimDotsTable_Parameters()
        Dim myIndex As Object = 0, iRW As String
        iRW = CStr(819)
        myIndex = 0
        Dim myReadStr As String
        Dim s As String
        s = "W" & iRW & vbCr
        txtWork.Text = 0.1
        s &= "0" & vbCr
        Write_LCIC_WIM4(s, LBLWork, "0", myReadStr)
        '-------------------
        bReadAfterSave_Flag(iRW) = 1
    End Sub

    Private Sub TimerMainLoop_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMainLoop.Tick

        ' The timer is off while Do_mainLoop runs, so a tick cannot start it again before it ends.
        ' An exception escaping Do_mainLoop is logged and the timer started again.
        TimerMainLoop.Enabled = False
        Try
            Do_mainLoop()
        Catch ex As Exception
            App_To_ErrorLogFile("Sub: TimerMainLoop_Tick() ex=" & ex.Message, 1)
        End Try
        TimerMainLoop.Enabled = True
    End Sub

End Class

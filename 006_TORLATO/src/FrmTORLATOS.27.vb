' Reads, shows and writes two tables held on the board, the correction-factor table and the
' SimDots table, and also handles language selection, keyboard-shortcut toggles and parts of this
' form's layout. Reads go through Read_LCIC_WIM_TXTBOX one board address at a time into global
' arrays. They are mirrored into frm_CorrFactorTable2 or frm_SimDotsTable only when that form
' exists. Saves pass each edited text box, its global value and a "W<address>" plus vbCr command
' to the If_..._Save_to_Board helpers, then re-read the whole table so globals and forms reflect
' the board. Default-reset routines send fixed values with Write_LCIC_WIM4 and re-read the same
' way.
Option Strict Off
Option Explicit On

Imports TORLATO.Global_variables
Imports TORLATO.GlobalConsts
Imports System.threading
Imports [SDMan]
Imports [IMSSwitch]

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ' Objects 4 CorrFactorTable monitoring
    Public Sub Read_CorrectionFactorTableAll()
        ' When True, frm_CorrFactorTable2 is not open, so the board values are still read into the
        ' globals but no form controls are touched.
        Dim Flag_Not_ValidData As Boolean
        Dim sWork1 As String
        Dim sWork2 As String

        ' Outer bounds for the allowed correction-factor range, widened by 0.00001 so that limits
        ' of exactly 0.1 or 10 are not lost to Single rounding.
        Const fMin As Single = 0.1 - 0.00001
        Const fMax As Single = 10 + 0.00001

        Const fDEV_MIN1 As Single = 0.9
        Const fDEV_MAX1 As Single = 1.1

        Flag_Not_ValidData = (frm_CorrFactorTable2 Is Nothing)

        Try
            ' Reads the allowed deviation into f_CFT_DEVIA through txtWork, shown with three
            ' decimals; the factor range below is centred on 1.0 by this value.
            Read_LCIC_WIM_TXTBOX(cA_CFT_DEVIA, txtWork, f_CFT_DEVIA, cD_CFT_DEVIA, "0.000")
            gf_CFT_DEVIA = f_CFT_DEVIA

            ' The range is 1 ± deviation, for example 0.05 gives 0.95 to 1.05. A deviation of 1.5
            ' gives a minimum of -0.5, which the check below raises to about 0.09999. A deviation
            ' of 12 gives a maximum of 13, which is capped at about 10.00001.
            fCorrFact_CorFacTab_Min = 1.0! - f_CFT_DEVIA
            fCorrFact_CorFacTab_Max = 1.0! + f_CFT_DEVIA

            If fCorrFact_CorFacTab_Min < fMin Then
                fCorrFact_CorFacTab_Min = fMin
            End If
            If fCorrFact_CorFacTab_Max > fMax Then
                fCorrFact_CorFacTab_Max = fMax
            End If

            If Flag_Not_ValidData = False Then
                ' The form's text box takes the back color that txtWork holds after the read, so
                ' the table form shows the same color as the read result.
                frm_CorrFactorTable2.txtDEVIA.Text = CStr(f_CFT_DEVIA)
                frm_CorrFactorTable2.txtDEVIA.BackColor = txtWork.BackColor
            End If
            '=============================================================

            Read_LCIC_WIM_TXTBOX(cA_CFT_TableSize, txtWork, i_CFT_TableSize, "0", "0")
            ' iCFT_SIZE keeps the size for later calls, such as the per-entry read below and the
            ' button caption.
            iCFT_SIZE = i_CFT_TableSize


            ' Change the text of button ' Weight Correction Factors '
            sWork1 = ""
            ' The button caption is built from two message parts, with the "XXXXX" placeholder
            ' replaced by the current table size. For example, size 4 puts "4" where XXXXX was.
            sWork1 = Messages.csBtnCFT_Name1 & vbLf & vbCr & Messages.csBtnCFT_Name2
            sWork1 = sWork1.Replace("XXXXX", iCFT_SIZE)
            btnWeightCorrFactor.Text = sWork1
            '=======================================================

            If Flag_Not_ValidData = False Then
                frm_CorrFactorTable2.txtTableSize.Text = CStr(i_CFT_TableSize)
                frm_CorrFactorTable2.txtTableSize.BackColor = txtWork.BackColor
            End If
            '=======================================================

            sWork2 = ""
            ' Table entries are read only for sizes 1 to 10. Zero, negative or larger sizes skip
            ' the board reads and use the alternate tooltip text instead.
            If i_CFT_TableSize > 0 And i_CFT_TableSize <= 10 Then
                sWork2 = TooltipsSettings.TipWgtCorrFactor2a.Replace("XXXXX", i_CFT_TableSize)
                ' Reads entries 1 through iCFT_SIZE. Unused slots above the size keep whatever
                ' values the arrays already hold.
                Read_CorrectionFactorTable(1, iCFT_SIZE)
            Else
                sWork2 = TooltipsSettings.TipWgtCorrFactor2b
            End If
            sWork1 = TooltipsSettings.TipWgtCorrFactor1 & vbLf & vbCr & sWork2
            toolTip1.SetToolTip(btnWeightCorrFactor, sWork1)
            '====================================================================
        Catch ex As Exception
            Debugger.Break()
        End Try
        '-----------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Reads entries iStartIndex..iEndIndex of the correction-factor table into the 1-based arrays
    ''' CFT_fSpeed_CorFacTab and CFT_fCorrFact_CorFacTab. When the table form is open, it also shows
    ''' each value there. Indexes must stay within the arrays and the form's text-box arrays.
    ''' </summary>
    Public Sub Read_CorrectionFactorTable(ByVal iStartIndex As Integer, ByVal iEndIndex As Integer)
        Dim Flag_Not_ValidData As Boolean
        Dim k As Integer

        Const fMin As Single = 0.1 - 0.0001
        Const fMax As Single = 10 + 0.0001

        Dim Saved_Enabled_Status As Boolean

        With frm_CorrFactorTable2

            Flag_Not_ValidData = (frm_CorrFactorTable2 Is Nothing)

            Try
                ' Save the initial state of the form
                If Flag_Not_ValidData = False Then
                    ' The table form is disabled with a please-wait label while the board reads
                    ' run, so the user cannot edit cells halfway through a refresh. The error
                    ' label is always shown as the opposite of the please-wait label.
                    Saved_Enabled_Status = .Enabled
                    .Enabled = False
                    .LbLPleaseWait.Visible = True
                    .LbLErrMessage.Visible = Not .LbLPleaseWait.Visible
                End If
                For k = iStartIndex To iEndIndex
                    ' Speed and factor entries are interleaved on the board at a stride of 2.
                    ' Entry k's speed is at cA_CFT_Speed_CorFacTab + 2*(k-1), so k=3 is base+4.
                    ' The factor uses the same offset from its own base.
                    Read_LCIC_WIM_TXTBOX(cA_CFT_Speed_CorFacTab + 2 * (k - 1), txtWork, CFT_fSpeed_CorFacTab(k), cD_CFT_Speed_CorFacTab, "0")

                    If Flag_Not_ValidData = False Then
                        .txt_ArrSpeed(k).Text = CFT_fSpeed_CorFacTab(k).ToString("0")
                        .txt_ArrSpeed(k).BackColor = txtWork.BackColor
                    End If

                    '=====================================================================

                    Read_LCIC_WIM_TXTBOX(cA_CFT_CorrFact_CorFacTab + 2 * (k - 1), txtWork, CFT_fCorrFact_CorFacTab(k), cD_CFT_CorrFact_CorFacTab, "0.0000")
                    If Flag_Not_ValidData = False Then
                        .txt_ArrCorrFactor(k).Text = CFT_fCorrFact_CorFacTab(k).ToString("0.0000")
                        .txt_ArrCorrFactor(k).BackColor = txtWork.BackColor
                    End If

                Next
                ' Restore the initial state of the form

                If Flag_Not_ValidData = False Then
                    ' Puts back the Enabled state saved before the reads. An exception goes
                    ' straight to the Catch and skips this step, so the form then stays disabled
                    ' with the please-wait label showing.
                    .Enabled = Saved_Enabled_Status
                    .LbLPleaseWait.Visible = False
                    .LbLErrMessage.Visible = Not .LbLPleaseWait.Visible
                End If
            Catch ex As Exception
                Debugger.Break()
            End Try
        End With
    End Sub


    ''' <summary>
    ''' Works like Read_CorrectionFactorTable for the SimDots table. The time entries sit at
    ''' consecutive addresses starting at 820, and the weight entries at consecutive addresses
    ''' starting at 840 (stride 1, not 2). For example, k=5 reads addresses 824 and 844.
    ''' </summary>
    Public Sub Read_SimDotsTable(ByVal iStartIndex As Integer, ByVal iEndIndex As Integer)
        Dim k As Integer
        Dim Flag_Not_ValidData As Boolean


        Flag_Not_ValidData = frm_SimDotsTable Is Nothing
        Dim Saved_Enabled_Status As Boolean
        Try
            If Flag_Not_ValidData = False Then
                Saved_Enabled_Status = frm_SimDotsTable.Enabled
                frm_SimDotsTable.Enabled = False
                frm_SimDotsTable.LbLPleaseWait.Visible = True
                frm_SimDotsTable.LbLErrMessage.Visible = Not frm_SimDotsTable.LbLPleaseWait.Visible
            End If
            With GlobalConsts.frm_SimDotsTable
                For k = iStartIndex To iEndIndex


                    Read_LCIC_WIM_TXTBOX(820 + (k - 1), txtWork, SDT_fTimeMS2(k), cD_RecoveryTimeout, "0")
                    If Flag_Not_ValidData = False Then
                        .txt_ArrSD_TimeMS(k).Text = SDT_fTimeMS2(k).ToString("0")
                        .txt_ArrSD_TimeMS(k).BackColor = txtWork.BackColor
                    End If

                    '=====================================================================

                    Read_LCIC_WIM_TXTBOX(840 + (k - 1), txtWork, SDT_fWgt2(k), cD_RecoveryTimeout, sWeight_SDT_Format)
                    If Flag_Not_ValidData = False Then
                        .txt_ArrSD_Wgt(k).Text = SDT_fWgt2(k).ToString(sWeight_SDT_Format)
                        .txt_ArrSD_Wgt(k).BackColor = txtWork.BackColor
                    End If

                Next
                If Flag_Not_ValidData = False Then
                    frm_SimDotsTable.Enabled = Saved_Enabled_Status
                    frm_SimDotsTable.LbLPleaseWait.Visible = False
                    frm_SimDotsTable.LbLErrMessage.Visible = Not frm_SimDotsTable.LbLPleaseWait.Visible
                End If
            End With
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the edited correction-factor table back to the board, then re-reads everything so the
    ''' globals and the form match what the board now holds. It does nothing when the table form is
    ''' not open.
    ''' </summary>
    Public Sub Save_Correction_Factor_table()
        Dim k As Integer
        Dim s As Integer
        Dim sCom1 As String

        If frm_CorrFactorTable2 Is Nothing Then Exit Sub
        Try
            If_Param_is_New_Then_Save_to_Board(frm_CorrFactorTable2.txtTableSize, _
                           i_CFT_TableSize, cW_CFT_TableSize)
            ' The entry count comes from the form's text box, not from the board. Non-numeric text
            ' makes CInt throw and lands in the Catch, so no entries are written.
            s = CInt(frm_CorrFactorTable2.txtTableSize.Text)
            ' Only sizes 1 to 10 write entries. Other sizes still go through the size save above
            ' and the final re-read.
            If s > 0 And s <= 10 Then
                iCFT_SIZE = i_CFT_TableSize
                For k = 1 To s

                    ' The write command is "W" plus the entry's board address plus vbCr, using the
                    ' same stride-2 address scheme as the read. For example, k=2 addresses
                    ' cA_CFT_Speed_CorFacTab+2.
                    sCom1 = "W" & CStr(cA_CFT_Speed_CorFacTab + 2 * (k - 1)) & vbCr
                    If_fParam_is_New_Then_Save_to_Board4(frm_CorrFactorTable2.txt_ArrSpeed(k), _
                            CFT_fSpeed_CorFacTab(k), sCom1, ProgressBar1)

                    sCom1 = "W" & CStr(cA_CFT_CorrFact_CorFacTab + 2 * (k - 1)) & vbCr
                    If_fParam_is_New_Then_Save_to_Board4(frm_CorrFactorTable2.txt_ArrCorrFactor(k), _
                            CFT_fCorrFact_CorFacTab(k), sCom1, ProgressBar1)

                Next
            Else

            End If
            ' The re-read also refreshes the button caption and the tooltip from the new size.
            Read_CorrectionFactorTableAll()
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Works like Save_Correction_Factor_table for the SimDots table. The size command is "W819",
    ''' up to 20 entries are written at 820+(k-1) and 840+(k-1), and the table is then re-read.
    ''' </summary>
    Public Sub Save_SimDots_table()
        Dim k As Integer
        Dim s As Integer
        Dim sCom1 As String
        If frm_SimDotsTable Is Nothing Then Exit Sub
        Try
            If_Param_is_New_Then_Save_to_Board(frm_SimDotsTable.txtTableSize, _
                           i_SDT_TableSize, "W819" & vbCr)

            s = CInt(frm_SimDotsTable.txtTableSize.Text)
            ' The upper limit here is 20, against 10 for the correction-factor table.
            If s > 0 And s <= 20 Then
                iSDT_SIZE = i_SDT_TableSize
                For k = 1 To s

                    sCom1 = "W" & CStr(820 + (k - 1)) & vbCr
                    If_fParam_is_New_Then_Save_to_Board4(frm_SimDotsTable.txt_ArrSD_TimeMS(k), _
                            SDT_fTimeMS2(k), sCom1, ProgressBar1)

                    sCom1 = "W" & CStr(840 + (k - 1)) & vbCr
                    If_fParam_is_New_Then_Save_to_Board4(frm_SimDotsTable.txt_ArrSD_Wgt(k), _
                            SDT_fWgt2(k), sCom1, ProgressBar1)
                Next

            Else

            End If
            Read_SimDotsTableAll()
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the correction-factor table only when the board version number is at least 3119 and
    ''' Flag_Open_ButtonWCF is set. Older boards get a warning and nothing opens.
    ''' </summary>
    Private Sub btnWeightCorrFactor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWeightCorrFactor.Click
        Dim s As String
        s = CommonMessages.PleaseNote & vbLf & vbCr
        s = s & "The 'Weight Correction Factors' option is supported only by board version V3.119 and up."

        If iCard_version_EX < 3119 Then
            MessageBox.Show(s, CommonMessages.cAttention, _
                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If Flag_Open_ButtonWCF = False Then Exit Sub

        Show_CorrFactorTable()


    End Sub

    ''' <summary>
    ''' Resets the correction-factor settings on the board: deviation 0.1, table size 0, and all 10
    ''' slots set to speed 0 and factor 1.0. Each value is sent with Write_LCIC_WIM4, and the table
    ''' is then re-read.
    ''' </summary>
    Public Sub Save_Default_CFT_Parameters()

        '     W0\r0\r     cA_CFT_DEVIA , "W0\r0.1\r",                     0.1
        '     W1\r0\r     cA_CFT_TableSize , "W1\r0\r",                   0
        '     W1\r0\r     cA_CFT_Speed_CorFacTab+0 W1\r0\r",              0
        '     W1\r0\r     cA_CFT_CorrFact_CorFacTab+1 ,                   1.0000
        '     W1\r0\r     cA_CFT_Speed_CorFacTab+2,                       0
        '     W1\r0\r     cA_CFT_CorrFact_CorFacTab+3,                    1.0000

        Dim k As Integer
        Dim k2 As Integer
        Dim sCom1 As String
        Dim s As String
        Dim sAns As String

        '     W0\r0\r     cA_CFT_DEVIA , "W0\r0.1\r",                     0.1
        '     W1\r0\r     cA_CFT_TableSize , "W1\r0\r",                   0
        sCom1 = cW_CFT_DEVIA
        ' The command string is the write prefix followed by the value and vbCr. txtWork.Text is
        ' also set to the value being written.
        txtWork.Text = CStr(0.1)
        s = "0.1" & vbCr
        Write_LCIC_WIM4(sCom1 & s, LBLWork, "0", sAns)
        ' Each address written is marked in bReadAfterSave_Flag, one flag per board address.
        bReadAfterSave_Flag(cA_CFT_DEVIA) = 1

        s = "0" & vbCr
        Write_LCIC_WIM4(cW_CFT_TableSize & s, LBLWork, "0", sAns)

        ' All 10 slots are reset even though the size is set to 0, so the table holds known values
        ' if a size is later set.
        k2 = 10
        bReadAfterSave_Flag(cA_CFT_TableSize) = 1
        iCFT_SIZE = i_CFT_TableSize


        For k = 1 To k2

            '     W1\r0\r     cA_CFT_Speed_CorFacTab+0 W1\r0\r",              0
            sCom1 = "W" & CStr(cA_CFT_Speed_CorFacTab + 2 * (k - 1)) & vbCr
            txtWork.Text = CStr(0)
            s = txtWork.Text & vbCr
            Write_LCIC_WIM4(sCom1 & s, LBLWork, "0", sAns)
            bReadAfterSave_Flag(cA_CFT_Speed_CorFacTab + 2 * (k - 1)) = 1

            '     W1\r0\r     cA_CFT_CorrFact_CorFacTab+1 ,                   1.0000
            sCom1 = "W" & CStr(cA_CFT_CorrFact_CorFacTab + 2 * (k - 1)) & vbCr
            txtWork.Text = CStr(1.0)
            s = txtWork.Text & vbCr
            Write_LCIC_WIM4(sCom1 & s, LBLWork, "0", sAns)

            bReadAfterSave_Flag(cA_CFT_CorrFact_CorFacTab + 2 * (k - 1)) = 1
        Next

        ' The size now reads back as 0, so this refresh updates the deviation, caption and tooltip
        ' but reads no table entries.
        Read_CorrectionFactorTableAll()

    End Sub

    ''' <summary>
    ''' Handles a click on the group box to bring back an already open correction-factor form. A
    ''' disabled button raises no Click of its own, so the position recorded by the MouseMove
    ''' handler decides whether the click was over btnWeightCorrFactor. The parameter password must
    ''' be correct first.
    ''' </summary>
    Private Sub GrWim_Parameters_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GrWim_Parameters.Click
        ' Refreshes the password timeout on every click in the group box, even when the password
        ' check that follows fails.
        ParamLockPW.Update_PW_Timeout()

        If ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = False Then Exit Sub

        If User_clicked_on_button(btnWeightCorrFactor) Then
            If Not frm_CorrFactorTable2 Is Nothing Then
                '===================================================================
                If frm_CorrFactorTable2.WindowState = FormWindowState.Minimized Then
                    frm_CorrFactorTable2.WindowState = FormWindowState.Normal
                End If
                '-------------------------------------------------------------------
                frm_CorrFactorTable2.BringToFront()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns True only when the button is disabled and the last cursor position in
    ''' GrWim_Parameters falls inside the button's bounds. The vertical test excludes the bottom
    ''' edge, while the horizontal test includes the right edge.
    ''' </summary>
    Public Function User_clicked_on_button(ByVal btnBTN As Button) As Boolean
        User_clicked_on_button = False

        If btnBTN.Enabled = False Then
            If Cursor_Y_CFT >= btnBTN.Top And Cursor_Y_CFT < (btnBTN.Top + btnBTN.Height) Then
                If Cursor_X_CFT >= btnBTN.Left And Cursor_X_CFT <= (btnBTN.Left + btnBTN.Width) Then
                    User_clicked_on_button = True
                Else
                    lblErrMessage.Visible = False
                End If
            Else
                ' Moving off the disabled button hides the form's error label.
                lblErrMessage.Visible = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Records the cursor position for User_clicked_on_button in the group box's own coordinates.
    ''' </summary>
    Private Sub GrWim_Parameters_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GrWim_Parameters.MouseMove
        Cursor_X_CFT = e.X
        Cursor_Y_CFT = e.Y
    End Sub

    ''' <summary>
    ''' Switches the form to the FLW layout. It hides the parameter groups, puts btnLiW_Information
    ''' over GrTimeout's footprint with FLW_Info as its text, shortens the title, and sizes the form
    ''' and bottom controls to match.
    ''' </summary>
    Public Sub Set_Gr_FLW_W_Param(ByVal FLW_Info As String)

        Dim k As Integer


        GrNewWimParam.Visible = False
        GrParameters.Visible = False
        FraFillingDefinition.Visible = False


        btnLiW_Information.Top = GrTimeout.Top
        btnLiW_Information.Left = GrTimeout.Left
        btnLiW_Information.Text = FLW_Info
        btnLiW_Information.Width = GrTimeout.Width
        btnLiW_Information.Height = GrTimeout.Height
        Gr_Start_End_Mode.Visible = False
        btnLiW_Information.Visible = True

        Dim sver As String
        sver = Me.Text
        ' Replaces the title prefix "Version LCIC-WIM/" with "Ver. ". If the title does not
        ' contain that text, it stays unchanged.
        sver = sver.Replace("Version LCIC-WIM/", "Ver. ")
        Me.Text = sver

        '------------------------------------------------------------------
        lblErrMessage.Left = 24
        ' The form width is GrAutoZero's right edge plus a 24-pixel margin. For example, Left 300
        ' and Width 200 give a width of 524.
        k = CInt(GrAutoZero.Left + GrAutoZero.Width + lblErrMessage.Left)
        Me.Width = k

        ' The label spans the form less both margins and 5 more pixels; with a width of 524 this
        ' gives 524 - 48 - 5 = 471. The progress bar takes the same width and left edge.
        lblErrMessage.Width = Me.Width - 2 * lblErrMessage.Left - 5
        lblErrMessage.Height = cSR1500_B
        ProgressBar1.Width = lblErrMessage.Width
        ProgressBar1.Left = lblErrMessage.Left

        ' The progress bar is placed two bar heights plus 50 pixels above the form's bottom. The
        ' error label sits one bar height above the bar.
        ProgressBar1.Top = Me.Height - 2 * ProgressBar1.Height - 50
        lblErrMessage.Top = ProgressBar1.Top - ProgressBar1.Height - lblErrMessage.Height
        Flag_Version_APPL = True
    End Sub

    ''' <summary>
    ''' Writes a fixed set of default values to the board addresses listed, one Write_LCIC_WIM4 call
    ''' each, in this order. It then calls Read_FLW_Parameters.
    ''' </summary>
    Public Sub Save_Default_FLW_Parameters()
        Dim sCom1 As String
        Dim sAns As String

        sCom1 = "W902" & vbCr
        Write_LCIC_WIM4(sCom1 & "30" & vbCr, LBLWork, "0", sAns)
        '-----------------------------------------------------------------------------
        sCom1 = "W920" & vbCr
        Write_LCIC_WIM4(sCom1 & "1" & vbCr, LBLWork, "0", sAns)

        '-----------------------------------------------------------------------------
        sCom1 = "W908" & vbCr
        Write_LCIC_WIM4(sCom1 & "10" & vbCr, LBLWork, "0", sAns)
        '-----------------------------------------------------------------------------

        sCom1 = "W909" & vbCr
        Write_LCIC_WIM4(sCom1 & "10" & vbCr, LBLWork, "0", sAns)
        '-----------------------------------------------------------------------------

        sCom1 = "W910" & vbCr
        Write_LCIC_WIM4(sCom1 & "10" & vbCr, LBLWork, "0", sAns)

        '-------------------------------------------------------------------------
        sCom1 = "W913" & vbCr
        Write_LCIC_WIM4(sCom1 & "2" & vbCr, LBLWork, "0", sAns)


        '-------------------------------------------------------------------------
        sCom1 = "W914" & vbCr
        Write_LCIC_WIM4(sCom1 & "5" & vbCr, LBLWork, "0", sAns)

        '-------------------------------------------------------------------------
        sCom1 = "W915" & vbCr
        Write_LCIC_WIM4(sCom1 & "20" & vbCr, LBLWork, "0", sAns)
        '-------------------------------------------------------------------------
        sCom1 = "W917" & vbCr
        Write_LCIC_WIM4(sCom1 & "2" & vbCr, LBLWork, "0", sAns)

        '---------------------------------------------------------------------------
        sCom1 = "W918" & vbCr
        Write_LCIC_WIM4(sCom1 & "5" & vbCr, LBLWork, "0", sAns)
        '------------------------------------------------------------------------------------
        sCom1 = "W911" & vbCr
        Write_LCIC_WIM4(sCom1 & "0" & vbCr, LBLWork, "0", sAns)
        '------------------------------------------------------------------------------------
        sCom1 = "W912" & vbCr
        Write_LCIC_WIM4(sCom1 & "0" & vbCr, LBLWork, "0", sAns)
        '------------------------------------------------------------------------------------
        sCom1 = cW_BlockSize
        Write_LCIC_WIM4(sCom1 & "0" & vbCr, LBLWork, "0", sAns)
        '----------------------------------------------------
        sCom1 = "W919" & vbCr
        Write_LCIC_WIM4(sCom1 & "0" & vbCr, LBLWork, "0", sAns)

        Read_FLW_Parameters()
    End Sub

    Public Sub Do_txt_enabled_FLW_Mode(ByVal FT As Boolean)

    End Sub

    Private Sub Read_FLW_Parameters()

    End Sub


    ''' <summary>
    ''' Adjusts the start-mode controls, but only for board versions from 3120 up to cSR4000 and
    ''' only after the form has been activated.
    ''' </summary>
    Private Sub Switch_T_Mode_Interface()
        Dim Flag_Extended_Net As Boolean = True
        If iCard_version_EX < 3120 Or iCard_version_EX > cSR4000 Then Exit Sub

        If Activated_form_Flag = False Then Exit Sub

        ChkWiMmodeStartByReset.Left = Gr_Start_End_Mode.Left + 10
        ChkWiMmodeStartByReset.Text = Messages.ChkWiMmodeStartByReset_Txt

        RB_Starts_by_PC.Text = Messages.RB_Starts_by_PC_Txt1
        ' When i_WiMStartByReSet_PC is 1, the radio button gets its second caption. The Input3
        ' controls are then shown only if that radio button is checked; in every other case they
        ' stay visible.
        If i_WiMStartByReSet_PC = 1 Then
            RB_Starts_by_PC.Text = Messages.RB_Starts_by_PC_Txt2
            If RB_Starts_by_PC.Checked = False Then Flag_Extended_Net = False
        End If



        cbxInput3xStatus.Visible = Flag_Extended_Net
        LbLInput3Mode.Visible = Flag_Extended_Net
        Me.Refresh()
        '=======================================================
    End Sub


    ''' <summary>
    ''' Sets the tooltips on three frm_Output4 text boxes. The delay tooltip holds the delay box's
    ''' text at the moment of this call, so it must be called again after that text changes.
    ''' </summary>
    Public Sub Do_ToolTips_for_Output4()

        Dim s1 As String, s2 As String, s3 As String
        s1 = "(Takes effect only when Auto Zero / Activate is NOT checked)"
        s2 = "Specify 0 to get Output4 CONSTANTLY ON upon End of Filling"


        s3 = "After filling is over, wait XXXXX millisecond before picking up the result"
        s3 = s3.Replace("XXXXX", frm_Output4.txtDelay_before_picking_up_the_Result.Text)


        frm_Output4.ToolTip1.SetToolTip(frm_Output4.txtOutput4onAfterEndFiLL, s2)

        frm_Output4.ToolTip1.SetToolTip(frm_Output4.txtDelay_before_picking_up_the_Result, s3)

        frm_Output4.ToolTip1.SetToolTip(frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms, s1)

    End Sub

    ''' <summary>
    ''' Builds one language menu item per entry in CommonMessages.LangDirs, growing MenuLang with
    ''' ReDim Preserve. Every item is routed to Select_Lang.
    ''' </summary>
    Public Sub CreateItems4LangCMenu()
        Dim k As Integer, j As Integer, k1 As Integer
        Dim sLang As String

        k1 = CommonMessages.LangDirs.Length
        For k = 0 To k1 - 1
            ReDim Preserve MenuLang(k)
            MenuLang(k) = New MenuItem()

            CMLang.MenuItems.AddRange(New MenuItem() {MenuLang(k)})
            ' j starts at 0 and rises with k, so each item's Index matches its position in
            ' MenuLang.
            MenuLang(k).Index = j
            j = j + 1

            sLang = IO.Path.GetFileName(CommonMessages.LangDirs(k))
            ' The folder name becomes the menu text. The folder matching sInvalid_Lang is shown as
            ' a disabled "=====" separator.
            If sLang = CommonMessages.sInvalid_Lang Then
                MenuLang(k).Enabled = False
                MenuLang(k).Text = "====="
            Else
                MenuLang(k).Text = sLang
            End If

            AddHandler MenuLang(k).Click, AddressOf Me.Select_Lang
        Next k
    End Sub
    ''' <summary>
    ''' Saves the chosen language name to the language file and checks only the chosen menu item. It
    ''' tells the user when the choice differs from the language the program started with.
    ''' </summary>
    Public Sub Select_Lang(ByVal sender As Object, ByVal e As EventArgs) Handles CM_Lang.Click
        Dim sLang As String = ""
        Dim FNum As Integer
        Dim i As MenuItem
        Try
            ' With Option Strict Off, Text and Checked are read and set on sender through late
            ' binding. This assumes the sender is a MenuItem.
            sLang = sender.Text

            CommonMessages.sLast__Lang = sLang

            For Each i In MenuLang
                ' Clears every check mark but keeps the "=====" separators disabled, so the
                ' separator never becomes selectable.
                If i.Text = "=====" Then
                    i.Checked = False
                    i.Enabled = False
                Else
                    i.Checked = False
                    i.Enabled = True
                End If
            Next
            sender.Checked = True
            FNum = FreeFile()
            ' OpenMode.Output overwrites the file, so it always holds just the last chosen
            ' language name.
            FileOpen(FNum, CommonMessages.sFull_Path_Lang_txt, OpenMode.Output)
            PrintLine(FNum, sLang)
            FileClose(FNum)


            ' The language in use does not change here. The message and tooltip report that the
            ' change is pending whenever the saved choice differs from sStart_Lang.
            If CommonMessages.sLast__Lang <> CommonMessages.sStart_Lang Then
                MessageBox.Show(CommonMessages.MsgLangChanged, CommonMessages.cAttention, _
                               MessageBoxButtons.OK, MessageBoxIcon.Information)
                toolTip_Big.SetToolTip(btnLang, CommonMessages.sLast__Lang & " " & CommonMessages.MsgLangChanged)


            Else
                toolTip_Big.SetToolTip(btnLang, CommonMessages.sStart_Lang)
            End If

        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub


    Public Sub Correct_width(ByRef SmallLabel As Label)

    End Sub

    Public Sub Do_CTRL_I()
        Dim s As String
        If btnSuspendResume.Visible = True Then
            If btnSuspendResume.Text = CommonMessages.csResume Then
                s = "The board is in status '" & CommonMessages.csSuspend & "'" & vbCrLf

                s = s & "First click '" & CommonMessages.csResume & "'" & vbCrLf
                s = s & "and then type 'CTRL+I' again." & vbCrLf

                MessageBox.Show(s, CommonMessages.cAttention, _
                                      MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                btnSuspendResume.Visible = False
            End If
        Else
            btnSuspendResume.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' CTRL+B acts only while the last recorded cursor position (Cursor_Xb, Cursor_Yb) lies within
    ''' GrPortName. Each press alternates between showing the current baud rate as the tooltip and
    ''' clearing it.
    ''' </summary>
    Public Sub Do_CTRL_B()
        If 0 <= Cursor_Xb Then
            If Cursor_Xb < GrPortName.Width Then
                If 0 <= Cursor_Yb Then
                    If Cursor_Yb <= GrPortName.Height Then
                        If Control_B = True Then
                            toolTip1.SetToolTip(GrPortName, "Baudrate =" & iBaudRateCur)
                        Else
                            toolTip1.SetToolTip(GrPortName, "")
                        End If

                        ' Flipped after the tooltip is set, so the next CTRL+B inside the box does
                        ' the opposite.
                        Control_B = Not Control_B
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the form red, sets bFlag_toAllowToDoNewMemTest and disables the whole form. User input
    ''' stays blocked until other code enables it again.
    ''' </summary>
    Public Sub Do_CTRL_M()   ' Temporary  solution 
        BackColor = Color.Red
        bFlag_toAllowToDoNewMemTest = True

        Me.Enabled = False
    End Sub

    Public Sub InitSetingsForm()
        ' Stretches LbLA2DPoints to end one pixel left of DLED_WGT.
        LbLA2DPoints.Width = DLED_WGT.Left - LbLA2DPoints.Left - 1
        toolTip1.SetToolTip(btnSuspendResume, CommonMessages.csClickSuspend2runOtherAppl)
    End Sub

    Private Sub btnLang_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLang.Click
        Dim p As Point

        p.X = 1
        p.Y = 1
        ' Opens the language menu just inside btnLang's top-left corner, 1 pixel in from each
        ' edge.
        CMLang.Show(btnLang, p)
    End Sub


    Public Sub Show_No_response_from_address()
        Dim s As String
        ' Puts sFirstRS485Address in place of the "XXXXX" placeholder and adds the prompt to
        ' choose another address.
        s = CommonMessages.NoResponseFromAddress.Replace("XXXXX", sFirstRS485Address)
        s = s & vbCrLf & CommonMessages.PleaseSelectAnotherAddress

        MessageBox.Show(s, CommonMessages.cAttention, MessageBoxButtons.OK)

    End Sub


End Class

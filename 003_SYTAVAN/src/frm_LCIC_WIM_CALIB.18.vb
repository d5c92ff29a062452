' Part of the calibration form: it checks a new maximum load against the non-linear adjustment
' table and reads and writes board registers through the Read_LCIC_WIM and Write_LCIC_WIM_6
' helpers. Those registers are 200 for float conversion, 22 for the last calibration type, and
' 1024 upward for the calibration name. It also drives fast-digital-calibration visibility, label
' layout, tooltips and log-file lines. Do_Now_Date_Time fills shared fields with a date/time
' stamp, and initPort reopens the current port. Do_Protocoll_String rebuilds the shared
' Protocoll_String from current control texts, so it reflects whatever the controls hold when it
' is called.
Imports SDMan
Imports JalveVex.Win.Widgets

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    Function MAC_Test() As Integer
        Dim fCurMaximumLoad_old1 As Single

        fCurMaximumLoad_old1 = Me.fCurMaximumLoad_old

        Dim fNewMaximumLoad As Single

        Dim iReduceMAC As Integer
        Dim iCheckMAC As Integer
        Dim Jj As Integer

        Dim fWGTreal As Single
        Dim fWGTreal_x10 As Single

        Dim sMSG As String

        ' CSng throws if the text is not numeric, so callers get an exception rather than a return
        ' value.
        fNewMaximumLoad = CSng(txtMaximumLoad.Text)

        iReduceMAC = 0
        iCheckMAC = 0

        ' Only a lowered maximum load is checked; an equal or higher value leaves iReduceMAC at 0,
        ' so no warning is shown.
        If fNewMaximumLoad < fCurMaximumLoad_old1 Then
            ' Scans table rows from 1 upward and keeps the first row whose real weight exceeds the
            ' new maximum. For example, with a new maximum of 500 and row 3 holding 600, the
            ' result is 3.
            For Jj = 1 To NLC_CardTableSize - 1
                fWGTreal = CSng(Me.frm_NonLinearScaleAdjustment.txtWGTreal(Jj).Text)
                fWGTreal_x10 = CSng((Me.frm_NonLinearScaleAdjustment.txtWGTreal(Jj).Text))
                If ((fWGTreal > fNewMaximumLoad) Or (fWGTreal_x10 > fNewMaximumLoad)) Then
                    iReduceMAC = Jj
                    Exit For
                End If
            Next
        ElseIf (fNewMaximumLoad > fCurMaximumLoad_old1) Then

        End If

        Dim sTtl As String

        If iReduceMAC > 0 Then
            sTtl = Messages.MsgUsereducedMAC1 + vbCrLf
            sTtl = sTtl + Messages.MsgUsereducedMAC2 + vbCrLf
            sTtl = sTtl + Messages.MsgUsereducedMAC3 + vbCrLf
            sTtl = sTtl + Messages.MsgUsereducedMAC4 + vbCrLf
            sTtl = sTtl + Messages.MsgUsereducedMAC5 + vbCrLf

            ' The message reports iReduceMAC - 1, so in the example above it shows 2, the last row
            ' index before the first one that is too heavy.
            sMSG = Messages.MsgUsereducedMAC6.Replace("XXXXX", CStr(iReduceMAC - 1))
            sTtl = sTtl + sMSG

            System.Windows.Forms.MessageBox.Show(sTtl, CommonMessages.cAttention, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End If

        ' Returns 0 when nothing exceeds the new maximum; otherwise it returns the first offending
        ' row index.
        Return iReduceMAC

    End Function

    Private Sub ChkFast_digital_calibration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFast_digital_calibration.CheckedChanged

        Dim FT As Boolean

        FT = Me.ChkFast_digital_calibration.Checked

        ShowFastCalibParam(FT)

    End Sub

    ''' <summary>
    ''' FT true shows the real zero-balance and mV/V fields and hides the mV/V combo box; FT false
    ''' does the reverse. The Next caption changes only while the wizard is on step 2.
    ''' </summary>
    Sub ShowFastCalibParam(ByVal FT As Boolean)
        Me.LbLZeroBalance.Visible = FT
        Me.txtZeroBalance_REAL.Visible = FT
        Me.txtLoadCellmV_V_REAL.Visible = FT

        Me.LbLZeroVoltage_REAL_unit.Visible = FT

        Me.CbxLoadCellmV_V.Visible = Not FT
        If Me.CurStep = 2 Then
            If FT = True Then
                Me.btnNext.Text = GlobalConsts.btnNextSave2Board_Text
            Else
                Me.btnNext.Text = GlobalConsts.btnNext_Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes PC_float to register 200 as "W200&lt;CR&gt;value&lt;CR&gt;", then reads register 200
    ''' back with "R200&lt;CR&gt;" and returns that reply as a Single, so the result is the value as
    ''' the board holds it.
    ''' </summary>
    Public Function Get_DSP_float(ByVal PC_float As String) As Single
        Dim cmd As String
        Dim cmd_R As String

        Dim Work As String
        Dim Val1 As String

        cmd = "W" & "200" & vbCr & PC_float & vbCr
        cmd_R = "R" & "200" & vbCr

        Work = ""
        Val1 = ""

        Try
            Write_LCIC_WIM_6(cmd, CStr(200), txtWork, "0", Work, ProgressBar1)
            txtWork.Text = Work

            Read_LCIC_WIM(cmd_R, txtWork, "0.0000000000", Val1, CStr(0.012345))

        Catch ex As Exception
            ' Errors are rethrown after the debugger break, so the caller still sees the failure.
            Debugger.Break()
            Throw
        End Try

        Get_DSP_float = CSng(Val1)

    End Function

    Function GetCalibtationType() As String
        Dim Val1 As String

        Dim Key As Double

        Val1 = ""
        Dim sValMC As String
        sValMC = ""

        ' Reads register 22; the reply is shown in LbLLastTypeCalib and passed through
        ' Get_Float_Value_from_board before it is parsed.
        Read_LCIC_WIM3("R" & "22" & vbCr, "22", LbLLastTypeCalib, "0.00", Val1)
        sValMC = Get_Float_Value_from_board(Val1)
        GrLastCalibration.Text = GrLastCalibration_Text
        ' A reply containing "--" is not parsed, and the label keeps the text left by the read.
        If sValMC.IndexOf("--") < 0 Then
            Key = Convert.ToDouble(sValMC)
            ' Formatting with "0" rounds to a whole number; a value of 22 marks the last
            ' calibration as a fast digital one.
            LbLLastTypeCalib.Text = Key.ToString("0")
            If CDbl(LbLLastTypeCalib.Text) = 22 Then
                GrLastCalibration.Text = GlobalConsts.csLastFastDigitalCalibration
                LbLLoadCellmV_V_S1_D.Text = txtCL_mV_V_Text & "  " & LbLmV_V.Text
            End If
        End If

        ' The label text is returned, not the parsed number, so callers get the same text the user
        ' sees.
        Return LbLLastTypeCalib.Text

    End Function

    ''' <summary>
    ''' Reads the calibration name as integer words from registers 1024 + I. zi is ByRef, so the
    ''' caller's step counter grows by one per word read, and it drives ChangeFormSize.
    ''' </summary>
    Sub ReadCalibrationName(ByVal frm As System.Windows.Forms.Form, ByRef zi As Integer, ByVal dx As Single)
        Dim Val1 As String
        Dim I As Integer
        Dim fValue As Double

        Val1 = ""
        I = 0
        Dim ssds As String
        ssds = "1"
        While (CDbl(ssds) <> 0 And I <= 10)
            zi += 1
            ChangeFormSize(zast, zi)
            Read_LCIC_WIM3(iCalib_NameR(I), CStr(CDbl("1024") + I), LBLWork, "0", Val1)
            Add_Step_Show_ProgrBar(frm, dx)
            ssds = Val1
            ' A non-numeric reply is replaced by 6250335 before the range check.
            If IsNumeric2(Val1) = True Then
                fValue = CDbl(Val1)
            Else
                fValue = 6250335
            End If
            ' Magnitudes above 16777215 are stored as 6250335, but ssds keeps the raw reply here,
            ' so the loop goes on unless that reply is 0.
            If (Math.Abs(fValue) > 16777215) Then
                iCalib_Name(I) = 6250335
            Else
                If IsNumeric2(ssds) = True Then
                    ssds = CStr(fValue)
                Else
                    ssds = CStr(6250335)
                End If

                iCalib_Name(I) = CInt(ssds)
            End If

            I = I + 1
        End While
        ' The text name is rebuilt from the whole iCalib_Name array, then copied to
        ' sCur_Calib_Name and the display label.
        txtCalib_Name.Text = Get_Clib_Name_From_Int32_Array()
        sCur_Calib_Name = txtCalib_Name.Text
        txtCalib_Name.BackColor = System.Drawing.Color.White
        LbLCalibrationNameD.Text = sCur_Calib_Name

    End Sub

    Private Sub LbLNext2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbLNext2.TextChanged

    End Sub

    Private Sub LbLNext_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbLNext.TextChanged

    End Sub

    Sub Do_Step2_Collection()
        Dim Lb As System.Windows.Forms.Label

        ' Nine step-2 caption labels get the same dot padding, left alignment, height of 18 and
        ' background.
        Dim Control_Collection2 As New Collection

        Control_Collection2.Add(LbLCalibName)
        Control_Collection2.Add(LbL_Unit)
        Control_Collection2.Add(LbLGainC_NC)
        Control_Collection2.Add(LbLLoadCellmV_V)
        Control_Collection2.Add(LbLLoadCellsCapacity)
        Control_Collection2.Add(LbLMaximumLoad)
        Control_Collection2.Add(LbLResolution)
        Control_Collection2.Add(LbLZeroA2D_C_LC)
        Control_Collection2.Add(LbLZeroBalance)

        Try
            For Each Lb In Control_Collection2
                AddDots2end(Lb)
                Lb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                Lb.Height = 18
                Lb.BackColor = System.Drawing.SystemColors.ControlLight
            Next
        Catch ex As Exception
            ' The exception is swallowed, so the labels after the failing one stay unformatted.
            Debugger.Break()
        End Try

    End Sub

    ''' <summary>
    ''' The preview tooltip is set only when the weight label is visible, the wizard is on step 5
    ''' and the text is numeric. Otherwise the empty string clears it, which is why it runs on both
    ''' visibility and text changes.
    ''' </summary>
    Sub Show_tipPreview()
        Dim msg As String
        msg = ""
        If (LbLWeight.Visible = True) Then
            If CurStep = 5 Then
                If IsNumeric2(LbLWeight.Text) = True Then
                    msg = Tooltips.gTipPreview
                End If
            End If
        End If
        toolTip1.SetToolTip(LbLWeight, msg)
    End Sub

    Private Sub LbLWeight_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbLWeight.VisibleChanged
        Show_tipPreview()
    End Sub

    Private Sub LbLWeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbLWeight.TextChanged
        Show_tipPreview()
    End Sub

    Sub MsgBoxDebug2(ByVal SubName As String)
    End Sub

    ''' <summary>
    ''' Always writes name and value to file iFL. In library-only mode it also writes to iFLLO with
    ''' an address tag, for example "Gain Adr[5], 1.2", or "A/N[0]" when the address is 0.
    ''' </summary>
    Sub PrintLineLibOnly(ByVal iFL As Integer, ByVal iFLLO As Integer, ByVal iAddress As Integer, ByVal PrintName As String, ByVal PrintValue As String)
        Try
            PrintLine(iFL, PrintName & PrintValue)
            If Flag_Do_LibCalib_Only = True Then
                If iAddress = 0 Then
                    PrintLine(iFLLO, PrintName & " A/N[" & iAddress & "], " & PrintValue)
                Else
                    PrintLine(iFLLO, PrintName & " Adr[" & iAddress & "], " & PrintValue)
                End If
            End If
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    Sub Do_Now_Date_Time()
        Dim dtmNow As DateTime = Now

        dtmNow = Now

        Dim sYear As String

        sYear = dtmNow.Year.ToString

        ' Encodes the date as month*10000 + day*100 + the last two year digits, so months 1 to 9
        ' give a five-digit number. Substring(2, 2) expects a four-digit year.
        fNew_Date_calib = 10000 * dtmNow.Month + 100 * dtmNow.Day + CDbl(sYear.Substring(2, 2))
        ' Time is hour*100 + minute, so 14:05 becomes 1405.
        fNew_Time_calib = 100 * dtmNow.Hour + dtmNow.Minute

    End Sub

    Private Sub lblErrMessage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblErrMessage.TextChanged
        Dim I As Integer
        I = 0
    End Sub

    Sub initPort()
        Dim iPort As Int32

        ' The port number is saved before Close so that the same port is reopened at the current
        ' baud rate.
        iPort = m_CommPort.Port
        m_CommPort.Close()
        If m_CommPort.sPortType = "COM" Then
            m_CommPort.Open(iPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            GlobalConsts.Add_to_LogFile("1 port " & iPort & " is opened.")
        Else
            ' Non-"COM" ports need a serial number first; it is taken from Serial_Number at index
            ' iPort - 1, so port numbers here start at 1.
            m_CommPort.SerialNumber = Serial_Number(iPort - 1)
            m_CommPort.Open(iPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            GlobalConsts.Add_to_LogFile("2 port " & iPort & " is opened.")
        End If
    End Sub

    Sub Do_V_mV_disabled(ByVal FT As Boolean)
        ' When the version lock flag is set, the mV/V box stays disabled whatever FT is.
        If Flag_VersionLockForever = True Then
            Me.CbxLoadCellmV_V.Enabled = False
        Else
            Me.CbxLoadCellmV_V.Enabled = FT
        End If
    End Sub

    Private Sub GrSteps_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrSteps.LocationChanged
        Dim I As Integer

        I = GrSteps.Left

    End Sub

    Private Sub CbxLoadCellmV_V_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxLoadCellmV_V.BackColorChanged
        Dim I As Integer

        I = 0

    End Sub

    Sub Do_Protocoll_String()
        Dim str1 As String

        ' Replace strips every '.' from the captions, which removes dot padding but would also
        ' remove any decimal point in them.
        str1 = LbLCounter.Text.Replace(".", "")

        ' Assignment restarts the string, so each call replaces the previous protocol text rather
        ' than appending to it.
        Protocoll_String = "Protocoll_String:" & vbCrLf

        Protocoll_String = Protocoll_String & LbLLoadCellmV_V.Text.Replace(".", "") & " = " & CbxLoadCellmV_V.Text & vbCrLf

        Protocoll_String = Protocoll_String & "Unit = " & Cbx_Unit.Text & vbCrLf

        Protocoll_String = Protocoll_String & LbLLoadCellsCapacity.Text.Replace(".", "") & " = " & txtLoadCellsCapacity.Text & vbCrLf

        Protocoll_String = Protocoll_String & LbLMaximumLoad.Text.Replace(".", "") & " = " & txtMaximumLoad.Text & vbCrLf

        Protocoll_String = Protocoll_String & LbLResolution.Text.Replace(".", "") & " = " & CbxResolution.Text & vbCrLf

        Protocoll_String = Protocoll_String & str1 & " = " & LbLCounterD.Text & vbCrLf

    End Sub
End Class

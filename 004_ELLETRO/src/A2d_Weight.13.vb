' Part of a Windows form that sets up a connected device's effective sampling rate over a USB or
' serial link and keeps the form's rate controls in step with it. Init_USB_EffectRateComboBoxList
' and Init_SCI_EffectRateComboBoxList fill the shared parallel arrays s_Eff_R_XXX (rates) and
' s_AN_XXX (averaging numbers) and the rate combo box; GetAverNumber2 later looks rates up in
' those arrays. ReadSPIBaudRate sets iBaudRateCurBrd, which the serial list builder reads, so it
' has to run first. Save2BoardEffectleRate writes a new rate, reads it back and stores the
' confirmed value in fTransmitRedingOld. Every wait goes through MySleep, which pumps UI messages,
' so other event handlers can run in the middle of a device exchange.
Option Strict Off
Option Explicit On 

Imports SDMan



Imports System.IO.File
Imports System.IO.StreamReader
Imports System.IO.StreamWriter
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Convert
Imports CrystalDecisions.CrystalReports.Engine

Imports System.Threading
Imports System.Windows.Forms

Imports System.Timers
Imports System.Globalization.CultureInfo

Imports System.Drawing.Bitmap
Imports System.Drawing.Image
Imports IMSSwitch.Class1
Imports System

Imports System.Math
Imports System.Reflection.BindingFlags
Imports ELLETRO.A2d_Weight



Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends a new effective rate to the device only when it differs enough from the last confirmed
    ''' one, then reads it back. The text box must hold a number, or the conversion below throws out
    ''' of this method. The value written is cMaxTansmitImpuls divided by the rate, rounded to a
    ''' whole number.
    ''' </summary>
    Private Sub Save2BoardEffectleRate()
        Dim Temp As Single
        Dim st_limit As String
        Dim s_new As String
        Dim S As String
        Dim s_new_value As String
        Dim delay_time As Double

        fTransmitRedingNew = CType(txtEffectiveRate.Text, Single)
        st_limit = (cMaxTansmitImpuls / fTransmitRedingNew).ToString("0")

        ' Relative change between the new and old rate. For example, old 500 and new 510 give
        ' 10/1010 ≈ 0.0099, so nothing is sent; new 520 gives 20/1020 ≈ 0.0196, so it is sent. If
        ' both are 0 the result is NaN, the test below is False, and nothing is sent.
        Temp = (Math.Abs(fTransmitRedingNew - fTransmitRedingOld)) / (fTransmitRedingNew + fTransmitRedingOld)

        If (Temp > 0.01F) Then

            'Effective Rate

            txtEffectiveRate.BackColor = System.Drawing.Color.Green
            cbx_EffectiveRate_Invalid_flag = False
            LbLErrorMessage.Text = "Wait, please."
            txt_EffectiveRate_ErrMsg = LbLErrorMessage.Text
            ProgressBar_0_flag = True
            ' An empty reply means the write failed, and the read-back and reset steps are
            ' skipped.
            Write_LCIC_WIM(cW20_AutoTransmitIinterval & st_limit & vbCr, "20", LBLWork, "0", s_new_value)
            If (s_new_value <> "") Then
                ShowProgressBar_0(cSR200)
                Read_LCIC_WIM(cR20_AutoTransmitIinterval, LBLWork, "00", s_new, "3")

                ShowProgressBar_0(cSR200)
                If (s_new <> "") Then
                    If (IsNumeric2(LBLWork.Text)) Then
                        If (CDbl(LBLWork.Text) > 0) Then
                            cbx_EffectiveRate_Invalid_flag = False
                            LbLErrorMessage.Text = ""
                            ' The displayed rate is recalculated from the interval the device
                            ' reports and rounded. It becomes the new fTransmitRedingOld, so the
                            ' next comparison is made against what the device actually accepted
                            ' rather than what was typed.
                            delay_time = 52734 / CDbl(LBLWork.Text)
                            st_limit = delay_time.ToString("0")
                            fTransmitRedingOld = CType(st_limit, Single)
                            txtEffectiveRate.Text = st_limit
                            txtEffectiveRate.BackColor = System.Drawing.Color.White
                        End If
                    End If
                    ' The result of Do_Reset does not change anything; the wait and the "x"
                    ' command run either way.
                    If Do_Reset() Then
                    Else
                    End If

                    ShowProgressBar_0(2500)
                    Do_High_Speed_LCIC_WIM_Command("x", S)
                    ShowProgressBar_0(cSR500)
                    txtEffectiveRate.ForeColor = System.Drawing.Color.Black
                    ProgressBar_0_flag = False
                End If
            End If
        End If
        ' Runs whether or not anything was written, so the auto-stop field is checked again
        ' against the current rate.
        txtAutoStopTime__TextChanged(txtAutoStopTime)
    End Sub

    ''' <summary>
    ''' Waits by polling GetTickCount and calls DoEvents on each pass, so the UI stays responsive.
    ''' Clicks and other events can therefore run while the caller is still waiting.
    ''' </summary>
    Private Sub MySleep(ByVal Time_ms As Integer)
        Dim curTime As Integer

        curTime = GetTickCount()
        Do
            If (GetTickCount() - curTime) > Time_ms Then Exit Do
            Application.DoEvents()
        Loop

    End Sub

    Private Sub CMenuReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuReject.Click
    End Sub

    ''' <summary>
    ''' Shows a progress bar under the error label for roughly iTime_ms. The time is split into
    ''' cDeltaFactor slices. For example, 200 ms with a factor of 10 gives ten 20 ms sleeps plus one
    ''' more, about 220 ms in total. Each slice advances the bar by cMinEffectiveRate /
    ''' cDeltaFactor. The method leaves ProgressBar_0_flag True and the label set to the wait text;
    ''' callers must reset them.
    ''' </summary>
    Private Sub ShowProgressBar_0(ByVal iTime_ms As Integer)
        Dim DebugCount As Integer
        Dim e As System.Exception
        Dim iSR As Single
        Dim iCount As Integer
        Dim iStep As Integer

        iSR = cDeltaFactor
        iCount = CInt(iTime_ms / iSR)
        iStep = CInt(cMinEffectiveRate / iSR)
        LbLErrorMessage.Text = "Wait, please."
        txt_EffectiveRate_ErrMsg = LbLErrorMessage.Text
        ProgressBar_0_flag = True
        Try
            ProgressBar_0.Visible = True
            ProgressBar0.Maximum = 100

            ProgressBar0.Minimum = 0

            ProgressBar_0.Value = 0
            ProgressBar_0.Top = LbLErrorMessage.Top + LbLErrorMessage.Height
            ProgressBar_0.Width = LbLErrorMessage.Width

            ProgressBar_0.Left = LbLErrorMessage.Left

            ' Each pass sleeps one slice, then advances the bar. An exception from setting the bar
            ' skips the rest of the wait and is swallowed by the empty Catch.
            For DebugCount = 0 To CInt(iSR - 1)
                MySleep(iCount)
                ProgressBar_0.Value = ProgressBar_0.Value + iStep
            Next

            MySleep(iCount)
            ProgressBar_0.Value = ProgressBar_0.Maximum
            ProgressBar_0.Visible = False

        Catch e
        End Try
    End Sub


    ''' <summary>
    ''' Replaces the control's font with one of the same name and size in the requested style: 0
    ''' Regular, 1 Bold, 2 Italic, 3 Bold plus Italic. Any other code leaves FS_F at its default,
    ''' which is Regular. The control itself is changed as well as returned.
    ''' </summary>
    Private Function Get__Font(ByVal Control_Err As Control, ByVal FontStyle As Byte) As Font
        Dim FontN As String
        Dim fontSize As Single
        Dim FS_0 As System.Drawing.FontStyle
        Dim FS_B As System.Drawing.FontStyle
        Dim FS_I As System.Drawing.FontStyle
        Dim FS_I_B As System.Drawing.FontStyle
        Dim FS_F As System.Drawing.FontStyle

        FontN = Control_Err.Font.Name
        fontSize = Control_Err.Font.Size

        FS_0 = CType(0, Drawing.FontStyle)
        FS_B = CType(1, Drawing.FontStyle)
        FS_I = CType(2, Drawing.FontStyle)
        FS_I_B = FS_B Or FS_I

        Select Case FontStyle
            Case 0
                FS_F = FS_0
            Case 1
                FS_F = FS_B
            Case 2
                FS_F = FS_I
            Case 3
                FS_F = FS_I_B
        End Select

        Control_Err.Font = New System.Drawing.Font(FontN, fontSize, FS_F, Drawing.GraphicsUnit.Point, CType(177, Byte))
        Return Control_Err.Font

    End Function
    ''' <summary>
    ''' Turns the text samples in iRd into block averages, one per line ending in a carriage return.
    ''' It skips the first and last elements and any non-numeric entries. For example, with sampRate
    ''' 2 and samples 10, 20, 31, the output is "15" and then "31". The last block is divided by its
    ''' own count, not by sampRate.
    ''' </summary>
    Private Function Get_New_Block(ByVal sampRate As Integer) As String
        Dim i, iCount, iNewValCount As Integer
        Dim iMaxIndex As Integer
        Dim New_Val As Integer
        Dim s_work0, s_work As String
        Dim ex As System.Exception

        iMaxIndex = iRd.Length
        s_work = ""
        s_work0 = ""


        iCount = sampRate 'iCount Accum. cycle

        iNewValCount = 0
        New_Val = 0
        Try
            For i = 1 To iMaxIndex - 2
                If (i >= iMaxIndex - 4) Then
                End If
                If IsNumeric2(iRd(i)) Then
                    s_work0 = iRd(i)
                    iNewValCount = iNewValCount + 1
                    If (iNewValCount <= iCount) Then
                        ' New_Val is an Integer, so every partial sum and average is rounded when
                        ' stored.
                        New_Val = New_Val + CDbl(iRd(i))
                    Else
                        New_Val = New_Val / iCount
                        s_work = s_work & CStr(New_Val) & vbCr
                        ' The value that overflowed the block starts the next sum with a count of
                        ' 1.
                        New_Val = CType(iRd(i), Integer)
                        iNewValCount = 1
                    End If
                Else
                End If

            Next i
            'Write the last average
            New_Val = New_Val / iNewValCount
            s_work = s_work & CStr(New_Val) & vbCr


            ' A conversion failure, such as a final division when no numeric sample was seen,
            ' lands in the Catch, which returns only the lines built so far.
            Get_New_Block = s_work
        Catch ex

            Get_New_Block = s_work

        End Try
    End Function
    ''' <summary>
    ''' Builds the descending list of selectable rates by dividing iMaxEffectiveRate by 1 to 118 and
    ''' rounding each result. Rounding goes to hundreds above 100 and to tens below that. When the
    ''' maximum is above 1000, an extra hundred is subtracted.
    ''' </summary>
    Private Sub InitEffectiveRateList()
        Dim iStepQuant, iStep As Integer

        Dim oldSr As Integer
        oldSr = 0
        CbxEffectiveRate.Items.Clear()
        CbxEffectiveRate.Text = iMaxEffectiveRate.ToString("0")
        For iStepQuant = 1 To 118

            If (iMaxEffectiveRate > 1000) Then
                iStep = (CInt(iMaxEffectiveRate / iStepQuant))

                If (iStep > 100) Then
                    ' Integer assignment uses banker's rounding. For a maximum of 5000: divisor 1
                    ' gives 5000/100 - 1 = 49, so 4900; divisor 3 gives 1667, 16.67 - 1 rounds to
                    ' 16, so 1600.
                    iStep = (iStep / 100) - 1
                    iStep = iStep * 100
                Else
                    iStep = iStep / 10
                    iStep = iStep * 10
                End If

            Else
                iStep = (CInt(iMaxEffectiveRate / iStepQuant))
                If (iStep > 100) Then
                    ' For a maximum of 1000, divisor 4 gives 250, and 2.5 rounds to 2, so 200.
                    ' Divisor 6 gives 167, which also rounds to 200.
                    iStep = (iStep / 100)
                    iStep = iStep * 100
                Else
                    iStep = iStep / 10
                    iStep = iStep * 10
                End If

            End If
            ' Stops once the quotient rounds to zero; smaller divisors would only produce zeros
            ' from here on.
            If (iStep = 0) Then
                Exit For
            End If
            ' Only repeats of the entry just before are dropped, as with the 200 from divisors 4
            ' and 6 above.
            If (oldSr = iStep) Then

            Else
                CbxEffectiveRate.Items.Add(iStep)
                oldSr = iStep
            End If
        Next iStepQuant
        Dim iWork0 As Integer

        ' Assumes at least one entry was added. If the very first quotient rounds to 0, Count - 1
        ' is -1 and this index throws.
        iWork0 = CbxEffectiveRate.Items.Count() - 1
        iWork0 = CInt(CbxEffectiveRate.Items(iWork0))
        If (iWork0 > 50) Then
            ' Makes 50 the lowest choice when the computed list stops above it. It is added as a
            ' string, while the other items are integers.
            CbxEffectiveRate.Items.Add("50")
        End If
        ' The last item is the smallest rate, which becomes iMinEffectiveRate; the first, the
        ' largest, is shown as the selection.
        iMinEffectiveRate = CSng(CbxEffectiveRate.Items(CbxEffectiveRate.Items.Count() - 1))
        CbxEffectiveRate.Text = CbxEffectiveRate.Items(0)

    End Sub

    Private Sub CbxEffectiveRate_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxEffectiveRate.SelectedValueChanged

        ' Limits are refreshed first, and then the auto-stop text handler is run again with them.
        Set_AutoStop_Limits_()
        txtAutoStopTime__TextChanged(txtAutoStopTime)

        Return

    End Sub
    ''' <summary>
    ''' Sends "x" repeatedly until the reply contains "ms=", then returns True. It returns False
    ''' once cSR2000 ms have passed since the first try. The timeout is checked before each send, so
    ''' at least one "x" always goes out.
    ''' </summary>
    Private Function Set_Board_in_Gen_Mode() As Boolean
        Dim lngTimerVariable As Integer
        Dim TimeOut As Integer
        Dim strStreamData As String

        TimeOut = cSR2000
        lngTimerVariable = GetTickCount()
TryAgain:
        If (GetTickCount - lngTimerVariable > TimeOut) Then
            Set_Board_in_Gen_Mode = False
            Exit Function
        End If
SendX:
        m_CommPort.WriteCOM("x")
        m_CommPort.ReadCOM(4)
        MySleep(10)
        strStreamData = m_CommPort.InputStreamString
        If (strStreamData.IndexOf("ms=") >= 0) Then
            Set_Board_in_Gen_Mode = True
            Exit Function
        End If
        System.Windows.Forms.Application.DoEvents()
        GoTo TryAgain
    End Function
    ''' <summary>
    ''' Returns 1 for a port whose short name contains "USB" and shows the rate controls; any other
    ''' port gets 1/4. It also stores the factor in fUSB_or_SCI_port_Factor. The controls are not
    ''' hidden in the non-USB case.
    ''' </summary>
    Private Function GetUSB_or_SCI_port_Factor(ByVal fParam20 As Single) As Single

        fUSB_or_SCI_port_Factor = 1
        If LbLShortPortName.Text.IndexOf("USB") >= 0 Then
            LbLEffectiveRate.Visible = True
            CbxEffectiveRate.Visible = True
            LbLUnitSpeed.Visible = True
            fUSB_or_SCI_port_Factor = 1
        Else
            If fParam20 > 3 Then

            End If
            fUSB_or_SCI_port_Factor = 1 / 4

        End If
        Return fUSB_or_SCI_port_Factor

    End Function
    ''' <summary>
    ''' On USB, takes the ratio of the maximum rate to the current rate, applies a correction that
    ''' depends on the current rate, and rounds with CInt. For example, 10000 / 100 = 100, minus 6.5
    ''' gives 93.5, which rounds to 94. Any other port gets 1, and results below 1 are raised to 1.
    ''' </summary>
    Private Function GetAverNumber222() As Integer

        If LbLShortPortName.Text.IndexOf("USB") >= 0 Then
            Dim iAverNumber2222 As Single

            iAverNumber2222 = (iMaxEffectiveRate / gCuREffectiveRate)
            Select Case gCuREffectiveRate
                Case cSR1500, 1200, 1100, 1000, 900, cSR800, 700, 600
                    GetAverNumber222 = CInt(iAverNumber2222 - 0.5)
                Case cSR500
                    GetAverNumber222 = CInt(iAverNumber2222 - 2.5)

                Case cSR400
                    GetAverNumber222 = CInt(iAverNumber2222 - 2.5)

                Case cSR300
                    GetAverNumber222 = CInt(iAverNumber2222 - 4.5)

                Case cSR200
                    GetAverNumber222 = CInt(iAverNumber2222 - 5.5)

                Case 100
                    GetAverNumber222 = CInt(iAverNumber2222 - 6.5)

                Case 50
                    GetAverNumber222 = CInt(iAverNumber2222 + DeltaSpikeFactor)

                Case Else
                    GetAverNumber222 = CInt(iAverNumber2222)
            End Select
        Else
            GetAverNumber222 = 1
        End If
        If (GetAverNumber222 < 1) Then GetAverNumber222 = 1

    End Function
    ''' <summary>
    ''' Picks the rate and averaging-number lists for the given parameter-20 value and loads the
    ''' leading numeric rates into the combo box. Lists that end with a comma split into a trailing
    ''' empty entry; that entry, or any other non-numeric one, stops the loading.
    ''' </summary>
    Private Function Init_USB_EffectRateComboBoxList(ByVal iSampRateParam20 As Integer) As Integer
        Dim i, i_SR, iCountNumber_SR As Integer
        Dim iNum As Integer
SelectSR:
        Select Case iSampRateParam20
            Case 3
                s_Eff_R_XXX = cs_SR17500.Split(CType(",", Char))
                s_AN_XXX = cs_AN17500.Split(CType(",", Char))
            Case 4
                s_Eff_R_XXX = cs_SR12500.Split(CType(",", Char))
                s_AN_XXX = cs_AN12500.Split(CType(",", Char))
            Case 5
                s_Eff_R_XXX = cs_SR10000.Split(CType(",", Char))
                s_AN_XXX = cs_AN10000.Split(CType(",", Char))

            Case 6
                s_Eff_R_XXX = cs_SR8500.Split(CType(",", Char))
                s_AN_XXX = cs_AN8500.Split(CType(",", Char))
            Case 10
                s_Eff_R_XXX = cs_SR5000.Split(CType(",", Char))
                s_AN_XXX = cs_AN5000.Split(CType(",", Char))
            Case cB__SR004000
                s_Eff_R_XXX = cs_SR4000.Split(CType(",", Char))
                s_AN_XXX = cs_AN4000.Split(CType(",", Char))
            Case cB__SR003000
                s_Eff_R_XXX = cs_SR3000.Split(CType(",", Char))
                s_AN_XXX = cs_AN3000.Split(CType(",", Char))

            Case cB__SR002000
                s_Eff_R_XXX = cs_SR2000.Split(CType(",", Char))
                s_AN_XXX = cs_AN2000.Split(CType(",", Char))
            Case cB__SR001500
                s_Eff_R_XXX = cs_SR1500.Split(CType(",", Char))
                s_AN_XXX = cs_AN1500.Split(CType(",", Char))
            Case cB__SR001000, 50
                s_Eff_R_XXX = "1000, 500, 300, 200, 100".Split(CType(",", Char))
                s_AN_XXX = "1,   2,  3,   4,   5,".Split(CType(",", Char))
            Case cB__SR000800
                s_Eff_R_XXX = cs_SR800.Split(CType(",", Char))
                s_AN_XXX = "1,   2,  3,   4,   5,".Split(CType(",", Char))
            Case cB__SR000500
                s_Eff_R_XXX = cs_SR500.Split(CType(",", Char))
                s_AN_XXX = "1,   2,  3,   4,   5,".Split(CType(",", Char))
            Case cB__SR000400
                s_Eff_R_XXX = cs_SR400.Split(CType(",", Char))
                s_AN_XXX = "1,   2,  3,   4".Split(CType(",", Char))
            Case cB__SR000300
                s_Eff_R_XXX = cs_SR300.Split(CType(",", Char))
                s_AN_XXX = cs_AN300.Split(CType(",", Char))
            Case cB__SR000200
                s_Eff_R_XXX = cs_SR200.Split(CType(",", Char))
                s_AN_XXX = "1,   2".Split(CType(",", Char))

            Case Else

                ' An unlisted value is mapped through Get_iB__SR and matched again. The mapped
                ' value has to be one of the cases above, or this jump keeps repeating.
                Init_iB__SR()
                i = Get_iB__SR(iSampRateParam20)

                iSampRateParam20 = i
                GoTo SelectSR

        End Select

        iCountNumber_SR = s_Eff_R_XXX.Length
        CbxEffectiveRate.Items.Clear()
        For i_SR = 0 To iCountNumber_SR - 1
            If IsNumeric2(s_Eff_R_XXX(i_SR)) Then
                iNum = Convert.ToInt32(s_Eff_R_XXX(i_SR).Trim())
                CbxEffectiveRate.Items.Add(iNum)
            Else
                Exit For
            End If
        Next i_SR
        If CbxEffectiveRate.Items.Count > 0 Then
            CbxEffectiveRate.Text = CbxEffectiveRate.Items(0)
        End If

    End Function
    ''' <summary>
    ''' Returns the averaging count. A positive number typed in txtAverNumber wins. Otherwise the
    ''' count comes from the s_AN_XXX entry at the same index as the matching rate in s_Eff_R_XXX.
    ''' Before any list has been built, the result is 1, even if the text box holds a value.
    ''' </summary>
    Private Function GetAverNumber2(ByVal SR As Integer) As Integer
        Dim s As String
        Dim i, iSR, iAverN As Integer
        Dim iRet As Integer
        iAverN = 1
        iSR = 1
        GetAverNumber2 = 1
        s = txtAverNumber.Text.Trim()
        If s_Eff_R_XXX Is Nothing Then
            GetAverNumber2 = 1
            Exit Function
        End If
        iRet = s_Eff_R_XXX.Length

        If (IsNumeric2(s)) Then
            GetAverNumber2 = Convert.ToInt32(s)
            If (GetAverNumber2 > 0) Then
                Exit Function
            End If


        End If
        ' s_AN_XXX is indexed with s_Eff_R_XXX's length, so it must be at least as long. With
        ' rates "1000, 500, 300" and counts "1, 2, 3", SR 500 gives 2. If no rate matches, the
        ' last numeric count read is returned.
        For i = 0 To iRet - 1
            If IsNumeric2(s_AN_XXX(i)) Then
                iSR = Convert.ToInt32(s_Eff_R_XXX(i).Trim())
                iAverN = Convert.ToInt32(s_AN_XXX(i).Trim())
                If (iSR = SR) Then Exit For

            Else

            End If
        Next i
        GetAverNumber2 = iAverN

    End Function

    ''' <summary>
    ''' The serial-port counterpart of the USB list builder. For parameter 3 to 6, the lists depend
    ''' on the device baud rate and on whether the PC uses the same rate. Values 50 and 100 have
    ''' lists only at 115200. Any other combination keeps whatever lists were loaded before.
    ''' </summary>
    Private Function Init_SCI_EffectRateComboBoxList(ByVal iSampRateParam20 As Integer) As Integer
        Dim iRet As Integer
        Dim i_SR, iCountNumber_SR, iNum As Integer
        Select Case iSampRateParam20
            Case 3, 4, 5, 6
                Select Case iBaudRateCurBrd
                    Case 115200
                        If (iBaudRateCurPC = iBaudRateCurBrd) Then
                            s_Eff_R_XXX = cs_SR_1900sci_BR115200x.Split(CType(",", Char))
                            s_AN_XXX = cs_AN_1900sci_BR115200x.Split(CType(",", Char))
                        Else
                            s_Eff_R_XXX = cs_SR_2200sci_BR115200brd_57600pc.Split(CType(",", Char))
                            s_AN_XXX = cs_AN_2200sci_BR115200brd_57600pc.Split(CType(",", Char))

                        End If
                    Case 57600
                        If (iBaudRateCurPC = iBaudRateCurBrd) Then
                            s_Eff_R_XXX = cs_SR_950sci_BR57600_p20_3x.Split(CType(",", Char))
                            s_AN_XXX = cs_AN_950sci_BR57600_p20_3x.Split(CType(",", Char))
                        Else
                            s_Eff_R_XXX = cs_SR_1100sci_BR57600brd_28800pc.Split(CType(",", Char))
                            s_AN_XXX = cs_AN_1100sci_BR57600brd_28800pc.Split(CType(",", Char))
                        End If

                    Case 38400
                        If (iBaudRateCurPC = iBaudRateCurBrd) Then
                            s_Eff_R_XXX = cs_SR_620sci_BR38400x.Split(CType(",", Char))
                            s_AN_XXX = "1,        2,   3,   4,   5".Split(CType(",", Char))
                        Else
                            s_Eff_R_XXX = cs_SR_750sci_BR38400brd_19600pc.Split(CType(",", Char))
                            s_AN_XXX = cs_AN_750sci_BR38400brd_19600pc.Split(CType(",", Char))
                        End If
                    Case 28800
                        If (iBaudRateCurPC = iBaudRateCurBrd) Then
                            s_Eff_R_XXX = cs_SR_470sci_BR28800.Split(CType(",", Char))
                            s_AN_XXX = cs_AN_470sci_BR28800.Split(CType(",", Char))
                        Else
                            s_Eff_R_XXX = cs_SR_550sci_BR28800brd_14400pc.Split(CType(",", Char))
                            s_AN_XXX = cs_AN_550sci_BR28800brd_14400pc.Split(CType(",", Char))

                        End If
                    Case 19200
                        If (iBaudRateCurPC = iBaudRateCurBrd) Then
                            s_Eff_R_XXX = cs_SR_300sci_BR19200x.Split(CType(",", Char))
                            s_AN_XXX = "1,   2,  3,   4".Split(CType(",", Char))
                        Else
                            s_Eff_R_XXX = cs_SR_360sci_BR19200brd_9200pc.Split(CType(",", Char))
                            s_AN_XXX = cs_AN_360sci_BR19200brd_9200pc.Split(CType(",", Char))
                        End If

                    Case Else

                End Select
            Case 50

                Select Case iBaudRateCurBrd
                    Case 115200
                        s_Eff_R_XXX = cs_SR_1000sci_BR115200_p20_50.Split(CType(",", Char))
                        s_AN_XXX = cs_AN_1000sci_BR115200_p20_50.Split(CType(",", Char))
                    Case Else

                End Select
            Case 100
                Select Case iBaudRateCurBrd
                    Case 115200
                        s_Eff_R_XXX = cs_SR_500sci_BR115200_p20_100.Split(CType(",", Char))
                        s_AN_XXX = cs_AN_500sci_BR115200_p20_100.Split(CType(",", Char))
                    Case Else

                End Select

        End Select


        ' A missing first entry is replaced by a single rate of 50000 divided by the parameter;
        ' for example, 10 gives "5000".
        If (s_Eff_R_XXX(0) Is Nothing) Then

            iCountNumber_SR = 1
            s_Eff_R_XXX(0) = (50000 / iSampRateParam20).ToString("0")
        Else
            iCountNumber_SR = s_Eff_R_XXX.Length
        End If
        CbxEffectiveRate.Items.Clear()
        For i_SR = 0 To iCountNumber_SR - 1
            If IsNumeric2(s_Eff_R_XXX(i_SR)) Then
                iNum = Convert.ToInt32(s_Eff_R_XXX(i_SR).Trim())
                CbxEffectiveRate.Items.Add(iNum)
            Else
                Exit For

            End If
        Next i_SR
        If CbxEffectiveRate.Items.Count > 0 Then
            CbxEffectiveRate.Text = CbxEffectiveRate.Items(0)
        Else

        End If

        Return iRet


    End Function

    ''' <summary>
    ''' Sets iBaudRateCurBrd from the device's reply. Any of the five listed rates is accepted as it
    ''' is. A numeric reply with another rate falls back to 115200 without writing anything. A
    ''' non-numeric reply, or an exception, also writes 115200 to the device before using it.
    ''' </summary>
    Private Sub ReadSPIBaudRate()
        Dim s_Baud As String
        Dim iBaud, iBaudRateCur2 As Integer
        Try
            Read_LCIC_WIM(cR115BaudRate, LBLWork, "0", s_Baud, cD115BaudRate)

            If (IsNumeric2(s_Baud)) Then
                ' Parsing as Single first lets replies with a decimal part, such as "57600.0",
                ' convert.
                iBaud = Convert.ToInt32(Convert.ToSingle(s_Baud))
                iBaudRateCur2 = iBaud
                Select Case iBaudRateCur2
                    Case 19200, 28800, 38400, 57600, 115200

                        iBaudRateCurBrd = iBaud

                    Case Else
                        'Wrong Transfer
                        iBaudRateCurBrd = 115200  ' We use the Max Baudrate

                End Select
            Else
                Write_LCIC_WIM(cW115BaudRate & CStr(115200) & vbCr, "115", LBLWork, "0", s_Baud)
                iBaudRateCurBrd = 115200  ' We use the Max Baudrate
            End If

        Catch ex As Exception
            Write_LCIC_WIM(cW115BaudRate & CStr(115200) & vbCr, "115", LBLWork, "0", s_Baud)
            iBaudRateCurBrd = 115200  ' We use the Max Baudrate

        End Try
    End Sub


    ''' <summary>
    ''' The flag is set first, so it is already True while Do_Graph_File runs.
    ''' </summary>
    Private Sub MenuDoGraphFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDoGraphFile.Click
        StartSave2FileInGroup_Flag = True
        Do_Graph_File()
    End Sub

End Class

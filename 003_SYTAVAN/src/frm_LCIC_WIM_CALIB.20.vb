Imports System.Threading

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the calibration reads for parameters 1..9 and 11 (time, slot
    ''' ciFlag_StartZeroNLSAStatus): True when the board gave no valid value and a default is used.
    ''' </summary>
    Friend Board_Param_Is_Default(11) As Boolean

#Region " the board link "
    ''' <summary>
    ''' Opens the port, switches the RS-485 bus to iFirstRS485Address and asks the board for its
    ''' version ("V"). True when an LCIC-WIM answered; its version then sets sCard_version,
    ''' fCard_version, iCard_version_EX (3.128 -> 3128), Flag_VersionLockForever
    ''' (csVersionLockForever) and Flag_Locked_Forever ("LOCKED"). The port stays open.
    ''' </summary>
    Public Function Is_LCIC_Port(ByVal port As Integer) As Boolean
        Dim iTry As Integer
        Try
            m_LCICPort = port
            m_CommPort.Close()
            m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            m_CommPort.ClearInputBuffer()
            If iFirstRS485Address > 0 AndAlso iFirstRS485Address <> 999 Then
                If ActivateNewAddress_New(iFirstRS485Address) = 0 Then
                    m_CommPort.Close()
                    Return False
                End If
            End If
            ' A board left in a running mode is taken out of it, then asked again.
            For iTry = 1 To 3
                Select Case Is_theBoard_in_Gen_Mode()
                    Case 5
                        Exit For
                    Case 1, 9
                        Continue For
                    Case Else
                        m_CommPort.Close()
                        Return False
                End Select
            Next
            If iTry > 3 Then
                m_CommPort.Close()
                Return False
            End If
            sCard_version = sCard_version.Substring(sCard_version.IndexOf("LCIC-WIM")).TrimEnd(vbCr, vbLf)
            Dim iV As Integer = sCard_version.IndexOf(gcCommon_Card_version) + gcCommon_Card_version.Length
            If iV >= gcCommon_Card_version.Length AndAlso sCard_version.Length >= iV + 5 AndAlso IsNumeric2(sCard_version.Substring(iV, 5)) Then
                fCard_version = CSng(sCard_version.Substring(iV, 5))
            Else
                fCard_version = 0.19
            End If
            iCard_version_EX = CInt(1000 * fCard_version)
            Flag_VersionLockForever = sCard_version.IndexOf(csVersionLockForever) >= 0
            Flag_Locked_Forever = sCard_version.IndexOf("LOCKED") >= 0
            m_CommPort.ClearInputBuffer()
            Return True
        Catch ex As Exception
            App_To_ErrorLogFile("Is_LCIC_Port(" & port & ") ex=" & ex.Message, 1)
            m_CommPort.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the board's reply of up to iLength bytes into sResponse. A silent board throws
    ''' "Read Error: Timeout error" (COMport_DirectUSB.ReadCOM), which the callers test.
    ''' </summary>
    Public Sub Read_Data_from_Board(ByVal iLength As Integer, ByRef sResponse As String)
        Dim n As Integer = m_CommPort.ReadCOM(iLength)
        sResponse = m_CommPort.InputStreamString.Substring(0, n)
    End Sub

    ''' <summary>
    ''' Switches the RS-485 bus to the board at NewAddress: ":" and then the address and CR. The
    ''' board takes it with "^" and the address, or answers "!"/"A" and the address when it already
    ''' was the active one. Returns 1 when the board answered (address 0 needs no switch), 0 when
    ''' no board answered at that address.
    ''' </summary>
    Public Function ActivateNewAddress_New(ByVal NewAddress As Integer) As Integer
        Dim iTry As Integer
        If NewAddress = 0 Then Return 1
        For iTry = 1 To 3
            Try
                m_CommPort.ClearInputBuffer()
                m_CommPort.WriteCOM(":")
                Delay(10)
                m_CommPort.WriteCOM(CStr(NewAddress) & vbCr)
                m_CommPort.ReadCOM(220)
                Dim sReply As String = m_CommPort.InputStreamString
                If sReply.IndexOf("^" & CStr(NewAddress)) >= 0 OrElse sReply.IndexOf("!" & CStr(NewAddress)) >= 0 OrElse sReply.IndexOf("A" & CStr(NewAddress)) >= 0 Then
                    m_CommPort.ClearInputBuffer()
                    Return 1
                End If
            Catch ex As Exception
                If ex.Message <> "Read Error: Timeout error" Then
                    App_To_ErrorLogFile("ActivateNewAddress_New(" & NewAddress & ") ex=" & ex.Message, 1)
                    Return 0
                End If
            End Try
        Next
        Return 0
    End Function

    ''' <summary>True when the board keeps what is written to it: R190 reads back the 12345 that
    ''' ReadWriteTestLCIC_WIM wrote.</summary>
    Private Function Is_External_Memory_test_Good() As Boolean
        Dim sResponse As String = ""
        Read_LCIC_WIM3("R190" & vbCr, "190", LBLWork, "0", sResponse)
        Return IsNumeric2(sResponse) AndAlso CDbl(sResponse) = 12345
    End Function

    ''' <summary>
    ''' The caption holds the state: Suspend lets another program have the board (the main loop
    ''' closes the port in Do_Suspend_Resune), Resume takes it back (the loop reopens it).
    ''' </summary>
    Private Sub btnSuspendResume_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSuspendResume.Click
        ParamLockPW.Update_PW_Timeout()
        If btnSuspendResume.Text = csResume Then
            btnSuspendResume.Text = csSuspend
            Port_Stop_Flag = False
            Port_Cont_Flag = True
            LbLNext.Text = PrevLbLNext_Text
            toolTip1.SetToolTip(btnSuspendResume, csClickSuspend2runOtherAppl)
            Do_current_protocoll("Resume")
        Else
            btnSuspendResume.Text = csResume
            PrevLbLNext_Text = LbLNext.Text
            Port_Stop_Flag = True
            Port_Cont_Flag = False
            toolTip1.SetToolTip(btnSuspendResume, csClickResume2reconnectThisAppL1 & vbCr & csClickResume2reconnectThisAppL2)
            Do_current_protocoll("Suspend")
        End If
    End Sub

    ''' <summary>The form shows no digital filter settings, so there is nothing to read.</summary>
    Private Sub Read_Filters()
    End Sub
#End Region

#Region " step 1 and 2 helpers "
    ''' <summary>The captions of the parameters that the board did not hold (Board_Param_Is_Default),
    ''' one a line, "" when it holds them all.</summary>
    Private Function Create_Non_Calibrated_String() As String
        Dim Captions As Label() = {Nothing, LbLLoadCellmV_V_S1, LbL_Unit, LbLLoadCellsCapacity_S1, LbLMaximumLoad_S1, LbLResolution_S1, _
                                   LbLZeroA2D_C_LC, LbLGainStep1Capt, LbLCalibDate, LbLCounter, Nothing, LbLCalibTime}
        Dim s As String = ""
        For i As Integer = 1 To 11
            If Board_Param_Is_Default(i) AndAlso Captions(i) IsNot Nothing Then
                If s <> "" Then s &= vbCr
                s &= Captions(i).Text.Replace(".", "").Trim()
            End If
        Next
        Return s
    End Function

    ''' <summary>The name without the characters of csInvalidChars4FileName (space included).</summary>
    Private Function Is_FileName_Valid(ByVal sName As String) As String
        Dim s As String = ""
        For Each c As Char In sName
            If csInvalidChars4FileName.IndexOf(c) < 0 Then s &= c
        Next
        Return s
    End Function

    ''' <summary>
    ''' Checks a parameter box: not a number or outside [Min, max] -> yellow, the reason in LbLNext
    ''' and the other step-2 inputs locked until it is mended; else the box is coloured as
    ''' changed or not against OldValue.
    ''' </summary>
    Private Sub Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single)
        If Not Activated_form_Flag Then Exit Sub
        Dim txtBox As TextBox = CType(sender, TextBox)
        Dim fValue As Single
        If Not IsNumeric2(txtBox.Text) Then
            txtBox.BackColor = Color.Yellow
            LbLNext.Text = txtBox.Text & gsValueNotNumeric
            Do_EnDis_ableStep2(False, txtBox)
            Exit Sub
        End If
        fValue = CSng(txtBox.Text)
        If fValue < Min Or fValue > max Then
            txtBox.BackColor = Color.Yellow
            LbLNext.Text = csValue_out_of_range & " [" & Min & ", " & max & "]"
            Do_EnDis_ableStep2(False, txtBox)
            Exit Sub
        End If
        If txtBox.BackColor.Equals(Color.Yellow) Then Do_EnDis_ableStep2(True, txtBox)
        Do_BackColor(txtBox, CStr(OldValue))
    End Sub

    ''' <summary>As Txt_box_Changed, for a whole number (the calibration counter).</summary>
    Private Sub Txt_box_Changed2(ByVal sender As Object, ByVal Min As Single, ByVal max As Single, ByRef OldValue As Integer)
        If Not Activated_form_Flag Then Exit Sub
        Dim txtBox As TextBox = CType(sender, TextBox)
        If Not IsNumeric2(txtBox.Text) OrElse txtBox.Text.IndexOfAny(New Char() {"."c, "e"c, "E"c}) >= 0 Then
            txtBox.BackColor = Color.Yellow
            LbLNext.Text = csValue_should_be_an_integer
            Exit Sub
        End If
        If CSng(txtBox.Text) < Min Or CSng(txtBox.Text) > max Then
            txtBox.BackColor = Color.Yellow
            LbLNext.Text = csValue_out_of_range & " [" & Min & ", " & max & "]"
            Exit Sub
        End If
        If CInt(txtBox.Text) <> OldValue Then txtBox.BackColor = Color_Data_Changed Else txtBox.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' What may be changed follows the parameter lock: with the password (or an unlocked board)
    ''' the parameters, the fast-calibration inputs, Zero and the known weight; without it none.
    ''' </summary>
    Public Sub Do_txt_enabled(ByVal FT As Boolean)
        Do_GrBoxParameters_disnable(FT)
        txtLoadCellmV_V_REAL.Enabled = FT
        txtZeroBalance_REAL.Enabled = FT
        ChkFast_digital_calibration.Enabled = FT
        ChkSave2Library.Enabled = FT
        txtSpecifyWeight.Enabled = FT
        btnZero.Enabled = FT
        If Not FT Then btnReady.Enabled = False
    End Sub
#End Region

End Class

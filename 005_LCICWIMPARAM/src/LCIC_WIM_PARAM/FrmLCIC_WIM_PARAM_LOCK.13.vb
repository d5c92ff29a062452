Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read by the shared splash (frmWelcome) when it shows its OK button; this program never locks
    ''' a board for good, so it stays False.
    ''' </summary>
    Friend Flag_Locked_Forever As Boolean = False

    ''' <summary>
    ''' Switches the RS-485 bus to the board at NewAddress (ActivateNewAddress2). Gives the address
    ''' when that board answered, -1 when it did not. Address 0 is the board on a plain serial
    ''' link and needs no switching.
    ''' </summary>
    Public Function ActivateNewAddress_New(ByVal NewAddress As Integer) As Integer
        If ActivateNewAddress2(NewAddress) Then Return NewAddress
        Return -1
    End Function

    ' As 003 (Frm_LCIC_WIM_CALIB_Progr) and 004 (A2d_Weight) hold it: it uses the form's port
    ' number and polling flag.
    Private Function Do_High_Speed_LCIC_WIM_Command(ByVal CommandString As String, ByRef ResponseString As String) As Boolean
        Try
            ' The port is closed and reopened on every call, so each command starts on a freshly
            ' opened port.
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            Dim t2 As Long = 0
            Try
                m_CommPort.WriteCOM(CommandString)
                ' This gives the card 20 ms to answer before the read.
                System.Threading.Thread.Sleep(20)
                m_CommPort.ReadCOM(16)
                ResponseString = m_CommPort.InputStreamString
                ' Numeric replies are normalised to three decimals. Any other text is returned as
                ' received.
                If IsNumeric2(ResponseString) Then
                    ResponseString = Convert.ToSingle(ResponseString).ToString("0.000")
                End If
                ' The port is closed on every exit path. Any failure returns False with an empty
                ' response.
                m_CommPort.Close()
                Return True
            Catch ex As Exception
                ResponseString = ""
                m_CommPort.Close()
                Return False
            End Try
        Catch ex As Exception
            ResponseString = ""
            m_CommPort.Close()
            Return False
        End Try
    End Function

End Class
End Namespace

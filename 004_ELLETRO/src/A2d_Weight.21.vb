Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes the board at NewAddress the one that answers (":" then the address and CR; it answers
    ''' "^" and its address). Returns how many characters it answered, 0 when something else
    ''' answered and -1 when nothing did. Address 0 (no RS-485) needs no switching and gives 0.
    ''' </summary>
    Public Function ActivateNewAddress_New(ByVal NewAddress As Integer) As Integer
        If NewAddress = 0 Then Return 0
        Try
            m_CommPort.ClearInputBuffer()
            m_CommPort.WriteCOM(":")
            Delay(10)
            m_CommPort.WriteCOM(NewAddress & vbCr)
            Dim n As Integer = m_CommPort.ReadCOM(220)
            Dim sReply As String = m_CommPort.InputStreamString.Substring(0, n)
            If sReply.IndexOf("^" & NewAddress & vbCr) >= 0 Then Return n
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class

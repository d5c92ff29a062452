''' <summary>
''' The PC baud-rate steps tried when a board on a serial (SCI) port does not answer: Do_New_Baudrate
''' and Get_Baudrate_Index, moved from A2d_Weight, which they use nothing of. The programs that
''' call Do_New_Baudrate compile this module.
''' </summary>
Module NewBaudrate

    Public New_Baudrate_Index As Integer
    ''' <summary>
    ''' The rates by index: 0..4 as Get_Baudrate_Index gives them, then the slower ones, down to
    ''' 9600 and below, where the callers stop trying.
    ''' </summary>
    Public ReadOnly New_Baudrate_Value() As Integer = {115200, 57600, 38400, 28800, 19200, 14400, 9600, 4800}

    Public Function Do_New_Baudrate(ByVal port As Integer) As Boolean

        'We cannot send new baudrate command for USB board 

        If (sShortPortName.IndexOf("SCI port COM" & CStr(port)) >= 0) Then

            ' Each call moves to the next baud rate index, so repeated calls cycle through the
            ' rates until the board answers. Past index 7 the user is told, the index restarts at
            ' 1, and False is returned.
            New_Baudrate_Index = Get_Baudrate_Index(iBaudRateCur)
            New_Baudrate_Index = New_Baudrate_Index + 1
            If (New_Baudrate_Index > 7) Then
                System.Windows.Forms.MessageBox.Show("Board does not respond." & vbLf & vbCr & _
                " Try to reset the board, or" & vbLf & vbCr & _
               " disconnect the board from PC's serial port and connect it to the PC's USB port.", "Communication problem", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)

                New_Baudrate_Index = 1

                Return False
            End If
            iBaudRateCur = New_Baudrate_Value(New_Baudrate_Index)

            If (New_Baudrate_Index <= 7) Then

                Return True

            End If
        End If
        ' USB and non-matching port names always return False, with the baud rate unchanged.
        Return False

    End Function

    Private Function Get_Baudrate_Index(ByVal iBR_XXXXXX As Integer) As Integer

        ' Index 0 is 115200 and index 4 is 19200. Any other rate calls DoStop and returns
        ' New_Baudrate_Index unchanged.
        Select Case iBR_XXXXXX
            Case 19200
                New_Baudrate_Index = 4
            Case 28800
                New_Baudrate_Index = 3
            Case 38400
                New_Baudrate_Index = 2
            Case 57600
                New_Baudrate_Index = 1
            Case 115200
                New_Baudrate_Index = 0
            Case Else
                DoStop()
        End Select
        Return New_Baudrate_Index
    End Function

End Module

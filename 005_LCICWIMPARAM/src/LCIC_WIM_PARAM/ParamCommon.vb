''' <summary>
''' Board helpers that 001 (FrmLCIC_WIM_PARAM) and 005 (FrmLCIC_WIM_PARAM_LOCK) both call and that
''' use nothing of their form: moved here from 005's form, and compiled into both programs.
''' </summary>
Module ParamCommon

    ''' <summary>
    ''' One value serves as a delay in ms, as a retry limit in Read_LCIC_WIM3, and through
    ''' N_Flag_N_Key as the address threshold in Do_Limitations. Changing it changes all three.
    ''' Also the progress units added per changed field; see Txt_box_Changed.
    ''' </summary>
    Public Const N_Flag_No As Integer = 10
    Public Const N_Flag_N_Key As Integer = N_Flag_No + 1

    Public Function GetAutoDateTimeName(ByVal TodayDate As Date) As String
        Dim sData As String
        Dim sTime As String
        Dim sMonth() As String      'string pointer reach to 13 times
        ReDim sMonth(13)        'Month = 12 +1 After begins from 1 - Jan
        sMonth(0) = "_"
        sMonth(1) = "Jan"
        sMonth(2) = "Feb"
        sMonth(3) = "Mar"
        sMonth(4) = "Apr"
        sMonth(5) = "May"
        sMonth(6) = "Jun"
        sMonth(7) = "Jul"
        sMonth(8) = "Aug"
        sMonth(9) = "Sep"
        sMonth(10) = "Oct"
        sMonth(11) = "Nov"
        sMonth(12) = "Dec"
        sMonth(13) = "Jun"
        sData = TodayDate.ToLongDateString() ' For log file name = may 26th 2008
        ' The day is not padded but the time parts are; day 5, month 3 at 14:07:09 gives
        ' "5_Mar_<year>_14_07_09".
        sData = TodayDate.Day & "_" & sMonth(TodayDate.Month) & "_" & TodayDate.Year
        sTime = Format(TodayDate.Hour, "00") + "_"
        sTime = sTime + Format(TodayDate.Minute, "00") + "_"

        sTime = sTime + Format(TodayDate.Second, "00")
        sTime = sTime.Replace(":", "_")
        GetAutoDateTimeName = sData + "_" + sTime

    End Function

    ''' <summary>
    ''' Returns False for 444, 555, addresses up to N_Flag_N_Key (11), 1024 to 1035, 1065 to
    ''' 1070 and 1140 to 1152. All other addresses return True.
    ''' </summary>
    Public Function Do_Limitations(ByVal iAddress As Int32) As Boolean
        Do_Limitations = True
        Select Case iAddress
            Case 444, 555
                Do_Limitations = False
                Exit Function
        End Select

        ' Addresses 12 to 1023 leave here with True.
        If iAddress > N_Flag_N_Key Then

            If iAddress >= 1024 Then '1024 to 1035
                If iAddress <= 1035 Then
                    Do_Limitations = False
                    Exit Function
                End If
            Else
                Exit Function
            End If

            If iAddress >= 1065 Then
                If iAddress <= 1070 Then
                    Do_Limitations = False
                    Exit Function
                Else

                    If iAddress >= 1140 Then
                        If iAddress <= 1152 Then
                            Do_Limitations = False
                            Exit Function
                        Else
                            'Other addresses
                            Exit Function
                        End If

                    Else
                        'Other addresses
                        Exit Function
                    End If

                End If

            Else
                'Other addresses
                Exit Function
            End If

        Else 'iAddress <= 11 everything from serial port (zero address)
            ' For example "=" (read address "=") the address 0  will not be watched
            Do_Limitations = False
            Exit Function
        End If

    End Function


    ''' <summary>
    ''' Cuts the text at the first NUL character, for example "12.5" followed by NULs gives
    ''' "12.5". Text without a NUL, or empty text, is returned unchanged.
    ''' </summary>
    Public Function Do_Good_EndString(ByVal StringWithBadEnd As String) As String
        Dim ik, id As Int32
        Dim ebs As String
        id = StringWithBadEnd.Length

        Do_Good_EndString = StringWithBadEnd
        For ik = 0 To id - 1
            ebs = StringWithBadEnd.Substring(ik, 1)
            If Asc(ebs) = 0 Then

                Do_Good_EndString = StringWithBadEnd.Substring(0, ik)
                Exit For
            End If
        Next
    End Function

    Public Function Do_Warning_From_Param_File(ByVal SWarnStr1 As String, ByVal SWarnStr2 As String) As Boolean

        Dim ResMsgBox As DialogResult

        Dim SWarningStr As String = ""

        SWarningStr = SWarnStr1 + vbLf + vbCr + vbLf + vbCr + SWarnStr2 + vbLf + vbCr + vbLf + vbCr + "Are you sure you want to download?"

        ' No is the default button, so pressing Enter cancels the download.
        ResMsgBox = MessageBox.Show(SWarningStr, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        If ResMsgBox = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Sub MoveToLeftElectrons()
    End Sub


    ''' <summary>
    ''' Returns True when the user answers Yes, meaning continue, and False otherwise. No is the
    ''' default.
    ''' </summary>
    Public Function Varifying_Is_Failed(ByVal iAddr As Int32, ByVal sWr As String, ByVal sRead As String) As Boolean
        Dim sWarningStr As String
        sWarningStr = "Write/Read error with parameter for address: " & iAddr & vbLf & vbCr & "Written value: " & sWr & vbLf & vbCr & "Read value: " & sRead & vbLf & vbCr & "Do you want to continue? "
        Dim ResMsgBox As DialogResult = MessageBox.Show(sWarningStr, "Verify failed", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If ResMsgBox = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Exit_from_Fast_mode() As Boolean
        Dim ret As Boolean = False
        Dim i As Integer = 0
        Dim comm_error_counter As Integer = 0

        Dim str As String = ""

        Do

            GlobalConsts.m_CommPort.WriteCOM("x")

            GlobalConsts.Delay(N_Flag_N_Key)

            Try

                i = GlobalConsts.m_CommPort.ReadCOM(25)

                ' Returns True only when 1 to 24 characters arrive. No reply, or an exception
                ' (which is logged), returns False without a retry.
                If i > 0 Then
                    str = GlobalConsts.m_CommPort.InputStreamString
                    If i = 25 Then
                        comm_error_counter = comm_error_counter + 1
                        If comm_error_counter < 5 Then
                            GlobalConsts.Delay(22)
                            Continue Do
                        Else
                            Dim s As String = ""
                            s += vbLf & vbCr + "Communication problem with the board."
                            s += vbLf & vbCr + "Please click 'OK' to terminate the application,"
                            s += vbLf & vbCr + "then reset the board and run the application again."
                            MessageBox.Show(s, "Attention!!!", MessageBoxButtons.OK)
                            GlobalConsts.Do_End_Application()
                        End If
                    Else
                        ret = True

                    End If
                End If

            Catch ex As Exception
                GlobalConsts.Add_to_LogFile("Func: Exit_from_Fast_mode(); ex.msg: " & ex.Message)
            End Try
            ' Without a Continue Do the loop runs only once.
            Exit Do
        Loop
        Return ret
    End Function

    ''' <summary>
    ''' The board's name and version from its "V" reply, up to the first CR or blank, with "/" made
    ''' a file-name character: "LCIC-WIM/V3.128" CR gives "LCIC-WIM_V3.128". It names the board
    ''' in the caption and the parameter files.
    ''' </summary>
    Public Function Get_Board_Version(ByVal sCard_version As String) As String
        Dim i As Integer = sCard_version.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf, " "c})
        If i >= 0 Then sCard_version = sCard_version.Substring(0, i)
        Return sCard_version.Replace("/", "_")
    End Function

End Module

''' <summary>
''' Handles the board's parameter-lock password and the settings around it. A password of up to 12
''' characters is packed three characters per Int32 into iPARAM_LOCK_PW, with read and write
''' commands built here for board addresses from 2006. Get_PARAM_LOCK_PW_From_board fills that array
''' through Master_M_Form.Read_LCIC_WIM3 and unpacks it with Get_PARAM_LOCK_PW_From_Int32_Array, and
''' Get_Int32_Array_From_PARAM_LOCK_PW packs a password back into it. A numeric password is also
''' derived from a serial number, card versions are checked against a table of lock thresholds, and
''' a timeout in milliseconds is loaded from a text file and restarted by Update_PW_Timeout. All
''' state lives in shared module fields.
''' </summary>
Module ParamLockPW
    Private Const sPasswordTimeout_File As String = "PasswordTimeout.txt"
    Public Const iUsersActionTimeoutMinutes2 As Integer = 1 ' Timeout,min
    Public frm_Password As FrmPassword

    Public Const ciPLS1_Board_is_open_NO_PW As Integer = 1
    Public Const ciPLS2_Board_is_closed_YES_PW As Integer = 2
    Public Const ciPLS3_Board_is_closed_NO_PW As Integer = 3

    Public frm_Password_txtPassword_Text As String
    Public frm_Password_DialogResult As DialogResult
    Public Const csPARAM_LOCK_Free0 As String = "_____"
    Public Const csPARAM_LOCK_Free As String = "PATUAH"
    Public Const csPARAM_LOCK_VELLENO_only As String = "IMSonly"
    Public Const csPARAM_LOCK_Invalid_Password As String = "InvalidPassword"

    Public Const csBoardDefaultValue As String = "-1.797693e+308"

    Public Const c_i7_Gain As Integer = 25


    Public Const csP_LOCK_Board_is_Unlock2 As String = "The board is unlock"
    Public Const csP_LOCK_Board_is_Lock2 As String = "The board is lock"
    Public Const csP_LOCK_Enter_New_Password2 As String = "Enter New Password"
    Public Const csP_LOCK_Invalid_Password2 As String = "Invalid Password"

    Public Const csBTN_Lock2 As String = "Lock"
    Public Const csBTN_Unloc2k As String = "Unlock"

    Private Const ciParam_Lock_size As Integer = 4

    Public gFlag_User_want_New_PassWord As Boolean = False
    Public txtNewPassWord_Text As String
    Public sCurrentBoardPassWord As String

    Public txtSerialNumber__Text As String
    Public LbLSerialNumberD__Text As String

    ''' <summary>
    ''' The index range 0..4 gives five slots each for the command strings, which cover addresses
    ''' 2006 through 2010.
    ''' </summary>
    Public sPARAM_LOCK_PWW(ciParam_Lock_size) As String
    ''' <summary>
    ''' Five slots, so a full 12-character password (four words) still leaves room for the zero word
    ''' that ends it.
    ''' </summary>
    Public iPARAM_LOCK_PW(ciParam_Lock_size) As Int32
    Public sPARAM_LOCK_PWR(ciParam_Lock_size) As String
    Public Flag_Msg_NO As Boolean = False

    ''' <summary>
    ''' Password timeout in milliseconds. Read_PasswordTimeout_File keeps it within 30000..5000000
    ''' or resets it to 1000000.
    ''' </summary>
    Public iCurrentPasswordTimeout As Int32 = 1000000

    Public FLag_Version_Before_Param_Locked As Boolean = False

    Public FLag_TMP_Save_Board2 As Boolean = False

    Public Flag_Read_Board_With_Disabled As Boolean = True

    ''' <summary>
    ''' Zero means no password timer is running, and Update_PW_Timeout restarts the timer only when
    ''' this is non-zero.
    ''' </summary>
    Public iStartTimeCurrentPassword As Integer = 0
    Public Flag_PARAM_LOCK_CORRECT_PW As Boolean = True
    Public iPARAM_LOCK_Status As Integer = 0
    Public iStartLastUsersActionTime2 As Int32 = 0

    Public csPARAM_LOCK_from_Serial_Number As String = "SerSER"
    Public Const ciStartAddressPARAM_LOCK_PW As Integer = 2006
#Region " Get_3_Chars_From_Int32"
    ''' <summary>
    ''' Unpacks up to three characters from the low bytes, with the lowest byte last in the string:
    ''' 0x414243 gives "ABC". A zero byte is skipped without shifting, so every later step sees the
    ''' same zero and nothing above it is taken. After three characters, any positive remainder adds
    ''' one more leading character.
    ''' </summary>
    Function Get_3_Chars_From_Int32(ByVal int_32 As Int32) As String
        Dim iTmp As Int32 = int_32
        Dim iMask_01_Byte As Int32 = &HFF
        Dim iByteSize As Integer = 1
        Dim sRet As String = ""
        Dim ibData As Int32
        Dim i As Integer
        For i = 0 To 2
            ibData = iTmp And iMask_01_Byte
            If ibData <> 0 Then
                sRet = Chr(ibData) + sRet
                iTmp = iTmp >> (iByteSize * 8)
            End If
        Next
        If iTmp > 0 Then
            ibData = iTmp And iMask_01_Byte
            sRet = Chr(ibData) + sRet
        End If
        Return sRet
    End Function
#End Region

#Region " Get_Int32_From_3_Chars"
    ''' <summary>
    ''' Packs one to three characters big-endian, with the first character in the highest byte: "AB"
    ''' gives 0x41, shifted to 0x4100, plus 0x42, which is 0x4142. Any other length returns 0, and
    ''' the unpacking side treats a zero word as the end of the password.
    ''' </summary>
    Function Get_Int32_From_3_Chars(ByVal s3_Chars As String) As Int32
        Dim ibStart As Byte
        Dim sNextByteHex As Byte
        Dim lShiftValue As Byte
        Dim ulTmpValue As Byte
        Dim iSringLength As Integer
        Dim ibStopCounter As Byte
        Dim ibData As Byte
        Dim ulDataNext As String
        Dim lRet As Int32

        iSringLength = s3_Chars.Length ' should be 3 "123", "12" or "1"
        If iSringLength > 3 OrElse iSringLength < 1 Then
            Return 0
        Else
            lRet = 0

            ibStopCounter = Convert.ToByte(iSringLength - 1)

            For ibStart = 0 To ibStopCounter
                ' A character code outside 0..255 makes Convert.ToByte throw.
                sNextByteHex = Convert.ToByte(Asc(s3_Chars.Substring(ibStart, 1)))
                lRet = lRet + sNextByteHex
                ' There is no shift after the last character, so the final byte stays lowest.
                If ibStart < iSringLength - 1 Then lRet = lRet << 8
            Next
            Return lRet
        End If
    End Function
#End Region

#Region " End of Set_Parameter-Cancel-Redo"
    ''' <summary>
    ''' Returns True only when the file exists and its first line equals the fixed text. A missing
    ''' file, any other line or a read error gives False, and the handle is closed on each path that
    ''' opened it.
    ''' </summary>
    Private Function Set_PARAM_LOCK_PW() As Boolean
        Const sPARAM_LOCK_PW_File As String = "PARAM_LOCK_PW.txt"
        Dim iFileRef As Integer = FreeFile()
        Dim sLine As String
        Dim bRet As Boolean
        If System.IO.File.Exists(sPARAM_LOCK_PW_File) Then
            Try
                FileOpen(iFileRef, sPARAM_LOCK_PW_File, OpenMode.Input)
                sLine = LineInput(iFileRef)
                If sLine = "Dana from VELLENO" Then
                    FileClose(iFileRef)
                    Return True
                Else
                    FileClose(iFileRef)
                    Return False
                End If
            Catch ex As Exception
                FileClose(iFileRef)
                Return False
            End Try
        Else
            bRet = False
        End If
        Return bRet
    End Function
#End Region

    Sub Init_PARAM_LOCK_PW_R_Command()
        Dim ii As Int32 = -1
        ' Builds "R2006" through "R2010", each ended by a carriage return; the loop index doubles
        ' as the address offset.
        For ii = 0 To ciParam_Lock_size
            sPARAM_LOCK_PWR(ii) = "R" + CStr(ciStartAddressPARAM_LOCK_PW + ii) + ChrW(13)
        Next
    End Sub

#Region " End of Set_Parameter-Cancel-Redo"
    Sub Init_PARAM_LOCK_PW_W_Command()
        Dim ii As Integer
        For ii = 0 To ciParam_Lock_size
            ' Same layout as the read commands, with a "W" prefix.
            sPARAM_LOCK_PWW(ii) = "W" + CStr(ciStartAddressPARAM_LOCK_PW + ii) + ChrW(13)
        Next
    End Sub
#End Region

#Region " Get_PARAM_LOCK_PW_From_Int32_Array"
    Function Get_PARAM_LOCK_PW_From_Int32_Array() As String
        Dim sRet As String = ""
        Dim i As Int32
        ' Takes at most four words (12 characters), and the first zero word ends the password, so
        ' a zero in slot 0 gives an empty string.
        For i = 0 To 3
            If iPARAM_LOCK_PW(i) = 0 Then Return sRet
            sRet = sRet + Get_3_Chars_From_Int32(iPARAM_LOCK_PW(i))
        Next
        Return sRet
    End Function
#End Region

#Region " Get_Int32_Array_From_PARAM_LOCK_PW"
    ''' <summary>
    ''' Does the reverse of Get_PARAM_LOCK_PW_From_Int32_Array. "abcdefgh" puts "abc" in slot 0,
    ''' "def" in slot 1, "gh" in slot 2 and 0 in slot 3. An empty string only writes 0 to slot 0.
    ''' </summary>
    Sub Get_Int32_Array_From_PARAM_LOCK_PW(ByVal PARAM_LOCK_PW As String)
        Dim Count_of_3Chars As Int32

        Dim PW_Length As Int32 = PARAM_LOCK_PW.Length
        ' Characters past the twelfth are dropped, so the password fits in four words plus the
        ' terminating zero.
        If PW_Length > 12 Then PW_Length = 12
        Dim Rest_Of_3Chars As Integer = PW_Length Mod 3
        Dim sTmp As String
        Dim i As Integer
        Count_of_3Chars = CInt(PW_Length \ 3)

        For i = 0 To Count_of_3Chars - 1
            sTmp = PARAM_LOCK_PW.Substring(i * 3, 3)
            iPARAM_LOCK_PW(i) = Get_Int32_From_3_Chars(sTmp)
        Next
        i = Count_of_3Chars


        If Rest_Of_3Chars > 0 Then
            sTmp = PARAM_LOCK_PW.Substring(PW_Length - Rest_Of_3Chars)
            iPARAM_LOCK_PW(i) = Get_Int32_From_3_Chars(sTmp)
            ' With 11 characters this terminator lands in slot 4, the last slot of the array.
            iPARAM_LOCK_PW(Count_of_3Chars + 1) = 0
        Else
            iPARAM_LOCK_PW(Count_of_3Chars) = 0
        End If
    End Sub
#End Region

#Region " Get_Valid_PW_From_SERIAL_NUMBER"
    ''' <summary>
    ''' Sums each digit raised to its 1-based position: "123" gives 1^1 + 2^2 + 3^3 = 32, returned
    ''' as "32". Input that IsNumeric2 rejects yields an empty string, and each character must still
    ''' convert with Convert.ToInt32.
    ''' </summary>
    Function Get_Valid_PW_From_SERIAL_NUMBER(ByVal sSer_NumberDigital As String) As String
        If IsNumeric2(sSer_NumberDigital) Then
            Dim ibLength As Integer = sSer_NumberDigital.Length
            Dim ibPow As Double = 0
            Dim ibData As Integer
            Dim ibIndex As Int32
            For ibIndex = 0 To ibLength - 1
                ibData = Convert.ToInt32(sSer_NumberDigital.Substring(ibIndex, 1))
                ibPow = ibPow + Math.Pow(CDbl(ibData), CDbl(ibIndex + 1))
            Next
            Return ibPow.ToString
        Else
            Return ""
        End If
    End Function
#End Region

#Region " Get_PARAM_LOCK_PW_From_board"
    ''' <summary>
    ''' Reads up to four password words, one address at a time, and stops early after a reply of 0,
    ''' which is stored as the terminator. If the first reply is not numeric and contains
    ''' csBoardDefaultValue, the board counts as unlocked and csPARAM_LOCK_Free0 is returned without
    ''' unpacking.
    ''' </summary>
    Function Get_PARAM_LOCK_PW_From_board() As String
        Init_PARAM_LOCK_PW_R_Command()
        Dim iIndex As Integer = 0
        Dim dCardValue As Double
        Dim iValue As Integer = 1
        Dim sr As String
        Dim srInt As String
        Dim sPW As String
        Dim iPW_Length As Int32
        Dim iFlag_Board_Is_Unlock As Int32 = -1
        While iValue <> 0 And iIndex <= 3
            Master_M_Form.Read_LCIC_WIM3(sPARAM_LOCK_PWR(iIndex), CStr(ciStartAddressPARAM_LOCK_PW + iIndex), _
                        Master_M_Form.LBLWork, "0", sr)
            If IsNumeric2(sr) Then
                dCardValue = Convert.ToDouble(sr)
                iValue = Convert.ToInt32(dCardValue)
                srInt = CStr(iValue)
            Else
                If iIndex = 0 Then
                    iFlag_Board_Is_Unlock = sr.IndexOf(csBoardDefaultValue)
                    If iFlag_Board_Is_Unlock >= 0 Then
                        Exit While
                    End If
                End If
                ' A non-numeric reply at any other address is replaced by 6250335. iValue keeps
                ' its previous value, so the loop goes on.
                dCardValue = 6250335.0 'maximum 3bytes 111111111111111111111111 = 16777215
            End If
            ' Values beyond 24 bits cannot come from three packed characters, so 6250335 is stored
            ' for them as well.
            If Math.Abs(dCardValue) > 16777215.0 Then
                iPARAM_LOCK_PW(iIndex) = 6250335
            Else
                ' srInt is set only by a numeric reply; when it holds no number, the fixed value
                ' 6250335 is stored.
                If IsNumeric2(srInt) Then
                    srInt = CStr(Convert.ToInt32(dCardValue))
                Else
                    srInt = "6250335"
                End If
                iPARAM_LOCK_PW(iIndex) = Convert.ToInt32(srInt)
            End If
            iIndex = iIndex + 1
        End While
        If iFlag_Board_Is_Unlock >= 0 Then Return csPARAM_LOCK_Free0
        sPW = Get_PARAM_LOCK_PW_From_Int32_Array()
        iPW_Length = sPW.Length
        Return sPW
    End Function
#End Region

#Region " Get_SerialNumber_From_board "
    Public iCalib_SerialNumber(4) As Int64
    Public iCalib_SerialNumberR(4) As String
    Public iCalib_SerialNumberW(4) As String

    Public Const cR1066_SerialNumber1_3 As String = "R1066" & ChrW(13)
    Public Const cR1067_SerialNumber1_3 As String = "R1067" & ChrW(13)
    Public Const cR1068_SerialNumber1_3 As String = "R1068" & ChrW(13)
    Public Const cR1069_SerialNumber1_3 As String = "R1069" & ChrW(13)
    Public Const cR1070_SerialNumber1_3 As String = "R1070" & ChrW(13)

    Public Const cW1066_SerialNumber1_3 As String = "W1066" & ChrW(13)
    Public Const cW1067_SerialNumber1_3 As String = "W1067" & ChrW(13)
    Public Const cW1068_SerialNumber1_3 As String = "W1068" & ChrW(13)
    Public Const cW1069_SerialNumber1_3 As String = "W1069" & ChrW(13)
    Public Const cW1070_SerialNumber1_3 As String = "W1070" & ChrW(13)

    ''' <summary>
    ''' Fills iCalib_SerialNumberR in order with the five serial-number read commands for addresses
    ''' 1066 through 1070.
    ''' </summary>
    Sub Init_SerialNumber_R_Command()
        Dim ii As Int32 = -1
        ii = ii + 1
        iCalib_SerialNumberR(ii) = ParamLockPW.cR1066_SerialNumber1_3
        ii = ii + 1
        iCalib_SerialNumberR(ii) = ParamLockPW.cR1067_SerialNumber1_3
        ii = ii + 1
        iCalib_SerialNumberR(ii) = ParamLockPW.cR1068_SerialNumber1_3
        ii = ii + 1
        iCalib_SerialNumberR(ii) = ParamLockPW.cR1069_SerialNumber1_3
        ii = ii + 1
        iCalib_SerialNumberR(ii) = ParamLockPW.cR1070_SerialNumber1_3
    End Sub
#End Region

#Region " Get_SerialNumber_From_Int32_Array"
    ''' <summary>
    ''' Unpacks like the password: up to four words, stopping at the first zero. CInt throws if a
    ''' stored Int64 lies outside the Int32 range.
    ''' </summary>
    Function Get_SerialNumber_From_Int32_Array() As String
        Dim sRet As String = ""
        Dim i As Int32
        For i = 0 To 3
            If iCalib_SerialNumber(i) = 0 Then Return sRet
            sRet = sRet + Get_3_Chars_From_Int32(CInt(iCalib_SerialNumber(i)))
        Next
        Return sRet
    End Function
#End Region

#Region " only for Update_PW_Timeout"
    ''' <summary>
    ''' When Flag_Msg_NO is set, this call only clears it and leaves the timer alone, so one restart
    ''' is skipped. Otherwise a running timer (non-zero start) restarts from GetTickCount().
    ''' </summary>
    Sub Update_PW_Timeout()
        If Flag_Msg_NO Then
            Flag_Msg_NO = False
        Else
            If iStartTimeCurrentPassword <> 0 Then iStartTimeCurrentPassword = GetTickCount()
        End If
    End Sub
#End Region

#Region " User_wants_to_change_PARAM_LOCK_PW"
    ''' <summary>
    ''' Holds the lock threshold for each thousand of the card version, indexed by version \ 1000.
    ''' Slots past 8 stay zero.
    ''' </summary>
    Dim iCardVersionsLocked(100) As Int32
    Dim iCardVersionsLockedSize As Int32 = 8

    ''' <summary>
    ''' Rebuilds the table and then reloads the timeout file, so each call also refreshes
    ''' iCurrentPasswordTimeout.
    ''' </summary>
    Sub Init_CardVersionsStartLocked()
        iCardVersionsLocked(0) = 0
        iCardVersionsLocked(1) = 1210
        iCardVersionsLocked(2) = 2400
        iCardVersionsLocked(3) = 3114
        iCardVersionsLocked(4) = 4275
        iCardVersionsLocked(5) = 5200
        iCardVersionsLocked(6) = 6020
        iCardVersionsLocked(7) = 7020
        iCardVersionsLocked(8) = 8300
        iCardVersionsLockedSize = 8
        Read_PasswordTimeout_File()
    End Sub

    ''' <summary>
    ''' Returns True when the version reaches the threshold for its thousand: 3200 uses slot 3
    ''' (3114) and gives True, while 3100 gives False. Versions 9000 through 100999 hit zero slots
    ''' and give True. A version of 101000 or more, or -1000 or less, indexes outside the array.
    ''' </summary>
    Function Get_Lock_Flag(ByVal iCard_version_EX As Int32) As Boolean
        Dim bRet As Boolean = False
        Init_CardVersionsStartLocked()
        Dim ii As Int32
        ii = iCard_version_EX \ 1000
        If iCard_version_EX >= iCardVersionsLocked(ii) Then bRet = True
        Return bRet
    End Function
#End Region

#Region " PasswordTimeout"
    ''' <summary>
    ''' Reads the first line, takes the text after the first colon and treats it as seconds:
    ''' "LockPasswordTimeout,sec.: 1000" gives 1000000 ms. A value below 30 s or above 5000 s,
    ''' non-numeric text or a missing file rewrites the default file and resets the timeout to
    ''' 1000000 ms.
    ''' </summary>
    Sub Read_PasswordTimeout_File()
        Dim iFileRef As Integer
        Dim imsec As Integer = 30000
        Dim iTimeoutMinMax As Integer = 5000000
        Try
            If System.IO.File.Exists(sPasswordTimeout_File) Then
                iFileRef = FreeFile()
                FileOpen(iFileRef, sPasswordTimeout_File, OpenMode.Input)
                Dim sLine As String = LineInput(iFileRef)
                FileClose(iFileRef)
                sLine = Get_Value_after_1st_string(sLine, ":") 'Param:1
                If IsNumeric2(sLine) Then
                    iCurrentPasswordTimeout = CInt(1000 * CInt(sLine)) ' msec
                    If iCurrentPasswordTimeout < imsec Then
                        Create_Default_PasswordTimeout_File()
                    Else

                        If iCurrentPasswordTimeout > iTimeoutMinMax Then
                            Create_Default_PasswordTimeout_File()
                        End If
                    End If
                Else
                    Create_Default_PasswordTimeout_File()
                End If
            Else
                Create_Default_PasswordTimeout_File()
            End If
        Catch ex As Exception
            FileClose(iFileRef)
            ' Error 75 only sets the default timeout and leaves the file unchanged. Other errors,
            ' such as a number too large for CInt, rewrite the file.
            If Err.Number = 75 Then
                iCurrentPasswordTimeout = 1000000
            Else
                Create_Default_PasswordTimeout_File()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the file with the default of 1000 seconds, matching the 1000000 ms set here, in
    ''' the "name: value" form that Read_PasswordTimeout_File parses.
    ''' </summary>
    Sub Create_Default_PasswordTimeout_File()
        Dim iFileRef As Integer = FreeFile()
        FileOpen(iFileRef, sPasswordTimeout_File, OpenMode.Output)
        PrintLine(iFileRef, "LockPasswordTimeout,sec.: 1000")
        iCurrentPasswordTimeout = 1000000
        FileClose(iFileRef)
    End Sub


    ''' <summary>
    ''' Returns the text after the first occurrence of the separator, or the whole string when the
    ''' separator is absent: "Param:1" with ":" gives "1". A space after the colon is kept, so the
    ''' default file yields " 1000".
    ''' </summary>
    Function Get_Value_after_1st_string(ByVal Str As String, ByVal s1stStr As String) As String
        Dim sLine As String = Str
        Dim iStart As Integer = Str.IndexOf(s1stStr)
        Dim iLen As Integer = s1stStr.Length
        If iStart >= 0 Then
            sLine = Str.Substring(iStart + iLen)
        End If
        Get_Value_after_1st_string = sLine
    End Function
#End Region

End Module

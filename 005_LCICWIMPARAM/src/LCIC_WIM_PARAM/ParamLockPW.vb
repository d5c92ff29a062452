Imports System.IO


Namespace LCIC_WIM_PARAM
Module ParamLockPW


  ''' <summary>
  ''' Relative path, so the file is looked up and created in the process's current working
  ''' directory.
  ''' </summary>
  Const sPasswordTimeout_File = "PasswordTimeout.txt"

  Public gFlag_User_want_New_PassWord As Boolean

  ''' <summary>
  ''' Length bounds for a password: 3 to 10 characters.
  ''' </summary>
  Public Const ciMinLenPassWord As Integer = 3
  Public Const ciMaxLenPassWord As Integer = 10
  Public frm_Password_txtPassword_Text As String
  Public frm_Password_DialogResult As System.Windows.Forms.DialogResult

  ''' <summary>
  ''' Get_PARAM_LOCK_PW_From_board returns this marker when the board's first password register
  ''' holds the board default value instead of a number.
  ''' </summary>
  Public Const csPARAM_LOCK_Free0 = "_____"
  Public Const csPARAM_LOCK_Free = "PATUAH"
  Public Const csPARAM_LOCK_VELLENO_only = "RAKIMS"
  Public Const csPARAM_LOCK_Invalid_Password = "InvalidPassword"
  ''' <summary>
  ''' Get_PARAM_LOCK_PW_From_board searches the first register reply for this text.
  ''' </summary>
  Public Const csBoardDefaultValue As String = "-1.797693e+308"
  Public Const csBoardDefaultValueNew As String = "-inf"
  Public Const c_i7_Gain = 25
  Public Const csP_LOCK_Board_is_Unlocked As String = "The board is unlocked"
  Public Const csP_LOCK_Board_is_Locked As String = "The board is locked"
  Public Const csP_LOCK_Enter_New_Password As String = "Enter New Password"
  Public Const csP_LOCK_Invalid_Password As String = "Invalid Password"
  Public Const csBTN_Lock = "Lock"
  Public Const csBTN_Unlock = "Unlock"

  Const ciParam_Lock_size = 4
  ''' <summary>
  ''' An upper bound of 4 gives five elements, indices 0 to 4. The password takes at most four
  ''' packed slots and one zero terminator.
  ''' </summary>
  Public sPARAM_LOCK_PWW(ciParam_Lock_size) As String
  Public iPARAM_LOCK_PW(ciParam_Lock_size) As Int32
  Public sPARAM_LOCK_PWR(ciParam_Lock_size) As String

  Public txtNewPassWord_Text As String
  Public sCurrentBoardPassWord As String

  Public txtSerialNumber__Text As String
  Public LbLSerialNumberD__Text As String

  ''' <summary>
  ''' Declared as a mutable field rather than a Const, so other code can reassign it at run time.
  ''' </summary>
  Public csPARAM_LOCK_from_Serial_Number As String = "SerSER"

  'D_register: 1146= internal Lock (D1130  D1146)   [1e][1a]W{dec}
  'S_register: 3586= external Lock (D1130  D1146)   [1e][2c]W{dec}

  Public Const ciStartAddressPARAM_LOCK_PW = 2006

  '3 bytes = 2006 ... 2010

  'RAK board PASSWORD: 1* (128+...)

  Public Const cR1066_SerialNumber1_3 = "R1066" & vbCr
  Public Const cR1067_SerialNumber1_3 = "R1067" & vbCr
  Public Const cR1068_SerialNumber1_3 = "R1068" & vbCr
  Public Const cR1069_SerialNumber1_3 = "R1069" & vbCr
  Public Const cR1070_SerialNumber1_3 = "R1070" & vbCr

  Public Const cW1066_SerialNumber1_3 = "W1066" & vbCr
  Public Const cW1067_SerialNumber1_3 = "W1067" & vbCr
  Public Const cW1068_SerialNumber1_3 = "W1068" & vbCr
  Public Const cW1069_SerialNumber1_3 = "W1069" & vbCr
  Public Const cW1070_SerialNumber1_3 = "W1070" & vbCr
  ''' <summary>
  ''' Five slots, indices 0 to 4. Get_SerialNumber_From_Int32_Array reads only 0 to 3.
  ''' </summary>
  Public iCalib_SerialNumber(4) As Int64
  Public iCalib_SerialNumberR(4) As String
  Public iCalib_SerialNumberW(4) As String

  Public Flag_Msg_NO As Boolean = False

  ''' <summary>
  ''' Zero means no password timer is running. Update_PW_Timeout refreshes the value only when it is
  ''' non-zero.
  ''' </summary>
  Public iStartTimeCurrentPassword As Int32 = 0
  ''' <summary>
  ''' Milliseconds. Read_PasswordTimeout_File replaces this start value with a value from the file
  ''' or with the 1000000 default.
  ''' </summary>
  Public iCurrentPasswordTimeout As Int32 = 30000

  ''' <summary>
  ''' Unpacks up to three characters from the low 24 bits, taking the low byte first and prepending
  ''' each one, so the packing of Get_Int32_From_3_Chars is reversed: 16706 (&amp;H4142) gives "B",
  ''' then "AB".
  ''' </summary>
  Function Get_3_Chars_From_Int32(int_32 As Int32) As String
    Dim i As Integer
    Dim i32byte As Integer
    Dim sChar As String
    Dim ui32 As Int32
    ui32 = int_32
    i32byte = &HFF
    sChar = ""
    For i = 0 To 2
      i32byte = ui32 And &HFF
      ' A zero byte is neither added nor shifted out, so the remaining passes see the same byte.
      ' The check after the loop then takes at most one more byte.
      If i32byte <> 0 Then
        sChar = Chr(i32byte) & sChar
        ui32 >>= 8
      End If
    Next
    If ui32 > 0 Then
      i32byte = ui32 And &HFF
      sChar = Chr(i32byte) & sChar
    End If
    Get_3_Chars_From_Int32 = sChar

  End Function

  ''' <summary>
  ''' Packs 1 to 3 characters big-endian, one byte each: "AB" gives (65 &lt;&lt; 8) + 66 = 16706. An
  ''' empty string or one longer than 3 characters yields 0, which callers treat as an end marker.
  ''' </summary>
  Function Get_Int32_From_3_Chars(ByVal s3_Chars As String) As Int32
    Dim i As Byte
    Dim uc As Byte
    Dim ui As Int32
    Dim uValue As Int32
    Dim lenn As Integer
    lenn = s3_Chars.Length
    If (lenn > 3) OrElse (lenn < 1) Then
      Get_Int32_From_3_Chars = 0
      Exit Function
    End If
    uValue = 0
    For i = 0 To lenn - 1
      uc = Asc(s3_Chars.Substring(i, 1))
      ui = uc
      uValue += ui
      ' There is no shift after the last character, so a 2-character string fills only the low 16
      ' bits.
      If i < lenn - 1 Then
        uValue = uValue << 8
      End If

    Next
    Get_Int32_From_3_Chars = uValue
  End Function

  ''' <summary>
  ''' Returns True only when the file exists and its first line matches this exact text. A read
  ''' error closes the file and returns False.
  ''' </summary>
  Private Function Set_PARAM_LOCK_PW() As Boolean
    Dim filenumb As Integer
    Dim pathh As String
    Dim sLine As String

    pathh = "PARAM_LOCK_PW.txt"
    filenumb = FreeFile()

    If File.Exists(pathh) = True Then
      Try
        FileOpen(filenumb, pathh, OpenMode.Input)
        sLine = LineInput(filenumb)
        If sLine = "Service Technician" Then

          FileClose(filenumb)
          Set_PARAM_LOCK_PW = True
        Else
          FileClose(filenumb)
          Set_PARAM_LOCK_PW = False
        End If

      Catch e As Exception
        FileClose(filenumb)
        Set_PARAM_LOCK_PW = False
      End Try

    Else
      Set_PARAM_LOCK_PW = False
    End If


  End Function

  ''' <summary>
  ''' Builds read commands "R2006" to "R2010", each ending in a carriage return, for the five
  ''' register addresses starting at ciStartAddressPARAM_LOCK_PW.
  ''' </summary>
  Public Sub Init_PARAM_LOCK_PW_R_Command()
    Dim iLoop As Integer = -1

    For iLoop = 0 To 4
      sPARAM_LOCK_PWR(iLoop) = "R" & (ciStartAddressPARAM_LOCK_PW + iLoop) & vbCr
    Next

  End Sub

  ''' <summary>
  ''' Same as the read commands, but with a "W" prefix for writing the same five registers.
  ''' </summary>
  Public Sub Init_PARAM_LOCK_PW_W_Command()
    Dim iLoop As Integer = 0

    For iLoop = 0 To 4
      sPARAM_LOCK_PWW(iLoop) = "W" & (ciStartAddressPARAM_LOCK_PW + iLoop) & vbCr
    Next

  End Sub

  ''' <summary>
  ''' Rebuilds the password from at most four slots, 3 characters each, stopping at the first zero
  ''' slot. So at most 12 characters come back.
  ''' </summary>
  Public Function Get_PARAM_LOCK_PW_From_Int32_Array() As String
    Dim i As Integer
    Dim sPW As String = ""

    For i = 0 To 3
      If iPARAM_LOCK_PW(i) = 0 Then Return sPW
      sPW = sPW & Get_3_Chars_From_Int32(iPARAM_LOCK_PW(i))
    Next

    Return sPW

  End Function

  ''' <summary>
  ''' Splits the password into 3-character groups, one per slot, and writes a zero after the last
  ''' used slot. "ABCDE" gives slot 0 = "ABC", slot 1 = "DE", slot 2 = 0. Anything beyond 12
  ''' characters is dropped.
  ''' </summary>
  Public Sub Get_Int32_Array_From_PARAM_LOCK_PW(ByVal PARAM_LOCK_PW As String)

    Dim i As Integer
    Dim NumOfChars As Integer = PARAM_LOCK_PW.Length
    Dim idX As Integer
    If NumOfChars > 12 Then NumOfChars = 12
    Dim delta As Integer = NumOfChars Mod 3
    Dim NumOfInt32 As Integer = (NumOfChars \ 3)
    Dim [sByte] As String

    For i = 0 To NumOfInt32 - 1
      [sByte] = PARAM_LOCK_PW.Substring(3 * i, 3)
      iPARAM_LOCK_PW(i) = Get_Int32_From_3_Chars([sByte])

    Next
    idX = NumOfInt32
    If delta > 0 Then
      [sByte] = PARAM_LOCK_PW.Substring(NumOfChars - delta)
      iPARAM_LOCK_PW(idX) = Get_Int32_From_3_Chars([sByte])
      ' With 10 or 11 characters this writes the terminator to index 4, the last array element.
      iPARAM_LOCK_PW(NumOfInt32 + 1) = 0

    Else
      iPARAM_LOCK_PW(idX) = 0

    End If

  End Sub

  ''' <summary>
  ''' Sums each digit raised to the power of its 1-based position: "123" gives 1^1 + 2^2 + 3^3 = 32,
  ''' returned as "32". If IsNumeric2 rejects the input, an empty string is returned.
  ''' </summary>
  Public Function Get_Valid_PW_From_SERIAL_NUMBER(ByVal sSer_NumberDigital As String) As String
    Dim i As Integer
    Dim nLen As Integer
    Dim iValue As Double
    If IsNumeric2(sSer_NumberDigital) Then

      nLen = sSer_NumberDigital.Length
      iValue = 0.0
      For i = 0 To nLen - 1
        iValue = iValue + (System.Convert.ToInt32(sSer_NumberDigital.Substring(i, 1)) ^ (i + 1))
      Next
      Return iValue.ToString()
    Else
      Return ""
    End If


  End Function

  ''' <summary>
  ''' Reads up to four password registers, stopping after a numeric reply of 0, and stores each
  ''' value in iPARAM_LOCK_PW before decoding the slots into text.
  ''' </summary>
  Public Function Get_PARAM_LOCK_PW_From_board() As String
    Dim i As Integer
    Dim NumOfChars As Integer
    ' Starts non-zero so the loop runs at least once. Only a numeric reply updates it, so a
    ' non-numeric reply never ends the loop early, except for the default-value exit.
    Dim iNumValue As Int32 = 1.0
    Dim iBoardDefaultValueNew As Int32 = -1
    Dim sPW As String = ""
    Dim sNumValue As String
    Dim sTemp_Value As String
    Dim iNumValueNew As Double
    Init_PARAM_LOCK_PW_R_Command()
    i = 0
    While (iNumValue <> 0) And (i <= 3)

      Master_M_Form.Read_LCIC_WIM3(sPARAM_LOCK_PWR(i), ciStartAddressPARAM_LOCK_PW + i, Master_M_Form.LBLWork, "0", sTemp_Value)
      If IsNumeric2(sTemp_Value) Then
        iNumValueNew = System.Convert.ToDouble(sTemp_Value)
        iNumValue = System.Convert.ToInt32(iNumValueNew)
        sNumValue = CStr(iNumValue)
      Else
        If i = 0 Then
          ' The default-value text is only checked on the first register. If it is found, the loop
          ' stops and the function returns csPARAM_LOCK_Free0 without decoding any slots.
          iBoardDefaultValueNew = sTemp_Value.IndexOf(csBoardDefaultValue)
          If iBoardDefaultValueNew >= 0 Then
            Exit While
          End If
        End If
        iNumValueNew = &H5F55FF 'Low password for developers
      End If
      ' 16777215 is the largest value that fits in 3 bytes. Larger magnitudes cannot be 3 packed
      ' characters, so a fixed value is stored instead.
      If Math.Abs(iNumValueNew) > 16777215 Then
        iPARAM_LOCK_PW(i) = &H5F55FF
      Else


        If IsNumeric2(sNumValue) Then
          sNumValue = CStr(System.Convert.ToInt32(iNumValueNew))
        Else


          sNumValue = "6250335"

        End If
        iPARAM_LOCK_PW(i) = System.Convert.ToInt32(sNumValue)
      End If
      i = i + 1

    End While

    If iBoardDefaultValueNew >= 0 Then
      Return csPARAM_LOCK_Free0
    End If
    sPW = Get_PARAM_LOCK_PW_From_Int32_Array()
    NumOfChars = sPW.Length

    Return sPW
  End Function

  'D_register: 1146= internal Lock (D1130 –> D1146)               [1e][1a]W{dec}
  'S_register: 3586= external Lock (D1130 –> D1146)               [1e][2c]W{dec}

  'RAK board PASSWORD: 1* (128+...)

  Public Sub Init_SerialNumber_R_Command()
    Dim iLoop As Integer = -1

    iLoop = iLoop + 1
    ' Fills the five read commands in order, one per serial-number register from 1066 to 1070.
    iCalib_SerialNumberR(iLoop) = cR1066_SerialNumber1_3
    iLoop = iLoop + 1
    iCalib_SerialNumberR(iLoop) = cR1067_SerialNumber1_3
    iLoop = iLoop + 1
    iCalib_SerialNumberR(iLoop) = cR1068_SerialNumber1_3
    iLoop = iLoop + 1
    iCalib_SerialNumberR(iLoop) = cR1069_SerialNumber1_3
    iLoop = iLoop + 1
    iCalib_SerialNumberR(iLoop) = cR1070_SerialNumber1_3
  End Sub

  ''' <summary>
  ''' Decodes the serial number the same way as the password, at most four slots and stopping at the
  ''' first zero, but from iCalib_SerialNumber.
  ''' </summary>
  Public Function Get_SerialNumber_From_Int32_Array() As String
    Dim i As Integer
    Dim sPW As String = ""

    For i = 0 To 3
      If iCalib_SerialNumber(i) = 0 Then Return sPW
      sPW = sPW & Get_3_Chars_From_Int32(iCalib_SerialNumber(i))
    Next

    Return sPW

  End Function

  'LCIC-WIM 3.14 
  Public iCardVersionsLocked(100) As Integer

  Dim iCardVersionsLockedSize As Integer = 8
  ''' <summary>
  ''' Entry n holds the first locked firmware version for major version n, in thousandths: 3114
  ''' means 3.114.
  ''' </summary>
  Public Sub Init_CardVersionsStartLocked()
    iCardVersionsLocked(0) = 0    'Init
    iCardVersionsLocked(1) = 1210  'LCIC-WIM 1.21 LOCKed (see log_move_x log_dose_TR)
    'do same for all LCIC-WIM 2.x versions
    iCardVersionsLocked(2) = 2400  'LCIC-WIM 2.40  Old version LOCKed
    iCardVersionsLocked(3) = 3114   'LCIC-WIM 3.14 is the first LOCKable version
    iCardVersionsLocked(4) = 4275 'MOTOR-DRV version 4.275
    iCardVersionsLocked(5) = 5200 'LCIC-WIM 5.20
    iCardVersionsLocked(6) = 6020 'LCIC-WIM 6.20
    iCardVersionsLocked(7) = 7020 'LCIC-WIM 7.20
    iCardVersionsLocked(8) = 8300 'LCIC-WIM 8.30
    iCardVersionsLockedSize = 8


    ' Overwrites the initial 0 at index 0, so versions with major 0 must be at least 1 to count as
    ' locked.
    iCardVersionsLocked(0) = 1
    'write here the 1st LOCK release of YOUR application
    Read_PasswordTimeout_File()
  End Sub
  Public Function Get_Lock_Flag(ByVal iCard_version_EX As Integer) As Boolean
    Dim iLoop As Integer = 0
    Get_Lock_Flag = False
    Init_CardVersionsStartLocked()

    ' Integer assignment rounds the product to the nearest whole number: 3114 * 0.001 = 3.114
    ' gives index 3, compared against 3114. Versions of 100500 or more would round to an index
    ' past the 101-element table.
    iLoop = iCard_version_EX * 0.001

    If iCard_version_EX >= iCardVersionsLocked(iLoop) Then
      Get_Lock_Flag = True
    End If

  End Function

  ''' <summary>
  ''' Expects a line like "LockPasswordTimeout,sec.: 1000". The number after the first ":" is in
  ''' seconds and is stored in milliseconds, so 1000 becomes 1000000.
  ''' </summary>
  Public Sub Read_PasswordTimeout_File()
    Dim filenumb As Integer
    Dim sLine As String
    Dim Lock_Pass_Timeout_sMin As Int32 = 30000
    Dim Lock_Pass_Timeout_sMax As Int32 = 5000000
    Try
      If File.Exists(sPasswordTimeout_File) Then
        filenumb = FreeFile()

        FileOpen(filenumb, sPasswordTimeout_File, OpenMode.Input)
        sLine = LineInput(filenumb)
        FileClose(filenumb)
        sLine = Get_Value_after_1st_string(sLine, ":")
        If IsNumeric2(sLine) Then
          iCurrentPasswordTimeout = 1000 * CInt(sLine)
          ' The accepted range is 30000 to 5000000 ms, i.e. 30 to 5000 s. Outside that range, the
          ' file is rewritten and the value set by the default routine replaces the one just
          ' parsed.
          If iCurrentPasswordTimeout < Lock_Pass_Timeout_sMin Then
            Create_Default_PasswordTimeout_File()
          Else
            If iCurrentPasswordTimeout > Lock_Pass_Timeout_sMax Then
              Create_Default_PasswordTimeout_File()
            End If
          End If
        Else
          Create_Default_PasswordTimeout_File()
        End If
      Else
        Create_Default_PasswordTimeout_File()
      End If
    Catch e As Exception
      FileClose(filenumb)
      ' Visual Basic runtime error 75 is a path/file access error. It sets the default timeout
      ' without trying to rewrite the file.
      If (Err.Number = 75) Then
        iCurrentPasswordTimeout = 1000000
      Else
        Create_Default_PasswordTimeout_File()
      End If
    End Try

  End Sub

  ''' <summary>
  ''' Overwrites any existing file with 1000 seconds and sets the matching 1000000 ms, so the file
  ''' and the variable agree.
  ''' </summary>
  Public Sub Create_Default_PasswordTimeout_File()
    Dim filenumb As Integer

    filenumb = FreeFile()

    FileOpen(filenumb, sPasswordTimeout_File, OpenMode.Output)
    PrintLine(filenumb, "LockPasswordTimeout,sec.: 1000")

    iCurrentPasswordTimeout = 1000000

    FileClose(filenumb)
  End Sub

  ''' <summary>
  ''' Returns everything after the first occurrence of the separator, including any leading space.
  ''' If the separator is absent, the whole string is returned unchanged.
  ''' </summary>
  Function Get_Value_after_1st_string(ByVal Str As String, ByVal s1stStr As String) As String
    Dim iChar As Integer
    Dim len_1st_Str As Integer
    Get_Value_after_1st_string = Str

    iChar = Str.IndexOf(s1stStr)
    len_1st_Str = s1stStr.Length
    If iChar >= 0 Then
      Get_Value_after_1st_string = Str.Substring(iChar + len_1st_Str)
    End If
  End Function

  ''' <summary>
  ''' A set Flag_Msg_NO consumes exactly one call: the flag is cleared and the timer is left alone.
  ''' Otherwise, a running timer is restarted from GetTickCount, and a stopped one (zero) stays
  ''' stopped.
  ''' </summary>
  Public Sub Update_PW_Timeout()
    If Flag_Msg_NO Then
      Flag_Msg_NO = False
    Else
      If iStartTimeCurrentPassword <> 0 Then
        iStartTimeCurrentPassword = GetTickCount
      End If
    End If
  End Sub

End Module

End Namespace

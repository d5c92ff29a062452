' Helper routines of the parameter form that talk to a card over the serial link held in
' m_CommPort, plus form-side glue. Register reads and writes share one handshake: a one-letter
' command ("R" or "W"), a pause, then the decimal address ended by a carriage return. After that
' the card's reply, echo first, is checked before a value is returned or sent. The serial-number
' routines build on this handshake to keep several registers in the iCalib_SerialNumber arrays.
' Each text box handler passes its own bounds and target to Txt_box_Changed. Mouse handlers record
' cursor positions in form fields that other code reads.
Imports System.Threading
Imports JalveVex.Win.Widgets

Namespace LCIC_WIM_PARAM
    Partial Public Class FrmLCIC_WIM_PARAM_LOCK

        Inherits System.Windows.Forms.Form




        ''' <summary>
        ''' Builds "dd/MM/yyyy HH:mm:ss" by hand. Each part is offset by a power of ten and its
        ''' leading digit is dropped to zero-pad it. For example, day 5 gives 105, which becomes
        ''' "05", and year 987 gives 10987, which becomes "0987".
        ''' </summary>
        Public Function Get_Date_Time_string(ByVal Date_Time As DateTime) As String
            Dim sd As String
            Dim s As String = ""

            sd = (100 + Date_Time.Day).ToString.Substring(1) + "/"
            s += sd

            sd = (100 + Date_Time.Month).ToString.Substring(1) + "/"
            s += sd

            sd = (10000 + Date_Time.Year).ToString.Substring(1) + " "
            s += sd

            sd = (100 + Date_Time.Hour).ToString.Substring(1) + ":"
            s += sd

            sd = (100 + Date_Time.Minute).ToString.Substring(1) + ":"
            s += sd

            sd = (100 + Date_Time.Second).ToString.Substring(1)
            s += sd

            Get_Date_Time_string = s

        End Function


        ''' <summary>
        ''' Returns True only when it wrote Msg into an empty error label. If the label already
        ''' holds text, that text is kept but still shown. An enabled control returns False at once
        ''' and leaves the label and flags alone.
        ''' </summary>
        Public Function Show_Msg_IfUser_Clicks_Disabled_Control(ByVal DisabledControl As Control, ByVal Msg As String) As Boolean

            Dim Msg_Writen As Boolean = False

            If DisabledControl.Enabled = True Then
                Show_Msg_IfUser_Clicks_Disabled_Control = Msg_Writen
                Exit Function
            End If

            ' Cursor_Y and Cursor_X must already hold the click position in the same coordinates
            ' as the control's Top and Left. Outside those bounds the click flag is cleared and
            ' the label is hidden.
            If Cursor_Y >= DisabledControl.Top And Cursor_Y < DisabledControl.Top + DisabledControl.Height Then
                If Cursor_X >= DisabledControl.Left And Cursor_X <= DisabledControl.Left + DisabledControl.Width Then
                    If lblErrMessage.Text = "" Then
                        lblErrMessage.Text = Msg
                        Msg_Writen = True
                    Else
                    End If
                    lblErrMessage.Visible = True
                    lblErrMessage.Refresh()
                    ' Restarts the countdown that keeps the label on screen for a while after the
                    ' click.
                    Timer_counter = ciFilter_Max / 6.4
                Else
                    User_Clicked_on_Form_Flag = False
                    lblErrMessage.Visible = False
                End If
            Else
                User_Clicked_on_Form_Flag = False
                lblErrMessage.Visible = False
            End If
            Show_Msg_IfUser_Clicks_Disabled_Control = Msg_Writen

        End Function


        ''' <summary>
        ''' Like the other TextChanged handlers below, this one passes the field's own minimum,
        ''' maximum and target variable to Txt_box_Changed, which validates the typed value.
        ''' </summary>
        Private Sub txtShow_Reliability_Estimate_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, iShow_Reliability_Estimate_Min, iShow_Reliability_Estimate_Max, iShow_Reliability_Estimate)
        End Sub


        ''' <summary>
        ''' Parses the number that follows the first ": " in str, for example "Gain: 1.5" gives 1.5.
        ''' The Single result is returned as text.
        ''' </summary>
        Public Function Get_fValue_After_Char(ByVal str As String) As String
            Dim fValue As Single
            Dim IndexChar As Int32

            IndexChar = str.IndexOf(": ") + 2

            ' IndexOf gives -1 when ": " is absent, so IndexChar becomes 1 and the result is 0. A
            ' ": " at position 0 gives 2 and also yields 0.
            If IndexChar > 2 Then
                Dim str2 As String = str.Substring(IndexChar)
                If IsNumeric2(str2) Then
                    fValue = Convert.ToSingle(str2)
                Else
                    fValue = 0
                End If
            Else
                fValue = 0
            End If
            Get_fValue_After_Char = fValue

        End Function


        ''' <summary>
        ''' Only single-character commands are sent; longer strings are ignored.
        ''' </summary>
        Public Sub WriteCOM_RS4852(ByVal sCMD As String)

            Dim sCmd_Address As String = sCMD

            If sCMD.Length = 1 Then
                ' With a nonzero RS485 address the character goes out five times in one write, for
                ' example "S" becomes "SSSSS". With address 0 it is sent once.
                If CurrRS485Address > 0 Then
                    sCmd_Address = sCmd_Address + sCMD
                    sCmd_Address = sCmd_Address + sCMD
                    sCmd_Address = sCmd_Address + sCMD
                    sCmd_Address = sCmd_Address + sCMD
                    m_CommPort.WriteCOM(sCmd_Address)

                Else
                    If SerialPortAddr0_FLag Then
                        m_CommPort.WriteCOM(sCmd_Address)
                    Else
                        m_CommPort.WriteCOM(sCMD)
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Sends "~~~" and reads the card's version reply. On success it returns "V" followed by
        ''' the text between the first character and the first carriage return, and stores the
        ''' numeric part in fCard_version. It returns "" when the reply is too short or an exception
        ''' is logged.
        ''' </summary>
        Public Function Get_Card_VersionfromMode() As String

            Dim Procedure_Name As String
            Dim P2, E2 As String
            Dim ik As Int32
            Dim Str_card_vers As String
            Procedure_Name = "S: Get_Card_VersionfromMode: "
            P2 = "P: "
            E2 = "E: "
            Str_card_vers = ""

            Try
                m_CommPort.WriteCOM("~~~")
                Delay(30)
                ik = m_CommPort.ReadCOM(12)
                If ik > 1 Then
                    Str_card_vers = m_CommPort.InputStreamString

                    ik = Str_card_vers.IndexOf(vbCr)
                    If ik > 2 Then
                        ' The first character of the reply is replaced by "V", so the string
                        ' length is unchanged. The same Substring(1, ik - 1) therefore still picks
                        ' the number. For example, the reply "x1.23" plus a CR gives ik 5, the
                        ' result "V1.23" and the value 1.23.
                        Str_card_vers = "V" + Str_card_vers.Substring(1, ik - 1)

                        If IsNumeric2(Str_card_vers.Substring(1, ik - 1)) Then
                            fCard_version = CSng(Str_card_vers.Substring(1, ik - 1))
                        End If
                    End If
                End If
                Get_Card_VersionfromMode = Str_card_vers

            Catch ex As Exception
                Add_to_ErrorLogFileName("S: " + Procedure_Name + " P: Catch E: " + ex.Message)
            End Try
            Get_Card_VersionfromMode = Str_card_vers

        End Function

        Private Sub txtExtra_Time_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fExtra_Time_min, fExtra_Time_Max, fExtra_Time)
        End Sub


        Private Sub txtTBS_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fTBS_min, fTBS_Max, fTBS)
        End Sub


        Private Sub txtMinTBS_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fMinTBS_min, fMinTBS_Max, fMinTBS)
        End Sub


        ''' <summary>
        ''' Stores the cursor position over the Operate tab for later hit tests.
        ''' </summary>
        Private Sub TabOperate_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            X_TabOperate = e.X
            Y_TabOperate = e.Y
        End Sub

        Private Sub txtMULTI_RAZFactor_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fMULTI_RAZFactor_min, fMULTI_RAZFactor_Max, fMULTI_RAZFactor)
        End Sub

        Private Sub txtDelayOutOfRange_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fDelayOutOfRange_min, fDelayOutOfRange_Max, fDelayOutOfRange)
        End Sub

        Private Sub txtDurationInRange_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fDurationInRange_min, fDurationInRange_Max, fDurationInRange)
        End Sub

        Private Sub txtDurationOutOfRange_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fDurationOutOfRange_min, fDurationOutOfRange_Max, fDurationOutOfRange)
        End Sub

        Private Sub txtDelayInRange_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fDelayInRange_min, fDelayInRange_Max, fDelayInRange)
        End Sub

        Private Sub txtRejectLowLimit_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fRejectLowLimit_min, fRejectLowLimit_Max, fRejectLowLimit)
        End Sub

        Private Sub txtRejectHighLimit_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fRejectHighLimit_min, fRejectHighLimit_Max, fRejectHighLimit)
        End Sub

        ''' <summary>
        ''' Keeps the cursor position over the total-weight graph in its own pair of fields,
        ''' separate from the tab coordinates.
        ''' </summary>
        Private Sub GrTotalWeight_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            XShowDetails_TabOperate = e.X
            YShowDetails_TabOperate = e.Y
        End Sub


        Private Sub txtNoiseCycle_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Txt_box_Changed(sender, fNoiseCycle_min, fNoiseCycle_Max, fNoiseCycle)
        End Sub
        ''' <summary>
        ''' Reads register iAddress and classifies the reply. A value with a "." followed later by
        ''' an "e" is returned unchanged, such as "3.5e+00". A "." without a later "e" gives "ERR1".
        ''' No "." gives "L" plus the raw text, such as "L42". ERR2 means the echo did not match the
        ''' address, ERR3 means nothing was read, and ERR4 means an exception occurred.
        ''' </summary>
        Public Function Read_LCIC_WIM_NEW(ByVal iAddress As Int32) As String


            Dim ik As Int32
            Dim iA As Int32 'Exponent
            Dim iK1 As Int32
            Dim sA As String
            Dim sR As String
            Dim sRr As String

            Dim sRRsplited() As String
            Try

                m_CommPort.WriteCOM("R")

                ' The card needs the pause between the command letter and the address; both writes
                ' are separated by Delay(N_Flag_No).
                Delay(N_Flag_No)

                sA = iAddress.ToString("0")

                sR = sA + vbCr

                m_CommPort.WriteCOM(sR)

                Delay(N_Flag_No)
                ik = m_CommPort.ReadCOM(20)

                If ik > 0 Then
                    sRr = m_CommPort.InputStreamString
                    sRr = sRr.Substring(0, ik)

                    ' The reply is expected as the echoed address, a CR, then the value. A reply
                    ' without a CR leaves only one element, so index 1 throws and the result is
                    ' ERR4.
                    sRRsplited = sRr.Split(vbCr)

                    If sRRsplited(0) = sA Then
                        sRr = sRRsplited(1)
                        iK1 = sRr.IndexOf(".")
                        If iK1 > 0 Then
                            iA = sRr.IndexOf("e")
                            If iA > iK1 Then
                                Read_LCIC_WIM_NEW = sRr
                            Else
                                Read_LCIC_WIM_NEW = "ERR1"
                            End If
                        Else
                            Read_LCIC_WIM_NEW = "L" + sRr
                        End If
                    Else
                        Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_NEW()  IF ERR2 " + sRr)
                        Read_LCIC_WIM_NEW = "ERR2"
                    End If  ' If (sRRsplited(0) = sA) Then
                Else
                    Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_NEW()  IF ERR3 " + sRr)
                    Read_LCIC_WIM_NEW = "ERR3"
                End If 'If ik > 0 Then
            Catch ex As Exception
                Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_NEW()  IF ERR4 " + sRr)
                Read_LCIC_WIM_NEW = "ERR4"
            End Try

        End Function

        ''' <summary>
        ''' Writes the text sValues to register iAddress. It returns the accumulated reply once it
        ''' contains "OK", or "" on any failure, and logs each failure. txtWork3 shows the address
        ''' during the exchange and "OK" on success.
        ''' </summary>
        Public Function WRITE_LCIC_WIM_NEWs(ByVal iAddress As Int32, ByVal sValues As String) As String


            Dim ik As Int32
            Dim ik1 As Int32
            Dim ik2 As Int32
            Dim ic1 As Int32
            Dim ic2 As Int32
            Dim sA As String
            Dim sAcR As String
            Dim sRR As String

            Dim sValue As String

            Dim srr2 As String

            Try
                sRR = ""
                m_CommPort.WriteCOM("W")

                Delay(N_Flag_No)

                sA = iAddress.ToString("0")
                txtWork3.Text = sA

                sAcR = sA + vbCr

                m_CommPort.WriteCOM(sAcR)

                Delay(N_Flag_No)
                ik = m_CommPort.ReadCOM(20)

                If ik > 0 Then
                    sRR = m_CommPort.InputStreamString
                    sRR = sRR.Substring(0, ik)
                    ' An echo mismatch is only logged; the value is still sent.
                    If sAcR <> sRR Then
                        Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  IF sAcR <> sRR " + sAcR + " < > " + sRR)
                    End If

                    sValue = sValues

                    sAcR = sValue + vbCr

                    m_CommPort.WriteCOM(sAcR)
                    srr2 = ""
                    ik1 = 0
                    ik2 = 0
                    ' Chunks are read and appended until "OK" appears. The wait before each read
                    ' grows with the number of chunks already seen without "OK": 0, then
                    ' N_Flag_No, then twice that. The third such chunk ends the attempt, and an
                    ' empty read ends it at once.
                    While True
                        Delay(ik2 * N_Flag_No)
                        ic1 = m_CommPort.ReadCOM(20)
                        If ic1 > 0 Then
                            srr2 += m_CommPort.InputStreamString
                            ik1 += ic1
                            ' Trims the accumulated text to the total character count reported by
                            ' the reads.
                            srr2 = srr2.Substring(0, ik1)
                            ic2 = srr2.IndexOf("OK")
                            If ic2 >= 0 Then
                                txtWork3.Text = "OK"
                                WRITE_LCIC_WIM_NEWs = srr2
                                Exit Function
                            Else
                                ik2 += 1
                                If ik2 < 3 Then

                                Else
                                    Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  IF ic3 < 3 Else: srr2 = " + srr2)
                                    WRITE_LCIC_WIM_NEWs = ""
                                    Exit Function
                                End If
                            End If
                        Else
                            Exit While
                        End If

                    End While
                    Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  IF ik2 < 0 Else: ik2 = " + ic1.ToString)

                    WRITE_LCIC_WIM_NEWs = ""
                Else
                    Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  IF ik < 0 Else: ik = " + ik.ToString)

                    WRITE_LCIC_WIM_NEWs = ""
                End If

            Catch ex As Exception
                Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  ex.msg = " + ex.Message)

                WRITE_LCIC_WIM_NEWs = ""

            End Try

        End Function


        ''' <summary>
        ''' Same exchange as WRITE_LCIC_WIM_NEWs, but the value is a Single formatted with six
        ''' decimals. Every failure path, and an echo mismatch, calls DoStop. A mismatch still goes
        ''' on to send the value.
        ''' </summary>
        Public Function WRITE_LCIC_WIM_NEWf(ByVal iAddress As Int32, ByVal fValue As Single) As String


            Dim ik As Int32
            Dim ik1 As Int32
            Dim ik2 As Int32
            Dim ic1 As Int32
            Dim ic2 As Int32
            Dim sA As String
            Dim sAcR As String
            Dim sRR As String

            Dim sValue As String

            Dim srr2 As String

            Try
                sRR = ""
                m_CommPort.WriteCOM("W")

                Delay(N_Flag_No)

                sA = iAddress.ToString("0")
                txtWork3.Text = sA

                sAcR = sA + vbCr

                m_CommPort.WriteCOM(sAcR)

                Delay(N_Flag_No)
                ik = m_CommPort.ReadCOM(20)

                If ik > 0 Then
                    sRR = m_CommPort.InputStreamString
                    sRR = sRR.Substring(0, ik)
                    If sAcR <> sRR Then
                        DoStop()
                    End If

                    ' Six decimals with a "." as the decimal point, for example 2.5 gives
                    ' "2.500000", whatever the current culture.
                    sValue = fValue.ToString("0.000000", System.Globalization.CultureInfo.InvariantCulture)

                    sAcR = sValue + vbCr

                    m_CommPort.WriteCOM(sAcR)
                    srr2 = ""
                    ik1 = 0
                    ik2 = 0
                    While True
                        Delay(ik2 * N_Flag_No)
                        ic1 = m_CommPort.ReadCOM(20)
                        If ic1 > 0 Then
                            srr2 += m_CommPort.InputStreamString
                            ik1 += ic1
                            srr2 = srr2.Substring(0, ik1)
                            ic2 = srr2.IndexOf("OK")
                            If ic2 >= 0 Then
                                txtWork3.Text = "OK"
                                WRITE_LCIC_WIM_NEWf = srr2
                                Exit Function
                            Else
                                ik2 += 1
                                If ik2 < 3 Then

                                Else
                                    DoStop()
                                    WRITE_LCIC_WIM_NEWf = ""
                                    Exit Function
                                End If
                            End If
                        Else
                            Exit While
                        End If

                    End While
                    DoStop()

                    WRITE_LCIC_WIM_NEWf = ""
                Else
                    DoStop()

                    WRITE_LCIC_WIM_NEWf = ""
                End If

            Catch ex As Exception

                DoStop()

                WRITE_LCIC_WIM_NEWf = ""

            End Try

        End Function


        ''' <summary>
        ''' Same read handshake as Read_LCIC_WIM_NEW, but the second reply field is returned with no
        ''' format check. On a mismatch, an empty read or an exception it only logs, and the
        ''' function result stays at its default, Nothing.
        ''' </summary>
        Public Function Read_LCIC_WIM_LONG(ByVal iAddress As Int32) As String
            Dim ik As Int32


            Dim sA As String
            Dim sR As String
            Dim sRr As String

            Dim sRRsplited() As String
            Try
                m_CommPort.WriteCOM("R")
                Delay(N_Flag_No)

                sA = iAddress.ToString("0")

                sR = sA + vbCr

                m_CommPort.WriteCOM(sR)

                Delay(N_Flag_No)
                ik = m_CommPort.ReadCOM(20)

                If ik > 0 Then
                    sRr = m_CommPort.InputStreamString
                    sRr = sRr.Substring(0, ik)

                    sRRsplited = sRr.Split(vbCr)

                    If sRRsplited(0) = sA Then
                        sRr = sRRsplited(1)
                        Read_LCIC_WIM_LONG = sRr


                    Else
                        Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_LONG()  IF sRRsplited(0) = sA Else: sA = " + sA)
                    End If
                Else

                    Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_LONG() IF ik<0 ELSE " + ik.ToString)

                End If 'If ik > 0 Then
            Catch ex As Exception
                Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_LONG() ex.m " + ex.Message)

            End Try
        End Function
        Public Sub Union()

            Dim fa As Single

            Dim i As Int32 = &H3039
        End Sub
        ''' <summary>
        ''' Reads up to four serial-number registers, starting at command number 1066 and counting
        ''' up, into iCalib_SerialNumber. It then rebuilds the display text from that array and
        ''' warns when the text starts with five underscores.
        ''' </summary>
        Private Sub Get_Serial_Number()
            ' Must run first: Read_LCIC_WIM3 below takes its command strings from
            ' iCalib_SerialNumberR.
            Init_SerialNumber_R_Command()

            Dim i As Int32 = 0
            Dim sValue As String
            Dim iValue As Double
            Dim fLenSerial As Byte

            sValue = "1"
            ' The loop stops after index 3, or earlier once a register reads back as 0. The string
            ' is compared numerically with 0 here.
            While ((sValue <> 0) And (i <= 3))
                Read_LCIC_WIM3(iCalib_SerialNumberR(i), CStr(CDbl("1066") + i), LBLWork, "0", sValue)
                If IsNumeric2(sValue) Then
                    iValue = CDbl(sValue)
                Else
                    iValue = &H5F5F5F
                End If

                ' Values whose magnitude is above the 24-bit limit, and non-numeric replies, both
                ' store fixed fallback values instead of the reading.
                If Math.Abs(iValue) > &HFFFFFF Then
                    iCalib_SerialNumber(i) = &H5F5F5FL
                Else
                    If IsNumeric2(sValue) Then
                        sValue = iValue
                    Else
                        sValue = "6250335"
                    End If

                    ' do whatever when number is 0 thru 16777215
                    iCalib_SerialNumber(i) = CLng(sValue)
                End If


                i += 1
            End While

            txtSerialNumber__Text = Get_SerialNumber_From_Int32_Array()
            LbLSerialNumberD__Text = txtSerialNumber__Text
            fLenSerial = LbLSerialNumberD__Text.Length

            ' Substring(0, 5) needs at least five characters, which this length test guarantees.
            If fLenSerial > 4 Then

                If LbLSerialNumberD__Text.Substring(0, 5) = "_____" Then
                    MessageBox.Show("Card Serial Number is not set.", "Attention!!! for VELLENO staff!", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If

            End If
        End Sub

        ''' <summary>
        ''' Returns True only when Serial_Number.txt, resolved against the current working
        ''' directory, exists and its first line equals one fixed text. Every path closes the file,
        ''' and any read error returns False.
        ''' </summary>
        Private Function Set_Serial_Number() As Boolean
            Dim jFile As Int32
            Dim scFileName As String
            Dim scReadLine As String
            scFileName = "Serial_Number.txt"
            jFile = FreeFile()
            If System.IO.File.Exists(scFileName) Then
                Try
                    FileOpen(jFile, scFileName, OpenMode.Input)
                    scReadLine = LineInput(jFile)

                    If scReadLine = "Alex from VELLENO" Then
                        FileClose(jFile)
                        Return True
                    Else
                        FileClose(jFile)
                        Return False
                    End If


                Catch excep As Exception
                    FileClose(jFile)

                    Return False

                End Try
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Fills slots 0 to 4 of iCalib_SerialNumberW with write commands for registers 1066 to
        ''' 1070, each ended by a CR, so the array needs at least five slots.
        ''' </summary>
        Public Sub Init_SerialNumber_W_Command()

            Dim i As Int32

            i = -1
            i += 1
            iCalib_SerialNumberW(i) = "W1066" + vbCr
            i += 1
            iCalib_SerialNumberW(i) = "W1067" + vbCr
            i += 1
            iCalib_SerialNumberW(i) = "W1068" + vbCr
            i += 1
            iCalib_SerialNumberW(i) = "W1069" + vbCr
            i += 1
            iCalib_SerialNumberW(i) = "W1070" + vbCr

        End Sub

        ''' <summary>
        ''' Packs at most 12 characters, three at a time, through Get_Int32_From_3_Chars and ends
        ''' the data with a 0 entry. For example, "ABCDEFG" fills slots 0 and 1 with "ABC" and
        ''' "DEF", slot 2 with "G" and slot 3 with 0. Twelve or eleven characters reach slot 4.
        ''' </summary>
        Private Sub Get_Int32_Array_From_SerialNumber(ByVal SerialNumber As String)
            Dim sn_len As Int32
            Dim d_n_len As Int32
            Dim i As Int32
            Dim subs_str As String

            sn_len = SerialNumber.Length
            If sn_len > 12 Then sn_len = 12

            d_n_len = sn_len Mod 3
            Dim Length_of_Int32_Array_Min_1 As Int32
            Length_of_Int32_Array_Min_1 = sn_len \ 3

            For i = 0 To Length_of_Int32_Array_Min_1 - 1
                subs_str = SerialNumber.Substring(3 * i, 3)
                iCalib_SerialNumber(i) = Get_Int32_From_3_Chars(subs_str)
            Next

            i = Length_of_Int32_Array_Min_1

            If d_n_len > 0 Then
                subs_str = SerialNumber.Substring(sn_len - d_n_len)
                iCalib_SerialNumber(i) = Get_Int32_From_3_Chars(subs_str)
                iCalib_SerialNumber(Length_of_Int32_Array_Min_1 + 1) = &H0L
            Else
                iCalib_SerialNumber(Length_of_Int32_Array_Min_1) = &H0L
            End If
        End Sub

        ''' <summary>
        ''' Sends R_command through Get_Response_From_LCIC and expects the reply to begin with
        ''' R_command_number. On success sResponse becomes the value after the prefix and separator,
        ''' with "." switched to DecSym, and the control turns white. A min/inf marker turns it
        ''' yellow and leaves sResponse as the raw reply.
        ''' </summary>
        Friend Sub Read_LCIC_WIM3(ByVal R_command As String, ByVal R_command_number As String, ByRef txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
            Dim ik1 As Int32
            Dim ik As Int32
            Dim iK3 As Int32
            Dim iK4 As Int32
            Dim skResponse(15) As String
            Dim ik_min As Int32

            ' Command numbers above 10 are matched by their full length, for example 4 for "1066".
            ' Smaller ones are matched by their first character only.
            If CDbl(R_command_number) > 10 Then
                ik_min = R_command_number.Length
            Else
                ik_min = 1
            End If
            Dim LastCRcounter As Int32 = 0

            While (True)
                sResponse = ""

                If Get_Response_From_LCIC(R_command, 25, sResponse) Then
                    ik1 = sResponse.Length
                    If sResponse.Substring(0, ik_min) = R_command_number Then
                        iK4 = sResponse.LastIndexOf(vbCr)
                        iK3 = sResponse.LastIndexOf("e") 'Exponent
                        ' A well-formed value ends in a two-digit exponent just before the last
                        ' CR. In "1066 1.500000e+00" plus a CR, the CR is at 17 and the "e" at 13.
                        If iK3 = iK4 - 4 Then
                            'OK

                        Else
                            'Show text box with yellow Background
                            If (sResponse.IndexOf("-1.797693e+308") > 0) Or (sResponse.IndexOf("-inf") > 0) Then
                                txtControl.BackColor = Color.Yellow

                                Exit While
                            Else
                                ' LastCRcounter is shared with the short-reply retry below, so
                                ' retries from both causes count against one limit of N_Flag_No.
                                ' After the limit a message is shown and extraction still goes
                                ' ahead.
                                LastCRcounter += 1
                                If LastCRcounter <= N_Flag_No Then
                                    Delay(N_Flag_No)
                                    Continue While
                                End If
                                MessageBox.Show("kE <> kR - 4 " + iK3.ToString + " " + (iK4 - 4).ToString, "", MessageBoxButtons.OK)
                            End If
                        End If

                        ' The last CR must lie beyond the prefix, otherwise there is no value to
                        ' cut out.
                        If iK4 > ik_min Then

                        Else
                            skResponse(LastCRcounter) = sResponse
                            LastCRcounter += 1
                            If LastCRcounter <= N_Flag_No Then
                                Delay(N_Flag_No)
                                Continue While
                            End If
                            MessageBox.Show("LastCRcounter " + LastCRcounter.ToString, "", MessageBoxButtons.OK)
                            Exit While
                        End If

                        Dim srSub As String
                        ' Skips the prefix and one separator character and stops before the last
                        ' CR. In the example above that is Substring(5, 12), which gives
                        ' "1.500000e+00".
                        srSub = sResponse.Substring(ik_min + 1, iK4 - 1 - ik_min)
                        sResponse = srSub
                        If sResponse.IndexOf(".") > 0 Then
                            If DecSym <> "." Then
                                sResponse = sResponse.Replace(".", DecSym)
                            End If
                        End If

                        txtControl.BackColor = Color.White

                        Exit While
                    Else
                        ' A reply with the wrong prefix is retried after a pause, at most three
                        ' more times, counted by ik from its default 0. DoEvents keeps the form
                        ' responsive during the wait.
                        Thread.Sleep(100)
                        Application.DoEvents()
                        ik += 1
                        If ik <= 2 Then
                            Continue While
                        End If
                    End If

                End If
                ' Any path that reaches here, including a failed Get_Response_From_LCIC, ends the
                ' attempt with sResponse as it stands.
                Exit While
            End While
        End Sub


        Public Sub Init_LbLElectron2()

            Dim LbLElLnum2 As Int32
            LbLElLnum2 = LbLElLnum2
        End Sub

        Public Sub ShowT_Hide_F_RR2(ByVal i_Top As Int32, ByVal FT As Boolean)

        End Sub
        Public Sub ShowT_Hide_F__LL2(ByVal i_Top As Int32, ByVal FT As Boolean)

        End Sub
        Public Sub MoveToRightElectrons2()

        End Sub

    End Class
End Namespace

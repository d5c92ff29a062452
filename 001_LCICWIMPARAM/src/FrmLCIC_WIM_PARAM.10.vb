' Downloads a saved parameter file into the board over the serial link, and reads board values and
' its serial number back. Write_AllParam checks the file's header lines and collects its values
' into sSaveBoard_ALL_param by parameter number. It then writes each one through m_CommPort and
' reads it back to compare before moving on. Reads and writes use one exchange pattern: a command
' letter, then the address and a carriage return, which the board echoes, then the value. The
' serial number is held in iCalib_SerialNumber as integers of three packed characters each, ended
' by a zero slot, and Init_SerialNumber_R_Command must fill the read commands before
' Get_Serial_Number3 uses them.
Imports System.IO.Ports
Imports JalveVex.Win.Widgets
Imports SDMan

Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one value with the "W" command and returns the collected board reply once it contains
    ''' "OK", or an empty string on any other outcome, including an exception. The address goes
    ''' first and its echo is compared with what was sent. The value follows with six decimals, so
    ''' 1.5 travels as "1.500000" plus a carriage return.
    ''' </summary>
    Public Function WRITE_LCIC_WIM_NEWf(ByVal iAddress As Integer, _
                                         ByVal fValue As Single) As String
        Try
            Dim ik As Integer
            Dim ikE As Integer
            Dim ikv As Integer
            Dim ifP As Integer
            Dim sA As String
            Dim sV As String
            Dim sR As String
            Dim sRR As String
            Dim RRsplited(9) As String

            sR = ""
            m_CommPort.WriteCOM("W")
            Delay(N_Flag_No)
            sA = iAddress.ToString("0")
            txtWork3.Text = sA

            sRR = sA + ControlChars.Cr
            m_CommPort.WriteCOM(sRR)
            Delay(N_Flag_No)
            ik = m_CommPort.ReadCOM(20)
            If ik > 0 Then
                sR = m_CommPort.InputStreamString ' return everything
                ' ReadCOM returns a byte count, and only that many characters of the stream text
                ' belong to this reply.
                sR = sR.Substring(0, ik)
                If sRR <> sR Then System.Diagnostics.Debugger.Break()
                sV = fValue.ToString("0.000000")
                sRR = sV + ControlChars.Cr
                m_CommPort.WriteCOM(sRR)
                sRR = ""

                ikE = 0
                ' Up to three reads wait 0, N_Flag_No and 2*N_Flag_No before each read, and
                ' replies are appended so an "OK" split across reads is still found; a read that
                ' returns nothing ends the attempt.
                For ifP = 0 To 2
                    Delay(ifP * N_Flag_No)
                    ik = m_CommPort.ReadCOM(20)
                    If ik > 0 Then
                        sRR += m_CommPort.InputStreamString
                        ikE = ikE + ik
                        sRR = sRR.Substring(0, ikE)
                        ikv = sRR.IndexOf("OK")

                        If ikv >= 0 Then
                            txtWork3.Text = "OK"
                            Return sRR
                        Else
                            If ifP >= 2 Then
                                System.Diagnostics.Debugger.Break()
                                Return ""
                            End If
                        End If
                    Else
                        Exit For
                    End If
                Next ifP

                System.Diagnostics.Debugger.Break()
                Return ""
            Else
                System.Diagnostics.Debugger.Break()
                Return ""
            End If
        Catch ex As Exception
            System.Diagnostics.Debugger.Break()
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Restores board parameters from a text file. Line one must contain csFile_Name and line two
    ''' csBoard_Serial_Number; line three is compared with sVersionName and line four holds remarks.
    ''' Then comes one "number value" line per parameter up to csENDPARAM. A serial or version
    ''' mismatch asks the user through Do_Warning_From_Param_File before anything is sent. Each
    ''' stored value is written, read back and compared; one that keeps failing is skipped when
    ''' Varifying_Is_Failed returns True, otherwise the download stops and Do_End_Application is
    ''' called.
    ''' </summary>
    Public Sub Write_AllParam(ByVal Param_txt As String)

        Dim sWork As String
        Dim s3 As String
        Dim yesnocancelD As DialogResult
        Dim yesnoD As DialogResult
        Dim yesnoD2 As DialogResult
        Dim yesnoD3 As DialogResult
        Dim Flag_Value_is_OK As Boolean = False
        Dim Flag_Param_File_Is_Bad As Boolean = False
        Dim ik As Integer
        Dim kF As Integer
        Dim iA As Integer
        Dim [iF] As Integer

        Dim fS As Single
        Dim fr As Single
        Dim fr_abs As Single

        Dim ikF1 As Integer
        Dim fLower As Single
        Dim fUpper As Single

        Dim ArrOfStrings() As String
        Dim sCurVersionName As String
        Dim iParam_no As Integer
        Dim sParamValue As String
        Dim sSentValue As String
        Dim sReadValue As String
        Dim k As Integer
        Dim ikI As Integer
        Dim i As Integer
        Dim sSemicollons As String
        Dim ikTotal_Params As Integer
        Dim Flag_Download_param_Success As Boolean

        Dim fsA As Single
        Dim fsR As Single
        Dim ifDelta As Single

        Dim ikSemi9 As Integer
        Dim sSemicollonsAfter9 As String
        Dim ifCurPartValue As Integer

        Dim iLR_WriteVerifyCounter As Integer
        Dim iLR_sNoValueCounter As Integer
        Dim iLR_sOverValueCounter As Integer

        Dim ik_New As Integer
        Dim ik_e_plus As Integer
        Dim ikNew2 As Integer

        Dim iRepeatCounter_tmp As Integer

        Dim sTitle_sWarningA As String
        Dim sWarningB As String

        Dim iFileNo As Integer

        ' FreeFile hands out an unused file number for the VB file functions, and each exit after
        ' FileOpen closes it with FileClose.
        iFileNo = FreeFile()

        ' Does the file exist?
        If System.IO.File.Exists(Param_txt) = False Then
            GoTo ExitProcedure
        End If

        Try
            FileOpen(iFileNo, Param_txt, OpenMode.Input)
            sWork = LineInput(iFileNo) : ' Saved by Name: header

            kF = sWork.IndexOf(csFile_Name)
            If kF < 0 Then
                ParametersFileIsBad(Param_txt)
                FileClose(iFileNo)
                Exit Sub
            End If

            sWork = LineInput(iFileNo) : ' the Wim II Board Serial Number is: III7
            kF = sWork.IndexOf(csBoard_Serial_Number)
            If kF < 0 Then
                ParametersFileIsBad(Param_txt)
                FileClose(iFileNo)
                Exit Sub
            End If

            ' The serial number only needs to appear somewhere in the second line; a match skips
            ' the warning entirely.
            iA = sWork.IndexOf(txtSerialNumber.Text)
            If iA >= 0 Then
            Else
                ' Do warning func
                kF = sWork.IndexOf(":")
                ' The board number from the file is everything after the first colon; a line
                ' without a colon only logs and leaves s3 as it was.
                If kF >= 0 Then
                    s3 = sWork.Substring(kF + 1)
                Else
                    Add_to_ErrorLogFileName("Sub:Write_AllParam()  IF ikF < 0 Else: ikF = " & kF & " file:" & s3)
                End If

                sTitle_sWarningA = "* You ask to download to board serial numbered " & txtSerialNumber.Text & "."
                sWarningB = "but this set of parameters was uploaded from board # " & s3 & "."
                ' A value of 0 asks the user and aborts on refusal, 1 accepts the mismatch
                ' silently, and any other value only signals the debugger and continues.
                If iFlag_Bad_SerialNumberOR_version = 0 Then
                    Flag_Value_is_OK = Do_Warning_From_Param_File(sTitle_sWarningA, sWarningB)
                    If Flag_Value_is_OK = False Then
                        FileClose(iFileNo)
                        Exit Sub
                    End If
                ElseIf iFlag_Bad_SerialNumberOR_version = 1 Then
                Else
                    System.Diagnostics.Debugger.Break()
                End If

            End If

        Catch ex2 As Exception
            FileClose(iFileNo)
            System.Diagnostics.Debugger.Break()
            Exit Sub
        End Try


        sWork = LineInput(iFileNo) : ' for Wim Card Version 221
        ' Unlike the serial check, a version mismatch prompts the user whatever
        ' iFlag_Bad_SerialNumberOR_version holds.
        kF = sWork.IndexOf(sVersionName)
        If kF < 0 Then
            ' Do warning func
            kF = sWork.IndexOf(":")
            If kF >= 0 Then
                s3 = sWork.Substring(kF + 1)
            Else
                Add_to_ErrorLogFileName("Sub:Write_AllParam()  IF2 ikF < 0 Else: ikF = " & kF & " file:" & s3)
            End If

            sTitle_sWarningA = "* You ask to download to " & sVersionName & " board version,"
            sWarningB = "but this set of parameters was uploaded from " & s3 & " board version."
            Flag_Value_is_OK = Do_Warning_From_Param_File(sTitle_sWarningA, sWarningB)
            If Flag_Value_is_OK = False Then
                FileClose(iFileNo)
                Exit Sub
            End If

        End If

        sWork = "Are you sure you want to DOWNLOAD the selected file "
        sWork += vbLf + vbCr + Param_txt
        sWork += vbLf + vbCr + "into the board?"
        sWork += vbLf + vbCr + "Note: This download will OVERRIDE the current board parameters."
        sWork += vbLf + vbCr + "Therefore, it is recommended to first UPLOAD the current board parameters for a backup."
        yesnocancelD = MessageBox.Show(sWork, "Attention!!!", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Warning, CType(ciFilter_Max, MessageBoxDefaultButton))
        If yesnocancelD = DialogResult.Yes Then


            ' Close some groups
            GrLibrary.Enabled = False

            User_wants_to_Terminate_The_Process = False

            LstBxParamFiles.Visible = True
            ' Selecting and then deselecting the first item leaves the list with no selection; the
            ' list needs at least one item or SetSelected throws.
            LstBxParamFiles.SetSelected(0, True)
            LstBxParamFiles.SetSelected(0, False)
            btnCancel.Enabled = False
            FileFromBrowse = ""
        Else
            FileClose(iFileNo)
            Exit Sub
        End If

        sWork = LineInput(iFileNo)
        ' Only the trimmed text after the label is kept; consuming this line here makes the loop
        ' below start on the first value line.
        sWork = sWork.Replace("Remarks:", "")
        txtRemarks.Text = sWork.Trim

        Try

            ' Ports setting
            m_CommPort.Close()
            A2D_WGT_Flag = True

            ' The port is reopened at iBaudRateCur with 8 data bits, no parity and one stop bit
            ' before any transfer.
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            txtWork3.BackColor = Color.Yellow
            Dim ik_tick As Integer
            Dim ik_tick2 As Integer
            ik_tick = GetTickCount()

            ik_tick2 = 0

            btnUploadParameters.Enabled = False
            BtnDownloadParameters.Enabled = False

            Dim jk As Integer

            ' Clearing the table first means a parameter absent from the file stays empty and is
            ' skipped later, not sent with a value left from an earlier run.
            For jk = 0 To iMAX_PARAM
                sSaveBoard_ALL_param(jk) = ""
            Next jk

            lblErrMessage.Left = ProgressBar1.Left
            lblErrMessage.Text = "Download in process. Note - it takes a few minutes and may NOT be aborted."

            lblErrMessage.Visible = True
            LbLWrireVerifyStatus.Visible = True

            ' At most iMAX_PARAM+1 lines are read, so a longer file is cut off without needing the
            ' end marker.
            For i = 0 To iMAX_PARAM


                sWork = LineInput(iFileNo) : ' -Parameters Values-

                ' The end-marker test comes before the EOF test, so the file must end with
                ' csENDPARAM: if the last line read is a value line, EOF is already true and the
                ' file is rejected without storing that line.
                If sWork = csENDPARAM Then
                    Exit For
                End If

                If EOF(iFileNo) Then
                    FileClose(iFileNo)
                    ParametersFileIsBad(Param_txt)
                    Flag_Param_File_Is_Bad = True
                    ' Success stays True here so the cleanup does not end the application, while
                    ' Flag_Param_File_Is_Bad suppresses the success message.
                    Flag_Download_param_Success = True
                    GoTo ExitAfterParamDownload
                End If

                ' One pass of Replace turns two spaces into one, so number and value may be
                ' separated by one or two spaces; "12  3.5" becomes "12 3.5", giving parameter 12
                ' and value "3.5".
                sWork = sWork.Replace("  ", " ")
                ArrOfStrings = sWork.Split(New Char() {" "c})
                iParam_no = CInt(ArrOfStrings(0))
                sParamValue = ArrOfStrings(1)

                ' A later line with the same number overwrites the stored value, but the counter
                ' still grows, so it counts lines kept rather than distinct parameters.
                If iParam_no <= iMAX_PARAM Then
                    sSaveBoard_ALL_param(iParam_no) = sParamValue
                    iLR_WriteVerifyCounter = iLR_WriteVerifyCounter + 1
                Else
                    Add_to_ErrorLogFileName("Sub:Write_AllParam()  IF iA> iMAX_PARAM Else: iA = " & iParam_no)
                End If


            Next i

            FileClose(iFileNo)


            ProgressBar1.Visible = True
            ' Maximum is that count plus two with the bar starting at 1, and the bar rises once
            ' per verified slot, which is at most the count, so Value stays within Maximum.
            ProgressBar1.Maximum = iLR_WriteVerifyCounter + 2
            ProgressBar1.Value = 1
            lblErrMessage.Visible = True

            ' From here the counter is reused as a running count of parameters sent, which drives
            ' the status label intervals.
            iLR_WriteVerifyCounter = 0
            iLR_sNoValueCounter = 0
            Flag_Download_param_Success = True
            FLag_TMP_Save_Board2 = True
            Get_Right_To_Save()
            ' The "{" handshake of a locked board leaves the port closed; the writes need it open.
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            ' Parameters go out one at a time in ascending number order, from slot 0 to
            ' iMAX_PARAM.
            For jk = 0 To iMAX_PARAM
                ' When Flag_Cancel is set the user confirms the abort; Yes leaves the loop into
                ' the same cleanup as a finished pass, and No clears the flag and carries on.
                If Flag_Cancel Then

                    btnCancel.Enabled = True
                    Flag_Cancel = False
                    Update_PW_Timeout()
                    yesnoD2 = MessageBox.Show(csAreYouSureToAbortProcess, "Attention!!!", _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Warning, CType(ciFilter_Max, MessageBoxDefaultButton))
                    Update_PW_Timeout()
                    If yesnoD2 = DialogResult.Yes Then
                        Exit For
                    End If
                End If

                MoveToLeftElectrons()

                sParamValue = sSaveBoard_ALL_param(jk)
                ' Slots not filled from the file, and numbers Do_Limitations rejects, jump
                ' straight to the next parameter.
                If sParamValue = "" Then GoTo SkipThisParamDownload

                iParam_no = jk
                If Do_Limitations(iParam_no) = False Then
                    GoTo SkipThisParamDownload
                End If

                sSentValue = sParamValue

                iLR_WriteVerifyCounter = iLR_WriteVerifyCounter + 1
                ' Every fifth parameter sent updates the label and pauses with Delay(100) so the
                ' text can be seen.
                If iLR_WriteVerifyCounter Mod 5 = 0 Then
                    LbLWrireVerifyStatus.Text = "Data are restored: " & iParam_no
                    LbLWrireVerifyStatus.Refresh()
                    Delay(100)
                End If

                ' These three retry counters are per parameter: one for empty write replies, one
                ' for a zero read-back, and one for a ratio above the upper bound.
                ik_New = 0
                iLR_sNoValueCounter = 0
                iLR_sOverValueCounter = 0


' Retries jump back here and resend the same value. Each failure kind allows three resends, four
' attempts in all, before the case is handed to Varifying_Is_Failed.
CheckingOfCalib_PW2_Changed2Again:

                ' A value written with a positive exponent above 35 is not sent: "2.5e+40" yields
                ' 40 and is skipped, while "2.5e+12" goes through.
                ik_e_plus = sSentValue.IndexOf("e+")
                If ik_e_plus >= 0 Then
                    sWork = sSentValue.Substring(ik_e_plus + 2)
                    ikNew2 = CInt(sWork)
                    If ikNew2 > 35 Then GoTo SkipThisParamDownload
                End If

                sWork = WRITE_LCIC_WIM_NEWs(iParam_no, sSentValue)
                ' The read-back follows each write, even one that returned nothing, so
                ' Varifying_Is_Failed can be given what the board holds.
                sReadValue = Read_LCIC_WIM_NEW(iParam_no)

                If sWork = "" Then
                    iLR_sNoValueCounter = iLR_sNoValueCounter + 1
                    If iLR_sNoValueCounter <= 3 Then
                        GoTo CheckingOfCalib_PW2_Changed2Again
                    Else
                        If Varifying_Is_Failed(iParam_no, sSentValue, sReadValue) = True Then GoTo SkipThisParamDownload
                        Flag_Download_param_Success = False
                        GoTo ExitAfterParamDownload
                    End If
                Else

                    ' CType converts both texts using the current culture's number format.
                    fS = CType(sSentValue, Single)
                    fr = CType(sReadValue, Single)

                    ' A zero read-back cannot be divided into, so it passes only when the sent
                    ' value is within 0.00001 of zero; otherwise it counts as a retry.
                    If fr = 0 Then
                        fr_abs = Math.Abs(fS)
                        If fr_abs <= 0.00001 Then
                            GoTo CheckingOfCalib_Label_Passed
                        Else
                            iLR_sOverValueCounter = iLR_sOverValueCounter + 1
                            If iLR_sOverValueCounter <= 3 Then
                                GoTo CheckingOfCalib_PW2_Changed2Again
                            Else
                                If Varifying_Is_Failed(iParam_no, sSentValue, sReadValue) = True Then GoTo SkipThisParamDownload
                                Flag_Download_param_Success = False
                                GoTo ExitAfterParamDownload
                            End If
                        End If
                    Else
                        ' The test is on the ratio sent/read, accepted from 0.990 to 1.010. Sent
                        ' 100 with read 99.5 gives 1.005 and passes; read 98 gives about 1.020 and
                        ' is resent; read 102 gives about 0.980 and fails at once without a
                        ' resend. A read value of opposite sign gives a negative ratio and also
                        ' fails at once.
                        fr = fS / fr
                        If fr < 0.990 Then
                            If Varifying_Is_Failed(iParam_no, sSentValue, sReadValue) = True Then GoTo SkipThisParamDownload
                            Flag_Download_param_Success = False
                            GoTo ExitAfterParamDownload
                        End If

                        If fr > 1.010 Then
                            ik_New = ik_New + 1
                            If ik_New <= 3 Then
                                GoTo CheckingOfCalib_PW2_Changed2Again
                            Else
                                If Varifying_Is_Failed(iParam_no, sSentValue, sReadValue) = True Then GoTo SkipThisParamDownload
                                Flag_Download_param_Success = False
                                GoTo ExitAfterParamDownload
                            End If
                        Else
CheckingOfCalib_Label_Passed:
                            ' A separate every-seventh interval reports verification progress on
                            ' the same label.
                            If (iLR_WriteVerifyCounter Mod 7 = 0) Then
                                LbLWrireVerifyStatus.Text = "Data are verified: " & iParam_no
                                LbLWrireVerifyStatus.Refresh()
                                Delay(100)
                            End If

                            txtWork3.Text = iParam_no
                            ProgressBar1.Value += 1

                            ' DoEvents lets the form repaint and handle pending clicks between
                            ' parameters, since this loop runs on the UI thread.
                            Application.DoEvents()
                        End If
                    End If
                End If

SkipThisParamDownload:

            Next jk

' Every exit from the loop except an exception comes through here: a finished pass, an abort, a
' rejected file and a fatal verify failure.
ExitAfterParamDownload:
            lblErrMessage.Text = ""
            lblErrMessage.Visible = False
            LbLWrireVerifyStatus.Visible = False
            m_CommPort.Close()
            txtWork3.BackColor = Color.White
            ProgressBar1.Visible = False

            ' A terminate request or a failed verify calls Do_End_Application before the success
            ' message is considered.
            If User_wants_to_Terminate_The_Process = True Then
                Do_End_Application()
            End If

            If (Flag_Download_param_Success = False) Then
                Do_End_Application()
            End If

            If Flag_Param_File_Is_Bad = False Then
                ' Success!!!
                Update_PW_Timeout()
                MessageBox.Show("All parameters from file: " & vbLf & vbCr & Param_txt & vbLf & vbCr & " were downloaded successfully to the board!", "Success!!!", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Update_PW_Timeout()
            End If

            ' The list is again left with no selection, the library controls are re-enabled, and
            ' Show_Selected_File gets an empty name while the box is briefly writable.
            LstBxParamFiles.SetSelected(0, True)
            LstBxParamFiles.SetSelected(0, False)
            GrLibrary.Enabled = True
            LstBxParamFiles.Enabled = True
            BtnBrowse.Enabled = True
            txtSelectedFile.ReadOnly = False
            Show_Selected_File("")
            txtSelectedFile.ReadOnly = True

        Catch ex As Exception
            ' On an exception the port and file are closed and the message is only logged, with no
            ' dialog for the user.
            m_CommPort.Close()
            lblErrMessage.Visible = False
            LbLWrireVerifyStatus.Visible = False
            txtWork3.BackColor = Color.White
            ProgressBar1.Visible = False
            FileClose(iFileNo)
            Add_to_ErrorLogFileName("Sub:Write_AllParam()  ex:" & ex.Message)
        End Try

        ' Upload and download buttons are re-enabled after both the normal and the exception path;
        ' earlier exits happen before they were disabled.
        btnUploadParameters.Enabled = True
        BtnDownloadParameters.Enabled = True

ExitProcedure:
    End Sub

    ''' <summary>
    ''' Runs Read_AllParam with file selection locked, then refreshes the file list. When
    ''' iFlag_End_Status is positive and a file name was produced, it selects that file and reports
    ''' success.
    ''' </summary>
    Private Sub btnReadBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadParameters.Click

        LbLSelectedFile.Visible = False
        txtSelectedFile.Visible = False

        btnCancel.Enabled = True
        User_wants_to_Terminate_The_Process = False
        Update_PW_Timeout()
        ' gsShortFimeName is cleared first so a name present after Read_AllParam returns was set
        ' during the read.
        gsShortFimeName = ""
        FileFromBrowse = ""
        BtnBrowse.Enabled = False
        LstBxParamFiles.Enabled = False
        GrLibrary.Enabled = False
        Read_AllParam()
        BtnBrowse.Enabled = True
        LstBxParamFiles.Enabled = True
        GrLibrary.Enabled = True
        Show_param_dir()

        If (iFlag_End_Status > 0) Then
            If gsShortFimeName <> "" Then
                Dim cOunt As Integer
                Dim icOunt As Integer

                cOunt = LstBxParamFiles.Items.Count

                ' FindString gives the first item starting with the name, or -1 when none does,
                ' which the range test rejects; both branches report the same success and clear
                ' sUploadFile, differing only in whether the file gets selected.
                icOunt = LstBxParamFiles.FindString(gsShortFimeName)

                Update_PW_Timeout()
                If icOunt >= 0 And icOunt <= cOunt - 1 Then
                    LstBxParamFiles.SetSelected(icOunt, True)
                    Select_file()

                    Update_PW_Timeout()
                    MessageBox.Show("All parameters were uploaded successfully to file: " & vbLf & vbCr & sUploadFile, "Success!!!", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                    sUploadFile = ""
                Else
                    Update_PW_Timeout()
                    MessageBox.Show("All parameters were uploaded successfully to file: " & vbLf & vbCr & sUploadFile, "Success!!!", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                    sUploadFile = ""
                End If
                Update_PW_Timeout()
            End If
        End If

        btnCancel.Enabled = False
        BtnBrowse.Enabled = True
        LstBxParamFiles.Enabled = True
        GrLibrary.Enabled = True

    End Sub

    Private Sub BtnSaveBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDownloadParameters.Click
        DownloadParameters()
    End Sub

    ''' <summary>
    ''' Reads one value with the "R" command and splits the reply on carriage returns, expecting the
    ''' echoed address first and the value second. For address 37, "37\r1.250000\r" gives
    ''' "1.250000". On a wrong echo, no reply or an exception it logs and returns Nothing, as a
    ''' function reaching End Function without Return yields the default value.
    ''' </summary>
    Public Function Read_LCIC_WIM_LONG(ByVal iAddress As Integer) As String
        ' This is a good code for reading wim coefficients.
        Dim ik As Integer
        Dim sA As String
        Dim sR As String
        Dim sRR As String
        Dim RRsplited() As String
        Try
            m_CommPort.WriteCOM("R")
            Delay(N_Flag_No)
            sA = iAddress.ToString("0")
            sRR = sA & ControlChars.Cr
            m_CommPort.WriteCOM(sRR)
            Delay(N_Flag_No)

            ik = m_CommPort.ReadCOM(20)
            If ik > 0 Then
                sR = m_CommPort.InputStreamString
                sR = sR.Substring(0, ik)
                RRsplited = sR.Split(New Char() {ControlChars.Cr})
                ' A reply without a carriage return splits into one element, so RRsplited(1)
                ' throws and the catch below logs it.
                If RRsplited(0) = sA Then
                    sR = RRsplited(1)
                    Return sR
                Else
                    Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_LONG()  IF sRRsplited(0) = sA Else: sA = " & sA)
                End If
            Else
                Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_LONG() IF ik<0 ELSE " & ik)
                GoTo ExitFunction
            End If

        Catch ex As Exception
            Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_LONG() ex.m " & ex.Message)
            GoTo ExitFunction
        End Try

ExitFunction:
    End Function


    Public Sub Union()
        Dim icur As Integer
        Dim curi As Single
        Dim cursng As Single
        Dim curlong As Long

        icur = 12345
    End Sub


    ''' <summary>
    ''' Reads up to four serial number words into iCalib_SerialNumber, each expecting echo number
    ''' 1066 plus its index, and stops after the first word that reads as zero. The words are then
    ''' decoded into text for txtSerialNumber and LbLSerialNumberD.
    ''' </summary>
    Private Sub Get_Serial_Number3()
        Init_SerialNumber_R_Command()
        Dim i1 As Integer = 0
        Dim kM As Byte
        Dim ssssC As String
        ' Starting the text at "1" makes the first pass run; afterwards it holds the last numeric
        ' reply, and a zero ends the loop.
        Dim sCalibration_SerialNumber1_3 As String = "1"
        Dim d2 As Double
        Do While Not (CDbl(sCalibration_SerialNumber1_3) = 0) And i1 <= 3
            Read_LCIC_WIM3(iCalib_SerialNumberR(i1), CType(1066 + i1, String), LBLWork, "0", ssssC)
            sCalibration_SerialNumber1_3 = ssssC
            ' A non-numeric reply, and a value whose magnitude exceeds 16777215, the largest
            ' three-byte number, both leave 6250335 in the slot.
            If IsNumeric2(ssssC) = True Then
                d2 = CType(ssssC, Double)
            Else
                d2 = CType(6250335, Double)
            End If

            If Math.Abs(d2) > 16777215 Then
                iCalib_SerialNumber(i1) = 6250335
            Else
                If IsNumeric2(sCalibration_SerialNumber1_3) = True Then
                    sCalibration_SerialNumber1_3 = CType(d2, String)
                Else
                    sCalibration_SerialNumber1_3 = CType(6250335, String)
                End If
                iCalib_SerialNumber(i1) = CType(sCalibration_SerialNumber1_3, Long)
            End If

            i1 = i1 + 1
        Loop
        txtSerialNumber.Text = Get_SerialNumber_From_Int32_Array()
        LbLSerialNumberD.Text = txtSerialNumber.Text
        kM = CType(LbLSerialNumberD.Text.Length, Byte)
        ' Only a text of five or more characters is tested, and five leading underscores raise the
        ' not-set warning.
        If kM > 4 Then
            If LbLSerialNumberD.Text.Substring(0, 5) = "_____" Then MessageBox.Show("Card Serial Number is not set.", "Attention!!! for VELLENO staff!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when Serial_Number.txt exists in the current directory and its first line
    ''' equals one fixed text. A missing file, a different line or a read error, such as an empty
    ''' file, gives False.
    ''' </summary>
    Private Function Set_Serial_Number() As Boolean
        Dim iFileNo As Integer
        Dim sFileName As String = "Serial_Number.txt"
        iFileNo = FreeFile()

        ' Does the file exist?
        If System.IO.File.Exists(sFileName) = False Then
            Return False
        End If
        Try
            FileOpen(iFileNo, sFileName, OpenMode.Input)
            Dim sFileReadLine As String = LineInput(iFileNo)

            If sFileReadLine = "Dana from VELLENO" Then
                FileClose(iFileNo)
                Return True
            End If

            FileClose(iFileNo)
            Return False
        Catch ex As Exception
            FileClose(iFileNo)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Fills slots 0 to 4 of iCalib_SerialNumberR with the five read commands in address order; the
    ''' index starting at -1 makes the first assignment land on slot 0. Get_Serial_Number3 reads
    ''' only slots 0 to 3.
    ''' </summary>
    Public Sub Init_SerialNumber_R_Command()
        Dim ikCal As Integer = -1

        ikCal = ikCal + 1
        iCalib_SerialNumberR(ikCal) = cR1066_SerialNumber1_3
        ikCal = ikCal + 1
        iCalib_SerialNumberR(ikCal) = cR1067_SerialNumber1_3
        ikCal = ikCal + 1
        iCalib_SerialNumberR(ikCal) = cR1068_SerialNumber1_3
        ikCal = ikCal + 1
        iCalib_SerialNumberR(ikCal) = cR1069_SerialNumber1_3
        ikCal = ikCal + 1
        iCalib_SerialNumberR(ikCal) = cR1070_SerialNumber1_3
    End Sub

    ''' <summary>
    ''' Same layout for the write commands, slots 0 to 4 of iCalib_SerialNumberW.
    ''' </summary>
    Public Sub Init_SerialNumber_W_Command()
        Dim ikCal As Integer = -1
        ikCal = ikCal + 1
        iCalib_SerialNumberW(ikCal) = cW1066_SerialNumber1_3
        ikCal = ikCal + 1
        iCalib_SerialNumberW(ikCal) = cW1067_SerialNumber1_3
        ikCal = ikCal + 1
        iCalib_SerialNumberW(ikCal) = cW1068_SerialNumber1_3
        ikCal = ikCal + 1
        iCalib_SerialNumberW(ikCal) = cW1069_SerialNumber1_3
        ikCal = ikCal + 1
        iCalib_SerialNumberW(ikCal) = cW1070_SerialNumber1_3
    End Sub

    ''' <summary>
    ''' Rebuilds the serial text from slots 0 to 3, three characters per slot, and stops at the
    ''' first zero slot; slots holding packed "ABC", packed "DE" and 0 give "ABCDE".
    ''' </summary>
    Private Function Get_SerialNumber_From_Int32_Array() As String
        Dim ik As Integer
        Dim s3 As String

        s3 = ""
        For ik = 0 To 3
            If iCalib_SerialNumber(ik) = 0 Then
                Return s3
            End If

            s3 = s3 & Get_3_Chars_From_Int32(CType(iCalib_SerialNumber(ik), Integer))
        Next ik
        Return s3

    End Function

    ''' <summary>
    ''' Inverse of the above: the serial is cut to 12 characters and packed three per slot, then the
    ''' slot after the last group is zeroed as terminator. "ABCDEFG" fills slot 0 with "ABC", slot 1
    ''' with "DEF" and slot 2 with "G", and zeroes slot 3. A 12-character serial zeroes slot 4, so
    ''' the array needs at least five slots.
    ''' </summary>
    Private Sub Get_Int32_Array_From_SerialNumber(ByVal SerialNumber As String)
        Dim ik As Integer
        Dim SNlen As Integer = SerialNumber.Length
        If SNlen > 12 Then
            SNlen = 12
        End If
        Dim imodls As Integer = SNlen Mod 3
        Dim ikarr_Len As Integer = SNlen \ 3
        Dim sSerial3 As String
        For ik = 0 To ikarr_Len - 1
            sSerial3 = SerialNumber.Substring(3 * ik, 3)
            iCalib_SerialNumber(ik) = Get_Int32_From_3_Chars(sSerial3)
        Next ik
        ik = ikarr_Len
        If imodls > 0 Then
            sSerial3 = SerialNumber.Substring(SNlen - imodls)
            iCalib_SerialNumber(ik) = Get_Int32_From_3_Chars(sSerial3)
            iCalib_SerialNumber(ikarr_Len + 1) = 0
        Else
            iCalib_SerialNumber(ikarr_Len) = 0
        End If
    End Sub


    ''' <summary>
    ''' Reads one value through Get_Response_From_LCIC and leaves it in sResponse with the echo and
    ''' the final carriage return removed and "." swapped for DecSym. The reply must end in a
    ''' four-character exponent just before its last carriage return. For "1066", the reply
    ''' "1066\r1.234000e+03\r" has its last carriage return at 17 and "e" at 13, and yields
    ''' "1.234000e+03".
    ''' </summary>
    Public Sub Read_LCIC_WIM3(ByVal R_command As String, ByVal R_command_number As String, ByRef txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim ikCRcounter As Integer

        Dim iRepeatCounter_tmp As Integer

        Dim k_r As Integer
        Dim k_e As Integer
        Dim k_v As Integer
        Dim kLenResponse As Integer
        Dim is2 As String
        Dim ik_Read As Integer
        Dim icurStart As Integer
        Dim cLastCRPosF As Integer
        Dim cResponses(15) As String

        ' R_command_number must be numeric text or CType throws; above 10 its full length is
        ' compared with the reply start, otherwise only the first character.
        If CType(R_command_number, Double) > 10.0 Then
            icurStart = R_command_number.Length
        Else
            icurStart = 1
        End If

        ikCRcounter = 0
ReadChecking1:

        sResponse = ""
        If Get_Response_From_LCIC(R_command, c_i7_Gain, sResponse) = False Then
            GoTo FunctionExit
        End If

        kLenResponse = sResponse.Length

        If sResponse.Substring(0, icurStart) = R_command_number Then
            cLastCRPosF = sResponse.LastIndexOf(ControlChars.Cr)
            k_e = sResponse.LastIndexOf("e")
            ' A five-character exponent fails this shape test, so the "-1.797693e+308" reply lands
            ' here and is flagged with a yellow background, with sResponse left unparsed.
            If k_e <> cLastCRPosF - 4 Then
                If sResponse.IndexOf("-1.797693e+308") > 0 Then
                    txtControl.BackColor = Color.Yellow
                    Exit Sub
                End If
                ' ikCRcounter is shared with the carriage-return test below, so the two together
                ' allow N_Flag_No retries. After a failed shape test a message box is shown and
                ' parsing continues anyway.
                ikCRcounter = ikCRcounter + 1
                If ikCRcounter <= N_Flag_No Then
                    Delay(N_Flag_No)
                    GoTo ReadChecking1
                End If
                MessageBox.Show("kE <> kR - 4 " & k_e & " " & cLastCRPosF - 4, "", MessageBoxButtons.OK)
            End If

            ' A reply whose last carriage return sits at or before the echo length holds no value
            ' yet; it is kept in cResponses and the read is retried.
            If cLastCRPosF > icurStart Then
            Else
                cResponses(ikCRcounter) = sResponse
                ikCRcounter = ikCRcounter + 1
                If ikCRcounter <= N_Flag_No Then
                    Delay(N_Flag_No)
                    GoTo ReadChecking1
                End If
                MessageBox.Show("LastCRcounter " & ikCRcounter, "", MessageBoxButtons.OK)
                Exit Sub
            End If

            ' The start is just past the carriage return after the echo, and the length stops
            ' before the last carriage return, so both are dropped.
            sResponse = sResponse.Substring(icurStart + 1, (cLastCRPosF - 1) - icurStart)

            If sResponse.IndexOf(".") > 0 Then
                If DecSym <> "." Then sResponse = sResponse.Replace(".", DecSym)
            End If
            txtControl.BackColor = Color.White
        Else
            ' An echo mismatch waits 100 ms and retries twice more, then returns with sResponse
            ' holding the unmatched reply and the control colour unchanged.
            System.Threading.Thread.Sleep(100)
            Application.DoEvents()

            iRepeatCounter_tmp = iRepeatCounter_tmp + 1
            If iRepeatCounter_tmp <= 2 Then
                GoTo ReadChecking1
            End If
        End If
        Exit Sub

FunctionExit:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Unpacks up to three characters from the low bytes of an integer, the lowest byte becoming
    ''' the last character, so 16706 (65*256+66) gives "AB". A zero byte stops the shifting; for a
    ''' value packed from one to three nonzero characters the three shifts empty it and the final
    ''' check adds nothing.
    ''' </summary>
    Private Function Get_3_Chars_From_Int32(ByVal int_32 As Integer) As String
        Dim ik As Integer
        Dim iPress As Integer
        Dim cur_Press As Integer
        Dim bCharID As Integer
        Dim s3 As String

        cur_Press = int_32
        iPress = 255
        s3 = ""

        For ik = 0 To 2
            bCharID = cur_Press And iPress
            If bCharID <> 0 Then
                s3 = Chr(bCharID) & s3
                cur_Press = cur_Press >> 8
            End If

        Next ik

        If cur_Press > 0 Then
            bCharID = cur_Press And iPress
            s3 = Chr(bCharID) & s3
        End If

        Return s3

    End Function

    ''' <summary>
    ''' Packs one to three characters into an integer, first character in the highest used byte,
    ''' adding each code and shifting left 8 between them: "ABC" gives ((65*256)+66)*256+67 =
    ''' 4276803. Any other length returns 0, which Get_SerialNumber_From_Int32_Array treats as the
    ''' end of the serial.
    ''' </summary>
    Private Function Get_Int32_From_3_Chars(ByVal s3_Chars As String) As Integer
        Dim ik As Byte
        Dim ibCharID As Byte
        Dim ik_Lim As Short
        Dim i_Press As Integer

        ik_Lim = CType(s3_Chars.Length, Short)
        If ik_Lim > 3 OrElse ik_Lim < 1 Then
            Return 0
        End If

        i_Press = 0

        For ik = 0 To ik_Lim - 1
            ibCharID = Asc(s3_Chars.Substring(ik, 1))
            i_Press = i_Press + ibCharID
            If ik < ik_Lim - 1 Then
                i_Press = i_Press << 8
            End If
        Next ik

        Return i_Press

    End Function


End Class

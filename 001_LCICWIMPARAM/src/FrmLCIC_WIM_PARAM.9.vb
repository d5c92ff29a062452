' Reads and writes numbered parameters on a board over a serial port, and supports a form that
' edits those parameters. Read_AllParam reopens the port, probes address 10001, then calls
' Read_LCIC_WIM_NEW for each address in a range that Do_Limitations accepts, and writes "address
' value" lines between a header and a trailer in a timestamped text file under PARAM-LIBRARY.
' WRITE_LCIC_WIM_NEWs sends one value the same way and waits for an "OK" reply. The many
' TextChanged handlers pass each box to Txt_box_Changed together with that parameter's min, max
' and target field. Shared form state (lblErrMessage, Cursor_X/Cursor_Y, Timer_counter, the cancel
' flags and m_CommPort) links the click, message and transfer routines.
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports JalveVex.Win
Imports JalveVex.Win.Widgets
Imports SDMan
Imports SDManPRO
Imports System.IO
Imports System.IO.Ports

Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form
    '****************************************************************************************
    Public Sub Init_Directory(ByVal sPrefix As String, ByVal openFileDialog1 As FileDialog)
        Dim i As Integer = 2

        sLOG_Dir = Appldir & "\LOG"
        openFileDialog1.InitialDirectory = sLOG_Dir
        ' FilterIndex is one-based, so 1 selects the first pair, the Log*.txt pattern, as the
        ' default filter.
        i = 1
        openFileDialog1.RestoreDirectory = True
        ' Three description|pattern pairs separated by "|".
        openFileDialog1.Filter = "Log ChW files (Log*.txt)|Log*.txt|txt files (*.txt)|*.txt|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = i

    End Sub
    ''' <summary>
    ''' Builds the LOG path under Appldir, the same path Init_Directory gives the dialog, and
    ''' creates it when missing.
    ''' </summary>
    Private Sub Do_DATA_Folders()
        sLOG_Dir = Appldir & "\LOG"

        If Not Directory.Exists(sLOG_Dir) Then Directory.CreateDirectory(sLOG_Dir)

    End Sub
    '****************************************************************************************
    Public Sub Click_Text_Box(ByVal Sender As Object, ByVal fraConteiner As Control)
        ' Sender is typed Object, so .Text and .BackColor are resolved late, at run time; any
        ' control with those members works.
        gsDigText = CType(Sender.Text, String)
        txtError = Sender
        ' Numeric text selects the numeric virtual keyboard; the original back color is kept in
        ' StartSP_BackColor.
        If IsNumeric2(gsDigText) Then
            Virt_keyBoard_Numeric = True
        Else
            Virt_keyBoard_Numeric = False
        End If
        StartSP_BackColor = Sender.BackColor

    End Sub
    '****************************************************************************************
    Public Sub Do_cmd_Change_Enabled(ByVal FT As Boolean)
        ' The address box and the communication group are enabled or disabled together.
        txtRS485address.Enabled = FT
        Set__GR__Enabled(FT)

    End Sub
    '****************************************************************************************
    Public Sub Click_Text_Box_String(ByVal Sender As Object, ByVal fraConteiner As Control)
        gsDigText = CType(Sender.Text, String)
        If IsNumeric2(gsDigText) Then
            Virt_keyBoard_Numeric = True
        Else
            Virt_keyBoard_Numeric = False
        End If
        ' For string boxes this assignment decides the keyboard mode, whatever the numeric check
        ' above found.
        Virt_keyBoard_Numeric = False

    End Sub
    '****************************************************************************************
    Public Sub Set__GR__Enabled(ByVal FT As Boolean)
        GrCommunication.Enabled = FT
    End Sub
    '****************************************************************************************
    '****************************************************************************************
    Public Sub Save_time()
        ' Writes "index, interval" lines to Savetime.txt, a path relative to the current
        ' directory. Each interval is 0.001 times the difference of neighbouring entries, e.g.
        ' iTime_SavetoBoard(2)=5000 and (1)=3500 give 1.5.
        Dim fileNumSave As Integer
        Dim i As Integer
        fileNumSave = FreeFile()
        FileOpen(fileNumSave, "Savetime.txt", OpenMode.Output)
        ' The loop reads element i-1, so it starts at 1 to include element 0 as the first base.
        For i = 1 To N_Flag_No
            PrintLine(fileNumSave, i, 0.001 * (iTime_SavetoBoard(i) - iTime_SavetoBoard(i - 1)))
        Next

        'iTime_SavetoBoard Already Having the Save Time 
        'So Throuh the gather
        iTime_SavetoBoard(30) = iTime_SavetoBoard(3)
        ' Because element 30 was set to element 3, the first line here is
        ' 0.001*(iTime_SavetoBoard(31)-iTime_SavetoBoard(3)).
        For i = 31 To 38
            PrintLine(fileNumSave, i, 0.001 * (iTime_SavetoBoard(i) - iTime_SavetoBoard(i - 1)))
        Next
        FileClose(fileNumSave)
    End Sub
    '****************************************************************************************
    Private Sub TxtSensorEndDelay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Txt_box_Changed gets the range and the field to store the validated value into.
        Txt_box_Changed(sender, fSensorEndDelay_min, fSensorEndDelay_Max, fSensorEndDelay)
    End Sub
    '****************************************************************************************
    Private Sub ReadFromFileCheckCatchParameters()
        Dim sFName As String
        Dim ik As Integer
        Dim Si As String
        Dim sii As String
        Try
            sFName = "FileCheckCatchParameters.txt"
            ' Looked up relative to the current directory; when the file is absent nothing is
            ' read.
            If File.Exists(sFName) Then
                ik = FreeFile()
                FileOpen(ik, "FileCheckCatchParameters.txt", OpenMode.Input)
                Si = LineInput(ik)

                ' The layout is positional: lines four to eight each hold a "label: value" pair
                ' that Get_fValue_After_Char parses, and a ninth line is read after them.
                Si = LineInput(ik)
                Si = LineInput(ik)
                Si = LineInput(ik)
                sii = Get_fValue_After_Char(Si) ' fSensorEndDelay
                Si = LineInput(ik)
                sii = Get_fValue_After_Char(Si)
                Si = LineInput(ik)
                sii = Get_fValue_After_Char(Si)
                Si = LineInput(ik)
                sii = Get_fValue_After_Char(Si)
                Si = LineInput(ik)
                sii = Get_fValue_After_Char(Si)
                Si = LineInput(ik)
                FileClose(ik)
            End If
        Catch ex As Exception
            ' Reading past the end of a short file throws; the handle is released here so the file
            ' number is not left open.
            FileClose(ik)
        End Try

    End Sub
    '****************************************************************************************
    Public Sub Un_Do_Operate_parameters()
        Dim a As Control
        Dim i As Integer
        Dim s As String
        Dim c As Color
        ' Nothing happens while the form is hidden.
        If Not Me.Visible Then
        Else
            If lblErrMessage.Text <> "" Then
            End If
            ' Controls in Coll that are LightGray and have a numeric Tag are flagged for read-back
            ' by index, e.g. Tag "12" sets bReadAfterSave_Flag(12) = 1.
            For Each a In Coll
                c = a.BackColor
                If c.Equals(Color.LightGray) Then
                    s = a.Tag
                    If IsNumeric2(s) Then
                        i = CInt(s)
                        bReadAfterSave_Flag(i) = 1
                    End If
                End If
            Next
        End If

    End Sub
    '****************************************************************************************
    Private Sub LbLStartOperate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only raises the flag; the code that stops the operate log reads it elsewhere.
        Flag_Stop_Operate_Log_File = True

    End Sub
    '****************************************************************************************
    Public Function Get_Date_Time_string(ByVal Date_Time As Date) As String
        ' Returns "dd/MM/yyyy HH:mm:ss". Str starts as Nothing, which VB string concatenation
        ' treats as empty.
        Dim Str As String
        Dim SDay As String
        ' Zero-padding by offset: day 7 gives 107, and dropping the first character leaves "07".
        SDay = CType(100 + Date_Time.Day, String)
        SDay = SDay.Substring(1) & "/"
        Str += SDay
        SDay = CType(100 + Date_Time.Month, String)
        SDay = SDay.Substring(1) & "/"
        Str += SDay
        ' Same trick with four digits: year 987 gives 10987, then "0987".
        SDay = CType(10000 + Date_Time.Year, String)
        SDay = SDay.Substring(1) & " "
        Str += SDay

        SDay = CType(100 + Date_Time.Hour, String)
        SDay = SDay.Substring(1) & ":"
        Str += SDay
        SDay = CType(100 + Date_Time.Minute, String)
        SDay = SDay.Substring(1) & ":"
        Str += SDay
        SDay = CType(100 + Date_Time.Second, String)
        SDay = SDay.Substring(1)
        Str += SDay
        Return Str
    End Function
    '****************************************************************************************
    Public Function Show_Msg_IfUser_Clicks_Disabled_Control(ByVal DisabledControl As Control, ByVal Msg As String) As Boolean
        ' Returns True only when this call put Msg into an empty label; an enabled control returns
        ' False at once.
        Dim Flag_Changed As Boolean = False
        Show_Msg_IfUser_Clicks_Disabled_Control = Flag_Changed
        If DisabledControl.Enabled Then Exit Function

        'если пользователь клацнул на изолированном объекте управления , то -
        'если сообщение 'не появилось', его показываем и отображаем , 
        'если сообщение 'появилось уже', и пользователь опять по нему клацнул 
        '  то оно сбрасывает таймер счетчика на 10 секунд обратного отсчета , и сообщение не должно исчезать

        If Cursor_Y >= DisabledControl.Top And Cursor_Y < (DisabledControl.Top + DisabledControl.Height) Then
            If Cursor_X >= DisabledControl.Left And Cursor_X <= (DisabledControl.Left + DisabledControl.Width) Then
                ' An existing message is kept rather than replaced, but it is still shown again
                ' and its countdown restarts.
                If lblErrMessage.Text <> "" Then
                Else
                    lblErrMessage.Text = Msg
                    Flag_Changed = True
                End If

                lblErrMessage.Visible = True
                lblErrMessage.Refresh()
                ' Timer_counter is counted down elsewhere; resetting it keeps the label visible
                ' for another full period.
                Timer_counter = 40
            Else
                ' A click outside the control hides the message and clears the click flag.
                User_Clicked_on_Form_Flag = False
                lblErrMessage.Visible = False
            End If
        Else
            User_Clicked_on_Form_Flag = False
            lblErrMessage.Visible = False
        End If

        Show_Msg_IfUser_Clicks_Disabled_Control = Flag_Changed
    End Function

    Private Sub txtShow_Reliability_Estimate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Same pattern as the other TextChanged handlers, with this parameter's min, max and
        ' target.
        Txt_box_Changed(sender, iShow_Reliability_Estimate_Min, iShow_Reliability_Estimate_Max, iShow_Reliability_Estimate)
    End Sub
    '****************************************************************************************
    Public Function Get_fValue_After_Char(ByVal str As String) As String
        ' Parses the text after the first ": ". IndexOf gives -1 when absent (ii=1), so ii > 2
        ' also needs the colon past index 0. E.g. "Delay: 1.5" gives ii=7, "1.5", Convert.ToSingle
        ' 1.5, returned as the string "1.5".
        Dim ii As Integer
        ii = str.IndexOf(": ") + 2
        If ii > 2 Then
            Dim sis = str.Substring(ii)
            If IsNumeric2(sis) Then
                ' Convert.ToSingle uses the current culture's decimal separator. Since the
                ' function returns String, the Single and the 0.0# fallbacks are converted back to
                ' text, and the fallback becomes "0".
                Get_fValue_After_Char = Convert.ToSingle(sis)
            Else
                Get_fValue_After_Char = 0.0#
            End If
        Else
            Get_fValue_After_Char = 0.0#
        End If
    End Function

    '****************************************************************************************
    Public Sub WriteCOM_RS485_2(ByVal sCMD As String)
        Dim sr As String
        sr = sCMD
        ' Only one-character commands are sent; empty or longer strings send nothing.
        If sCMD.Length = 1 Then
            ' With a positive address the character is sent five times, e.g. "R" becomes "RRRRR".
            If CurrRS485Address > 0 Then
                sr = sr & sCMD
                sr = sr & sCMD
                sr = sr & sCMD
                sr = sr & sCMD
                m_CommPort.WriteCOM(sr)
            Else
                ' With address zero or below, sr still equals sCMD, so either branch sends the
                ' single character.
                If SerialPortAddr0_FLag Then
                    m_CommPort.WriteCOM(sr)
                Else
                    m_CommPort.WriteCOM(sCMD)
                End If
            End If
        End If
    End Sub
    '************************************************************
    Function Get_Card_VersionfromMode() As String
        ' Sends "~~~" and returns "V" plus the reply text between its first character and the
        ' first CR. It also stores that text in fCard_version when it is numeric.
        Dim Method As String = "S: Get_Card_VersionfromMode: "
        Dim ProgressPoint As String = "P: "
        Dim Exception As String = "E: "
        Dim counter As Integer
        Dim S As String
        Get_Card_VersionfromMode = ""
        S = ""

        Try
            m_CommPort.WriteCOM("~~~")
            Delay(30)
            ' Fewer than two bytes leaves S empty, so "" is returned.
            counter = m_CommPort.ReadCOM(12)
            If counter > 1 Then
                S = m_CommPort.InputStreamString
                counter = S.IndexOf(vbCr)
                ' The CR must sit past index 2, otherwise the raw reply is returned unchanged.
                If counter > 2 Then
                    ' E.g. "x1.23" + CR puts CR at index 5 and gives S = "V1.23". The new S has
                    ' length counter, so Substring(1, counter-1) below is again "1.23".
                    S = "V" & S.Substring(1, counter - 1)
                    If IsNumeric2(S.Substring(1, counter - 1)) Then
                        fCard_version = CType(S.Substring(1, counter - 1), Single)
                    End If
                End If
            End If
            Get_Card_VersionfromMode = S

        Catch ex As Exception
            ' Exceptions are logged and the partial S is returned instead of being rethrown.
            Add_to_ErrorLogFileName("S: " & Method & " P: " & "Catch " & "E: " & ex.Message)
            Get_Card_VersionfromMode = S
            Exit Function
        End Try

    End Function
    '************************************************************
    Private Sub txtExtra_Time_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Forwards to the shared validator with this field's range and target.
        Txt_box_Changed(sender, fExtra_Time_min, fExtra_Time_Max, fExtra_Time)
    End Sub
    '****************************************************************************************
    Private Sub txtTBS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fTBS_min, fTBS_Max, fTBS)
    End Sub
    Private Sub txtMinTBS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fMinTBS_min, fMinTBS_Max, fMinTBS)
    End Sub
    '*************************************************************************************
    Private Sub TabOperate_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Stores the last pointer position over the tab for use by other handlers.
        X_TabOperate = e.X
        Y_TabOperate = e.Y
    End Sub
    '*************************************************************************************
    Private Sub txtMULTI_RAZFactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Forwards to the shared validator with this field's range and target.
        Txt_box_Changed(sender, fMULTI_RAZFactor_min, fMULTI_RAZFactor_Max, fMULTI_RAZFactor)
    End Sub
    '*************************************************************************************
    Private Sub txtDelayOutOfRange_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fDelayOutOfRange_min, fDelayOutOfRange_Max, fDelayOutOfRange)
    End Sub
    Private Sub txtDurationInRange_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fDurationInRange_min, fDurationInRange_Max, fDurationInRange)
    End Sub
    Private Sub txtDurationOutOfRange_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fDurationOutOfRange_min, fDurationOutOfRange_Max, fDurationOutOfRange)
    End Sub
    Private Sub txtDelayInRange_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fDelayInRange_min, fDelayInRange_Max, fDelayInRange)
    End Sub

    Private Sub txtRejectLowLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fRejectLowLimit_min, fRejectLowLimit_Max, fRejectLowLimit)
    End Sub

    Private Sub txtRejectHighLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_box_Changed(sender, fRejectHighLimit_min, fRejectHighLimit_Max, fRejectHighLimit)
    End Sub
    Private Sub GrTotalWeight_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Pointer position over the total-weight group, kept separately from the tab position.
        XShowDetails_TabOperate = e.X
        YShowDetails_TabOperate = e.Y
    End Sub
    '*************************************************************************************

    Private Sub txtNoiseCycle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Forwards to the shared validator with this field's range and target.
        Txt_box_Changed(sender, fNoiseCycle_min, fNoiseCycle_Max, fNoiseCycle)
    End Sub
    '*************************************************************************************
    '*************************************************************************************
    Public Sub Read_AllParam()
        Dim ik, iStart, iFinish, ie, k As Integer
        Dim sAddress As String
        Dim FLabel As Boolean = False
        Dim sdlg, sUpLoad, sEnd, UploadFileName, sWork, sShortNam, sStatus As String
        Dim sLibraryFile As String = "Param.txt"
        Dim iStartTime As Integer
        Dim iLockAddress As Integer = 0
        Dim dlgAnswerOK As DialogResult
        Dim iAddrMin, iAddrMax As Integer
        Dim Now_time As DateTime
        Dim FileNum As Integer
        Dim ResultDir As DateTime
        ' Both transfer buttons stay disabled until the routine ends, whether normally or through
        ' the outer Catch.
        btnUploadParameters.Enabled = False
        BtnDownloadParameters.Enabled = False
        Dim sSerialNumber As String = txtSerialNumber.Text
        Try
            ' Closing first lets Open start from a known state, at iBaudRateCur, 8 data bits, no
            ' parity, 1 stop bit.
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            ' Probe read of address 10001; Read_LCIC_WIM_NEW prefixes "L" when the reply has no
            ' decimal point, which turns the box orange.
            txtWork3.Text = Read_LCIC_WIM_NEW(10001)
            txtWork3.BackColor = Color.Yellow
            iLockAddress = 0
            If txtWork3.Text.Substring(0, 1) = "L" Then
                txtWork3.BackColor = Color.Orange
                iLockAddress = 10000
                FLabel = True
            End If
            ' iLockAddress is zeroed again before the loop, so the loop reads address ik unchanged
            ' and takes the iLockAddress = 0 branch.
            iLockAddress = 0
            '''''''''''''''''''''''''''''''''''''''
            iStartTime = GetTickCount()

            ProgressBar1.Visible = True
            ProgressBar1.Maximum = iMAX_PARAM
            ProgressBar1.Value = 1

            iStart = 0
            iFinish = iMAX_PARAM
            ' The range is narrowed only when the min/max group is visible and both boxes are
            ' numeric; otherwise it is 0..iMAX_PARAM.
            If GrMiniMaxAddresses.Visible Then
                If IsNumeric2(txtAddrMin.Text) Then
                    If IsNumeric2(txtAddrMax.Text) Then
                        iAddrMin = CInt(txtAddrMin.Text)
                        iAddrMax = CInt(txtAddrMax.Text)
                        If iAddrMin <= iAddrMax Then
                            iStart = iAddrMin
                            iFinish = iAddrMax
                        Else
                            MessageBox.Show("Illegal Addresses Range." & vbLf & vbCr & "Widest Range is [0, " & iMAX_PARAM & "].", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            ' An inverted range jumps to Close_File, skipping the reads and the
                            ' file trailer.
                            GoTo Close_File
                        End If
                    End If
                End If
            End If
            Now_time = Now()

            sEnd = GetAutoDateTimeName(Now_time)

            sdlg = LbLCounterD.Text
            If Not Directory.Exists(sApplDir & "\PARAM-LIBRARY") Then Directory.CreateDirectory(csALL_PARAM)
            ' E.g. version "A", serial "7" and timestamp text T give
            ' PARAM-LIBRARY\PARAM_A_7_T.txt.
            sUpLoad = "PARAM_" & sVersionName & "_" & sSerialNumber & "_" & sEnd
            sShortNam = sUpLoad
            sLibraryDir = sApplDir & "\PARAM-LIBRARY"
            sLibraryFile = sLibraryDir & "\" & sUpLoad & ".txt"
            UploadFileName = sLibraryFile
            sUploadFile = sLibraryFile

            FileNum = FreeFile()
            Try

                ' Four header lines: file name, serial number, version and the remarks. A failure
                ' to open is logged and the routine goes on.
                FileOpen(FileNum, sLibraryFile, OpenMode.Output)
                PrintLine(FileNum, csFile_Name & sUpLoad)
                PrintLine(FileNum, csBoard_Serial_Number & sSerialNumber)
                PrintLine(FileNum, csBoard_Version & sVersionName)
                PrintLine(FileNum, LbLRemarks.Text & " " & txtRemarks.Text)

            Catch ex As Exception
                Add_to_ErrorLogFileName("Sub:Read_AllParam()  ex1.msg " & ex.Message)
            End Try

            lblErrMessage.Left = ProgressBar1.Left
            lblErrMessage.Text = "Upload in process. Note - it takes a few minutes. Click 'Cancel' to abort."

            lblErrMessage.Visible = True

            ' Afterwards 0 means not started or ended at address 0, -1 means the user aborted, and
            ' any other value is the last address handled.
            iFlag_End_Status = 0
            ProgressBar1.Maximum = iFinish
            ' Math.Min keeps Value within Maximum when iFinish is 0.
            ProgressBar1.Value = Math.Min(1, iFinish)
            For ik = iStart To iFinish
                ' Flag_Cancel is set outside this loop and checked once per address. The confirm
                ' dialog defaults to No, and answering No resumes the loop.
                If Flag_Cancel Then

                    btnCancel.Enabled = True
                    Flag_Cancel = False
                    ParamLockPW.Update_PW_Timeout()

                    ' Update_PW_Timeout is called before and after each modal dialog in the loop.
                    dlgAnswerOK = MessageBox.Show(csAreYouSureToAbortProcess, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                    If dlgAnswerOK = Windows.Forms.DialogResult.Yes Then
                        iFlag_End_Status = -1
                        ParamLockPW.Update_PW_Timeout()
                        Exit For
                    End If
                    If User_wants_to_Terminate_The_Process Then
                        User_wants_to_Terminate_The_Process = False
                    End If
                    ParamLockPW.Update_PW_Timeout()

                End If


                ' Addresses rejected by Do_Limitations are not read, but still advance
                ' iFlag_End_Status.
                If Not Do_Limitations(ik) Then
                Else
                    sWork = Read_LCIC_WIM_NEW(ik + iLockAddress)
                    If iLockAddress = 0 Then
                        ' Replies equal to either of these two strings are left out of the file.
                        If Not sWork = "-1.797693e+308" And Not sWork = "L-inf" Then
                            PrintLine(FileNum, CType(ik, String) & "  " & sWork)
                        End If
                    Else
                        ' In the locked branch "L-1" is skipped, and replies containing ERR are
                        ' shown to the user instead of being written.
                        If Not sWork = "L-1" Then
                            If sWork.IndexOf("ERR") < 0 Then
                                PrintLine(FileNum, CType(ik, String) & "  " & sWork)
                            Else
                                ParamLockPW.Update_PW_Timeout()
                                MessageBox.Show("Err = " & sWork, "Attention!!!", MessageBoxButtons.OK)
                                ParamLockPW.Update_PW_Timeout()

                            End If
                        End If
                    End If
                    ' Every N_Flag_No addresses, including 0, the progress is shown and DoEvents
                    ' lets queued UI events such as a cancel click run.
                    If ik Mod N_Flag_No = 0 Then
                        txtWork3.Text = ik
                        ProgressBar1.Value = ik
                        Application.DoEvents()
                    End If

                End If
                iFlag_End_Status = ik
            Next

            ' Trailer: end marker, elapsed milliseconds, then the status text.
            PrintLine(FileNum, csENDPARAM)
            ie = GetTickCount() - iStartTime
            PrintLine(FileNum, ie)
            ' Any completed run, with a last address of 0 or above, reports "Normal".
            If iFlag_End_Status <= 0 Then
                Select Case iFlag_End_Status
                    Case 0
                        sStatus = "Normal"
                    Case -1
                        sStatus = "Process was terminated by user"
                    Case Else
                        sStatus = "Process was terminated..."
                End Select
            Else
                sStatus = "Normal"
            End If
            PrintLine(FileNum, sStatus)
' Reached both after a full run and from the invalid-range jump; the port and the file are closed
' in both cases.
Close_File:
            m_CommPort.Close()
            FileClose(FileNum)

            ' An aborted upload deletes its partial file.
            If iFlag_End_Status = -1 Then
                If File.Exists(sLibraryFile) Then
                    File.Delete(sLibraryFile)
                End If
            End If
            lblErrMessage.Text = ""
            lblErrMessage.Visible = False
            txtWork3.BackColor = Color.White

            ProgressBar1.Visible = False
            ProgressBar1.Value = 0


            btnUploadParameters.Enabled = True
            BtnDownloadParameters.Enabled = True
            ' A termination requested during the transfer is carried out only after cleanup.
            If User_wants_to_Terminate_The_Process Then
                Do_End_Application()
            End If

            ' The name without folder or extension is kept for other code to use.
            gsShortFimeName = sShortNam
        Catch ex As Exception
            ' On failure the buttons come back, and the file is closed only if a file number was
            ' taken.
            Add_to_ErrorLogFileName("Sub:Read_AllParam()  ex2.msg " & ex.Message)
            btnUploadParameters.Enabled = True
            BtnDownloadParameters.Enabled = True
            If FileNum > 0 Then FileClose(FileNum)
            m_CommPort.Close()
        End Try

    End Sub

    ' To Receive DAta from a_D_WGT the Serial In Port

    '****************************************************************************************
    Public Function Read_LCIC_WIM_NEW(ByVal iAddress As Integer) As String

        ' Protocol: send "R", wait N_Flag_No, send the address digits plus CR, wait, then read.
        ' The reply is split on CR, the first field must echo the address and the second is the
        ' value. The result is the value text, "L"+value, or an ERR1..ERR4 code.
        Dim ii, iC_Retry, iC_Sleep, iC_Wait_Byte_Instead_Sleep, iAddrCont, iRead_Length, i, iPoint_Location, ik As Integer

        Dim isLenIn As Integer ' Length until ready byte finished of sending out
        Dim StringBack, iAddr, S2, S3 As String

        iC_Sleep = N_Flag_No
        iC_Wait_Byte_Instead_Sleep = 20 'needed for eeproms
        iC_Retry = 0
        While True
            Try
                m_CommPort.WriteCOM("R")
                Delay(iC_Sleep)
                ' Format "0" gives plain digits with no group separators, e.g. 125 becomes "125".
                iAddr = iAddress.ToString("0") 'constant address
                S2 = iAddr & Chr(13)
                m_CommPort.WriteCOM(S2)
                Delay(iC_Wait_Byte_Instead_Sleep)
                iRead_Length = m_CommPort.ReadCOM(20)
                If iRead_Length > 0 Then
                    StringBack = m_CommPort.InputStreamString
                    StringBack = StringBack.Substring(0, iRead_Length)
                    Dim aDataArray As String() = StringBack.Split(Chr(&HD))
                    If aDataArray(0) = iAddr Then
                        StringBack = aDataArray(1)
                        iPoint_Location = StringBack.IndexOf(".")

                        ' A point past index 0 followed by an "e" means exponent form, e.g.
                        ' "3.500000e+00", which is returned as is. A point with no later "e" gives
                        ' ERR1.
                        If iPoint_Location > 0 Then
                            ii = StringBack.IndexOf("e")
                            If ii > iPoint_Location Then
                                Read_LCIC_WIM_NEW = StringBack
                            Else
                                Read_LCIC_WIM_NEW = "ERR1"
                            End If
                        Else
                            ' No decimal point, or one at index 0, gives "L" plus the text, e.g.
                            ' "7" becomes "L7".
                            Read_LCIC_WIM_NEW = "L" & StringBack
                        End If
                    Else
                        ' The first field does not echo the requested address.
                        Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_NEW()  IF ERR2 " & StringBack)
                        Read_LCIC_WIM_NEW = "ERR2"
                    End If
                Else
                    Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_NEW()  IF ERR3 " & StringBack)
                    ' No bytes arrived within the read.
                    Read_LCIC_WIM_NEW = "ERR3"
                End If

                ' Any reply, valid or an error code, ends the call; only exceptions loop back.
                Exit Function
            Catch ex As Exception
                ' Exceptions, e.g. a reply without CR so that aDataArray(1) does not exist, cause
                ' a retry. The fourth failure returns ERR4.
                iC_Retry = iC_Retry + 1
                Add_to_ErrorLogFileName("Sub:Read_LCIC_WIM_NEW()  IF ERR4 " & StringBack & "  A=" & CType(iAddress, String) & "  C=" & CType(iC_Retry, String))
                If iC_Retry > 3 Then
                    Read_LCIC_WIM_NEW = "ERR4"
                    Exit Function
                End If
            End Try

        End While

    End Function
    ''' <summary>
    ''' Sends "W", the address plus CR, then the value plus CR. It returns the accumulated reply
    ''' once it contains "OK", and "" on every other outcome.
    ''' </summary>
    Public Function WRITE_LCIC_WIM_NEWs(ByVal iAddress As Integer, ByVal sValues As String) As String

        Dim buff, iRead_Length As Integer
        Dim iReadIndex, iLenRead, ic3, iC_Wait_Byte_Instead_Sleep As Integer
        Dim ipWS As String
        Dim while1 As Integer
        Dim iAddrCont, i, iPoint_Location As Integer
        Dim StringBack As String
        Dim wordSecondAcknowledge As String
        Dim wordthirdAcknowledge As String
        Dim sAdr, sValu, sAcR, sRR As String
        Try
            StringBack = ""

            m_CommPort.WriteCOM("W")
            Delay(N_Flag_No)
            sAdr = iAddress.ToString("0") 'constant address
            txtWork3.Text = sAdr
            sAcR = sAdr & Chr(13)

            m_CommPort.WriteCOM(sAcR)
            Delay(N_Flag_No)

            iReadIndex = 0
            iRead_Length = m_CommPort.ReadCOM(20)
            If iRead_Length > 0 Then
                StringBack = m_CommPort.InputStreamString

                StringBack = StringBack.Substring(0, iRead_Length)
                ' An echo that differs from the address is only logged; the value is still sent.
                If Not sAcR = StringBack Then
                    Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  IF sAcR <> sRR " & sAcR & " < > " & StringBack)
                End If
                sValu = sValues
                sRR = sValu & Chr(13)

                m_CommPort.WriteCOM(sRR)
                ipWS = ""
                ic3 = 0
                while1 = 0
                ' Up to three polls with delays of 0, N_Flag_No and 2*N_Flag_No, adding each chunk
                ' to ipWS.
                While True
                    Delay(N_Flag_No * while1)
                    iRead_Length = m_CommPort.ReadCOM(20)
                    If iRead_Length > 0 Then
                        ipWS &= m_CommPort.InputStreamString
                        ic3 += iRead_Length
                        ' Trims the accumulated text to the total byte count reported by the
                        ' reads.
                        ipWS = ipWS.Substring(0, ic3)
                        iPoint_Location = ipWS.IndexOf("OK")
                        If iPoint_Location >= 0 Then
                            txtWork3.Text = "OK"
                            WRITE_LCIC_WIM_NEWs = ipWS
                            Exit Function
                        End If
                        while1 += 1
                        ' Three polls without "OK" give up with "".
                        If while1 >= 3 Then
                            Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  IF ic3 < 3 Else: srr2 = " & ipWS)
                            WRITE_LCIC_WIM_NEWs = ""
                            Exit Function
                        End If
                    Else
                        ' A poll with no bytes ends at once, without further retries.
                        Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  IF ik2 < 0 Else: ik2 = " & CType(iRead_Length, String))
                        WRITE_LCIC_WIM_NEWs = ""
                        Exit Function
                    End If
                End While
            Else
                Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  IF ik < 0 Else: ik = " & CType(iRead_Length, String))
            End If
            ' Reached only when the address echo read returned nothing.
            WRITE_LCIC_WIM_NEWs = ""
        Catch ex As Exception
            Add_to_ErrorLogFileName("Sub:WRITE_LCIC_WIM_NEWs()  ex.msg = " & ex.Message)
            WRITE_LCIC_WIM_NEWs = ""
        End Try
    End Function


End Class

' Startup, simulated device traffic, fast-mode start and stop, and saving and graphing of readings
' for the A2d_Weight form. On its first activation the form checks the decimal symbol and the
' graph viewer, then picks the driver type and selects and probes a port. It then reads the device
' parameters in a fixed order, lays out its controls and hands over to do_A2D_WGT_with_Options.
' Fast mode fills the shared history arrays through Data_Arraval, and the stop button fixes
' LastIndex. The save and history buttons then launch the external graph viewer on the file those
' steps produced.
Option Strict Off
Option Explicit On 

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    Private Sub A2d_Weight_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim sResponse As String, sAnswer As String
        Dim iLen As Integer, fnumLog As Integer, iPort As Integer
        Dim fHeightFactor As Single
        Dim sOSVersion As String, sSerialOnlyFile As String
        Dim resProceed As System.Windows.Forms.DialogResult
        Dim sMsg As String
        Dim resDriver As System.Windows.Forms.DialogResult
        Dim fnumSerial As Integer

        ' Activated fires every time the form regains focus. Activated_form_Flag is set partway
        ' through the first pass, so the whole setup below runs only once and later activations
        ' only log a checkpoint.
        If (Activated_form_Flag) Then
            ' Each SeekCrazySituation call passes a numbered label, so a failure can be placed
            ' between two consecutive checkpoints.
            SeekCrazySituation("Activated: 0")
        Else
            SeekCrazySituation("Activated: 1")
            Flag_Do_SimDots = False
            CreateDefaultFolderMonitorData()
            ApplicationFolder = Directory.GetCurrentDirectory()
            sSerialOnlyFile = "..\UseSerialPortOnly.txt"
            ' The welcome label is laid over the current-reading group and widened to the form
            ' width minus twice its tripled left offset. The progress bar sits directly under it.
            LblWelcome.Location = GrCurrentReading.Location
            LblWelcome.Left = 3 * LblWelcome.Left
            LblWelcome.Size = GrCurrentReading.Size
            LblWelcome.Width = Me.Width - 2 * LblWelcome.Left
            LblWelcome.Height = LblWelcome.Height - 3 * LblWelcome.Top
            LblWelcome.Text = "Welcome to" & vbCrLf & " LCIC-WIM-MONITOR-V2.28"
            LblWelcome.Visible = True
            ProgressBar_0.Top = LblWelcome.Height + LblWelcome.Top
            ProgressBar_0.Visible = True
            Do_ContainerCase()
            ProgressBar_0.Width = LblWelcome.Width
            ProgressBar_0.Left = LblWelcome.Left
            ProgressBar_0.Value = 0
            SeekCrazySituation("Activated: 2")
            Me.Top = 0
            ' The designed height is kept in me_H_with_I_O before the form is shrunk. Only the
            ' last height assignment counts, but me_H_without_I_O keeps the 1.12 factor: with
            ' Gr_In_Out.Top = 500 it holds 560, and the form becomes CInt(0.42 * 1.22 * 500) = 256
            ' pixels high.
            me_H_with_I_O = Me.Height
            fHeightFactor = 0.42F
            me_H_without_I_O = 1.06 * Gr_In_Out.Top
            Me.Height = CInt(fHeightFactor * me_H_without_I_O)
            me_H_without_I_O = 1.12 * Gr_In_Out.Top
            Me.Height = CInt(fHeightFactor * me_H_without_I_O)
            Me.Height = CInt(fHeightFactor * 1.22 * Gr_In_Out.Top)
            Me.Refresh()
            DecSym = Get_DecSymbol()
            SeekCrazySituation("Activated: 3")
            ' Only '.' is accepted as the decimal symbol; with any other symbol the user is told
            ' how to change it and the application ends.
            If (DecSym <> ".") Then
                MessageBox.Show("The decimal symbol in your System (Regional and Language Options/Customize) is not '.'" & vbLf & vbCr & _
                                "This version supports only '.' decimal symbol." & vbLf & vbCr & _
                                "You may change the 'Decimal symbol' to '.' and the 'Digit grouping symbol' to ',' " & vbLf & vbCr & _
                                "and then try to run this utility again." & vbLf & vbCr & _
                                "(If there is no '.' or ',' in the pop-up list, type it using your keyboard.)" & vbLf & vbCr & _
                                "Please make sure that this change won't harm any of your other applications.", _
                                "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End_Application()
            End If
            HistoryGraphEXE_path = ApplicationFolder & csHistoryGraphEXE
            SeekCrazySituation("Activated: 4")
            ' A missing graph viewer is not fatal: answering Yes continues without graphs, and No
            ' ends the application through Do_End_Application.
            If (File.Exists(HistoryGraphEXE_path)) Then
            Else
                sMsg = ""
                sMsg += vbLf & vbCr & "Please note:"
                sMsg += vbLf & vbCr & "The 'History Graph' viewer file (HisGraph.exe) was not found."
                sMsg += vbLf & vbCr & "You still may use Fast Mode and Data Logger, but you will not be able to produce graphs."
                sMsg += vbLf & vbCr & "Do you want to proceed anyway?"
                resProceed = MessageBox.Show(sMsg, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                If (resProceed = Windows.Forms.DialogResult.Yes) Then
                Else
                    Do_End_Application()
                End If
            End If
            SeekCrazySituation("Activated: 5")
            Init_ToolTip()
            LoadConfigFile_LWM()
            ContinueMode = True
            ' The once-only flag is set here, after the configuration file is loaded, so
            ' everything above runs once even if a later step fails.
            Activated_form_Flag = True
            Gr_Filters.Top = fraParameters.Top
            Gr_Filters.Height = fraParameters.Height
            SeekCrazySituation("Activated: 6")
            If (Not Set_Font_For_Label(LbLFilter1D)) Then
            End If
            If (Not Set_Font_For_Label(LbLFilter2D)) Then
            End If
            If (Not Set_Font_For_Label(LbLDecimatorD)) Then
            End If
            sOSVersion = GetOSVersion()
            ' The driver type is queried only when GetOSVersion reports "WinXP"; every other
            ' system is forced to "COM" and gets the larger default graph height.
            If (sOSVersion = "WinXP") Then
                Driver_TYPE = GetLCIC_Driver_Type()
                sGraphHeight4Win7_Def = 220
            Else
                Driver_TYPE = "COM"
                sGraphHeight4Win7_Def = 240
            End If
            SeekCrazySituation("Activated: 7")
            ' "USB" reads the USB serial numbers and "COM" needs nothing more. Any other value
            ' means no driver was found, and then the marker file decides whether to ask the user.
            Select Case Driver_TYPE
                Case "USB"
                    GetUSB_Serial_Numbers()
                Case "COM"
                Case Else
                    ' The marker path is relative to the current directory, which is one level
                    ' above the application folder. Once the user chooses the serial port, the
                    ' marker file is written so this question is skipped on later runs.
                    If (Not File.Exists(sSerialOnlyFile)) Then
                        resDriver = MessageBox.Show("LCIC driver is not installed." & vbCrLf & _
                                                    "In this case you can't use a USB port to communicate LCIC-WIM with PC." & vbCrLf & _
                                                    "Options:" & vbCrLf & _
                                                    "        Visit our site: http://www.vendor.example to read manual how to install LCIC driver." & vbCrLf & _
                                                    "        Click 'Yes' if you want to use Serial Communicatons Port only." & vbCrLf & _
                                                    "        Click 'No' to terminate the application.", _
                                                    "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                        If (resDriver = Windows.Forms.DialogResult.No) Then
                            ' The port object is created only after this Select, so it may still
                            ' be Nothing here; the check avoids closing a port that does not
                            ' exist.
                            If Not (m_CommPort Is Nothing) Then m_CommPort.Close()
                            End_Application()
                        Else
                            Driver_TYPE = "COM"
                            fnumSerial = FreeFile()
                            FileOpen(fnumSerial, sSerialOnlyFile, OpenMode.Output)
                            PrintLine(fnumSerial, "UseSerialPortOnly")
                            FileClose(fnumSerial)
                        End If
                    Else
                        Driver_TYPE = "COM"
                    End If
            End Select
            m_CommPort = New COMport_DirectUSB()
            m_CommPort.sPortType = Driver_TYPE
            SeekCrazySituation("Activated: 8")
            ' The value 999 marks that no RS-485 address has been set yet. The loop ends only
            ' through the range check or a successful port probe.
            iFirstRS485Address = 999
            iPort = 11
            Do
                iPort = F_SEL_PRT.Get_Port_NumberFromFile()
                ProgressBar_0.Value = CInt(0.02 * ProgressBar_0.Maximum)
                SeekCrazySituation("Activated: 9")
                ' A port number outside 1..255 ends the selection loop at once, with no port
                ' stored in this pass.
                If (Not (iPort >= 1 And iPort <= 255)) Then
                    Exit Do
                End If
                ProgressBar0.Value = CInt(0.04 * ProgressBar0.Maximum)
                ' While the 999 value is still in place, the port is stored and saved without
                ' probing, and the loop goes on to read the port again.
                If (iFirstRS485Address = 999) Then
                    m_LCICPort = iPort
                    F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                Else
                    If (F_SEL_RS485Address Is Nothing) Then
                    Else
                        F_SEL_RS485Address.Hide()
                    End If
                    SeekCrazySituation("Activated: 10")
                    ' Is_LCIC_Port probes the port; only a port that answers is stored, saved as
                    ' the last port and ends the loop.
                    If (Is_LCIC_Port(iPort)) Then
                        MasterForm_Flag = True
                        m_LCICPort = iPort
                        F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                        Exit Do
                    End If
                    MessageBox.Show("This port is not connected to LCIC-WIM." & vbCr & "Select, please, another port ", "Error", MessageBoxButtons.OK)
                    ' A port that failed the probe is marked in COMM_PortsNotLCIC_WIM, and the
                    ' list is redrawn. Start stays disabled and manual selection is reset, so the
                    ' next pass needs a new user choice.
                    F_SEL_PRT.COMM_PortsNotLCIC_WIM(iPort) = 1
                    F_SEL_PRT.ShowPorts(0)
                    F_SEL_PRT.btnUserAction.Text = "Click when disconnected"
                    F_SEL_PRT.btnStart.Enabled = False
                    F_SEL_PRT.ManualSelectedPort_flag = False
                End If
            Loop
            SeekCrazySituation("Activated: 11")
            ' On an RS-485 bus, right-clicking the current reading offers the addresses the scan
            ' found.
            If (iFirstRS485Address > 0) Then
                CreateItemsForConMenu()
                GrCurrentReading.ContextMenu = ContextMenuSelectAddress
            End If
            Me.BringToFront()
            F_SEL_PRT.WindowState = FormWindowState.Minimized
            iBaudRateCur = iBaudRateCur
            LbLShortPortName.Text = sShortPortName
            SeekCrazySituation("Activated: 12")
            toolTip1.SetToolTip(LbLShortPortName, "BaudRate = " & iBaudRateCur)
            ' The R3 request must succeed or the application ends. A reply starting with "3" has
            ' its first two characters removed, so "3 abc" becomes "abc".
            If (Get_Response_From_LCIC("R3" & vbCr, 25, sResponse)) Then
                iLen = sResponse.Length
                If (sResponse.Substring(0, 1) = "3") Then
                    sResponse = sResponse.Substring(2)
                Else
                End If
            Else
                End_Application()
            End If
            SeekCrazySituation("Activated: 13")
            fnumLog = FreeFile()
            ' Opening with OpenMode.Output truncates the log file, so each run starts a fresh log
            ' whose first line is the log file's own name.
            FileOpen(fnumLog, sFileNameLog, OpenMode.Output)
            PrintLine(fnumLog, sFileNameLog)
            FileClose(fnumLog)
            ShowProgressBar()
            SeekCrazySituation("Activated: 14")
            InitOutputButtons()
            ' The device parameters are read in this order, and the setpoint flags are initialised
            ' only after the setpoint and filter values are in; ShowProgressBar is called between
            ' the reads.
            Read_Internal_parameters2()
            Read_Container_parameters()
            ShowProgressBar()
            ReadSPIBaudRate()
            ShowProgressBar()
            Read_Calib_Parameters_Monitor()
            ShowProgressBar()
            Read_Setpoint_parameters()
            ShowProgressBar()
            SeekCrazySituation("Activated: 15")
            Read_Filters_Parameters()
            ShowProgressBar()
            ShowProgressBar()
            SeekCrazySituation("Activated: 16")
            Init_Setpoints_Flags()
            ShowProgressBar()
            Gr_Limits.Visible = False
            ' The reply to the "x" command is discarded; only the sending matters here.
            If (Do_High_Speed_LCIC_WIM_Command("x", sAnswer)) Then
            End If
            SeekCrazySituation("Activated: 17")
            ShowProgressBar()
            F_SEL_PRT.Close()
            Thermometer1.Top = 8
            ' Any exception during the final layout is swallowed, so startup still finishes with
            ' whatever sizes were applied.
            Try
                ' The form width leaves the reading group's left margin on both sides and room for
                ' the thermometer, which is placed just right of the reading group.
                Me.Width = 2 * GrCurrentReading.Left + GrCurrentReading.Width + Thermometer1.Width
                Thermometer1.Height = btnShow_I_O.Top + btnShow_I_O.Height
                Thermometer1.Visible = True
                Me.Visible = True
                LblWelcome.Visible = False
                Thermometer1.Text = "Temperature, " & CELSIUM_unit
                GrCurrentReading.Visible = True
                ' The effective sample rate display is hidden when the short port name contains
                ' "USB2SCI" and shown otherwise.
                If (LbLShortPortName.Text.IndexOf("USB2SCI") >= 0) Then
                    Do_VisibleEffectiveSampleRate(False)
                Else
                    Do_VisibleEffectiveSampleRate(True)
                End If
                Thermometer1.Left = GrCurrentReading.Left + GrCurrentReading.Width
            Catch ex As Exception

            End Try
            A2D_WGT_Flag = True
            SeekCrazySituation("Activated: 18")
            Hide__I_O()
            Me.BringToFront()
            Flag_Version_APPL = Get_Flag_Version_APPL(iCard_version_EX)
            Set_AutoFontSize(LbLWeight2)
            Set_AutoFontSize(LbLReadingCounter)
            Set_AutoFontSize(LbLEffectiveRate)
            Set_AutoFontSize(LBLCurA2D)
            Set_AutoFontSize(LbLSecUnit)
            Set_AutoFontSize(LbLUnitIn)
            Set_AutoFontSize(btnSuspendResume)
            GrUsersNotes.Text = UsersSAMPLINGnotes
            txtUsersNote.Text = "No notes"
            SeekCrazySituation("Activated: 19")
            do_A2D_WGT_with_Options()
        End If
    End Sub

#Region "Read, Write to LCIC-WIM"
    ''' <summary>
    ''' Every command is routed to Data_Arraval, which simulates the device, so this function
    ''' reports success in every case.
    ''' </summary>
    Private Function SendCommand_2_LCIC_WIM(ByVal curCommand As String) As Boolean
        Data_Arraval(curCommand)
        Return True
    End Function
    ''' <summary>
    ''' Simulates device replies. The "R001" and "R002" commands with a trailing carriage return set
    ''' LCIC_WIM_CurrentResponse, while "i" and "g" (no carriage return) write random readings to
    ''' the displays. "j" and "h" leave the response unchanged, and any other text sets it to "ERR"
    ''' plus a carriage return.
    ''' </summary>
    Private Sub Data_Arraval(ByVal Arraval_String As String)
        Dim Number_V_mV As Double
        Dim I_MicroAmper As Integer
        Dim Arraval_String_Neno As String
        Arraval_String_Neno = Arraval_String
        Select Case Arraval_String_Neno
            Case "R001" & vbCr
                LCIC_WIM_CurrentResponse = "OK1" & vbCr
            Case "R002" & vbCr
                LCIC_WIM_CurrentResponse = "OK2" & vbCr
            Case "i"
                ' Rnd(1) returns the next value in [0, 1), so the simulated current is a whole
                ' number from 0 up to 8,000,000.
                I_MicroAmper = 8000000 * Rnd(1)
                DLED_A2D.Text = I_MicroAmper.ToString
            Case "j"
            Case "g"
                I_MicroAmper = 1000 * Rnd(1)
                Number_V_mV = I_MicroAmper.ToString(0.002)
                DLED_Weight.Text = Number_V_mV

                ' With Option Strict Off, the string threshold m_strMinWgtIN is converted to
                ' Double for this comparison. Only readings above it are appended to the history
                ' arrays, which grow by one slot at CurIndex.
                If (Number_V_mV > m_strMinWgtIN) Then
                    ReDim Preserve ArrWGT_ForHistoryFile(CurIndex)
                    ReDim Preserve ArrTimeForHistoryFile(CurIndex)
                    ArrWGT_ForHistoryFile(CurIndex) = DLED_Weight.Text
                    ' The time column stores CurTotalIndex, which counts every sample including
                    ' skipped ones. Kept samples 0, 1 and 4 therefore show that samples 2 and 3
                    ' fell below the threshold.
                    ArrTimeForHistoryFile(CurIndex) = CStr(CurTotalIndex)
                    CurIndex += 1
                End If

                CurTotalIndex += 1
            Case "h"
            Case Else
                LCIC_WIM_CurrentResponse = "ERR" & (Chr(13))

        End Select

    End Sub
    ''' <summary>
    ''' Fast mode runs only when iFirstRS485Address is 0. Setting ShowGraphImmediately_Flag makes a
    ''' later graph request open PreviewFileName instead of LastSavedFile.
    ''' </summary>
    Private Sub btnStart__Click()
        If iFirstRS485Address = 0 Then
            ShowGraphImmediately_Flag = True
            Start_High_Speed_mode()
        Else
            MessageBox.Show("Sorry, the fast mode is not available using RS485 communication." & vbLf & vbCr & vbLf & vbCr & _
                            "However, the 'Data Logger' mode is still available even when using RS485." & vbLf & vbCr & vbLf & vbCr & _
                            "(Please note: In case you are using RS232 and not RS485," & vbLf & vbCr & _
                            "the fast mode IS available," & vbLf & vbCr & _
                            "but first you have to set the 'RS485 address' to 0," & vbLf & vbCr & _
                            "using the LCIC-WIM-SETTINGS utility.)", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

    End Sub
    Private Sub Start_High_Speed_mode()
        ' Each text box must pass Not_number_test, and the method returns before changing any
        ' state if either one does not.
        If (Not Not_number_test(txtAutoStopTime)) Then
            Exit Sub
        End If
        If (Not Not_number_test(txtMinWgtIN)) Then
            Exit Sub
        End If
        NumberOf_Wgt = 0
        Start_FastMode_Flag = True
        CurIndex = 0
        Try
            ' The auto-stop time is entered in seconds and stored in milliseconds after CInt
            ' rounding. "3.7" gives 4000, and "2.5" gives 2000 because CInt rounds halves to even.
            AutoStop_Time = 1000 * CInt(CSng(txtAutoStopTime.Text))
            m_strMinWgtIN = txtMinWgtIN.Text
            m_strMinWgtOUT = txtMinWgtOUT.Text
            Do_En_Dis_Btn_Txt_High_Speed_Mode(True)
            Dim CurrentTime As Integer
            CurrentTime = GetTickCount_Ext()

        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click

        ' Stop has effect only after Stop_Flag was set by the button's Invalidated event.
        If (Stop_Flag = True) Then
            Start_FastMode_Flag = False
            btnStartSave2file.Visible = True
            btnStartSave2file.Enabled = True
            ' LastIndex is the last filled history slot; with no kept samples it becomes -1.
            LastIndex = CurIndex - 1
            btnStop.Enabled = False
            btnStart.Enabled = True
            btnStartSave2file.BackColor = SystemColors.Control
            btnStartSave2file.FaceColor = SystemColors.Control
            btnStartSave2file.HighlightColor = SystemColors.Control
        End If
    End Sub
    ''' <summary>
    ''' The first repaint request for the stop button arms Stop_Flag, and nothing in this code
    ''' clears it.
    ''' </summary>
    Private Sub btnStop_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles btnStop.Invalidated

        Stop_Flag = True


    End Sub
    ''' <summary>
    ''' Asks the user for the file that will hold the readings. It returns True and stores the
    ''' folder in LastPath and the name in AutoFileName, or returns False after restoring both on
    ''' cancel.
    ''' </summary>
    Private Function SelectFileName() As Boolean
        Dim cdl As New System.Windows.Forms.SaveFileDialog()
        Dim ResultSaveFileDialog As DialogResult
        Dim i As Integer
        Dim strOverWritePrompt As Boolean
        Dim s1, s2, s3 As String
        Dim TodayDate As Date

        ' The current name and the readings path are kept so that cancelling the dialog can
        ' restore them.
        s1 = AutoFileName
        s2 = Directory.GetCurrentDirectory()
        LastPath = s2 & cLCIC_Readings
        s3 = LastPath
        ' The application folder is made current first, so a relative DefaultFolderMonitorData is
        ' resolved from it.
        Directory.SetCurrentDirectory(ApplicationFolder)
        Directory.SetCurrentDirectory(DefaultFolderMonitorData)
        cdl.InitialDirectory = DefaultFolderMonitorData
        Application.DoEvents()
        cdl.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        cdl.FilterIndex = 1
        AutoFileName = "LcicData_25Cct2005_222324"
        TodayDate = Date.Now
        AutoFileName = "LCIC-WIM_data_" & GetAutoDateTimeName(TodayDate)

        i = AutoFileName.Length
        cdl.FileName = AutoFileName
        cdl.Title = "Select File Name to save the readings"

        strOverWritePrompt = cdl.OverwritePrompt
        ' The dialog's own overwrite prompt is turned off, because the existence check below runs
        ' on the name with ".txt" appended.
        cdl.OverwritePrompt = False
SekFFFileName4Save:
        ResultSaveFileDialog = cdl.ShowDialog
        If (ResultSaveFileDialog = Windows.Forms.DialogResult.OK) Then

            LastPath = cdl.FileName
            ' ".txt" is always appended to the name returned by the dialog before the existence
            ' check.
            LastPath = LastPath & ".txt"
            If (File.Exists(LastPath)) Then

                If (MsgBox(LastPath & " already exists." & vbCr & vbCr & _
                    "Do you want replace it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, cdl.Title) = MsgBoxResult.No) Then
                    ' Declining to replace reopens the dialog with the ".txt" name filled in, and
                    ' loops until the user picks a name, accepts overwriting or cancels.
                    cdl.FileName = LastPath
                    GoTo SekFFFileName4Save
                End If
            End If
            Dim IndexSlash As Integer
            ' The path is split after the last backslash, so the folder keeps its trailing
            ' backslash. With no backslash the index is -1, the whole string becomes the file name
            ' and the folder becomes empty.
            IndexSlash = LastPath.LastIndexOf("\")

            Try
                AutoFileName = LastPath.Substring(IndexSlash + 1)
                LastPath = LastPath.Substring(0, IndexSlash + 1)
            Catch ex As Exception
                Me.Text = "Error in SelectFileName"
                Return False
            End Try
            Dim LP As String
            ' The chosen folder is saved to LastPath.txt in whatever directory is current at this
            ' point. WriteLine writes the string enclosed in quotes.
            LP = Directory.GetCurrentDirectory() & "\LastPath.txt"
            Dim fnum As Integer
            fnum = FreeFile()
            FileOpen(fnum, LP, OpenMode.Output)
            WriteLine(fnum, LastPath)
            FileClose(fnum)

            NewFileDefined = True
            Return True
        Else
            ' On cancel the earlier readings path is restored with its commas removed, along with
            ' the earlier file name.
            LastPath = s3.Replace(",", "")
            AutoFileName = s1
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds the date-time part of automatic file names from Date.Now. The day is unpadded and
    ''' hour, minute and second are two digits, so day 5 of March at 9:07:03 gives "5_Mar_", the
    ''' year, then "_09_07_03".
    ''' </summary>
    Public Function GetAutoDateTimeName(ByVal TodayDate As Date) As String

        Dim Day_str As String, Month_str As String, Year_str As String
        Dim DateName As String, TimeName As String
        Dim MonthName() As String = New String(13) _
            {"_", "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", _
            "Oct", "Nov", "Dec", "Jun"}
        DateName = Date.Now.ToLongDateString
        DateName = Date.Now.Day & "_" & MonthName(Date.Now.Month) & "_" & Date.Now.Year
        TimeName = Format(Date.Now.Hour, "00") & "_"
        TimeName += Format(Date.Now.Minute, "00") & "_"
        TimeName += Format(Date.Now.Second, "00")
        TimeName = TimeName.Replace(":", "_")
        Return (DateName & "_" & TimeName)
    End Function
    Private Sub btnStartSave2file__Click()
        ' Does nothing while a recording to file is in progress.
        If (StartSave2File_Flag = True) Then
            Exit Sub
        End If
        LbLErrorMessage.Visible = False
        Dim FlagRes As Boolean
        ' Do_Graph_File must succeed before the viewer is launched; on failure only the error
        ' label is shown.
        FlagRes = Do_Graph_File()
        If (FlagRes = False) Then
            LbLErrorMessage.Visible = True
            Exit Sub
        End If

        HistoryGraphEXE_path = ApplicationFolder & csHistoryGraphEXE
        If (IO.File.Exists(HistoryGraphEXE_path) = True) Then
            ' Here we will give a command to show the graphs EXE
            ' Create a commad line
            If (ShowGraphImmediately_Flag = True) Then
                ' The file name is joined to the viewer path with "$" into one command string. The
                ' fast-mode flow passes PreviewFileName, and the save button passes LastSavedFile.
                HistoryGraphEXE_path_file = HistoryGraphEXE_path & "$" & PreviewFileName
            Else
                HistoryGraphEXE_path_file = HistoryGraphEXE_path & "$" & LastSavedFile
            End If
            Shell(HistoryGraphEXE_path_file, AppWinStyle.NormalFocus)
            LbLErrorMessage.Visible = True
        Else
            MessageBox.Show("File: " & HistoryGraphEXE_path & " not found", "Attention!!!")
        End If
        Me.Focus()
    End Sub
    Private Sub btnStartSave2file_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStartSave2file.Click
        ' Clearing the flag makes the viewer open LastSavedFile rather than the fast-mode preview
        ' file.
        ShowGraphImmediately_Flag = False
        btnStartSave2file__Click()
    End Sub
    Private Sub StopSave2File()
        ' Does nothing unless a recording is open. Otherwise it writes the stop stamp to iFnum
        ' before closing it and clears both recording flags.
        If (StartSave2File_Flag = False) Then
            Exit Sub
        End If
        btnStartSave2file.BackColor = SystemColors.Control
        btnStartSave2file.FaceColor = SystemColors.Control
        btnStartSave2file.HighlightColor = SystemColors.Control
        toolTip1.SetToolTip(btnStartSave2file, "")
        ' The LED shape is set back to Triangle270 and the highlight colours to the neutral system
        ' colour.
        btnStartSave2file.LedShape = JalveVex.Win.Widgets.ShapeKinds.Triangle270
        PrintLine(iFnum, cStopDateANDtime & Date.Now.ToString)
        FileClose(iFnum)
        toolTip1.SetToolTip(btnStartSave2file, "")
        StartSave2File_Flag = False
        LCICFile_is_Open = False
        Dim fnum As Integer
        fnum = FreeFile()
    End Sub
    Private Sub ShowLastHistGraph()
        Dim kfTmp As String
        kfTmp = 1
        HistoryGraphEXE_path = ApplicationFolder & csHistoryGraphEXE
        If (IO.File.Exists(HistoryGraphEXE_path) = True) Then
            ' Here we will give a command to show the graphs EXE
            ' Create a commad line
            If (LastSavedFile = "") Then
                LastSavedFile = "*.*"
            End If
            Shell(HistoryGraphEXE_path & LastSavedFile_2, AppWinStyle.NormalFocus)
        Else
            MessageBox.Show("File: " & HistoryGraphEXE_path & " not found", "Attention!!!")
        End If
    End Sub
    Private Sub btnShowHistGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowHistGraph.Click
        ' The flag is cleared so later graph requests do not use the fast-mode preview file.
        ShowGraphImmediately_Flag = False
        ShowLastHistGraph()
    End Sub

#End Region ' Read, Write to LCIC-WIM

End Class

' Runs the startup of the settings form on its first activation. It chooses the driver type
' (virtual COM or USB), finds and checks the port the card is on, and reads the card version
' string to set up the form groups for that card type. It then reads parameters from the board and
' shows the form. The port helpers list COM or USB ports, test-open each one and probe it for the
' card, sharing m_CommPort, the checked list clstPorts, RealMaxNumberOfPorts and m_LCICPort.
' GetUSB_Serial_Numbers must fill Serial_Number before IsPortAvailable opens a USB port, because
' that method reads Serial_Number(ComPort - 1).
Imports System.Threading.Thread
Imports WizLCIC_WIM_CommPort
Imports JalveVex.Misc


Imports LCIC_WIM_COMMON.SharedVbCode
Imports LCIC_WIM_COMMON.My.MyLib
Imports System.IO.Ports
Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form




    Private Sub FrmLCIC_WIM_FILTERS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires each time the form regains focus, so the flag set further down limits
        ' the whole startup to the first activation.
        If Activated_form_Flag Then Exit Sub

        Const sActUseSerialPort_OnlyPath = "..\"
        Const sActUseSerialPort_OnlyBody = "UseSerialPortOnly"
        Const sActUseSerialPort_OnlyTxt = ".txt"
        ' The marker file is "..\UseSerialPortOnly.txt", one folder above the current directory;
        ' if it exists, the driver question is not asked again.
        Dim sActUseSerialPort_OnlyPathAndName = sActUseSerialPort_OnlyPath + sActUseSerialPort_OnlyBody + sActUseSerialPort_OnlyTxt

        Flag_Do_DefaultParam = False
        GlobalConsts.DeleteFile(GlobalConsts.sFileSortOpen)
        iA2DFile = FreeFile()
        ' Appends a "Start Settings" line to the sA2DFile log, opening it and closing it right
        ' away.
        FileOpen(iA2DFile, sA2DFile, OpenMode.Append)
        PrintLine(iA2DFile, "Start Settings")
        FileClose(iA2DFile)
        sArrExternParams = Environment.GetCommandLineArgs
        Call ShowHideSecretParams()
        GlobalConsts.ApplicationFolder = System.IO.Directory.GetCurrentDirectory
        ' Right-aligns the manual zero group with the auto zero group, and the next line puts the
        ' close label at the group's right edge.
        GrManualZero.Left = GrAutoZero.Left + GrAutoZero.Width - GrManualZero.Width
        LbLCloseManualZero.Left = GrManualZero.Width - LbLCloseManualZero.Width

        GrManualZero.Visible = False
        GrAutoZero.Visible = True

        toolTip_Big.SetToolTip(RB_Fixed, TooltipsSettings.gTipFixedMinMaxZeroLimits)
        toolTip_Big.SetToolTip(RB_Floating, TooltipsSettings.gTipFloatingMinMaxZeroLimits)
        toolTip_Big.SetToolTip(RB_SemiFloating, TooltipsSettings.gTipSemiFloatingMinMaxZeroLimits)

        ' Element 0 of the command-line arguments is the program path, so only the first real
        ' argument is compared with Do_DefaultParam.
        If sArrExternParams.Length > 1 Then
            sExternParam2 = sArrExternParams(1)
            If sExternParam2 = Do_DefaultParam Then Flag_Do_DefaultParam = True
        End If
        Dim sLCIC_T As String
        sLCIC_T = "asdfg"
        Add_to_LogFile("S_Activated: 1")
        ' The form stays hidden behind the zast splash until all setup is done; the splash is
        ' hidden at L200.
        Me.Visible = False
        zast.Show()
        zast.Refresh()

        Add_to_LogFile("S_Activated: 2")
        Activated_form_Flag = True
        toolTip1 = New ToolTip()
        toolTip1.AutoPopDelay = 5000
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = 50
        Flag_Open_ButtonWCF = False
        Flag_Open_ButtonSDF = False

        Me.Visible = False
        Dim sOSVersion As String = GetOSVersion()
        ' Driver files are probed only when GetOSVersion returns "WinXP"; on any other system the
        ' virtual COM driver is assumed.
        If sOSVersion = "WinXP" Then
            Driver_TYPE = GetLCIC_Driver_Type()
        Else
            Driver_TYPE = "COM"
        End If
        Select Case Driver_TYPE
            Case "USB"
                GetUSB_Serial_Numbers()
            Case "COM"
            Case Else
                ' Reached when the driver check returned "NONE". "Yes" writes the marker file so
                ' later starts skip this dialog; "No" closes the port and ends the application.
                If System.IO.File.Exists(sActUseSerialPort_OnlyPathAndName) = False Then
                    Dim res As DialogResult = MessageBox.Show("LCIC driver is not installed." + vbCrLf _
                        + "In this case you can't use a USB port to communicate LCIC-WIM with PC." + vbCrLf _
                        + "Options:" + vbCrLf _
                        + "        Visit our site: http://www.cardvendor.example to read manual how to install LCIC driver." + vbCrLf _
                        + "        Click 'Yes' if you want to use Serial Communicatons Port only." + vbCrLf _
                        + "        Click 'No' to terminate the application.", _
                         cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Information _
                         , MessageBoxDefaultButton.Button2)
                    If res = DialogResult.No Then
                        m_CommPort.Close()
                        Do_End_Application()
                    Else
                        Dim iNewA2DFile As Integer
                        Driver_TYPE = "COM"
                        iNewA2DFile = FreeFile()
                        FileOpen(iNewA2DFile, sActUseSerialPort_OnlyPathAndName, OpenMode.Append)
                        PrintLine(iNewA2DFile, "UseSerialPortOnly")
                        FileClose(iNewA2DFile)

                    End If
                Else
                    Driver_TYPE = "COM"
                End If
        End Select
        InitSetingsForm()
        m_CommPort.sPortType = Driver_TYPE

        If Virtual_LCIC_Flag = True Then
            Me.Visible = False
        End If


        ' The &H3E7 value acts as a marker for the port loop below; while the field still holds
        ' it, each pass saves the port and reads it again.
        iFirstRS485Address = &H3E7
        Dim iPort_ID As Integer = 11
        Add_to_LogFile("S_Activated: 3")
A601:
        iPort_ID = F_SEL_PRT.Get_Port_NumberFromFile()
        ' Port numbers 1 to 255 are accepted; any other value skips the checks and goes on at
        ' A999.
        If (iPort_ID >= 1 And iPort_ID <= 255) Then
            Add_to_LogFile("S_Activated: 4")

            If iFirstRS485Address = &H3E7 Then
                m_LCICPort = iPort_ID
                F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                GoTo A601
            End If
            If F_SEL_RS485Address Is Nothing Then
            Else
                F_SEL_RS485Address.Hide()
            End If
            Add_to_LogFile("S_Activated: 5")
            ' If the port does not answer as the card, it is marked in COMM_PortsNotLCIC_WIM and
            ' the port list is redrawn with Start disabled. The loop then reads a new port choice.
            ' The password timeout is refreshed before and after the modal message.
            If Is_LCIC_Port(iPort_ID) Then
                Add_to_LogFile("S_Activated: 6")
                Master_M_Form_Flag = True
                m_LCICPort = iPort_ID
                F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
            Else
                ParamLockPW.Update_PW_Timeout()
                MessageBox.Show(sPortIsNotConnected2Card + vbCr + SelectAnotherPort, sError)
                ParamLockPW.Update_PW_Timeout()
                F_SEL_PRT.COMM_PortsNotLCIC_WIM(iPort_ID) = 1
                F_SEL_PRT.ShowPorts(0)
                F_SEL_PRT.btnUserAction.Text = cClick_when_Disconnected
                F_SEL_PRT.btnStart.Enabled = False
                F_SEL_PRT.ManualSelectedPort_flag = False
                GoTo A601
            End If
        Else
        End If



A999:
        F_SEL_PRT.Top = 0
        F_SEL_PRT.Left = 480
        ' The texts of the language Lang.txt names (LANGS folder), once the port and RS-485 forms
        ' they also name exist.
        Do_Langs()
        ' The RS-485 address menu lists the addresses the scan found.
        If iFirstRS485Address > 0 Then CreateItemsForConMenu()

        LbLBaudRate.Text = iBaudRateCur
        LbLShortPortName.Text = sShortPortName
        If sShortPortName.IndexOf("USB port COM") >= 0 Then
        End If
        Add_to_LogFile("S_Activated: 8")
A711:
        ' With no version string read yet, control goes back to the port selection at A601.
        If sCard_version Is Nothing Then GoTo A601
        Dim iIndexOfCR As Integer = sCard_version.IndexOf(ControlChars.Cr)
        ' A carriage return after the first character means the board returned more than one line,
        ' which is treated as an unsupported board.
        If iIndexOfCR > 0 Then
            MessageBox.Show("This application does not support this board." + vbCrLf + "The application will terminate.",
            cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Do_End_Application()
        End If
        Dim iIndexFound As Integer = sCard_version.IndexOf("-WIM/V")
        Dim StrVersion As String
        Add_to_LogFile("S_Activated: 9")
A719_if:
        ' Substring(10, 4) uses a fixed offset. For example, when "-WIM/V" starts at index 4 it
        ' occupies indices 4 to 9, so indices 10 to 13 are the four characters after the V. A
        ' value of "3.12" parses to 3.12 because the invariant culture uses a dot.
        If iIndexFound >= 4 Then
            StrVersion = sCard_version.Substring(10, 4)
            fCard_version = Convert.ToSingle(StrVersion, System.Globalization.CultureInfo.InvariantCulture)
        Else
            MessageBox.Show("This application does not support this board." + vbCrLf + "The application will terminate.",
            cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Do_End_Application()
        End If

        ' The first 11 characters (prefix, "-WIM/V" and one more character when the marker is at
        ' index 4) pick the card type in the Select below.
        gsSelsCard_version = sCard_version.Substring(0, 11)
        Init_ReadAfterSave_Flag(1)
A720_Card_Version_is_Good:
        Add_to_LogFile("S_Activated: 10 " + gsSelsCard_version)
        ParamLockPW.FLag_Version_Before_Param_Locked = False
        Select Case gsSelsCard_version
            Case gc1FILL_Card_version1
                Set_Gr_FILLParam()
                BtnOutput4____Click()
            Case gc2COW_Card_version2
                Set_Gr_CowParam()
            Case gc3WIM_Card_version3
                ' btnMore appears only for extended versions 3128 to 3999. Versions above cSR3000
                ' up to 3114 hide the reset start option.
                btnMore.Visible = (iCard_version_EX > 3127 And iCard_version_EX < 4000)
                If iCard_version_EX > cSR3000 And iCard_version_EX <= 3114 Then
                    ChkWiMmodeStartByReset.Visible = False
                    ParamLockPW.FLag_Version_Before_Param_Locked = True
                Else
                    ChkWiMmodeStartByReset.Visible = True
                End If
                Set_Gr_WimParam()
                Read_CorrectionFactorTableAll()
                Read_SimDotsTableAll()
            Case gc4CATCH_Card_version4
                Set_Gr_CXH_W_Param("CAW-Info")
            Case gc5CHECK_Card_version5
                Set_Gr_CXH_W_Param("CHW-Info")
            Case gc6CATCH_Card_version6
                Set_Gr_CATCH_W_WAM_Param()
            Case gc7SORT_Card_version7
                Set_Gr_New_SORT_W_WAM_Param()
            Case gc8Liw_Card_version8
                Set_Gr_LIW_Param()
            Case gc9FLW_Card_version9
                Set_Gr_FLW_W_Param("FLW-Info")
        End Select
        ' This replaces whatever the Select set in FLag_Version_Before_Param_Locked, using the
        ' lock flag reported for iCard_version_EX.
        ParamLockPW.FLag_Version_Before_Param_Locked = Not ParamLockPW.Get_Lock_Flag(iCard_version_EX)
A721:
        ' Aligns the bottom of the address text box with the bottom of its label.
        txtRS485address.Top = LbLRS485addressName.Top + LbLRS485addressName.Height - txtRS485address.Height

        Add_to_LogFile("S_Activated: 11")
        Read_Param_from_Board()
        InitToolTipInstructions4ALL_mode()
        Add_to_LogFile("S_Activated: 12")
        InitZeroResetParam()

        Dim RetBuf As String
        ' Sends the "x" command over the high speed path; the reply in RetBuf is not read here.
        Do_High_Speed_LCIC_WIM_Command("x", RetBuf)
        LbLWeight.Left = DLED_WGT.Left
        LbLWeight.Width = DLED_WGT.Width
        Create_Coll_Common()
        Create_Coll_Wim()

        Create_Coll_FILL()
        Create_Coll()
        Add_to_LogFile("S_Activated: 13")
        Are_data_Invalid()
        Add_to_LogFile("S_Activated: 14")
        Do_FillingBy()
        Add_to_LogFile("S_Activated: 15")

        If gsSelsCard_version = gc1FILL_Card_version1 Then ChkAutoCorrection__Click()
        Me.Top = 0
        Me.Left = 0
        Add_to_LogFile("S_Activated: 16")
        Do_Menu_Text_SCI_port_SR()
        btnUnReDo.Enabled = False
        ' All controls are disabled before the form becomes visible; the password check further
        ' down enables text fields again.
        Do_all_controls_disable()
        Me.Visible = True
L200:
        zast.Hide()
        Add_to_LogFile("S_Activated: 17")
        Try
' Closing the port selection form runs inside Try; any exception calls DoStop.
L201:       MasterForm_Flag = True
            F_SEL_PRT.Close()

        Catch ex As Exception
            DoStop()
        End Try
        Me.Focus()

        ' Centres the error label on the form, e.g. form width 800 and label width 400 give Left =
        ' 200, and makes the progress bar match it.
        If lblErrMessage.Width < Me.Width Then
            lblErrMessage.Left = 0.5 * (Me.Width - lblErrMessage.Width)
            ProgressBar1.Left = lblErrMessage.Left
            ProgressBar1.Width = lblErrMessage.Width
        End If
        A2D_WGT_Flag = True
        Activated_form_End_Flag = True


        iStabilization_Start_Timeout = 0
        sOld_Value_flag = True
        Add_to_LogFile("S_Activated: 18")

        DeleteFile(cSave_Board_SORT_RANGE_Flag_txt)
        Add_to_LogFile("S_Activated: 19")

        LbLTimeoutMessage.Width = lblErrMessage.Width
        ' Puts the timeout label one label height above the error label, at the same left and
        ' width.
        LbLTimeoutMessage.Top = lblErrMessage.Top - lblErrMessage.Height
        LbLTimeoutMessage.Left = lblErrMessage.Left

        Get_Serial_Number()
        Dim ss As String = ParamLockPW.LbLSerialNumberD__Text
        ' The password is derived from the serial number text starting at its fifth character
        ' (index 4).
        ParamLockPW.csPARAM_LOCK_from_Serial_Number = ParamLockPW.Get_Valid_PW_From_SERIAL_NUMBER(ss.Substring(4))
        ' When the version is not flagged as pre-lock, the lock status is queried from the board;
        ' otherwise the password counts as correct.
        If ParamLockPW.FLag_Version_Before_Param_Locked = False Then
            Get_ParamLock_Status()
        Else
            ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW = True
        End If

        If Not Flag_Locked_Forever Then Do_txt_enabled(ParamLockPW.Flag_PARAM_LOCK_CORRECT_PW)
        Flag_Open_ButtonWCF = True
        Flag_Open_ButtonSDF = True


        ReadSampRate()
        Try
        Catch ex As Exception
            Debugger.Break()
        End Try


        toolTip_Big.SetToolTip(GrMinMaxLimitationType, TooltipsSettings.gTipEnabledMinMaxZeroLimits)
        toolTip_Big.SetToolTip(RB_Fixed, TooltipsSettings.gTipFixedMinMaxZeroLimits)
        toolTip_Big.SetToolTip(RB_Floating, TooltipsSettings.gTipFloatingMinMaxZeroLimits)
        toolTip_Big.SetToolTip(RB_SemiFloating, TooltipsSettings.gTipSemiFloatingMinMaxZeroLimits)


        ' A threshold of "-1" read from the board counts as corrupt: the field and its Tag are
        ' cleared, a message is shown and focus moves to the field.
        If txtThreshold.Text = "-1" Then
            txtThreshold.Tag = ""
            txtThreshold.Text = ""
            Dim sMes As String = Messages.sThresholdIscorrupt_Txt1
            sMes = sMes + vbCrLf + Messages.sThresholdIscorrupt_Txt2
            MessageBox.Show(sMes, CommonMessages.cAttention)
            Me.txtThreshold.Focus()
        End If
        LbLInput4Mode.Visible = False

        ' When locked forever, the reset start option is disabled but the correction factor button
        ' stays enabled.
        If Flag_Locked_Forever Then
            ChkWiMmodeStartByReset.Enabled = False
            btnWeightCorrFactor.Enabled = True
        End If
        do_A2D_WGT()
    End Sub

    Private Sub GetUSB_Serial_Numbers()
        Dim Flags As Integer 'Unsigned Long
        Dim Location As Integer 'Unsigned Long
        Dim ID As Integer 'Unsigned Long
        Dim loc_int As Int32
        Dim dwCount As Integer
        Dim ftStatus As Integer
        Dim max_ID = 1

        Dim i As Int32

        Dim DescriptionM As String
        Dim SerialNumberM As String
        ' Builds a buffer of ciFilter_Max underscores for the device detail call to write into;
        ' DescriptionM gets the same length.
        Do While max_ID <= ciFilter_Max
            SerialNumberM += "_"
            max_ID += 1
        Loop
        DescriptionM = SerialNumberM

        ' Fills NumDevs with the number of attached FTDI devices; each device's serial number is
        ' then stored at the same zero-based index in Serial_Number.
        ftStatus = COMport_DirectUSB.FT_CreateDeviceInfoList(NumDevs)

        For i = 0 To NumDevs - 1
            ftStatus = COMport_DirectUSB.FT_GetDeviceInfoDetail(i, Flags, loc_int, Location, ID, _
                                                                SerialNumberM, DescriptionM, dwCount)
            Serial_Number(i) = SerialNumberM
        Next
    End Sub

    Private Function GetLCIC_Driver_Type() As String
        Dim ret As String
        Dim Lcic_driver_name_string As String
        Dim Lcic_driver_name_string1 As String
        Dim lenbuf As Integer
        Dim i As Integer
        Try
            ' Creates a 255-character buffer for GetWindowsDirectory, then cuts the result at the
            ' first null character.
            For i = 1 To Byte.MaxValue
                Lcic_driver_name_string += "0"
            Next
            lenbuf = Lcic_driver_name_string.Length
            GetWindowsDirectory(Lcic_driver_name_string, lenbuf)
            i = Lcic_driver_name_string.IndexOf(ControlChars.NullChar)
            Lcic_driver_name_string = Lcic_driver_name_string.Substring(0, i)

            Dim Windir_len As Integer = Lcic_driver_name_string.Length
            Lcic_driver_name_string1 = Lcic_driver_name_string + "\System32\Drivers\FTSER2K.SYS"
            Dim Lcic_driver_name_string2 As String = Lcic_driver_name_string + "\System32\Drivers\FTD2XX.SYS"


            ' Only the FTSER2K.SYS driver file decides the result: if it exists the result is
            ' "COM" and the title shows the detected driver, otherwise "NONE".
            If System.IO.File.Exists(Lcic_driver_name_string1) Then
                Detected_Driver = " (detected: VCP (Virtual COM Port) Driver)"
                Me.Text = Me.Text + Detected_Driver
                ret = "COM"
                GoTo A721_end
            End If
            ret = "NONE"
        Catch ex As Exception
            ' Any exception shows "Stop 1" and the End statement ends the process.
            sCurrentStopMessage = "Stop 1"
            MessageBox.Show(sCurrentStopMessage, "Critical error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try


A721_end:

        Return ret
    End Function

    Private Function Init_Ports() As Boolean
        ' A remembered port is tried first. If it is not the card, CheckForPorts is skipped and
        ' detection uses the current list, limited to that port number.
        If Last_LCIC_Port > 0 Then
            RealMaxNumberOfPorts = Last_LCIC_Port
            If Is_LCIC_Port(RealMaxNumberOfPorts) Then
                m_IsLCICFound = True
                m_LCICPort = RealMaxNumberOfPorts
                Virtual_LCIC_Flag = False
                Return True

            End If
        Else
            CheckForPorts()
        End If

        If LCIC_WIM_is_detected() Then
            Virtual_LCIC_Flag = False
            Return True
        Else
            Virtual_LCIC_Flag = True
            ' The error box is followed by End, which ends the process.
            Dim res As DialogResult = MessageBox.Show("No free LCIC detected." + vbCrLf + "Possibly card in use by another application or none is connected.", _
                cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End

            If res = DialogResult.No Then
                m_CommPort.Close()
                End
            Else
                Virtual_LCIC_Flag = True
                Me.Text = "LCIC-WIM-SETTINGS (DEMO-MODE)"
                Return False
            End If
        End If
    End Function

    Private Sub CheckForPorts()

        Dim i As Int32
        Dim iPortsCount As Int32
        ' COM mode lists cMaxNumberOfPorts ports and USB mode lists NumDevs devices, all numbered
        ' from 1.
        If m_CommPort.sPortType = "COM" Then
            iPortsCount = cMaxNumberOfPorts
            PortType = "COM"
        Else
            iPortsCount = NumDevs
            PortType = "USB"
        End If

        For i = 1 To iPortsCount
            clstPorts.Items.Add(PortType + CStr(i), False)
            ' DoEvents lets the form redraw while the list is filled.
            Application.DoEvents()

        Next

        ' Each port that opens is checked, and RealMaxNumberOfPorts ends as the highest one that
        ' opened. For example, if only ports 2 and 5 open, list items 1 and 4 are checked and the
        ' value is 5.
        For i = 1 To iPortsCount
            If IsPortAvailable(i) Then
                clstPorts.SetItemChecked(i - 1, True)
                RealMaxNumberOfPorts = i
            Else
                clstPorts.SetItemChecked(i - 1, False)
            End If
        Next
    End Sub

    Private Function IsPortAvailable(ByVal ComPort As Int32) As Boolean

        Try
            If m_CommPort.sPortType = "COM" Then
                ' Opens at the current baud rate with 8 data bits, no parity, 1 stop bit and a
                ' 4096 buffer, then closes at once; any exception means not available.
                m_CommPort.Open(ComPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                m_CommPort.SerialNumber = Serial_Number(ComPort - 1)
                m_CommPort.Open(ComPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If

            m_CommPort.Close()
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Function LCIC_WIM_is_detected() As Boolean
        Dim i As Int32
        Dim iFoundPort As Int32 = 0
        ' Only checked ports up to RealMaxNumberOfPorts are probed, and each hit overwrites the
        ' last one. With the card on ports 3 and 6, m_LCICPort ends as 6.
        For i = 0 To RealMaxNumberOfPorts - 1
            If clstPorts.GetItemChecked(i) Then
                If IsPortAvailable(i + 1) Then
                    If Is_LCIC_Port(i + 1) Then
                        m_IsLCICFound = True
                        m_LCICPort = i + 1
                        iFoundPort = i + 1
                    Else
                    End If
                End If
            End If
        Next
        If iFoundPort > 0 Then m_LCICPort = iFoundPort

        ' Returns the m_IsLCICFound field, so a True value set by an earlier search also counts
        ' here.
        Return m_IsLCICFound

    End Function

End Class

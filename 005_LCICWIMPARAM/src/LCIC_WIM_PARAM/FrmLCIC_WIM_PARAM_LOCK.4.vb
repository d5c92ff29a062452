' Runs the one-time start-up of the parameter-lock form when it is first activated, and probes
' ports to find an LCIC-WIM board. Start-up shows the splash form, rejects any decimal symbol
' other than '.', and picks a direct-USB or serial path from the installed driver files. It then
' asks for a port until Is_LCIC_Port gets a version reply, and configures the parameter groups for
' that version. Next it reads the board's parameters, serial number and lock status, and enters a
' loop that calls do_A2D_WGT. m_CommPort, sCard_version, iFirstRS485Address, Driver_TYPE and the
' USB description table are shared by all of these steps.
Option Strict Off
Option Explicit On

Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prefix of every version reply; Is_LCIC_Port cuts the reply at this text when no "-mode"
    ''' marker is found, and the version number is read from the 5 characters that follow its 10
    ''' characters.
    ''' </summary>
    Private Const gcCommon_Card_version As String = "LCIC-WIM/V"
    ''' <summary>
    ''' Highest parameter address; shown as the default upper bound in txtAddrMax on each pass of
    ''' the main loop.
    ''' </summary>
    Private Const iMAX_PARAM As Integer = 2047
    Private Const ci_MaxItemsLastGraph As Integer = 50
    ''' <summary>
    ''' Length of the underscore-filled buffers handed to the USB device-info call, so the native
    ''' side has room to write description and serial text.
    ''' </summary>
    Private Const ciFilter_Max As Integer = 256
    Private Const csClick_Stop_to_run_other_appl As String = "Click 'Suspend' to run another application using the LCIC-WIM board."

    Private Sub FrmLCIC_WIM_CHECK_WEIGHER_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim CompanyName, Caption, KK, BoardVersion, sString As String
        Dim pos As Integer
        Dim ReturnValue As DialogResult
        Dim N As Integer
        Dim I As Integer
        Dim sFile As String

        ' Activated fires every time the form regains focus; this flag, set only after the whole
        ' set-up below has run, keeps the set-up to one pass.
        If Activated_form_Flag = True Then
            Exit Sub
        End If


        Me.Text = sApplicationName
        Create_ErrorLogFileName()


        ' Relative marker file: its presence records an earlier choice to use the serial port
        ' only, so the driver prompt below is not shown again.
        sFile = "..\UseSerialPortOnly.txt"
        ContinueMode = True
        Me.Visible = False
        zast.Show()
        zast.Refresh()


        ' Only '.' is accepted; for any other system decimal symbol the user is told how to change
        ' it and Do_End_Application is called.
        DecSym = Get_DecSymbol()
        If DecSym <> "." Then
            MessageBox.Show("The decimal symbol in your System (Regional and Language Options/Customize) is not '.'" & ControlChars.Lf & ControlChars.Cr & _
             "This version supports only '.' decimal symbol." & ControlChars.Lf & ControlChars.Cr & _
           "You may change the 'Decimal symbol' to '.' and the 'Digit grouping symbol' to ',' " & ControlChars.Lf & ControlChars.Cr & _
           "and then try to run this utility again." & ControlChars.Lf & ControlChars.Cr & _
           "(If there is no '.' or ',' in the pop-up list, type it using your keyboard.)" & ControlChars.Lf & ControlChars.Cr & _
           "Please make sure that this change won't harm any of your other applications.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Do_End_Application()
        End If
        toolTip1 = New ToolTip()
        toolTip1.AutoPopDelay = 10000
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = 50
        Timer_counter = 100
        Me.Visible = False

        LbLHeard.Text = HeadLine_Text

        ' Driver files are probed only when GetOSVersion reports "WinXP"; on any other result the
        ' serial (COM) path is assumed without checking.
        KK = GetOSVersion()
        If KK = "WinXP" Then
            Driver_TYPE = GetLCIC_Driver_Type()
        Else
            Driver_TYPE = "COM"
        End If
        ' GetLCIC_Driver_Type returns "COM", "USB" or "NONE", or nothing if it throws. Anything other
        ' than "USB" or "COM" lands in Case Else.
        Select Case Driver_TYPE
            Case "USB"
                GetUSB_Serial_Numbers()
            Case "COM"
            Case Else
                ' Without the marker file the user chooses: No closes the port and ends the
                ' program, Yes switches to COM and writes the marker so later starts go straight
                ' to COM.
                If System.IO.File.Exists(sFile) = False Then
                    ReturnValue = MessageBox.Show("LCIC driver is not installed." + ControlChars.CrLf + _
                           "In this case you can't use a USB port to communicate LCIC-WIM with PC." + ControlChars.CrLf + _
                           "Options:" + ControlChars.CrLf + _
                           "        Visit our site: http://vendor.example to read manual how to install LCIC driver." + ControlChars.CrLf + _
                           "        Click 'Yes' if you want to use Serial Communicatons Port only." _
                           + ControlChars.CrLf + "        Click 'No' to terminate the application.", "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                    If ReturnValue = DialogResult.No Then
                        m_CommPort.Close()
                        Do_End_Application()
                    Else
                        Driver_TYPE = "COM"
                        ' FreeFile supplies an unused file number; the file's single line is never
                        ' read back, only its existence is tested.
                        I = FreeFile()
                        FileOpen(I, sFile, OpenMode.Output)
                        PrintLine(I, "UseSerialPortOnly")
                        FileClose(I)
                    End If
                Else
                    Driver_TYPE = "COM"
                End If
        End Select
        ' The port object uses sPortType to decide whether Open addresses a serial port or a USB
        ' device selected by description (see IsPortAvailable).
        m_CommPort.sPortType = Driver_TYPE
        Is_Setting2_And_Calibration1_New()
        ' 999 marks that no RS-485 address has been chosen yet; while it stays 999 a chosen port
        ' is only recorded and the loop asks again, and a port is probed with Is_LCIC_Port only
        ' after the value changes.
        iFirstRS485Address = 999

        N = 11
        Do
            N = F_SEL_PRT.Get_Port_NumberFromFile()
            ' Only port numbers 1..255 are used. Any other value (no port chosen) ends the program.
            If N >= 1 And N <= 255 Then
                If iFirstRS485Address = 999 Then
                    Me.m_LCICPort = N
                    F_SEL_PRT.Save_LastPort_Config(Me.m_LCICPort)
                Else
                    If F_SEL_RS485Address Is Nothing Then
                    Else
                        F_SEL_RS485Address.Hide()
                    End If
                    zast.ProgressBar1.Value = 10

                    ' Is_LCIC_Port opens the port, sends the version query and fills
                    ' sCard_version; a port that fails is flagged in COMM_PortsNotLCIC_WIM and the
                    ' selection form is reset so the user can pick another.
                    If Is_LCIC_Port(N) Then
                        MasterForm_Flag = True
                        Me.m_LCICPort = N
                        F_SEL_PRT.Save_LastPort_Config(Me.m_LCICPort)
                        zast.ProgressBar1.Value = 20
                        sVersionName = sCard_VersionfromMode
                        Exit Do
                    Else
                        MessageBox.Show("This port is not connected to LCIC-WIM." + Chr(13) + "Select, please, another port ", "Error", MessageBoxButtons.OK)
                        F_SEL_PRT.COMM_PortsNotLCIC_WIM(N) = 1
                        F_SEL_PRT.ShowPorts(0)
                        F_SEL_PRT.btnUserAction.Text = "Click when disconnected"
                        F_SEL_PRT.btnStart.Enabled = False
                        F_SEL_PRT.ManualSelectedPort_flag = False
                    End If
                End If
            Else
                Do_End_Application()
                Exit Do
            End If
        Loop
        Caption = Me.Text

        F_SEL_PRT.Top = 0
        F_SEL_PRT.Left = 480

        LbLBaudRate.Text = CStr(iBaudRateCur)
        LbLShortPortName.Text = sShortPortName
        zast.ProgressBar1.Value = 20
        Init_ReadAfterSave_Flag(1)
        sString = ""
        If sCard_version <> "" Then
            sString = Do_Good_EndString(sCard_version)
        Else
            Stop
        End If
        sVersionName = Get_Board_Version(sString)

        ' "(detect" is present only when GetLCIC_Driver_Type appended the detected-driver text;
        ' the title is then rebuilt from sApplicationName and the board version, without that
        ' text.
        pos = Caption.IndexOf("(detect")
        If pos >= 0 Then
            sString = Caption.Substring(pos)
            Me.Text = sApplicationName + " V1.03, Card Version " + sVersionName
        End If

        ' The first 11 characters pick the parameter group, e.g. "LCIC-WIM/V3.120" gives
        ' "LCIC-WIM/V3" and Set_Gr_WimParam; V1 and unlisted prefixes set no group, and a version
        ' string shorter than 11 characters makes Substring throw.
        KK = sCard_version.Substring(0, 11)
        Select Case KK
            Case "LCIC-WIM/V1"
            Case "LCIC-WIM/V2"
                Set_Gr_CowParam()
            Case "LCIC-WIM/V3"
                Set_Gr_WimParam()
            Case "LCIC-WIM/V4"
                Set_Gr_CW_Param()
            Case "LCIC-WIM/V5"
                Set_Gr_CW_WAM_Param()
        End Select

        TheApplicationDoesNotSupport_ThisBoard()
        zast.ProgressBar1.Value = 30
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork

        Read_CHW_MaxLoad()
        Read_Param_from_Board()
        Get_Serial_Number()
        sString = LbLSerialNumberD__Text
        ' The first four characters of the serial-number text are dropped before the lock password
        ' is derived from it; text shorter than four characters makes Substring throw.
        csPARAM_LOCK_from_Serial_Number = Get_Valid_PW_From_SERIAL_NUMBER(sString.Substring(4))

        Get_ParamLock_Status()
        Flag_Board_must_to_do_Reset = False
        Init_CAW_Interface()
        ' Set here, after ports, version and parameters are in place, so a failure earlier leaves
        ' the flag clear and the set-up runs again on the next activation.
        Activated_form_Flag = True

        lblErrMessage.Text = ""

        SaveToBoardCounter = 0
        LbLWeight.Left = DLED_CurWgt.Left
        LbLWeight.Width = DLED_CurWgt.Width

        Create_Coll()
        ' On an RS-485 bus the form's context menu offers "RS485->n" for each board the address
        ' form holds.
        If iFirstRS485Address > 0 Then
            CreateItemsForConMenu()
            Me.ContextMenu = ContextMenuSelectAddress
        End If

        Are_data_Invalid()
        Me.Top = 0
        Me.Left = 0
        Me.Visible = True

        zast.Hide()
        F_SEL_PRT.Close()
        Me.Focus()
        GrSorting.Text = ""
        A2D_WGT_Flag = True
        Activated_form_End_Flag = True

        ' The loop has no exit test; each pass restores the tooltips, the 0..iMAX_PARAM address
        ' range and the password timer before calling do_A2D_WGT.
        Do
            toolTip1.SetToolTip(btnSuspendResume, csClick_Stop_to_run_other_appl)

            toolTip1.SetToolTip(txtNewPassWord, "Password length: 3-10.")
            txtAddrMin.Text = CStr(0)
            txtAddrMax.Text = CStr(iMAX_PARAM)
            iStartTimeCurrentPassword = 0
            TimerPasswordTimeout.Enabled = False ' Timer button

            do_A2D_WGT()
        Loop

    End Sub

    Private Sub GetUSB_Serial_Numbers()
        Dim I As Integer
        Dim FTDIStatus As Integer
        Dim ftHandle As Integer
        Dim DeviceLocation As Integer
        Dim dwFlags As Integer
        Dim ftDevice As Integer
        Dim DeviceDescription As String
        Dim DeviceSerialNumber As String

        ' Both strings start as 256 underscores so the native call receives buffers large enough
        ' for its output.
        For I = 1 To ciFilter_Max
            DeviceDescription = DeviceDescription & "_"
        Next
        DeviceSerialNumber = DeviceDescription
        ' NumDevs is set by this call and bounds both the loop below and the USB port list built
        ' by CheckForPorts.
        FTDIStatus = COMport_DirectUSB.FT_CreateDeviceInfoList(NumDevs)

        For I = 0 To NumDevs - 1
            FTDIStatus = COMport_DirectUSB.FT_GetDeviceInfoDetail(I, ftHandle, ftDevice, DeviceLocation, dwFlags, _
                  DeviceDescription, DeviceSerialNumber, Nothing)
            Serial_Number(I) = DeviceDescription
        Next I
    End Sub

    ''' <summary>
    ''' Returns "COM" or "USB" from the driver files found in the Windows system folder, "NONE" when
    ''' neither exists, and Nothing when an exception is caught.
    ''' </summary>
    Private Function GetLCIC_Driver_Type() As String
        Dim Win98_Path As String
        Dim SYS_file_USB As String
        Dim SYS_file_COM As String
        Dim I As Integer
        Dim iSize As Integer

        Try
            ' A 255-character buffer is prepared for GetWindowsDirectory, which writes the path
            ' followed by a null character.
            For I = 1 To 255
                Win98_Path = Win98_Path & "0"
            Next
            iSize = Win98_Path.Length
            Call GetWindowsDirectory(Win98_Path, iSize)
            ' The path is cut at the first null; if none is found IndexOf gives -1, Substring
            ' throws, and the Catch shows "Stop 1" and the function returns Nothing.
            I = Win98_Path.IndexOf(ChrW(0))
            Win98_Path = Win98_Path.Substring(0, I)
            I = Win98_Path.Length

            ' The serial-port driver is tested first, so when both driver files exist the result
            ' is "COM".
            SYS_file_COM = Win98_Path & "\System32\Drivers\FTSER2K.SYS"
            SYS_file_USB = Win98_Path & "\System32\Drivers\FTD2XX.SYS"
            ' FTSER2K.SYS selects "COM", else FTD2XX.SYS selects "USB", else "NONE".
            If System.IO.File.Exists(SYS_file_COM) Then
                Detected_Driver = " (detected: VCP (Virtual COM Port) Driver)"
                ' The appended "(detected: ...)" text is what the Activated handler and
                ' Is_LCIC_Port later search for in the title.
                Me.Text = Me.Text + Detected_Driver

                GetLCIC_Driver_Type = "COM"
            ElseIf System.IO.File.Exists(SYS_file_USB) Then
                Detected_Driver = " (detected: Direct USB Driver)"
                Me.Text = Me.Text + Detected_Driver
                GetLCIC_Driver_Type = "USB"
            Else
                GetLCIC_Driver_Type = "NONE"
            End If
        Catch ex As Exception
            sCurrentStopMessage = "Stop 1"
            MessageBox.Show(sCurrentStopMessage, "Critical error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Reuses Last_LCIC_Port when it is set and returns True only if that port answers; otherwise,
    ''' and always after scanning with CheckForPorts, it returns the default False.
    ''' </summary>
    Private Function Init_Ports() As Boolean
        If Last_LCIC_Port > 0 Then
            RealMaxNumberOfPorts = Last_LCIC_Port
            If Is_LCIC_Port(RealMaxNumberOfPorts) Then
                m_IsLCICFound = True
                m_LCICPort = RealMaxNumberOfPorts
                Init_Ports = True
            Else
            End If

        Else
            CheckForPorts()
        End If

    End Function

    ''' <summary>
    ''' Lists every candidate port as COM&lt;n&gt; or USB&lt;n&gt; in clstPorts and ticks those that
    ''' open; item i-1 stands for port i.
    ''' </summary>
    Private Sub CheckForPorts()

        Dim i As Integer
        Dim iMaxPorts As Integer

        If m_CommPort.sPortType = "COM" Then
            ' Serial mode scans cMaxNumberOfPorts ports, USB mode only the NumDevs devices counted
            ' by GetUSB_Serial_Numbers.
            iMaxPorts = cMaxNumberOfPorts
            PortType = "COM"
        Else
            iMaxPorts = NumDevs
            PortType = "USB"
        End If

        For i = 1 To iMaxPorts
            clstPorts.Items.Add(PortType + CStr(i), False)
            ' DoEvents keeps the form responsive while the list is filled.
            System.Windows.Forms.Application.DoEvents()
        Next i
        'Check all available ports.
        For i = 1 To iMaxPorts
            If IsPortAvailable(i) = True Then
                clstPorts.SetItemChecked(i - 1, True)
                ' Ends as the highest port number that opened, e.g. ports 1 and 3 opening leaves
                ' 3; it is not changed when no port opens.
                RealMaxNumberOfPorts = i
            Else
                clstPorts.SetItemChecked(i - 1, False)
            End If
        Next i
    End Sub


    Private Function IsPortAvailable(ByVal ComPort As Integer) As Boolean
        'Purpose:     This function checks if a port is available.
        'Inputs:      ComPort             The numerical value of the COM port to check.
        'Outputs:     IsPortAvailable     Returns a boolean value, TRUE if the port is
        '                                available or FALSE otherwise.

        Try

            If m_CommPort.sPortType = "COM" Then
                ' The port is opened at the current baud rate, 8 data bits, no parity, 1 stop bit
                ' and a 4096 buffer, then closed at once; only whether Open throws matters.
                m_CommPort.Open(ComPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                ' A USB port is chosen by the description stored for it, so index ComPort-1 must
                ' have been filled by GetUSB_Serial_Numbers.
                m_CommPort.SerialNumber = Serial_Number(ComPort - 1)
                m_CommPort.Open(ComPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            m_CommPort.Close()
            IsPortAvailable = True
        Catch
            'Because we'd be constantly yapping invalid port messages we
            'ignore these events; each port in turn will be checked.
            IsPortAvailable = False
        End Try

    End Function

    ''' <summary>
    ''' Opens the port, selects the RS-485 address when needed, sends "V" and parses the reply into
    ''' sCard_version, fCard_version and iCard_version_EX; on failure it retries, tries other baud
    ''' rates via Do_New_Baudrate and finally returns False.
    ''' </summary>
    Public Function Is_LCIC_Port(ByVal port As Integer) As Boolean
        Dim Counter, ReturnValue, StartAdd, OpenCounter As Integer
        Dim StartCounter As Short
        Dim N As Integer
        Dim Caption, ShortCaption As String
        Dim ShortAdd As Short
        Dim DialogRes As DialogResult
        Dim IQResult As Integer
        Dim KK As String
        OpenCounter = 0
        StartAdd = 0

' Restart point after a baud-rate change or reopen; Counter is reset here, but StartAdd and
' OpenCounter are not, so their limits apply across restarts.
Step1:
        m_LCICPort = port
        Counter = 0

        Try
            ' Closing first lets the same port be reopened after a restart at Step1.
            m_CommPort.Close()

            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                Add_to_LogFile("1 port " & port & " is opened.")
            Else
                m_CommPort.SerialNumber = Serial_Number(port - 1)
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                Add_to_LogFile("2 port " & port & " is opened.")
            End If

            Do
Step3:
                Try
                    Do
                        m_CommPort.ClearInputBuffer()

                        ' A "USB" port name without "USB2SCI" is a direct link with no RS-485
                        ' addressing, so the address becomes 0 and addressing is skipped; a
                        ' "USB2SCI" name triggers an address scan when the address form does not
                        ' exist yet.
                        If sShortPortName.IndexOf("USB") >= 0 Then
                            If sShortPortName.IndexOf("USB2SCI") < 0 Then
                                iFirstRS485Address = 0
                                Add_to_LogFile("Is_LCIC_Port_USB case")
                                GoTo USB_case
                            End If
                            If F_SEL_RS485Address Is Nothing Then
                                ReturnValue = F_SEL_PRT.Scan_RS_485_Address()
                            End If
                            Add_to_LogFile("Is_LCIC_Port_RS485")
                        Else
                            Add_to_LogFile("2Is_LCIC_Port_RS485")
                            ' On a serial port with SerialPortAddr0_FLag set and address 0,
                            ' addressing is also skipped.
                            If SerialPortAddr0_FLag = True Then
                                If iFirstRS485Address = 0 Then
                                    GoTo USB_case
                                End If
                            End If
                        End If
                        ' A negative result means the address did not answer; the fifth such
                        ' failure (StartAdd greater than 4) shows the message, shows the address
                        ' form and returns False.
                        ReturnValue = ActivateNewAddress_New(iFirstRS485Address)
                        zast.ProgressBar1.Value = CInt(0.04 * zast.ProgressBar1.Maximum)

                        ' The wait grows with the address, e.g. address 5 gives Delay(100) and
                        ' then Delay(200); addresses outside the min..max range get no extra wait.
                        If iFirstRS485Address > i_RS485_address_Min And iFirstRS485Address <= i_RS485_address_Max Then
                            Delay(20 * iFirstRS485Address)
                            Delay(200)
                        End If

                        zast.ProgressBar1.Value = CInt(0.06 * zast.ProgressBar1.Maximum)
                        If ReturnValue < 0 Then
                            StartAdd = StartAdd + 1
                            If StartAdd > 4 Then
                                sFirstRS485Address = CStr(iFirstRS485Address)
                                MessageBox.Show("No response from address " + sFirstRS485Address + ControlChars.Lf + ControlChars.Cr + "Please select another address.", "Attention!!!", MessageBoxButtons.OK)
                                F_SEL_RS485Address.Visible = True
                                Is_LCIC_Port = False
                                Exit Function
                            End If
                            Continue Do
                        End If
                        CurrRS485Address = iFirstRS485Address
                        Update_RS485Address(iFirstRS485Address)
                        If F_SEL_RS485Address Is Nothing Then
                        Else
                            F_SEL_RS485Address.Hide()
                        End If
                        ' N counts fast-mode exits below; it is set to 0 only on this addressed
                        ' path, and via GoTo USB_case it keeps its earlier value, 0 on first
                        ' entry.
                        N = 0
USB_case:

                        Do
                            Add_to_LogFile("Is_LCIC_Port USB_case:")
                            m_CommPort.WriteCOM("V") 'USB_case
                            Delay(10)

                            If iFirstRS485Address > i_RS485_address_Min And iFirstRS485Address <= i_RS485_address_Max Then
                                Delay(2 * iFirstRS485Address)
                            End If
                            Application.DoEvents()
                            Counter = Counter + 1
                            Add_to_LogFile("Is_LCIC_Port send V")
                            IQResult = m_CommPort.ReadCOM(20)

                            ' A full 20-byte reply for which Exit_from_Fast_mode returns True
                            ' leads to another "V", up to 4 sends in total (N reaching 4 stops the
                            ' loop).
                            If IQResult = 20 Then
                                If Exit_from_Fast_mode() Then
                                    N = N + 1
                                    If N <= 3 Then
                                        Continue Do
                                    End If
                                End If
                            End If
                            Exit Do
                        Loop

                        Add_to_LogFile("Is_LCIC_Port ReadCoM ")
                        ' The reply is trimmed: if "-mode" starts at index 3 or later, everything
                        ' through "-mode" is kept (index 3 keeps 8 characters); otherwise it is
                        ' cut from "LCIC-WIM/V", and DoStop is called when neither is found.
                        sCard_version = m_CommPort.InputStreamString
                        ReturnValue = sCard_version.IndexOf("-mode")
                        If ReturnValue >= 3 Then
                            sCard_version = sCard_version.Substring(0, ReturnValue + 5)
                        Else
                            ReturnValue = sCard_version.IndexOf(gcCommon_Card_version)
                            If ReturnValue >= 0 Then
                                sCard_version = sCard_version.Substring(ReturnValue)
                            Else
                                DoStop()
                            End If
                        End If
                        Add_to_LogFile("Is_LCIC_Port sCard_version " & sCard_version)


                        StartCounter = 9

                        Dim sChar As String
                        ' Only a reply starting with "V" skips the check. Codes -10 and 1 resend
                        ' until 5 sends have been made, then try another baud rate, and mean no
                        ' board on this port when no rate is left. Code 0 ends the program at
                        ' once. Code 9 is accepted. Any other code means no board on this port.
                        sChar = sCard_version.Substring(0, 1)
                        If sChar <> "V" Then
                            Select Case Test_1st_Char(CStr(sChar))
                                Case -10, 1
                                    Add_to_LogFile("Select Case ReturnValue 1, -10")
                                    If Counter >= 5 Then
                                        m_CommPort.Close()
                                        Add_to_LogFile("1 Do_New_Baudrate(port)")
                                        If Do_New_Baudrate(port) = True Then
                                            ' Do_New_Baudrate returning True means another rate is
                                            ' set, so the port is reopened at Step1 with Counter
                                            ' back at 0.
                                            GoTo Step1
                                        End If
                                        Is_LCIC_Port = False
                                        Exit Function
                                    Else
                                        GoTo Step3
                                    End If
                                Case 0
                                    End
                                Case 9
                                    StartCounter = 9
                                Case Else
                                    'No response

                                    m_CommPort.Close()
                                    Is_LCIC_Port = False
                                    Exit Function
                            End Select
                        Else

                        End If
                        Exit Do
                    Loop

                    ' The title is built once per run: e.g. "App (detected: X)" becomes "App
                    ' V1.03, Card-Version <reply> (detected: X)"; with no "(detected:" text
                    ' IndexOf gives -1 and the version is simply appended.
                    If Caption_defined_Flag = True Then
                    Else
                        Caption = Me.Text
                        ShortAdd = CShort(Caption.IndexOf("(detected:"))
                        If Caption.Length > ShortAdd Then
                            If ShortAdd > 0 Then
                                ShortCaption = " " + Caption.Substring(ShortAdd)
                                Me.Text = Caption.Substring(0, ShortAdd) + "V1.03, Card-Version " + sCard_version
                            Else
                                Me.Text = Caption + " V1.03, Card-Version " + sCard_version
                            End If
                        Else
                            Me.Text = Caption + " V1.03, Card-Version " + sCard_version
                        End If
                        Me.Text = Me.Text + ShortCaption
                        Caption_defined_Flag = True
                    End If

                    ' The 5 characters after index 9 are the version number, e.g.
                    ' "LCIC-WIM/V1.234" gives "1.234", so fCard_version is 1.234 and
                    ' iCard_version_EX is 1234; non-numeric text gives 0.19 and 190, and a shorter
                    ' reply throws into the Catch below.
                    KK = sCard_version.Substring(StartCounter + 1, 5)
                    If IsNumeric2(KK) Then
                        fCard_version = CSng(KK)
                        iCard_version_EX = CInt(1000 * CDbl(KK))
                    Else
                        fCard_version = CSng(0.19)
                        iCard_version_EX = 190
                    End If
                    m_CommPort.ClearInputBuffer()


                    Is_LCIC_Port = True
                    Exit Do

                Catch ex As Exception
                    ' On a timeout, fewer than 5 sends go back to Step3 to send again; after that
                    ' a new baud rate is tried, then up to two reopens at Step1 (OpenCounter below
                    ' 3), before the port is reported and False is returned.
                    If ex.Message = "Read Error: Timeout error" Then
                        If Counter >= 5 Then
                            If Do_New_Baudrate(port) = True Then
                                Add_to_LogFile("1 Do_New_Baudrate(port)")
                                GoTo Step1
                            End If
                            OpenCounter = OpenCounter + 1
                            If OpenCounter < 3 Then
                                Add_to_LogFile("OpenCounter = " & CStr(OpenCounter))
                                GoTo Step1
                            End If
                            MsgBox("Could not open " & port & " port. Try to reset the board.", , Me.Text)
                            Is_LCIC_Port = False
                            Exit Function
                        Else
                            GoTo Step3
                        End If

                    ElseIf ex.Message = "Read Error: ReadFile error 0" Then
                        If Do_New_Baudrate(port) = True Then
                            GoTo Step1
                        End If
                    ElseIf ex.Message.IndexOf("Write Error - Bytes Written ") >= 0 Then
                        If Do_New_Baudrate(port) = True Then
                            GoTo Step1
                        End If
                    End If
                    m_CommPort.Close()
                    Is_LCIC_Port = False
                    Exit Function
                End Try

            Loop
        Catch exPort As Exception
            ' The port is unticked only when clstPorts holds an item for it, so an empty list
            ' (CheckForPorts never run) is left alone.
            If clstPorts.Items.Count > port - 1 Then
                clstPorts.SetItemChecked(port - 1, False)
            End If
            If RS485address_Flag = True Then
                MsgBox("Could not open " & port & " port with address " & CurrRS485Address.ToString, , Me.Text)
            Else
                ' Yes simply returns False so the caller's port loop asks again; No ends the
                ' application.
                DialogRes = MessageBox.Show("Could not open " & port & " port." + ControlChars.Lf + ControlChars.Cr + "Possible problem: the board is in use by another application." + ControlChars.Lf + ControlChars.Cr + "Click 'Yes' to retry or 'No' to teminate program.", "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                If DialogRes = DialogResult.No Then Do_End_Application()
            End If
            Is_LCIC_Port = False
        End Try


    End Function

End Class
End Namespace

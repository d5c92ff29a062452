' Runs first-activation startup and board discovery for the parameter form. It checks the decimal
' symbol and works out which serial driver is installed. It then asks the port-selection form for
' ports until Is_LCIC_Port confirms that a board on one of them answers the "V" request with a
' version string. Is_LCIC_Port fills sCard_version, fCard_version and iCard_version_EX, which
' Activated then uses to pick the parameter group and set the title before reading parameters and
' entering its display loop. m_CommPort, iBaudRateCur and iFirstRS485Address are shared by all the
' methods here. For USB, GetUSB_Serial_Numbers must fill Serial_Number before any open, because
' port n opens the device whose serial is Serial_Number(n - 1).
Imports System.Threading
Imports System.IO
Imports System.Security.Permissions
Imports System.Drawing.Printing


Imports JalveVex.Win.Widgets
Imports SDMan.Utility

Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Upper bound of the parameter address range; Activated puts 0 and this value into the min/max
    ''' address boxes, giving the range 0 to 1999.
    ''' </summary>
    Private Const iMAX_PARAM As Integer = 1999

    ''' <summary>
    ''' Length of the padded string buffers handed to the native USB device-info call, so it has
    ''' room to write a serial number and a description.
    ''' </summary>
    Private Const ciFilter_Max As Integer = 256


    ''' <summary>
    ''' Shows sShortPortName once a port has been accepted in Activated.
    ''' </summary>
    Public WithEvents LbLShortPortName As System.Windows.Forms.Label
    ''' <summary>
    ''' Shows iBaudRateCur, which Do_New_Baudrate may have changed while Is_LCIC_Port was probing.
    ''' </summary>
    Public WithEvents LbLBaudRate As System.Windows.Forms.Label


    ''' <summary>
    ''' One-time startup run from the Activated event: checks the environment, finds the board's
    ''' port, configures the form for the card version, reads the board's data and then stays in the
    ''' display loop.
    ''' </summary>
    Private Sub FrmLCIC_WIM_CHECK_WEIGHER_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Dim sTitle, sTmp_text As String

        Dim sFilePorts As String

        Dim cq As Integer
        Dim i As Integer

        Dim hPort As Integer

        Dim Result As DialogResult


        ' Activated fires each time the form regains focus. The flag is set only after
        ' initialization finishes, so later activations return here at once.
        If Me.Activated_form_Flag = True Then
            Exit Sub
        End If  ' Prevent to execute the initialization more than once


        Me.Text = GlobalConsts.sApplicationName

        GlobalConsts.Create_ErrorLogFileName()

        ' Relative marker file. If it exists, startup treats the missing driver case as
        ' serial-only without asking again.
        sFilePorts = "..\UseSerialPortOnly.txt"
        GlobalConsts.ContinueMode = True
        Me.Visible = False
        ' zast serves as a progress display during startup: its bar is advanced to 10, 20 and 30
        ' and it is hidden once the main form is shown.
        zast.Show() : zast.Refresh()


        ' 09/19/2011

        GlobalConsts.DecSym = Get_DecSymbol()

        ' Any symbol other than "." ends the application, since the user is told only '.' is
        ' supported.
        If Not (GlobalConsts.DecSym = ".") Then
            MessageBox.Show("The decimal symbol in your System (Regional and Language Options/Customize) is not '.'" + ControlChars.Lf + ControlChars.Cr + _
            "This version supports only '.' decimal symbol." + ControlChars.Lf + ControlChars.Cr + _
            "You may change the 'Decimal symbol' to '.' and the 'Digit grouping symbol' to ','" + " " + ControlChars.Lf + ControlChars.Cr + _
            "and then try to run this utility again." + ControlChars.Lf + ControlChars.Cr + _
            "(If there is no '.' or ',' in the pop-up list, type it using your keyboard.)" + ControlChars.Lf + ControlChars.Cr + _
            "Please make sure that this change won't harm any of your other applications.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Do_End_Application()

        End If

        toolTip1 = New ToolTip()
        toolTip1.AutoPopDelay = 10000
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = 50

        Timer_counter = 100

        Me.Visible = False

        LbLHeard.Text = Chr(3)

        ' Returns "COM", "USB" or "NONE", or Nothing if detection threw. Both of the last two fall
        ' to Case Else.
        Driver_TYPE = GetLCIC_Driver_Type()
        Select Case Driver_TYPE

            Case "USB"
                ' Collects the device serial numbers before any USB port is opened, because
                ' IsPortAvailable and Is_LCIC_Port look them up by port number.
                GetUSB_Serial_Numbers()

            Case "COM"
                ' No additional action is necessary for serial communication.

            Case Else

                ' With no driver found, the user is asked once. Answering Yes creates the marker
                ' file, so the next start goes straight to the Else branch below.
                If Not (File.Exists(sFilePorts)) Then

                    Result = MessageBox.Show("LCIC driver is not installed." + Chr(13) + Chr(10) + _
                    "In this case you can't use a USB port to communicate LCIC-WIM with PC." + Chr(13) + Chr(10) + _
                    "Options:" + Chr(13) + Chr(10) + _
                        "        Visit our site: http://www.board-vendor.example to read manual how to install LCIC driver." + Chr(13) + Chr(10) + _
                        "        Click 'Yes' if you want to use Serial Communicatons Port only." + Chr(13) + Chr(10) + _
                        "        Click 'No' to terminate the application.", "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

                    If Result = DialogResult.No Then
                        ' The port is closed before ending so the device is not left open.
                        m_CommPort.Close()
                        Do_End_Application()
                    Else
                        ' Choosing Yes forces serial mode for this run. The marker file written
                        ' next makes that choice stick for later runs.
                        Driver_TYPE = "COM"
                        ' SAVE FILE 
                        hPort = FreeFile()

                        ' FreeFile supplies an unused file number. Output mode creates or
                        ' overwrites the marker file, and only its existence is checked later.
                        FileOpen(hPort, sFilePorts, OpenMode.Output)

                        PrintLine(hPort, "UseSerialPortOnly")
                        FileClose(hPort)

                    End If
                Else
                    Driver_TYPE = "COM"
                    ' No additional action is necessary for serial communication.
                End If


        End Select  ' Driver_TYPE


        ' This port type decides, in IsPortAvailable, CheckForPorts and Is_LCIC_Port, whether a
        ' port is opened by number or by USB serial number.
        m_CommPort.sPortType = Driver_TYPE


        ' 999 means no RS-485 address has been chosen yet. While it stays 999, the selection loop
        ' below only records the chosen port and asks again.
        iFirstRS485Address = 999

        cq = 11

        Do  ' While 1 = 1

            ' Dialog form//////////////////////////////////

            cq = F_SEL_PRT.Get_Port_NumberFromFile()

            ' Port numbers 1 to 255 are accepted. Any other result ends the application, because
            ' no board can be reached.
            If (cq >= 1) And (cq <= 255) Then

                iFirstRS485Address = iFirstRS485Address


                ' With the 999 marker still set, the port is saved without probing. There is no
                ' Exit Do in this branch, so the next pass calls the selection form again.
                If iFirstRS485Address = 999 Then
                    m_LCICPort = cq
                    F_SEL_PRT.Save_LastPort_Config(m_LCICPort)

                Else

                    If F_SEL_RS485Address Is Nothing Then
                    Else
                        F_SEL_RS485Address.Hide()
                    End If

                    zast.ProgressBar1.Value = 10

                    ' Probes the port. On success the port is saved and sVersionName is taken from
                    ' the mode reply before the loop ends.
                    If Is_LCIC_Port(cq) Then
                        MasterForm_Flag = True
                        m_LCICPort = cq
                        F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                        zast.ProgressBar1.Value = 20
                        sVersionName = sCard_VersionfromMode
                        Exit Do


                    Else    ' Is_LCIC_Port
                        MessageBox.Show("This port is not connected to LCIC-WIM." + ControlChars.Cr + "Select, please, another port ", "Error", MessageBoxButtons.OK)

                        ' Marks this port as not holding a board and resets the selection form so
                        ' the user must disconnect before choosing again. The loop then continues.
                        F_SEL_PRT.COMM_PortsNotLCIC_WIM(cq) = 1
                        F_SEL_PRT.ShowPorts(0) ' 14/02/2011 
                        F_SEL_PRT.btnUserAction.Text = "Click when disconnected"
                        F_SEL_PRT.btnStart.Enabled = False
                        F_SEL_PRT.ManualSelectedPort_flag = False
                    End If  ' Is_LCIC_Port

                End If

            Else
                ' Exit Do is still reached if Do_End_Application returns.
                Do_End_Application() ' no port was chosen, so there is no board to work with
                Exit Do  ' When F_SEL_PRT.Get_Port_NumberFromFile() fails
            End If  ' (cq >= 1) ..

        Loop  ' While 1 = 1


        sTitle = Me.Text
        F_SEL_PRT.Top = 0
        F_SEL_PRT.Left = 480

        LbLBaudRate.Text = CStr(iBaudRateCur)
        LbLShortPortName.Text = sShortPortName

        zast.ProgressBar1.Value = 20

        ' Initialization: DO NOT ERASE unread value from LCIC MEMORY.
        Init_ReadAfterSave_Flag(1)

        sTmp_text = ""
        sTmp_text = Do_Good_EndString(sCard_version)

        sVersionName = Get_Board_Version(sTmp_text)

        ' "(detect" is only present if GetLCIC_Driver_Type appended a detected-driver note. In
        ' that case the whole title is replaced by the application name and the board version.
        i = sTitle.IndexOf("(detect")
        If i >= 0 Then
            sTmp_text = sTitle.Substring(i)
            Me.Text = GlobalConsts.sApplicationName + " V1.05, Card Version " + sVersionName
        End If

        Dim sBoardTYPE_1 As String

        ' Needs sCard_version to be at least 11 characters. The prefix chooses which parameter
        ' group is set up, and prefixes not listed get no group setup.
        sBoardTYPE_1 = sCard_version.Substring(0, 11)

        Select Case sBoardTYPE_1
            Case "LCIC-WIM/V1"
                ' do nothing
            Case "LCIC-WIM/V2"
                Set_Gr_CowParam()
            Case "LCIC-WIM/V3"
                Set_Gr_WimParam()
            Case "LCIC-WIM/V4"
                Set_Gr_CW_Param()
            Case "LCIC-WIM/V5"
                Set_Gr_CW_WAM_Param()
        End Select
        zast.ProgressBar1.Value = 30

        ' Both the high and low error indications are sent to the same work label.
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork

        ' These reads and the interface setup all run before Activated_form_Flag is set, so they
        ' happen once per form lifetime.
        Show_param_dir()


        Read_CHW_MaxLoad()
        Read_Param_from_Board()

        Get_Serial_Number3()
        Get_Serial_Number()

        Flag_Board_must_to_do_Reset = False

        Init_CAW_Interface()

        Activated_form_Flag = True


        lblErrMessage.Text = ""

        SaveToBoardCounter = 0

        ' Aligns the weight label with the current-weight display above it.
        LbLWeight.Left = DLED_CurWgt.Left
        LbLWeight.Width = DLED_CurWgt.Width


        Create_Coll()
        ' On an RS-485 bus the form's context menu offers "RS485->n" for each board the address
        ' form holds.
        If iFirstRS485Address > 0 Then CreateItemsForConMenu()
        Are_data_Invalid()


        Me.Top = 0
        Me.Left = 0
        Me.Visible = True
        zast.Hide()

        F_SEL_PRT.Close()

        Me.Focus()
        GrSorting.Text = ""
        ' The flag is set before entering the loop that repeatedly calls do_A2D_WGT.
        A2D_WGT_Flag = True

        Activated_form_End_Flag = True


        ' This loop has no exit condition in this method. Each pass re-applies the tooltips,
        ' default remarks, address range and timeout-label position, then calls do_A2D_WGT.
        Do
            toolTip1.SetToolTip(btnSuspendResume, csClick_Stop_to_run_other_appl)
            toolTip1.SetToolTip(txtRemarks, "You may type your remarks to be included in the file.")

            txtRemarks.Text = "No remarks."

            txtAddrMin.Text = CStr(0)
            ' The default address range shown to the user is the full range, 0 to iMAX_PARAM.
            txtAddrMax.Text = CStr(iMAX_PARAM)

            LbLTimeoutMessage.Width = lblErrMessage.Width
            LbLTimeoutMessage.Top = lblErrMessage.Top - lblErrMessage.Height
            LbLTimeoutMessage.Left = lblErrMessage.Left

            do_A2D_WGT()

        Loop  ' While 1 = 1

    End Sub

    ''' <summary>
    ''' Builds Serial_Number from the USB device list: index k holds the serial of device k, which
    ''' is later opened as port k + 1.
    ''' </summary>
    Private Sub GetUSB_Serial_Numbers()

        Dim DescBuf As String
        Dim Dev_Flags, ftHandle, Dev_ID As Integer
        Dim index2 As Integer
        Dim LocId, r6 As Integer
        Dim SerNumBuf As String
        Dim Dev_type As Integer

        ' Pre-fills both buffers with 256 underscores so the native call receives strings long
        ' enough to overwrite.
        For index2 = 1 To ciFilter_Max
            SerNumBuf = SerNumBuf + "_"
        Next
        DescBuf = SerNumBuf

        ' Refreshes the device list and sets NumDevs, which bounds the loop below and the USB port
        ' count in CheckForPorts.
        r6 = COMport_DirectUSB.FT_CreateDeviceInfoList(NumDevs)

        For index2 = 0 To NumDevs - 1

            r6 = COMport_DirectUSB.FT_GetDeviceInfoDetail(index2, Dev_Flags, Dev_type, Dev_ID, LocId, SerNumBuf, DescBuf, ftHandle)

            ' The same SerNumBuf variable is reused for each device, so each entry holds what the
            ' call wrote for that index.
            Serial_Number(index2) = SerNumBuf
        Next  ' 5.1  index2 = 0.. 
    End Sub

    ''' <summary>
    ''' Finds the driver files under the Windows directory. The virtual-COM driver file is checked
    ''' first, so if both exist the result is "COM". A note about the detected driver is also
    ''' appended to the form title.
    ''' </summary>
    Private Function GetLCIC_Driver_Type() As String

        Dim sFTSER2KPath As String
        Dim sFTD2XXPath As String
        Dim sIdentifier As String

        Dim Res1 As Integer
        Dim ind As Integer
        Dim nSize As Integer

        Try
            ' Allocates a 255-character buffer for GetWindowsDirectory to write into.
            For ind = 1 To 255
                sIdentifier = sIdentifier + "0"
            Next

            nSize = sIdentifier.Length
            GlobalConsts.GetWindowsDirectory(sIdentifier, nSize)

            ' The path ends at the first null character. If none is present, IndexOf gives -1,
            ' Substring throws, and the Catch shows "Stop 1", so the function returns Nothing.
            ind = sIdentifier.IndexOf(Chr(0))
            sIdentifier = sIdentifier.Substring(0, ind)

            Res1 = sIdentifier.Length

            sFTSER2KPath = sIdentifier + "\System32\Drivers\FTSER2K.SYS"
            sFTD2XXPath = sIdentifier + "\System32\Drivers\FTD2XX.SYS"

            ' Returns "COM", "USB" or "NONE". After a caught exception it returns Nothing, which the
            ' caller handles as Case Else.
            If File.Exists(sFTSER2KPath) Then
                Detected_Driver = " (detected: VCP (Virtual COM Port) Driver)"
                Me.Text = Me.Text + Detected_Driver
                GetLCIC_Driver_Type = "COM"
            ElseIf File.Exists(sFTD2XXPath) Then
                Detected_Driver = " (detected: Direct USB Driver)"
                Me.Text = Me.Text + Detected_Driver
                GetLCIC_Driver_Type = "USB"
            Else
                GetLCIC_Driver_Type = "NONE"
            End If

        Catch ex As Exception
            ' The stop message is stored globally before being shown.
            GlobalConsts.sCurrentStopMessage = "Stop 1"
            MessageBox.Show(GlobalConsts.sCurrentStopMessage, "Critical error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the remembered last port answers as a board. The scan path returns
    ''' the default False, leaving the result in the port list and RealMaxNumberOfPorts.
    ''' </summary>
    Private Function Init_Ports() As Boolean

        ' A remembered port is probed on its own. RealMaxNumberOfPorts is set to that port number.
        If Last_LCIC_Port > 0 Then
            RealMaxNumberOfPorts = Last_LCIC_Port

            If Is_LCIC_Port(RealMaxNumberOfPorts) Then
                m_IsLCICFound = True
                m_LCICPort = RealMaxNumberOfPorts
                Return True
            End If

        Else

            CheckForPorts()


        End If
    End Function

    ''' <summary>
    ''' The port count comes from cMaxNumberOfPorts for serial and from NumDevs for USB. For
    ''' example, with three USB devices the list gets USB1, USB2 and USB3.
    ''' </summary>
    Private Sub CheckForPorts()
        ' Fill the check box list from port 1 to the total number of ports,
        ' but only check the boxes for those ports that are present.

        Dim i As Integer
        Dim cMaxNumOfItem As Integer
        Dim itm As String
        If m_CommPort.sPortType = "COM" Then
            cMaxNumOfItem = cMaxNumberOfPorts
            PortType = "COM"   '02/06/2005
        Else
            cMaxNumOfItem = NumDevs
            PortType = "USB"   '02/06/2005
        End If

        ' Items are added unchecked first. DoEvents keeps the form responsive while the list
        ' fills.
        For i = 1 To cMaxNumOfItem
            itm = PortType + CStr(i)

            clstPorts.Items.Add(itm, False)
            Application.DoEvents()
        Next i

        ' Item i - 1 holds port i. RealMaxNumberOfPorts ends as the highest port that opened, or
        ' keeps its earlier value if none opened.
        For i = 1 To cMaxNumOfItem
            If IsPortAvailable(i) Then
                clstPorts.SetItemChecked(i - 1, True)
                RealMaxNumberOfPorts = i
            Else
                clstPorts.SetItemChecked(i - 1, False)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Any exception from Open or Close counts as unavailable. The port is opened at the current
    ''' baud rate, 8 data bits, no parity, 1 stop bit and a 4096 buffer.
    ''' </summary>
    Private Function IsPortAvailable(ByVal ComPort As Integer) As Boolean
        ' Attempt to open the specified port and close it without doing anything
        ' with it.  If we succeeded, return true.  Otherwise, return false.

        Dim b As Boolean

        Try
            ' Open the port to check for its existance
            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(ComPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                ' A USB port is identified by its device serial, so port n uses Serial_Number(n -
                ' 1).
                m_CommPort.SerialNumber = Serial_Number(ComPort - 1)
                m_CommPort.Open(ComPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            m_CommPort.Close()

            b = True
        Catch
            ' Port doesn't exist, do nothing.
            b = False
        End Try
        Return b
    End Function

    ''' <summary>
    ''' Opens the port, selects the RS-485 address if one is needed, sends "V" and parses the reply
    ''' into sCard_version and the numeric card version. Baud changes and reopen attempts jump back
    ''' to SKIP_ON_RETUR. NoResponseCounter and ICommOpenCounter are not reset there, so their
    ''' limits apply across all retries in one call.
    ''' </summary>
    Public Function Is_LCIC_Port(ByVal port As Integer) As Boolean

        Dim CntrReadAfterOpen As Integer

        Dim sText As String
        Dim start_pos As Short

        Dim return_value As Integer
        Dim Retry_Counter As Integer
        Dim Res9 As String
        Dim Len4 As Short

        Dim ICommOpenCounter As Integer
        Dim NoResponseCounter As Integer
        Dim iBufferCount As Integer
        Dim iPos As Integer

        Dim wrc As Integer
        Dim Res_4 As DialogResult

        Dim check_string As String
        Dim string4 As String

        CntrReadAfterOpen = 0
        ICommOpenCounter = 0
        NoResponseCounter = 0

' Re-entry point after Do_New_Baudrate changes iBaudRateCur or after a reopen. Only the read
' counter starts over, so each reopen allows up to five more reads.
SKIP_ON_RETUR:

        m_LCICPort = port

        CntrReadAfterOpen = 0

        Try
            ' Closes any earlier handle so the Open below does not fail on a port that is already
            ' open.
            m_CommPort.Close()


            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                Add_to_LogFile("1 port " + CStr(port) + " is opened.")


            Else  ' IT is USB
                m_CommPort.SerialNumber = Serial_Number(port - 1)
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                Add_to_LogFile("2 port " + CStr(port) + " is opened.")


            End If  ' m_CommPort.sPortType = "COM" 

            ' This outer loop lets the Catch use Continue Do to restart the whole exchange after a
            ' read timeout.
            Do
                Try
                    Do
                        ' Clear old garbage
                        m_CommPort.ClearInputBuffer()

                        ' A plain USB name means a direct board: the address becomes 0 and address
                        ' activation is skipped. A name containing USB2SCI goes through an RS-485
                        ' address scan if no address form exists yet.
                        If sShortPortName.IndexOf("USB") >= 0 Then ' 3.59
                            If sShortPortName.IndexOf("USB2SCI") < 0 Then
                                iFirstRS485Address = 0
                                Add_to_LogFile("Is_LCIC_Port_USB case")
                                GoTo Unpack_Reply

                            Else
                                If F_SEL_RS485Address Is Nothing Then
                                    wrc = F_SEL_PRT.Scan_RS_485_Address()
                                End If
                                Add_to_LogFile("Is_LCIC_Port_RS485")

                            End If

                        Else  '3.59
                            Add_to_LogFile("2Is_LCIC_Port_RS485")
                            ' On a serial port with address 0 allowed, the reply is read directly
                            ' without activating an address.
                            If SerialPortAddr0_FLag = True Then
                                If iFirstRS485Address = 0 Then  ' Pay attention receive by the ComPort name used!
                                    GoTo Unpack_Reply
                                End If
                            End If
                        End If

                        ' End 3.59
                        return_value = ActivateNewAddress_New(iFirstRS485Address)

                        ' With a progress maximum of 100, the bar is set to 4 here and to 6 after
                        ' the delay.
                        zast.ProgressBar1.Value = 0.04 * zast.ProgressBar1.Maximum

                        ' Waits longer for higher addresses. For address 5 the waits are
                        ' Delay(100) then Delay(200).
                        If iFirstRS485Address > i_RS485_address_Min And iFirstRS485Address <= i_RS485_address_Max Then
                            Delay(20 * iFirstRS485Address) : Delay(200)  ' Give a time for sleep RS-485 address
                        End If
                        zast.ProgressBar1.Value = 0.06 * zast.ProgressBar1.Maximum

                        ' A negative return means no answer. Each failure retries the activation,
                        ' and the fifth one shows the address form and returns False.
                        If return_value < 0 Then
                            NoResponseCounter += 1
                            If NoResponseCounter > 4 Then
                                sFirstRS485Address = CStr(iFirstRS485Address)

                                MessageBox.Show("No response from address " + sFirstRS485Address + ControlChars.Lf + ControlChars.Cr + _
                                "Please select another address.", "Attention!!!", MessageBoxButtons.OK)
                                F_SEL_RS485Address.Visible = True
                                iPrev_RS485Address = iPrev_RS485Address  ' display 1st time only

                                Is_LCIC_Port = False
                                Exit Function
                            End If

                            ' Continue Do here applies to the inner loop, so the input buffer is
                            ' cleared and activation is tried again.
                            Continue Do
                        Else
                            CurrRS485Address = iFirstRS485Address
                            Update_RS485Address(iFirstRS485Address)
                            If F_SEL_RS485Address Is Nothing Then
                            Else
                                F_SEL_RS485Address.Hide()
                            End If

                        End If

                        Retry_Counter = 0

' Both labels mark the send-and-read step. The address-skipping paths above jump here, and
' fast-mode retries jump back here.
Unpack_Reply:

TRY_Again:

                        Add_to_LogFile("Is_LCIC_Port USB_case:")
                        m_CommPort.WriteCOM("V")
                        ' Gives the board time to answer, with an extra 2 ms per RS-485 address
                        ' when the address is in range.
                        Delay(N_Flag_No)
                        If iFirstRS485Address > i_RS485_address_Min And iFirstRS485Address <= i_RS485_address_Max Then Delay(2 * iFirstRS485Address)  ' Give a time for sleep RS-485 address

                        Application.DoEvents()


                        ' Counts each "V" request since the last open. The limits of five below
                        ' use this count.
                        CntrReadAfterOpen = CntrReadAfterOpen + 1

                        Add_to_LogFile("Is_LCIC_Port send V")

                        ' A reply that fills all 20 requested bytes is passed to
                        ' Exit_from_Fast_mode. If that returns True, the request is resent, up to
                        ' three times.
                        iBufferCount = m_CommPort.ReadCOM(20)

                        ' Rapid4.52
                        If iBufferCount = 20 Then
                            If Exit_from_Fast_mode() Then
                                Retry_Counter += 1
                                If Retry_Counter <= 3 Then
                                    GoTo TRY_Again
                                End If
                            End If
                        End If

                        Add_to_LogFile("Is_LCIC_Port ReadCoM ")
                        sCard_version = m_CommPort.InputStreamString
                        ' When "-mode" appears at position 3 or later, the reply is cut just after
                        ' it. For example, "ABCD-modeXY" has iPos 4 and keeps the first 9
                        ' characters.
                        iPos = sCard_version.IndexOf("-mode")
                        If iPos >= 3 Then
                            sCard_version = sCard_version.Substring(0, iPos + 5)
                        Else
                            ' Otherwise the reply is trimmed to start at the common version
                            ' marker. If the marker is absent, DoStop is called.
                            iPos = sCard_version.IndexOf(gcCommon_Card_version)
                            If iPos >= 0 Then
                                sCard_version = sCard_version.Substring(iPos)
                            Else
                                DoStop()
                            End If
                        End If
                        Add_to_LogFile("Is_LCIC_Port sCard_version " + sCard_version)

                        ' Prepare reply string to interpret it.
                        Len4 = 9
                        ' Throws if the reply is empty, which sends control to the Catch below.
                        check_string = sCard_version.Substring(0, 1)

                        If check_string <> "V" Then

                            ' Test_1st_Char classifies a reply that does not start with "V". 1 and
                            ' -10 mean retry and then try another baud rate, 0 ends the process at
                            ' once with End, 9 continues parsing, and anything else closes the
                            ' port and fails.
                            Select Case Test_1st_Char(check_string)

                                Case 1, -10
                                    ' - 10. It is possible, that BaudRate is wrong

                                    Add_to_LogFile("Select Case ReturnValue 1, -10")


                                    ' Up to five requests are retried on the same baud rate before
                                    ' switching. Continue Do restarts the inner loop at the buffer
                                    ' clear.
                                    If CntrReadAfterOpen < 5 Then
                                        Continue Do
                                    End If

                                    m_CommPort.Close()                             ' 03/06/2011


                                    Add_to_LogFile("1 Do_New_Baudrate(port)")

                                    ' If Do_New_Baudrate has another rate to try, the port is
                                    ' reopened from the top. Otherwise the probe fails.
                                    If Do_New_Baudrate(port) Then  ' Try to open with a different  Baudrate
                                        GoTo SKIP_ON_RETUR ' iBaudRateCur has been changed by Do_New_Baudrate(port) 
                                    End If
                                    Return False

                                Case 0
                                    End ' Forbiden

                                Case 9
                                    Len4 = 9

                                Case Else
                                    m_CommPort.Close()
                                    Return False

                            End Select

                        End If

                        Exit Do
                    Loop

                    ' The port is ready for start to write data and read response

                    If Caption_defined_Flag = True Then
                    Else
                        ' The Caption defined once in life of Port. 
                        sText = Me.Text
                        ' The title is rebuilt once. Any "(detected: ...)" note is moved after the
                        ' card version; if the note is absent, Res9 stays Nothing and adds
                        ' nothing.
                        start_pos = sText.IndexOf("(detected:")
                        If sText.Length > start_pos Then
                            If start_pos > 0 Then
                                Res9 = " " + sText.Substring(start_pos)
                                Me.Text = sText.Substring(0, start_pos) + "V1.05, Card-Version " + sCard_version
                            Else
                                Me.Text = sText + " V1.05, Card-Version " + sCard_version
                            End If
                        Else
                            Me.Text = sText + " V1.05, Card-Version " + sCard_version
                        End If


                        Me.Text = Me.Text + Res9

                        Caption_defined_Flag = True

                    End If

                    ' Takes 5 characters starting at index 10, so the version must be at least 15
                    ' characters long, or the Catch handles the exception. For example, "2.500"
                    ' gives fCard_version 2.5 and iCard_version_EX 2500.
                    string4 = sCard_version.Substring(Len4 + 1, 5)

                    If (IsNumeric2(string4)) Then
                        fCard_version = CSng(string4)

                        iCard_version_EX = CInt(1000 * CDbl(string4))

                    Else
                        ' A non-numeric field falls back to version 0.19, or 190 in the scaled
                        ' form.
                        fCard_version = 0.19
                        iCard_version_EX = 190

                    End If

                    ' Clears whatever is left of the reply so the next command starts with an
                    ' empty buffer.
                    m_CommPort.ClearInputBuffer()
                    Is_LCIC_Port = True

                    Exit Function

                Catch ex As Exception
                    ' After a timeout, the exchange is retried until five requests have been sent.
                    ' Then another baud rate is tried, then up to two plain reopens, and only then
                    ' does the probe fail with a message.
                    If ex.Message = "Read Error: Timeout error" Then
                        If CntrReadAfterOpen < 5 Then
                            ' This Continue Do targets the outer loop, so the Try block and the
                            ' inner exchange start again on the same open port.
                            Continue Do
                        Else
                            ' Rapid4.09


                            If Do_New_Baudrate(port) Then  ' Try to open with a different  Baudrate

                                Add_to_LogFile("1 Do_New_Baudrate(port)")

                                GoTo SKIP_ON_RETUR ' iBaudRateCur has been changed by Do_New_Baudrate(port) 
                            End If

                            ' ICommOpenCounter is not reset by SKIP_ON_RETUR, so across the whole
                            ' call the third exhausted timeout sequence gives up.
                            ICommOpenCounter += 1
                            If ICommOpenCounter < 3 Then
                                Add_to_LogFile("OpenCounter = " + CStr(ICommOpenCounter))
                                GoTo SKIP_ON_RETUR
                            End If
                            MsgBox("Could not open " + CStr(port) + " port. Try to reset the board.", , Me.Text)
                            Return False

                        End If
                    ElseIf ex.Message = "Read Error: ReadFile error 0" Then
                        ' Read and write errors go straight to a baud-rate change. If no rate is
                        ' left, they fall through to close the port and return False.
                        If Do_New_Baudrate(port) Then  ' Try to open with a different  Baudrate

                            GoTo SKIP_ON_RETUR ' iBaudRateCur has been changed by Do_New_Baudrate(port) 
                        End If
                    ElseIf ex.Message.IndexOf("Write Error - Bytes Written ") >= 0 Then
                        If Do_New_Baudrate(port) Then  ' Try to open with a different  Baudrate

                            GoTo SKIP_ON_RETUR ' iBaudRateCur has been changed by Do_New_Baudrate(port) 
                        End If

                    End If

                    ' Reached by exceptions that no branch above handled, including too-short
                    ' replies.
                    m_CommPort.Close()
                    Return False

                End Try

            Loop  ' CntrReadAfterOpen 

        Catch ex As Exception

            ' Reached when opening the port fails. The port's entry in the port list is unchecked,
            ' if the list has one.
            If clstPorts.Items.Count > port - 1 Then
                clstPorts.SetItemChecked(port - 1, False)
            End If

            If RS485address_Flag Then
                MsgBox("Could not open " + CStr(port) + " port with address " + CurrRS485Address.ToString, , Me.Text)
            Else
                ' Yes only returns False, which leaves the choice of the next port to the caller.
                ' No ends the application.
                Res_4 = MessageBox.Show("Could not open " + CStr(port) + " port." + ControlChars.Lf + ControlChars.Cr + _
                "Possible problem: the board is in use by another application." + ControlChars.Lf + ControlChars.Cr + _
                "Click 'Yes' to retry or 'No' to teminate program.", _
                "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                If Res_4 = DialogResult.No Then
                    Do_End_Application()
                End If

            End If

            Is_LCIC_Port = False  ' 23/11/2011 is added

        End Try

    End Function

End Class

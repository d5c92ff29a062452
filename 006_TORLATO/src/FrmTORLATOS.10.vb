' Detects the board on a serial or USB port and then loads its parameter groups into the form.
' Is_LCIC_Port opens the port and, where needed, activates an RS-485 address. It then sends "V"
' and parses the version reply. On failure it retries at the same baud rate, asks Do_New_Baudrate
' for another rate, or reopens the port. On success it sets sCard_version, fCard_version,
' iCard_version_EX, the lock flag and the caption. CommunicationTest calls it to re-detect the
' card after a communication error, and do_A2D_WGT reopens the port at the rate found before
' starting the main loop.
Option Strict Off
Option Explicit On
Imports lanbevio.UI.Widgets.SDMan
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Drawing.Printing

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form


#Region "Is_LCIC_Port"
    ''' <summary>
    ''' Returns True only after a reply has been parsed and the version fields set. Every other path
    ''' either jumps back to Start or OpenPort, returns False, or ends the process.
    ''' </summary>
    Public Function Is_LCIC_Port(ByVal port As Integer) As Boolean
        Dim ReadBuffer As Integer
        Dim ReturnValue As Integer
        Dim x As Integer
        ' Counts reopen attempts after read timeouts when Do_New_Baudrate offers no new rate. The
        ' third attempt shows a message and returns False.
        Dim OpenCounter As Integer = 0
        ' Counts failed address activations. The fifth failure gives up and returns False. It is
        ' never reset, because jumps to Start and OpenPort keep it.
        Dim ActivateCounter As Integer = 0
        ' Counts "V" queries at the current baud rate. It is reset on each pass through OpenPort,
        ' so every new rate gets a fresh limit of five queries.
        Dim iCounrer As Integer = 0
' Every GoTo OpenPort lands here. The port is closed and reopened at whatever iBaudRateCur now
' holds, while OpenCounter and ActivateCounter keep their values.
OpenPort:
        Do
            m_LCICPort = port
            iCounrer = 0      ' Prevent incorrect match the baudrate
            Try
                m_CommPort.Close()
                ' COM ports are opened by number. Other port types first pick the device by serial
                ' number from Serial_Number at index port - 1, so port 1 uses entry 0.
                If m_CommPort.sPortType = "COM" Then
                    m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    Add_to_LogFile("1 port " & port & " is opened.")
                Else
                    m_CommPort.SerialNumber = Serial_Number(port - 1)
                    m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                    Add_to_LogFile("2 port " & port & " is opened.")
                End If
' Start retries without reopening the port. Clearing the input buffer stops bytes left over from
' an earlier reply from being parsed again.
Start:
                Try
Lint1:
                    m_CommPort.ClearInputBuffer()
                    ' Plain USB forces address 0 and skips activation. USB2SCI runs an address
                    ' scan only if the address selection form does not yet exist. On other ports,
                    ' address 0 also skips activation when SerialPortAddr0_FLag is set.
                    If sShortPortName.IndexOf("USB") >= 0 Then  ' 3-11-2014 
                        If sShortPortName.IndexOf("USB2SCI") < 0 Then
                            iFirstRS485Address = 0
                            Add_to_LogFile("Is_LCIC_Port_USB case")
                            GoTo do_LCIC_Port_USB_case
                        End If
                        ' For USB_2_SCI only
                        If F_SEL_RS485Address Is Nothing Then
                            x = F_SEL_PRT.Scan_RS_485_Address()
                        End If
                        Add_to_LogFile("Is_LCIC_Port_RS485")
                    Else
                        Add_to_LogFile("2Is_LCIC_Port_RS485")
                        If SerialPortAddr0_FLag AndAlso iFirstRS485Address = 0 Then
                            ' Not allow Serial port to operate on Address 0
                            GoTo do_LCIC_Port_USB_case
                        End If
                    End If

                    ' A negative result means the address did not answer; it is handled below
                    ' after the progress bar moves.
                    ReturnValue = ActivateNewAddress_New(iFirstRS485Address)  ' Nov 2015  
                    zast.ProgressBar1.Value = 0.04 * zast.ProgressBar1.Maximum         ' 7-29-2013
                    ' The wait grows with the address, and the range excludes i_RS485_address_Min
                    ' itself. For example, address 3 waits 60 ms plus 200 ms, which is 260 ms in
                    ' all.
                    If iFirstRS485Address > i_RS485_address_Min And iFirstRS485Address <= i_RS485_address_Max Then
                        Delay(20 * iFirstRS485Address)
                        Delay(200)
                    End If
                    zast.ProgressBar1.Value = 0.06 * zast.ProgressBar1.Maximum        ' 6-12-2013
                    ' A failed activation retries from Start. On the fifth failure the code shows
                    ' the no-response message, makes the selection form visible and returns False,
                    ' leaving the port open.
                    If ReturnValue < 0 Then     ' 5-28-2013
                        ActivateCounter = ActivateCounter + 1
                        If ActivateCounter > 4 Then
                            sFirstRS485Address = iFirstRS485Address
                            Show_No_response_from_address()
                            F_SEL_RS485Address.Visible = True
                            iPrev_RS485Address = iPrev_RS485Address
                            Return False
                        End If
                        GoTo Start          ' 5-28-2013 v1.03
                    Else
                        ' A successful activation becomes the current address, and the selection
                        ' form, if it exists, is hidden.
                        CurrRS485Address = iFirstRS485Address
                        Update_RS485Address(iFirstRS485Address)
                        If F_SEL_RS485Address Is Nothing Then
                        Else
                            F_SEL_RS485Address.Hide()
                        End If
                    End If                  ' 5-28-2013
                    ' From here on, x counts fast-mode exits. The plain USB path jumps past this
                    ' line, so for that path x keeps whatever value it already had.
                    x = 0
do_LCIC_Port_USB_case:

                    Do            ' 3-11-2014 


                        Add_to_LogFile("Is_LCIC_Port USB_case:")

                        ' Each query adds an extra 2 ms per RS-485 address on top of the 10 ms
                        ' wait; address 3, for example, adds 6 ms.
                        m_CommPort.WriteCOM("V")
                        Delay(10)        ' 6-12-2013
                        If iFirstRS485Address > i_RS485_address_Min And iFirstRS485Address <= i_RS485_address_Max Then
                            ' Only in RS_485 network Timer must be on
                            Delay(2 * iFirstRS485Address)      ' 7-15-2013
                        End If
                        Application.DoEvents()

                        iCounrer = iCounrer + 1   ' Prevent incorrect match the baudrate
                        Add_to_LogFile("Is_LCIC_Port send V")
                        ' A read of exactly 20 bytes triggers Exit_from_Fast_mode. When that
                        ' reports True, the query is sent again, up to three more times as counted
                        ' by x.
                        ReadBuffer = m_CommPort.ReadCOM(20)   '12-10-2013 '11-19-2013
                        If ReadBuffer = 20 Then

                            ' In case the card was left in fast mode
                            If Exit_from_Fast_mode() Then ' exit from fast mode
                                x = x + 1
                                If x <= 3 Then          ' Try 3 times max 3-11-2014 v.2.32, 2.31
                                    GoTo do_LCIC_Port_USB_case 'Try to read again
                                End If
                            End If

                        End If                           ' 11-5-2010


                        Add_to_LogFile("Is_LCIC_Port ReadCoM ")

                        ' The whole input stream is parsed. If "-mode" is found at index 3 or
                        ' later, the text is cut just after it: a match at index 6 keeps the first
                        ' 11 characters.
                        sCard_version = m_CommPort.InputStreamString
                        ReadBuffer = sCard_version.IndexOf("-mode")
                        If ReadBuffer >= 3 Then
                            sCard_version = sCard_version.Substring(0, ReadBuffer + 5)   '   3-12-2014 
                        Else

                            ' The lock status is read only when the reply has no "-mode" marker. A
                            ' value of 1 sets the lock flag only when the common version text is
                            ' found.
                            Dim GetLockForv As Integer = Get_LockForever_status()      ' bit 12 = 1 -> locked


                            ' When gcCommon_Card_version is found, the text before it is dropped
                            ' so that the version begins the string.
                            ReadBuffer = sCard_version.IndexOf(gcCommon_Card_version)       '  3-11-2014
                            If ReadBuffer >= 0 Then
                                sCard_version = sCard_version.Substring(ReadBuffer)

                                If GetLockForv = 1 Then Flag_Locked_Forever = True              '  1-7-2015   

                            Else
                                If sCard_version.IndexOf("LOCKED") >= 0 Then     '  11-26-2014
                                    Flag_Locked_Forever = True

                                    If GetLockForv >= 0 And iCounrer < 5 Then      'v2.44 12-02-2014 v2.41
                                        ' Continue Do resends V and parses the reply again. A
                                        ' reply containing LOCKED is re-read, up to five sends,
                                        ' while Get_LockForever_status returns 0 or more.
                                        Continue Do
                                    Else
                                        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                                    End If
                                End If

                                Add_to_LogFile("Is_LCIC_Port sCard_version0 " & sCard_version)

                            End If

                        End If
                        ' Reached on every pass that does not hit Continue Do, so a parsed reply
                        ' leaves the loop after one query.
                        Exit Do

                    Loop  ' 3-11-2014 

                    Add_to_LogFile("Is_LCIC_Port sCard_version " & sCard_version)

                    ' The numeric version is taken from the five characters that follow index
                    ' iPoint.
                    Dim iPoint As Short = 9

                    ' An empty reply makes Substring throw. The inner Catch matches none of its
                    ' messages, so it closes the port and returns False.
                    Dim sT As String = sCard_version.Substring(0, 1)

                    ' A reply starting with "V" is accepted as is. Any other first character is
                    ' classified by Test_1st_Char.
                    Select Case sT     ' v2.23
                        Case "V"         ' v2.23    'V0.27, C1.23 
                        Case Else
                            Select Case Test_1st_Char(sT)       ' 3-29-2012   v2.22

                                ' Results 1 and -10 resend the query at the same baud rate until 5
                                ' queries have been made, then close the port and try the next
                                ' baud rate. With no rate left, the port stays closed and False is
                                ' returned.
                                Case -10, 1       '  v2.36 10-08-2014
                                    Add_to_LogFile("Select Case ReturnValue 1, -10")   'v2.43 10-20-2014 
                                    If iCounrer < 5 Then ' Prevent incorrect match the baudrate
                                        GoTo Start
                                    End If
                                    m_CommPort.Close()                             '3-29-2012   v2.22
                                    Add_to_LogFile("1 Do_New_Baudrate(port)")      'v2.43 10-20-2014 
                                    If Do_New_Baudrate(port) Then
                                        GoTo OpenPort
                                    End If
                                    Return False

                                ' A result of 0 runs the End statement, which stops the whole
                                ' process at once, so nothing after it runs.
                                Case 0
                                    End

                                ' A result of 9 is accepted and uses the same offset as a "V"
                                ' reply.
                                Case 9
                                    iPoint = 9

                                ' Any other result closes the port and reports that this is not
                                ' the board.
                                Case Else
                                    m_CommPort.Close()
                                    Return False
                            End Select
                    End Select

                    ' The caption is built only once, guarded by Caption_defined_Flag, so later
                    ' detections leave the title unchanged.
                    If Caption_defined_Flag Then
                    Else
                        Dim sname As String
                        Dim iC As Short
                        Dim scCARD As String

                        sname = Me.Text
                        ' For example, "Tool (detected: X)" becomes "Tool V2.44, Card-Version …"
                        ' followed by " (detected: X)". A title without the marker, or with it at
                        ' index 0, just gets the version appended.
                        iC = sname.IndexOf("(detected:")      ' 3-29-2012   v2.22
                        If sname.Length > iC Then             '  v2.22 3-29-2012
                            If iC > 0 Then
                                scCARD = " " & sname.Substring(iC)   '  v2.22 3-29-2012
                                Me.Text = sname.Substring(0, iC) & "V2.44, Card-Version " & sCard_version
                            Else
                                Me.Text = sname & " V2.44, Card-Version " & sCard_version
                            End If
                        Else
                            Me.Text = sname & " V2.44, Card-Version " & sCard_version
                        End If
                        ' scCARD stays Nothing unless the marker was found after index 0, and
                        ' appending Nothing adds no text.
                        Me.Text = Me.Text & scCARD   '  v2.22 3-29-2012

                        Caption_defined_Flag = True

                    End If


                    ' Takes the 5 characters at indexes 10 to 14, so the reply must be at least 15
                    ' characters long. "1.230" gives iCard_version_EX 1230.
                    Dim sVer As String = sCard_version.Substring(iPoint + 1, 5)

                    If IsNumeric2(sVer) Then
                        fCard_version = Convert.ToSingle(sVer, System.Globalization.CultureInfo.InvariantCulture)
                        iCard_version_EX = 1000 * Convert.ToDouble(sVer, System.Globalization.CultureInfo.InvariantCulture)
                    Else
                        ' A non-numeric version field falls back to 0.19, which gives
                        ' iCard_version_EX a value of 190.
                        fCard_version = 0.19  '      v2.24
                        iCard_version_EX = 0.19 * 1000      '     ver 2.29
                    End If

                    ' Clears whatever followed the version reply, so the next command starts with
                    ' an empty buffer.
                    m_CommPort.ClearInputBuffer()

                    Return True

                Catch excCode As Exception
                    ' Timeouts retry the query until five have been sent. After that the code
                    ' tries a new baud rate, then up to two plain reopens, and only then shows a
                    ' message.
                    If excCode.Message = "Read Error: Timeout error" Then
                        If iCounrer < 5 Then ' Prevent incorrect match the baudrate
                            GoTo Start
                        End If
                        If Do_New_Baudrate(port) Then
                            Add_to_LogFile("1 Do_New_Baudrate(port)")      'v2.43 10-20-2014 
                            GoTo OpenPort
                        End If
                        OpenCounter = OpenCounter + 1
                        If OpenCounter < 3 Then
                            Add_to_LogFile("OpenCounter = " & OpenCounter)   ' 5-28-2013   v1.03 
                            GoTo OpenPort
                        Else
                            MsgBox("Could not open " & port & " port. Try to reset the board.", , Me.Text)
                            Return False
                        End If

                    End If

                    ' Read failures and write failures try another baud rate. With no rate left,
                    ' they fall through to close the port and return False.
                    If excCode.Message = "Read Error: ReadFile error 0" Then
                        If Do_New_Baudrate(port) Then               ' 8-14-2013
                            GoTo OpenPort
                        End If
                    End If
                    If excCode.Message.IndexOf("Write Error - Bytes Written ") >= 0 Then
                        If Do_New_Baudrate(port) Then               '   10-16-2014 
                            GoTo OpenPort
                        End If
                    End If
                    m_CommPort.Close()
                    Return False
                End Try


            Catch excCode As Exception                                   ' 6-4-2013
                ' The outer handler is reached when closing or opening the port throws. It
                ' unchecks the port in clstPorts at index port - 1, but only when the list has
                ' that entry.
                If clstPorts.Items.Count > port - 1 Then
                    clstPorts.SetItemChecked(port - 1, False)
                End If
                Dim s As String = CommonMessages.CouldNotOpenXport
                Dim s2 As String = CommonMessages.WithAddress
                ' The XXXXX placeholders in the shared messages are replaced by the port number
                ' and the current address.
                s = CommonMessages.CouldNotOpenXport.Replace("XXXXX", port)
                s2 = CommonMessages.WithAddress.Replace("XXXXX", CurrRS485Address.ToString)
                If RS485address_Flag Then
                    MsgBox(s & s2 & CurrRS485Address.ToString, , Me.Text)
                Else
                    Dim test2 As DialogResult = MessageBox.Show(s & "." & vbLf & vbCr & CommonMessages.BoardIsInUseByaAnAppL1 & vbLf & vbCr & CommonMessages.BoardIsInUseByaAnAppL2, CommonMessages.cAttention,
                    MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)    ' 4-13-2010
                    ' Choosing No ends the application. Choosing Yes returns False without any
                    ' further action.
                    If test2 = System.Windows.Forms.DialogResult.No Then
                        Do_End_Application()

                    ElseIf test2 = System.Windows.Forms.DialogResult.Yes Then


                    End If
                End If

                Return False
            End Try
        Loop
    End Function
#End Region '  Is_LCIC_Port


#Region "Do_A2D_WGT"
    ''' <summary>
    ''' Unless the board is virtual, the code reopens the detected port at the current rate, sets
    ''' A2D_WGT_Flag and runs one main-loop pass before enabling the timer.
    ''' </summary>
    Private Sub do_A2D_WGT()
        Dim x As Integer
        Try
            If Virtual_LCIC_Flag Then
            Else
                m_CommPort.Close()                                      ' 4-19-2011
                A2D_WGT_Flag = True
                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)      ' 4-19-2011
            End If
            Print_Log_A2D_Wgt("Do_A2D_WGT")

            Add_to_LogFile("do_A2D_WGT: 1")            ' v2.41

            ' TimerMainLoop is enabled only if Do_mainLoop returns normally. A failure is logged
            ' with x = 3, and the timer stays off.
            Try
                Do_mainLoop()

                TimerMainLoop.Enabled = True
            Catch excCode As Exception
                Application.DoEvents()
                x = 3 '   v.245 3-4-2015
                Print_Log_A2D_Wgt("#   ex.Message" & excCode.Message & "  x=3")  ' v2.44 11-20-2014 
            End Try
        Catch excCode As Exception
            ' Failures while reopening the port are logged with x = 4, and the main loop is not
            ' run at all.
            Application.DoEvents()
            x = 4
            Print_Log_A2D_Wgt("#    ex.Message" & excCode.Message & "  x=4")  ' v2.44 11-20-2014 
        End Try
    End Sub
#End Region  ' do_A2D_WGT


#Region "CommunicationTest"
    ''' <summary>
    ''' A write failure ends the application at once. Any other error first tries to re-detect the
    ''' board on m_LCICPort, and ends the application only if that fails.
    ''' </summary>
    Private Sub CommunicationTest(ByVal sPlace As String, ByVal exp As System.Exception)
        Dim x As Integer

        Dim ssEx As String = exp.Message
        Dim s As String = "Place " & sPlace & "  Card not connected " & ssEx

        ' The search text lacks the leading "W". A message that starts with "Write Error - Bytes
        ' Written" therefore matches at index 1, which passes the x > 0 test.
        x = ssEx.IndexOf("rite Error - Bytes Written ")

        If x > 0 Then
            MessageBox.Show(s, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End_Application()        ' 4-29-2013
        Else

            If Not Is_LCIC_Port(m_LCICPort) Then
                MessageBox.Show(s, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End_Application()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Choosing Yes ends the application. Choosing anything else closes the port and reopens it at
    ''' the current rate, with A2D_WGT_Flag set.
    ''' </summary>
    Private Sub CommunicationTest2(ByVal s As String)
        Dim test As DialogResult = MessageBox.Show("Card not connected. Do you wish terminate application? " & s, CommonMessages.cAttention, MessageBoxButtons.YesNo, MessageBoxIcon.Information, CType(ciFilter_Max, MessageBoxDefaultButton))

        If test = DialogResult.Yes Then
            End_Application()        ' 4-29-2013
        Else

            m_CommPort.Close()                                      ' 4-19-2011
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)      ' 4-19-2011
        End If

    End Sub
#End Region  'CommunicationTest

#Region "Overflow_test"
    ''' <summary>
    ''' Classifies a raw converter reading. Readings of 8388408 or more show the overflow text,
    ''' readings of -8388408 or less show the underflow text, and anything in between hides the
    ''' label.
    ''' </summary>
    Private Sub Overflow_test(ByVal a2d As Integer)

        Overflow_Flag = True

        If a2d >= 8388408 Then
            LbLWeight.Text = CommonMessages.csOverflow
        Else
            If a2d <= -8388408 Then
                LbLWeight.Text = CommonMessages.csUnderflow
            Else
                LbLWeight.Text = ""
                Overflow_Flag = False
            End If
        End If

        If Overflow_Flag Then
        Else
        End If
        ' Exactly one of the warning label and the digital weight display is visible at a time.
        ' For example, a reading of 0 hides the label and shows DLED_WGT.
        LbLWeight.Visible = Overflow_Flag    ' 5-17-2013
        DLED_WGT.Visible = (Not LbLWeight.Visible)

        ' When the analog output form is open, it mirrors the label text, visibility and colour,
        ' and gets the same display swap.
        If bo_Analog_Output_Frm_is_Open Then
            FrmA_O.LbLWeight.Text = LbLWeight.Text
            FrmA_O.LbLWeight.Visible = LbLWeight.Visible
            FrmA_O.LbLWeight.ForeColor = LbLWeight.ForeColor
            FrmA_O.DLED_WGT_A_O.Visible = (Not LbLWeight.Visible)
        End If
    End Sub
#End Region ' Overflow_test

#Region "Do_Overflow_disable"
    ''' <summary>
    ''' Passing True clears Overflow_Flag, hides the warning label and shows the digital display.
    ''' Passing False does the reverse.
    ''' </summary>
    Private Sub Do_Overflow_disable(ByVal FT As Boolean)
        Overflow_Flag = (Not FT)     ' 5-17-2013
        LbLWeight.Visible = Overflow_Flag
        DLED_WGT.Visible = (Not LbLWeight.Visible)    ' 6-24-2013
    End Sub
#End Region '  Do_Overflow_disable


#Region "Read_Cow_Parameters()"
    Private Sub Read_Cow_Parameters()
        Dim sParamCompatibilityCode As String = ""

        Is_Default_Value = False
        ' The board is read only while the cow parameter group is visible. Otherwise the three
        ' fields keep their earlier values.
        If GrCowParam.Visible Then
            Read_LCIC_WIM(
                          "R1071" & vbCr, TxtThreshold_In,
                          sCurResolutionFormat, sParamCompatibilityCode, "350")

            Read_LCIC_WIM(
                           cR_CowThreshold_Out, TxtThreshold_Out,
                                                     sCurResolutionFormat, sParamCompatibilityCode, "250")

            Read_LCIC_WIM(
                          "R1073" & vbCr, txtSampleRate,
                                                    "0", sParamCompatibilityCode, "50")

            ' The fields are filled from the text boxes that Read_LCIC_WIM has just updated,
            ' relying on the implicit conversions that Option Strict Off allows.
            f_CowThreshold_In = TxtThreshold_In.Text
            f_CowThreshold_Out = TxtThreshold_Out.Text
            f_CowSamplingRate = txtSampleRate.Text
        End If

    End Sub

    Private Sub Read_CATCH_W_Parameters()
        Dim sParamCompatibilityCode As String = ""
        Dim ForeColor1 As Color

        Is_Default_Value = False

        ' The impact level is copied from its text box as it stands; it is not read from the
        ' board.
        f_CATCH_W_ImpactLevel = txtImpactLevel_CW.Text
        Read_LCIC_WIM(
                         "R1071" & vbCr, txtThreshold_In_CW,
                                             sCurResolutionFormat, sParamCompatibilityCode, "350")
        f_CATCH_W_Threshold_In = txtThreshold_In_CW.Text
        Read_LCIC_WIM(
                         cR_CATCH_W_OpticSensorTimeout, txtOpticSensorTimeout,
                                              sCurResolutionFormat, sParamCompatibilityCode, cD_CATCH_W_OpticSensorTimeout)
        f_CATCH_W_OpticSensorTimeout = txtOpticSensorTimeout.Text

        Read_LCIC_WIM(
                          cR_CATCH_W_MinTimeMS_onScale, txtMinTimeMS_onScale,
                                              sCurResolutionFormat, sParamCompatibilityCode, "250")
        f_CATCH_W_MinTimeMS_onScale = txtMinTimeMS_onScale.Text

        Read_LCIC_WIM(
                       "R1073" & vbCr, txtSamplingRate_CW,
                                                 "0", sParamCompatibilityCode, "50")
        f_CATCH_W_SamplingRate = txtSamplingRate_CW.Text

        ' The sensor-in-use value is read into LBLWork, which only holds it until it is tested
        ' below.
        Read_LCIC_WIM(
                         cR_CATCH_W_OpticSensorInUse, LBLWork,
                                            "0", sParamCompatibilityCode, "0" & vbCr)


        If LBLWork.Text = "1" Then
            ChkOpticSensorInUse.CheckState = CheckState.Checked
            iReaD_CATCH_W_OpticSensorInUse = 1
        Else
            ChkOpticSensorInUse.CheckState = CheckState.Unchecked
            iReaD_CATCH_W_OpticSensorInUse = 0
            ' Any value other than "1" or "0" is treated as off. The code writes 0 with command
            ' W1105, then pauses 200 ms.
            If LBLWork.Text <> "0" Then
                Write_LCIC_WIM("W1105" & vbCr & "0" & vbCr, LBLWork, "0", sParamCompatibilityCode)
                System.Threading.Thread.Sleep(200)
            End If
        End If

        If ChkOpticSensorInUse.Visible Then
            ' The timeout box is enabled only while the sensor is in use, and only when the
            ' checkbox is visible.
            txtOpticSensorTimeout.Enabled = iReaD_CATCH_W_OpticSensorInUse = 1         ' 3-30-2012   v2.22
        End If

        ' If the read left LBLWork with a yellow back colour, the checkbox takes LBLWork's fore
        ' colour; otherwise it takes the form's. Its back colour matches the group's either way.
        ForeColor1 = LBLWork.BackColor

        If ForeColor1.Equals(Color.Yellow) Then     ' 5-20-2013  v1.04   120
            ChkOpticSensorInUse.BackColor = GrOpticSensor.BackColor         ' bug fix 5-20-2013
            ChkOpticSensorInUse.ForeColor = LBLWork.ForeColor
        Else
            ChkOpticSensorInUse.BackColor = GrOpticSensor.BackColor                     ' 5-20-2013  v1.04   120
            ChkOpticSensorInUse.ForeColor = Me.ForeColor

        End If

    End Sub

    Private Sub Read_Filters_Parameters()
        Dim Err_Output_Flag1, Err_Output_Flag2, Err_Output_Flag3 As Boolean
        Dim sErr_part2_msg As String
        Dim sParamCompatibilityCode As String
        Dim Err_Output_Flag4 As Boolean

        Is_Default_Value = False
        Dim Sleepms As Integer = 10
        Read_LCIC_WIM(
                           "R23" & vbCr, txtFilter1,
                                               "0", sParamCompatibilityCode, "50")

        ' Read_Filters_Test returning True marks the value as invalid, checked against the bounds
        ' passed in: 2 to ciFilter_Max for the filters and 1 to 200 for the decimator.
        Err_Output_Flag1 = Read_Filters_Test(iFilter1, 2,
                              ciFilter_Max, sParamCompatibilityCode)
        LbLFilter1_Text = "Filter1:"
        LbLFilter1D_Text = iFilter1
        txtFilter1.Text = iFilter1        ' 3-29-2010 

        Read_LCIC_WIM(
                       "R24" & vbCr, txtFilter2,
                                              "0", sParamCompatibilityCode, "50")

        Err_Output_Flag2 = Read_Filters_Test(iFilter2, 2,
                              ciFilter_Max, sParamCompatibilityCode)
        LbLFilter2_Text = "Filter2:  "
        LbLFilter2D_Text = iFilter2
        txtFilter2.Text = iFilter2        ' 3-29-2010

        Read_LCIC_WIM(
                      "R25" & vbCr, txtDecimator,
                                          "0", sParamCompatibilityCode, "50")
        Err_Output_Flag3 = Read_Filters_Test(iDecimator, 1, 200,
                                             sParamCompatibilityCode)
        lblDecimator_Text = "Decimator:"
        lblDecimatorD_Text = iDecimator
        txtDecimator.Text = iDecimator        ' 3-29-2010


        ' Any invalid value turns its own box yellow and shows a single shared message asking the
        ' user to save new values.
        If Err_Output_Flag1 Or
                               Err_Output_Flag2 Or Err_Output_Flag3 Then
            sErr_part2_msg = "Filter(s) not defined. Enter desired value(s) and click 'Save to Board'."

            If Err_Output_Flag1 Then
                txtFilter1.BackColor = Color.Yellow

            End If
            If Err_Output_Flag2 Then
                txtFilter2.BackColor = Color.Yellow

            End If
            If Err_Output_Flag3 Then
                txtDecimator.BackColor = Color.Yellow

            End If
            lblErrMessage.Text = "Filter(s) not defined. Enter desired value(s) and click 'Save to Board'."
        Else
            ' With all values valid, the error text is cleared only when iFlag_SaveToBoardStarted
            ' is 0, so a message shown during a save is kept.
            If iFlag_SaveToBoardStarted = 0 Then
                lblErrMessage.Text = ""            ' v2.36  10-08-2014 
            End If
        End If



        ' Reads the three zero-reset times. Any non-numeric reply sets Err_Output_Flag4, which
        ' leads to one message for all three.
        Read_LCIC_WIM(
                     "R303" & vbCr, txtAverZeroTime_ms,
                                    "0", sParamCompatibilityCode, "500")
        Err_Output_Flag4 = False
        If IsNumeric2(txtAverZeroTime_ms.Text) Then
            fAverZeroTime_ms = Convert.ToSingle(txtAverZeroTime_ms.Text)
        Else
            Err_Output_Flag4 = True
        End If
        Read_LCIC_WIM(
                 "R305" & vbCr, txtInput3_ZT_sec,
                                "0", sParamCompatibilityCode, "5")
        If IsNumeric2(txtInput3_ZT_sec.Text) Then
            fInput3_ZT_sec = Convert.ToSingle(txtInput3_ZT_sec.Text)
        Else
            Err_Output_Flag4 = True
        End If

        Read_LCIC_WIM(
                "R304" & vbCr, txtResetInp4Time,
                               "0", sParamCompatibilityCode, "5")

        ' A failed conversion calls DoStop. The IsNumeric2 test below then still decides whether
        ' the error flag is set.
        Try
            fResetInp4Time = Convert.ToSingle(txtResetInp4Time.Text)
        Catch ex As Exception
            DoStop()
        End Try

        If IsNumeric2(txtResetInp4Time.Text) Then
            fResetInp4Time = Convert.ToSingle(txtResetInp4Time.Text)
        Else
            Err_Output_Flag4 = True
        End If
        If Err_Output_Flag4 Then
            Dim sMsg As String = ""

            Dim s3 As String = LbLShortPortName.Text
            sMsg = CommonMessages.ReadingErrInternParam0
            ' The two extra message lines are added only when the short port name label contains
            ' "USB port COM".
            If s3.IndexOf("USB port COM") >= 0 Then
                sMsg = sMsg & vbLf & vbCr
                sMsg = sMsg + CommonMessages.ReadingErrInternParam1 & vbLf & vbCr
                sMsg = sMsg + CommonMessages.ReadingErrInternParam2
            End If
            ' The password timeout is refreshed before the modal message box opens and again after
            ' it closes.
            ParamLockPW.Update_PW_Timeout()
            MessageBox.Show(sMsg, "COMM. Error")      ' v.1.13 6-21-2010
            ParamLockPW.Update_PW_Timeout()

        End If
        ' The zero-reset labels get the four-line filtering tooltip, and the filtering labels get
        ' the zero-reset tooltip, so each group's tooltip points to the other group.
        Dim sTooltip As String = TooltipsSettings.sTTT_Click2showFiltering1 & vbCrLf
        sTooltip = sTooltip & TooltipsSettings.sTTT_Click2showFiltering2 & vbCrLf
        sTooltip = sTooltip & TooltipsSettings.sTTT_Click2showFiltering3 & vbCrLf
        sTooltip = sTooltip & TooltipsSettings.sTTT_Click2showFiltering4
        toolTip1.SetToolTip(GrZeroResetTime, sTooltip)               ' 4-19-2010  v1.06
        toolTip1.SetToolTip(LbLAverZeroTime_ms, sTooltip)             ' 4-19-2010  v1.06
        toolTip1.SetToolTip(LbLInput3_ZT_sec, sTooltip)               ' 4-19-2010  v1.06
        toolTip1.SetToolTip(LbLResetInp4Time, sTooltip)               ' 4-19-2010  v1.06
        toolTip1.SetToolTip(GrFiltering, TooltipsSettings.sTTT_Click2showZeroReset)          ' 4-19-2010  v1.06
        toolTip1.SetToolTip(LbLFilter1, TooltipsSettings.sTTT_Click2showZeroReset)          ' 4-19-2010  v1.06
        toolTip1.SetToolTip(LbLFilter2, TooltipsSettings.sTTT_Click2showZeroReset)          ' 4-19-2010  v1.06
        toolTip1.SetToolTip(LbLDecimator, TooltipsSettings.sTTT_Click2showZeroReset)          ' 4-19-2010  v1.06

    End Sub


#End Region '  Read_Cow_Parameters()


End Class

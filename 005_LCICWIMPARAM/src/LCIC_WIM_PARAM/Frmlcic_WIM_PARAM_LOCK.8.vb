' Drives a serial link to a weighing board from a form: it activates and scans RS485 addresses,
' reads stored parameters into controls, and writes a register while parsing the board's echo. The
' exchanges written out here use the shared m_CommPort in the same way: write a short command,
' pause or sweep the UI, then read and search the reply text, retrying through GoTo labels and
' counters. Reads of numbered registers are gated by the bReadAfterSave_Flag array, and each read
' clears its own entry, so Init_ReadAfterSave_Flag(1) has to arm the array before
' Read_Param_from_Board. Read_Common_Parameters2 sets the unit and resolution first;
' Read_CHW_MaxLoad and Init_CAW_Interface then use gsCurResolutionFormat and gfCurResolution.
' AddressScan works with F_SEL_RS485Address, whose stop button and Flag_UserStoppedAddressScanning
' end a scan, and with Do_NewAtt and Do_New_Baudrate to retry at other baud rates.
Imports SDMan.InstallHardLock
Imports System.Runtime.InteropServices
Imports System.Threading

Imports COMport_DirectUSB
Imports LCIC_WIM_PARAM.GlobalConsts
Imports LCIC_WIM_PARAM.Zast

Namespace LCIC_WIM_PARAM
#Disable Warning BC42302 ' Missing XML comment for publicly visible type or member 'FrmLCIC_WIM_PARAM_LOCK'.
#Disable Warning BC42302 ' Missing XML comment for publicly visible type or member 'FrmLCIC_WIM_PARAM_LOCK'.
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
Inherits System.Windows.Forms.Form
#Enable Warning BC42302 ' Missing XML comment for publicly visible type or member 'FrmLCIC_WIM_PARAM_LOCK'.
#Enable Warning BC42302 ' Missing XML comment for publicly visible type or member 'FrmLCIC_WIM_PARAM_LOCK'.

    Private Sub SaveNew_RS_485_address()
        ' The save helper receives the text box, the value currently held, the write constant and
        ' the progress bar, and decides on its own whether anything is sent.
        If_i32Param_is_New_Then_Save_to_Board(txtRS485address, i_RS485_address, cW_RS485_address, ProgressBar1)
        ' A reset is flagged whenever the text still differs from i_RS485_address after the save.
        ' The comparison is textual against the integer's default ToString, so "05" against 5 also
        ' counts as a difference.
        If txtRS485address.Text <> i_RS485_address.ToString Then Flag_Board_must_to_do_Reset = True
    End Sub ' SaveNew_RS_485_address

    Private Sub txtRS485address_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRS485address.TextChanged
        ' Hands the address bounds and the current value to the shared Txt_Box_Changed validator.
        Txt_box_Changed(sender, i_RS485_address_Min, i_RS485_address_Max, i_RS485_address)
    End Sub ' txtRS485address_TextChanged

    ''' <summary>
    ''' Returns True at once for ports whose short name does not begin with "SCI". For SCI ports it
    ''' sends ":999" plus CR and inspects the reply, retrying while "OK" is missing. sShortPortName
    ''' must hold at least three characters, or Substring throws before any I/O.
    ''' </summary>
    Private Function Activate485_adress() As Boolean
        sShortPortName = sShortPortName
        Dim iCounter As Integer = 0
        Dim iReadChars As Integer
        Dim sRecieved As String
        If sShortPortName.Substring(0, 3) = "SCI" Then
RepeatActivate:
            m_CommPort.WriteCOM(":999" & vbCr)
            ' Waits N_Flag_No milliseconds before reading, and DoEvents keeps the form responsive
            ' during the exchange.
            Thread.Sleep(N_Flag_No)
            System.Windows.Forms.Application.DoEvents()
            ' iCounter also rises again on a failed pass below, so each loop costs two counts. The
            ' first failure leaves it at 2 and the second at 4, both below 5, so they retry; the
            ' third leaves it at 6 and returns False, which means at most three ":999" writes.
            iCounter = iCounter + 1
            Try
                iReadChars = m_CommPort.ReadCOM(220)
                sRecieved = m_CommPort.InputStreamString
                ' A match at position 0 is not accepted, because IndexOf must be greater than 0;
                ' "-mode" has to appear after the first character.
                If sRecieved.IndexOf("-mode") > 0 Then
                    Activate485_adress = True
                    Exit Function
                End If
            Catch ex As Exception
                ' An exception while reading is reported as success, so the caller continues as
                ' though the port were activated.
                Activate485_adress = True
                Exit Function
            End Try
            ' "OK" at index 0 counts as missing here as well, since only index 1 or later passes
            ' this test.
            If sRecieved.IndexOf("OK") < 1 Then
                iCounter = iCounter + 1
                If iCounter < 5 Then
                    GoTo RepeatActivate
                End If
                Activate485_adress = False
                Exit Function
            End If
            Activate485_adress = True
        Else
            Activate485_adress = True
        End If
    End Function ' Activate485_adress

    Private Function Do_Setpoint_toolTip() As Boolean
        Dim sText As String
        ' Returns False while Setpoint_toolTip_Flag is clear; otherwise the result is whatever
        ' IsNumeric2 says about the local sText.
        If Not Setpoint_toolTip_Flag Then
            Return False
        Else
            If Not IsNumeric2(sText) Then
                Return False
            Else
                Return True
            End If
        End If
    End Function ' Do_Setpoint_toolTip

    Private Function Do_1_Setpoint_toolTip(ByVal txtProcent As TextBox, ByVal txtSP_text As Single) As Boolean
    End Function ' Do_1_Setpoint_toolTip

    Private Sub Do_BackColor_ToolTip(ByRef txtchk_box As Control)
        ' The flag marks a control whose value was replaced by a default. It is cleared after
        ' either branch, so it applies to exactly one call, and the caller must set it just before
        ' calling.
        If DefaultParamFlag Then
            txtchk_box.ForeColor = Color.Red
            txtchk_box.BackColor = Color.Yellow
            toolTip1.SetToolTip(txtchk_box, "Value changed to default as it was illegal")
        Else
            ' Restores normal colours from LBLWork's foreground and the form's own BackColor, and
            ' empties the tooltip.
            txtchk_box.ForeColor = LBLWork.ForeColor
            txtchk_box.BackColor = BackColor
            toolTip1.SetToolTip(txtchk_box, "")
        End If
        DefaultParamFlag = False
    End Sub ' Do_BackColor_ToolTip

#Region " * * * FUNCTION for CALLIBRATION TAB * * * "


    ''' <summary>
    ''' Decodes the low two bits of i_WIM_PARAM40_D into one of three start/end modes and keeps a
    ''' Card copy and a PC copy of each.
    ''' </summary>
    Private Sub Read_Param40()
        'i_WIM_PARAM40_D
        '   START
        '   1
        'STOP
        '   1
        '  2

        iStartByInp1on_EndByInp2onCard = 0  '   Start by Inp1 on - end by Inp 2 on
        ' All six mode variables are zeroed first, so exactly one Card/PC pair ends at 1.
        iStartByInp1on_EndByInp2on_PC = 0  '   Start by Inp1 on - end by Inp 2 on

        iStartEnd_by_Input1_on_off_Card = 0 '   Start/end by Inp1 on/off + blinking
        iStartEnd_by_Input1_on_off_PC = 0 '   Start/end by Inp1 on/off + blinking

        iStart_by_PC_only_Card = 0  '   Start by pc - end by PC
        iStart_by_PC_only_PC = 0    '   Start by pc - end by PC

        ' Worked cases: value 3 or 7 has both low bits set and selects Inp1/Inp2; value 1 or 5
        ' selects Inp1 on/off; value 0, 2 or 6 (6 And 3 = 2) falls through to PC only.
        If (i_WIM_PARAM40_D And 3) = 3 Then
            iStartByInp1on_EndByInp2onCard = 1
            iStartByInp1on_EndByInp2on_PC = 1
        Else
            If (i_WIM_PARAM40_D And 1) = 1 Then
                iStartEnd_by_Input1_on_off_Card = 1
                iStartEnd_by_Input1_on_off_PC = 1
            Else
                iStart_by_PC_only_Card = 1
                iStart_by_PC_only_PC = 1
            End If
        End If
    End Sub ' Read_Param40
#End Region


#Region " * * * *  ACTIVATE 485 ADDRESSES   * * "

    ''' <summary>***************************************************************************
    ''' * Function Name:    ActivateNewAddress
    ''' *
    ''' * Inputs:           
    ''' * Returns:          True if OK 
    ''' * Globals/Statics: 
    ''' *
    ''' * Description:      Activates NewAddress
    ''' *                   
    ''' *
    ''' * Revision History:
    ''' *
    ''' * Date      Rev   Init  Description
    ''' * ========  ====  =====  ==============================================
    ''' * 3/02/05             ******* Created new "ActivateNewAddress2"
    ''''*   instead of ActivateNewAddress (polite version) ******
    ''****************************************************************************/
    Public Function ActivateNewAddress2(ByVal NewAddress As Integer) As Boolean
        '
        Dim iCounter, iRecieveCounter As Integer
        Dim iReadChars As Integer
        Dim sRecieved As String
        Dim sAddress_Ok As String
        Dim Flag_Card_Responded As Boolean = False
        Dim Flag_Muti_Address As Boolean = False

        ' Sends ":" and then the address plus CR, waits 500 ms and reads the reply. "^" plus the
        ' address means the board answered, and "!" or "A" plus the address confirms activation.
        ' Address 0 returns True without sending anything.
        iRecieveCounter = 0
        If NewAddress = 0 Then '   
            ActivateNewAddress2 = True
            Exit Function       '   NewAddress=0
        End If
        iCounter = 0
        '
NewAddress2:
        ' Re-entry point for every retry; each pass resends both parts of the address command.
        m_CommPort.WriteCOM(":")
        Thread.Sleep(N_Flag_No)
        m_CommPort.WriteCOM(NewAddress & vbCr)
        Thread.Sleep(500)

        System.Windows.Forms.Application.DoEvents()
        ' iRecieveCounter rises on every pass and again in the exception path, so normal passes
        ' and failed reads draw on the same budget.
        iRecieveCounter = iRecieveCounter + 1

        Try
            iReadChars = m_CommPort.ReadCOM(220)
            sRecieved = m_CommPort.InputStreamString

            sAddress_Ok = "^" & NewAddress

            ' Matching is a substring search anywhere in the buffer returned by ReadCOM.
            If sRecieved.IndexOf(sAddress_Ok) >= 0 Then
                Flag_Card_Responded = True
                If sRecieved.IndexOf("!" & NewAddress) >= 0 Then

                    ActivateNewAddress2 = True
                    Exit Function

                End If

                If sRecieved.IndexOf("A" & NewAddress) >= 0 Then
                    ActivateNewAddress2 = True
                    Exit Function
                End If

                iCounter = iCounter + 1
                ' iCounter starts at 0 and the jump is taken while it is 5 or less, so up to six
                ' sends happen before Command_n_ decides the result. Command_n_ returning 0 means
                ' the board answered "n" with this address.
                If iCounter <= 5 Then
                    GoTo NewAddress2
                Else
                    If Command_n_(NewAddress) = 0 Then
                        ActivateNewAddress2 = True
                        Exit Function
                    Else
                        ActivateNewAddress2 = False
                        Exit Function
                    End If
                End If
            Else
                If sRecieved.IndexOf("!" & NewAddress) >= 0 Then
                    ' An "!" confirmation on the very first pass is trusted without a check; on
                    ' later passes Command_n_ has to confirm the address.
                    If iCounter = 0 Then
                        ActivateNewAddress2 = True
                        Exit Function
                    End If
                    If Command_n_(NewAddress) = 0 Then
                        ActivateNewAddress2 = True
                        Exit Function
                    Else
                        ActivateNewAddress2 = False
                        Exit Function
                    End If
                End If
                If sRecieved.IndexOf("A" & NewAddress) >= 0 Then
                    If Command_n_(NewAddress) = 0 Then
                        ActivateNewAddress2 = True
                        Exit Function
                    Else
                        ActivateNewAddress2 = False
                        Exit Function
                    End If
                End If

                iCounter = iCounter + 1
                If iCounter <= 5 Then
                    GoTo NewAddress2
                Else
                    If Command_n_(NewAddress) = 0 Then
                        ActivateNewAddress2 = True
                        Exit Function
                    Else
                        ActivateNewAddress2 = False
                        Exit Function
                    End If
                End If
            End If

        Catch ex As Exception
            ' The port is reopened with the current baud rate, 8 data bits, no parity, 1 stop bit
            ' and a 4096 buffer before the address is retried. A2D_WGT_Flag is set alongside the
            ' reopen.
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, DataParity.Parity_None, DataStopBit.StopBit_1, 4096)
            iRecieveCounter = iRecieveCounter + 1
            ' Trace with every read throwing: passes leave the counter at 2, then 4, then 6, so
            ' the third consecutive failure returns False.
            If iRecieveCounter < 5 Then
                GoTo NewAddress2
            Else    '   If iRecieveCounter >=5 Then 
                iRecieveCounter = 0
                ActivateNewAddress2 = False
                Exit Function
            End If
        End Try
        '
        '******************************************************************************
    End Function 'ActivateNewAddress2
#End Region '   ACTIVATE 485 ADDRESSES 


#Region "* * * *   C O M M A N D '#Rs485address'  * * * * * * * *"
    ''' <summary>****************************************************************************
    ''' * Function Name:    Command_n_
    ''' *
    ''' * Inputs:           
    ''' * Returns:          
    ''' *                   
    ''' * Globals/Statics: F_SEL_RS485Address.btnStop
    ''' *
    ''' * Description:      
    ''' *                   
    ''' * Input1 for n command: n shows status: "Address=>" +Rs485address + CRLF, 
    ''' *                            else does nothing
    ''' *
    ''' * Revision History:
    ''' *
    ''' * Date      Rev   Init  Description
    ''' * ========  ====  =====  ==============================================
    ''' * 24/10/06             *** Created
    '''****************************************************************************/
    Function Command_n_(ByVal Rs485adr As Integer) As Integer   '   0 - OK, 1 - Short, 2 -long, 3 - No answer, 4 - Error
        '
        Dim ExpectedNumberOfCharacters As Integer   '   for '#Rs485address'
        Dim sExpected_n_answer As String    '   e.g. '#5' ( #Rs485address)
        Dim NumberOfCharacters As Integer
        Dim sResponseND As String
        Dim iCounter As Integer

        ' The expected reply is "#", the address and CR; address 5 gives "#5" & CR, three
        ' characters. Results: 0 matched, 1 short or different, 2 longer than expected, 3
        ' no answer or exception.
        sExpected_n_answer = "#" & Rs485adr & vbCr
        ' The expected length includes the CR. For address 12 the expected text is "#12" plus CR,
        ' four characters, and any read longer than that returns 2 without looking at the content.
        ExpectedNumberOfCharacters = sExpected_n_answer.Length

        ' One "n" is sent per pass, followed by a 700 ms Delay and m_CommPort.Read(229), whose
        ' return value is taken as the number of characters received.
        iCounter = 0
        Try
RepeatCommand_n_:
            m_CommPort.WriteCOM("n")
            Delay(700)
            NumberOfCharacters = m_CommPort.Read(229)  '   Received the string and number of characters

            If NumberOfCharacters > ExpectedNumberOfCharacters Then
                Command_n_ = 2
                Exit Function   '   If long
            ElseIf NumberOfCharacters > 0 Then

                sResponseND = m_CommPort.InputStreamString   '   And 1 char only for'>'
                ' The buffer is cut to the count just read, so older text beyond it is not
                ' compared.
                sResponseND = sResponseND.Substring(0, NumberOfCharacters)
                If sResponseND = sExpected_n_answer Then
                    iCounter = iCounter + 1
                    ' A correct reply repeats the command: counts 1, 2 and 3 jump back, and the
                    ' fourth consecutive match returns 0. A mismatch on any pass returns 1
                    ' immediately, and zero characters return 3.
                    If iCounter <= 3 Then
                        GoTo RepeatCommand_n_
                    Else
                        Command_n_ = 0
                    End If
                    '
                Else    '   sResponse <> sCommand_n_
                    Command_n_ = 1
                End If '    sResponseND = Command_n_Response
                Exit Function   '     sResponse.CharsNextToLast = '>'
            Else
                Command_n_ = 3
            End If  '    sResponse.Data <> ""
        Catch ex As Exception
            '   If ReadError or other:
            Command_n_ = 3  '   Probably error stopped the PC reception...
        End Try
        '
    End Function    '   Command_n_
#End Region '       C O M M A N D '#Rs485address' 

#Region "********************   SCAN 485 ADDRESSES   **********************"

    ''' <summary>****************************************************************************
    ''' * Function Name:    AddressScan
    ''' *
    ''' * Inputs:            
    ''' * Returns:          Number of LCIC board with dedicated RS485 address if found 
    ''' *                   Numner<0                            if not found or Stopped 
    ''' * Globals/Statics: 
    ''' *
    ''' * Description:      Scan for all boards connected to PC
    ''' *
    ''' * Revision History:
    ''' *
    ''' * Date      Rev   Init  Description
    ''' * ========  ====  =====  ==============================================
    ''' * 04/10/05             *** Created
    ''''*                       ***** IMPROVED ******* 
    ''''*                       * For RS485  the time determined via DELAY + 
    ''''*                       * is decreased from 65ms to 40 ms
    ''' * 29/10/06             ***IMPROVED Works with any baudrate
    '''****************************************************************************/
    Friend Function AddressScan(ByVal NewAddress As Integer) As String
        '
        '
        Dim iTimeCounter As Integer
        Dim sResponse As String
        Dim sReceived As String
        Dim BdT As Integer  '   BasicDelayTime - used at delay in Loop
        Dim iRepeatCounter As Integer
        Dim colAddress As Color
        Dim iCounter As Integer
        Dim Good_baudrate2 As Boolean
        Dim iLoops As Integer
        Dim iLoops2 As Integer
        Dim NN As Integer
        Dim iK As Integer
        Dim iTimeoutCounter As Integer
        Dim i_LCIC_WIM_PARAM_Port As Integer
        Dim i, iReadChars As Integer
        ' Returns "UserStoppedAddScan" when the user stops, "RS232adr0" when a board answers in
        ' address-0 or catch mode, the reply text when it contains "*" (boards found), and an
        ' empty string when no board answers or manual selection takes over.
        iK = 0
CheckCurrentAddress:
        '******************************************************************************
        '          * * *   case '\r'  IS ADDED
        BdT = 40
        i_LCIC_WIM_PARAM_Port = 0
        ' BdT is the per-address delay used by the sweep below, 40 ms.
        NN = 65 * BdT
        iTimeCounter = 0
        i = 0
        iRepeatCounter = 0
' Full restart point: the port is closed and reopened at iBaudRateCur, TotalAddressNumber is
' zeroed, the wait message is shown, and probing starts again with iLoops2 = 1.
Repeat_Search:
        Good_baudrate2 = False
        i_LCIC_WIM_PARAM_Port = 0
        m_CommPort.Close()  '   Added 21/11/07
        i = 0
        A2D_WGT_Flag = True
        TotalAddressNumber = 0

        F_SEL_RS485Address.LbLMsg.Text = "Please wait..."
        F_SEL_RS485Address.LbLMsg.Text = F_SEL_RS485Address.LbLMsg.Text + vbCrLf & "Or click '" & F_SEL_RS485Address.btnStop.Text & "' to change Port and/or Baud Rate manually."
        m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, DataParity.Parity_None, DataStopBit.StopBit_1, 4096)
            iK = 1
            ' iLoops2 starts at 1, so the first probe is ":999" plus CR. Every increment of
            ' iLoops2 switches between that probe and "::".
            iLoops2 = 1
RecognizeBoards:
            Do
                '
                sResponse = ""

                iTimeCounter = GetTickCount      '   Gets number of ms from the system start-up (Windows install)

                If iLoops2 Mod 2 = 0 Then
                    m_CommPort.WriteCOM_New("::")
                Else
                    m_CommPort.WriteCOM(":999" & vbCr) '   Added '\r' after ":999" in order to be similar for with or without "\r". Remove "\r" after begining of work and "\r"=CR after test ->done otherwise it gives error in 7-segm indicator
                End If
                ' iK records how far the read sequence got: 4 means ReadCOM was running, 5 to 7
                ' mean a later step, and the exception handler only treats 4 as a timeout to
                ' repeat.
                iK = 3
                iTimeoutCounter = 0
' Re-entry for a repeated wait without resending the probe. The sweep and read below run again on
' the bytes still arriving.
NoResponseRepeat:
                If Flag_UserStoppedAddressScanning Then 'btnStopAdjust
                    Flag_UserStoppedAddressScanning = False
                    Return "UserStoppedAddScan"
                End If
                ' A disabled stop button switches to manual address selection. sResponse is still
                ' the empty string set at the top of the probe, so that is what gets returned.
                If Not F_SEL_RS485Address.btnStop.Enabled Then
                    Do_Manual_Address_Selection()
                    Return sResponse
                End If

                i = 1
                ' Sweeps the address check boxes from 1 up to giMaximalAddress, capped at 64. With
                ' BdT = 40 a full sweep of 64 addresses takes about 2.56 s, which also serves as
                ' the listening time for replies and lets DoEvents pick up a Stop click.
                Do
                    If Flag_UserStoppedAddressScanning Then 'btnStopAdjust
                        Exit Do
                    End If
                    colAddress = F_SEL_RS485Address.chkAddressList(i).BackColor  'VB6
                    ' Boxes already coloured as detected keep their colour. All others flash
                    ' ColUnchecked, refresh, and are left as checked-but-not-detected.
                    If Not colAddress.Equals(ColChecked_And_Detected) Then
                        F_SEL_RS485Address.chkAddressList(i).BackColor = ColUnchecked   'Color.Wheat
                        F_SEL_RS485Address.chkAddressList(i).Refresh()
                        F_SEL_RS485Address.chkAddressList(i).BackColor = ColChecked_And_Not_Detected '   Added 7/01/08 - "Connected" addresses are only white
                    End If
                    Delay(BdT)        '    200 - largest
                    Application.DoEvents()
                    If i >= giMaximalAddress Then
                        Exit Do
                    End If

                    i = i + 1
                Loop While i <= 64

                '   The user decides to stop address discovering
                If Flag_UserStoppedAddressScanning Then 'btnStopAdjust
                    Flag_UserStoppedAddressScanning = False
                    Return "UserStoppedAddScan"
                End If
                Try
                    Delay(500)
                    iK = 4
                    iReadChars = m_CommPort.ReadCOM(500)
                    iK = 5
                    sReceived = m_CommPort.InputStreamString
                    iK = 6
                    ' The buffer is trimmed to the characters actually read; if this Substring
                    ' throws, iK is 6 and the timeout retry is not used.
                    sReceived = sReceived.Substring(0, iReadChars)
                    iK = 7
                    If sReceived.IndexOf("Catch-mode") >= 0 Then
                        '   0123456745678901234567890123456
                        '   RS232 & CATCH-MODE (115200,0) S
                        Good_baudrate2 = True
                        ' Exit_From_XXX_mode returning 1 counts as reaching a board at address 0.
                        ' Any other result calls DoStop, and the reply is still examined further
                        ' down.
                        Dim iRspEsc As Integer = Exit_From_XXX_mode(sReceived, "Catch-mode")
                        If iRspEsc = 1 Then
                            SerialPortAddr0_FLag = True
                            Return "RS232adr0"
                        Else
                            DoStop()
                        End If
                    Else
                        If sReceived.IndexOf("00 OK") >= 0 Or sReceived.IndexOf("FALSE") >= 0 Or sReceived.IndexOf("RS485") >= 0 Then
                            'T> 00 OK#0  T>FALSE#0   T>FALSE#0  T>#0 RS485   and Baudrate = 9680
                            Good_baudrate2 = True
                            SerialPortAddr0_FLag = True '   Added 23/4/06
                            ' Address 0 answered, so later searches begin at address 1 through
                            ' iFirstRS485Address. Flag_Baudrate_Auto only ever moves from 0 to 1
                            ' here.
                            GlobalConsts.iFirstRS485Address = 0 '  Added 22/6/09 to provide search in #1-64 avoiding (not necessary) search of #0
                            If F_SEL_PRT.Flag_Baudrate_Auto = 0 Then
                                F_SEL_PRT.Flag_Baudrate_Auto = 1
                            Else
                                '   If = 1 i.e. address #0 was tryed 
                            End If
                            Return "RS232adr0"
                        Else
                            ' A "?100" reply bumps iLoops2, for example from 1 to 2, so the next
                            ' probe sent is "::" instead of ":999".
                            If sReceived.IndexOf("?100") >= 0 Then
                                iLoops2 = iLoops2 + 1
                                GoTo RecognizeBoards
                            End If
                        End If  'sResponseND.Length <> 9)
                    End If  '   sResponse.IndexOf("Catch-mode") >= 0
                    ' sResponse was cleared at the top of this probe, so after the join it holds
                    ' only this read's text.
                    sResponse = sResponse + sReceived   '   strong adding of responecees after ":999" and "::"

                    If sResponse <> "" Then
                        ' An asterisk anywhere in the reply is taken as at least one board. The
                        ' scan results go to F_SEL_RS485Address.AddressesScanning and the port is
                        ' stored as the last used port.
                        If sResponse.IndexOf("*") >= 0 Then   '   If there is at least one LCIC-WIM board
                            Good_baudrate2 = True
                            F_SEL_RS485Address.AddressesScanning(sResponse)
                            F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                            Return sResponse
                        Else
                            ' Two more full restarts are allowed (counts 1 and 2). After that
                            ' Do_NewAtt may move to another baud rate, and otherwise the scan
                            ' returns an empty string.
                            iRepeatCounter = iRepeatCounter + 1
                            If iRepeatCounter <= 2 Then
                                GoTo Repeat_Search
                            Else
                                iRepeatCounter = 0
                                If Do_NewAtt(Good_baudrate2) Then
                                    GoTo Repeat_Search
                                Else
                                    Return ""   '   No answer from any board
                                End If
                            End If
                        End If
                    Else    '   If sr then repeat_search
                        iRepeatCounter = iRepeatCounter + 1
                        If iRepeatCounter <= 2 Then
                            GoTo Repeat_Search
                        Else
                            iRepeatCounter = 0
                            If Do_NewAtt(Good_baudrate2) Then
                                GoTo Repeat_Search
                            Else
                                Return ""
                            End If
                        End If
                    End If


                Catch exRS485 As Exception  '   when CommPort.ReadCOM(500) see above
                    ' The timeout is recognised by the exception message text. Up to iLoops2 = 8
                    ' each timeout sends the alternate probe again; after that the failure falls
                    ' through to the counters below.
                    If exRS485.Message.IndexOf("Read Error: Timeout error") >= 0 Then
                        iLoops2 = iLoops2 + 1
                        If iLoops2 > 8 Then
                        Else
                            GoTo RecognizeBoards
                        End If
                    End If
                    ' A failure inside ReadCOM gets two extra listening passes (iTimeoutCounter 1
                    ' and 2) before a full restart.
                    If iK = 4 Then
                        iTimeoutCounter = iTimeoutCounter + 1
                        If iTimeoutCounter < 3 Then
                            System.Windows.Forms.Application.DoEvents()
                            GoTo NoResponseRepeat
                        End If
                    End If

                    iRepeatCounter = iRepeatCounter + 1

                    If iRepeatCounter <= 2 Then
                        GoTo Repeat_Search
                    Else
                        iRepeatCounter = 0
                        '   If Search was WITHOUT address 0 
                        If Not Good_baudrate2 Then
                            ' With no valid reply seen at 19200 or below, the scan jumps straight
                            ' to 115200 and asks the user to reset the board. iRepeatCounter is
                            ' zeroed, so the new rate gets a fresh set of three full searches.
                            If iBaudRateCur <= 19200 Then   ' after creating new board but its ID changed by card's RESET in former position
                                iBaudRateCur = 115200
                                Dim S99 As String = "The application can't communicate with the board." & vbLf & vbCr
                                S99 = S99 + "Probably board's baud rate is more than 19200," & vbLf & vbCr
                                S99 = S99 + "                  or the port # is incorrect." & vbLf & vbCr
                                S99 = S99 + "    Please reset the board." & vbLf & vbCr
                                S99 = S99 + "Board's actual baud rate will be displayed on " & vbLf & vbCr
                                S99 = S99 + "the LED display (Sb xxxxx). Then click 'OK'. " & vbLf & vbCr
                                S99 = S99 + "In case the port # is incorrect, click 'Stop' and redefine the port #."
                                System.Windows.Forms.MessageBox.Show(S99, "Attention!!!", MessageBoxButtons.OK)
                                F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur
                                iRepeatCounter = 0
                                GoTo Repeat_Search

                            Else
                                ' At rates above 19200, Do_New_Baudrate picks the next rate.
                                ' Reaching 9600 or less, or a False result, ends the scan with an
                                ' empty string.
                                If Do_New_Baudrate(m_LCICPort) Then '   after chaging the baudrate
                                    If iBaudRateCur <= 9600 Then
                                        Return ""
                                    Else
                                        F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur
                                        F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)
                                        GoTo Repeat_Search

                                    End If
                                Else
                                    Return ""
                                End If
                            End If
                        Else    '   The card(s) found but lost
                            ' Good_baudrate2 set with the read still failing ends the scan with an
                            ' empty string, without changing the baud rate.
                            Return ""
                        End If
                    End If

                End Try  '   when CommPoer.ReadCOM(500) - see above
                Exit Do
            Loop    '   RecognizeBoards
        '
    End Function    '   AddressScan
#End Region '   SCAN 485 ADDRESSES  

#Region "* * * *   A D J U S T   A C T I V A T I O N   *****"
    Sub Do_Manual_Address_Selection()
        F_SEL_RS485Address.Show_Address_List(True)   ' This procedure doesn't show elements in lstAddresses and shows chkAddressList() (EnablingChKAddress=true) buttons  and manually chooses adrress
    End Sub '   Do_Manual_Address_Selection
#End Region ' A D J U S T   A C T I V A T I O N  

    Function Do_NewAtt(ByVal Good_baudrate2 As Boolean) As Boolean
        ' Another baud rate is tried only when no board has replied at the current one. True tells
        ' AddressScan to restart its search: the rate label is updated and the address colours are
        ' cleared first. For example, if Do_New_Baudrate leaves iBaudRateCur at 9600, the result
        ' is False and the scan ends.
        If Not Good_baudrate2 Then
            If Do_New_Baudrate(m_LCICPort) Then
                If iBaudRateCur <= 9600 Then
                    Return False
                Else
                    F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur
                    F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)
                    Return True
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If ' Not Good_baudrate2
    End Function    '   Do_NewAtt

    Private Sub Update_RS485Address(ByVal iRS485Address As Integer)
        GrCommunication.Text = "Communication (RS485 address = " & iRS485Address & ")"
    End Sub '   Update_RS485Address

#Region "*****************  READ ALL FROM BOARD  ******************************"
    Private Sub Read_Param_from_Board()
        ' Both error display targets point at LBLWork during the bulk read.
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork

        ProgressBar1.Visible = True
        ' The progress bar steps through fixed fractions of its Maximum, for example 20, 30, 70,
        ' 80 and then 100 when Maximum is 100. The RS485 address is read before the common
        ' parameters.
        ProgressBar1.Value = 0.2 * ProgressBar1.Maximum
        Read_RS_485_address()
        ProgressBar1.Value = 0.3 * ProgressBar1.Maximum

        Read_Common_Parameters2()

        ProgressBar1.Value = 0.7 * ProgressBar1.Maximum

        '   New line 2/11/07
        If zast IsNot Nothing Then
            ' When the zast form exists, its own progress bar is pushed to 95% so both forms show
            ' progress.
            zast.ProgressBar1.Visible = True
            zast.ProgressBar1.Value = zast.ProgressBar1.Maximum * 0.95
            Delay(200)
        End If
        ProgressBar1.Value = 0.8 * ProgressBar1.Maximum
        Delay(200)
        ProgressBar1.Value = ProgressBar1.Maximum
        ProgressBar1.Visible = False
        '   End 2/11/07  
        lblErrMessage.Text = ""
    End Sub ' Read_Param_from_Board


    Private Sub Read_Common_Parameters2()
        '***************************************************************************
        ' *
        ' * Routine Description:            Reads all parameters from board to PC     *
        ' *
        ' * 
        ' * Returns:             
        ' *
        ' * Globals/Statics:     
        ' *
        ' * Revision History:
        ' *
        ' * Date      Rev   Init  Description
        ' * ========  ====  =====  ==============================================
        ' * 22.12.07          The difference betweeen WIM 485300 from new 2 WIMs
        Is_Default_Value = False
        ' Reads register 2 (unit) and register 5 (resolution index), derives the resolution format
        ' used elsewhere, then reads the counter through "R9". The unit and resolution must come
        ' first because Init_Resolution and the formats depend on them.
        Dim iUnit, iLoopCounter As Integer, iResolIndex As Integer, siRESOLUT_curr_CCAL_Index As Single
        Dim sResol As String, fDeltaWeightMinT As Single, fvisResolEnd1 As Single
        Dim sResolEnd As String, sResolFormatEnd As String, FrdT38 As Single
        Dim iDecPoindtShift As Integer, sDDDDDelBlanks As String, iZeroBlankingInd As Integer
        Dim iRC, iRC1, iRC2 As Integer
        Dim fDED0071 As Single, fD018Res As Single
        Dim fAutoZero_temp As Single
        Dim sResponseND As String
        Dim fD80_Resolution As Single
        Dim fResolRatio As Single
        Dim fMaximumLoadND As Single    '   This variable used to avoid   3 lines of the same code
        Dim iWork As Integer
        '
        Dim iPauseBeforeReadingOfBoard As Integer = N_Flag_No
        ' fWork starts at 1. If register 2's read flag is already cleared, Read_LCIC_WIM_TXTBOX
        ' leaves it untouched, and the unit shown becomes item 1 of Cbx_Unit.
        Dim fWork As Single = 1
        Dim fwork2 As Single
        '
        Dim ui, ud, ut As Integer
        '   
        '   *** * COUNTER REGISTER ***

        '   ************* *  SECTION': UNIT  ******************************
        ' ***** Unit:9th = kg or lb (US) or ton(US=25.4kg), 8th=gr, 7th=oz 
        System.Threading.Thread.Sleep(100)
        LBLWork.BackColor = Color.White
        Read_LCIC_WIM_TXTBOX(2, txtWork, fWork, "1", "0")
        ' An index outside 0 to Items.Count - 1 falls back to item 0. The Single value is used
        ' directly as the list index.
        If 0 <= fWork And fWork < Cbx_Unit.Items.Count Then
        Else
            fWork = 0
        End If
        Cbx_Unit.Text = Cbx_Unit.Items(fWork)
        sUnit_Text = Cbx_Unit.Text
        LbLUnit.Text = Cbx_Unit.Text
        Init_Resolution()
        '   Resolution
        Read_LCIC_WIM_TXTBOX(5, txtWork, iResolIndex, "11", "00")
        giResolIndex = iResolIndex
        sResol = CStr(0)
        ' Indexes 0 to 17 look up ResolutionCalib. Anything else uses "0.01". An unread register
        ' leaves iResolIndex at 0.
        If 0 <= iResolIndex And iResolIndex <= 17 Then
            sResol = ResolutionCalib(iResolIndex)
        Else
            sResol = "0.01"
        End If
        LbLResolution.Text = sResol
        If IsNumeric2(sResol) Then
            gfCurResolution = Convert.ToSingle(sResol)
            siRESOLUT_curr_CCAL_Index = gfCurResolution
            fStableDeltaWeightMin = gfCurResolution
            ' For resolutions below 1 the format is the resolution text with its last digit
            ' replaced by "0": "0.05" becomes "0.00", and the decimal count is length 4 minus 2,
            ' that is 2. Resolutions of 1 or more use "0" with no decimals.
            If siRESOLUT_curr_CCAL_Index < 1 Then
                gsCurResolutionFormat = sResol.Substring(0, sResol.Length - 1) & "0"
                giResolutionDecSize = CStr(Len(gsCurResolutionFormat) - 2)

            Else
                gsCurResolutionFormat = "0"
                giResolutionDecSize = 0
            End If
            ' The tooltip uses whatever fMaximumLoad currently holds, formatted with the new
            ' resolution format.
            toolTip1.SetToolTip(DLED_CurWgt, "Weight Resolution = " & sResol & vbLf & vbCr & "Max. Applied Capacity = " & fMaximumLoad.ToString(gsCurResolutionFormat))
        Else
        End If
        '   Reset Counter   9
        Read_LCIC_WIM3("R9" & vbCr, "9", LbLCounterD, "0", sResponseND)
        ' Counter display codes: values from 0 to 10,000,000 appear as whole numbers, an
        ' out-of-range value shows -1, a failed conversion shows -2, and a non-numeric reply shows
        ' -3.
        If IsNumeric2(sResponseND) Then
            Try
                fResponse = Convert.ToSingle(sResponseND)

                If 0 <= fResponse And fResponse <= 10000000 Then
                    LbLCounterD.Text = fResponse.ToString("0")
                Else
                    LbLCounterD.Text = "-1"
                End If
            Catch ex As Exception
                LbLCounterD.Text = "-2"
            End Try
        Else
            LbLCounterD.Text = "-3"
        End If 'IsNumeric2(sResponseND)
    End Sub  'Read_Common_Parameters2

    Private Function Is_theBoard_in_Gen_Mode() As Integer
        Dim iResult As Integer
        Dim iReadChars As Integer
        Dim sFirstChar As String
        Try
            ' Sends "V" and keeps the raw reply in sCard_version. A reply containing "LCIC-WIM"
            ' sets Is_GeneralMode_Flag and returns 5.
            m_CommPort.WriteCOM("V")
            Thread.Sleep(N_Flag_No)
            System.Windows.Forms.Application.DoEvents()
            TimeoutCounter = TimeoutCounter + 1
            iReadChars = m_CommPort.ReadCOM(20)
            sCard_version = m_CommPort.InputStreamString
            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                Is_GeneralMode_Flag = True
                iResult = 5
                Is_theBoard_in_Gen_Mode = iResult
                Exit Function
            End If
            Is_GeneralMode_Flag = False
            ' An empty reply makes Substring throw, which lands in the handler that calls DoStop;
            ' the result is then 0.
            sFirstChar = sCard_version.Substring(0, 1)
            If sFirstChar <> "V" Then
                ' When the first character is not "V", the result comes from Test_1st_Char.
                ' Results other than 1, 9, -10 and 0 close the port before returning.
                iResult = Test_1st_Char(sFirstChar)
                Select Case iResult
                    Case 1
                        Is_theBoard_in_Gen_Mode = iResult
                        Exit Function
                    Case 9
                        Is_theBoard_in_Gen_Mode = iResult
                        Exit Function
                    Case -10
                        Is_theBoard_in_Gen_Mode = iResult
                        Exit Function
                    Case 0
                        Is_theBoard_in_Gen_Mode = iResult
                        Exit Function
                    Case Else
                        m_CommPort.Close()
                        Is_theBoard_in_Gen_Mode = iResult
                        Exit Function
                End Select
            End If
            ' This only sets the local iResult. A reply that starts with "V" without "LCIC-WIM"
            ' leaves the function's return value unassigned, so it returns 0.
            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then iResult = 5
        Catch ex As Exception
            DoStop()
        End Try
    End Function 'Is_theBoard_in_Gen_Mode

    Private Sub Read_LCIC_WIM_TXTBOX(ByVal iAddress As Integer, ByRef Txt_Box As TextBox, ByRef fTxtValue As Single, ByVal sDefaultValue As String, ByVal sReadFormat As String)
        Dim sSetPoint As String, iWork As Integer, fWork As Single, sResponseND As String
        ' The register is read only while its flag is 1, and the flag is then cleared, so each
        ' register is read once until Init_ReadAfterSave_Flag re-arms it. Otherwise the text box
        ' and fTxtValue keep their values.
        If bReadAfterSave_Flag(iAddress) = 1 Then
            ' Address 4, for example, sends "R4" plus CR.
            sSetPoint = "R" & iAddress.ToString & vbCr  '   Data in brackets [ ] 
            Txt_Box.BackColor = Color.Yellow
            Read_LCIC_WIM(sSetPoint, Txt_Box, sReadFormat, sResponseND, sDefaultValue)
            ' The value is taken back from the text Read_LCIC_WIM wrote into the box, so that text
            ' must convert to Single or an exception propagates to the caller.
            fTxtValue = Convert.ToSingle(Txt_Box.Text)
            bReadAfterSave_Flag(iAddress) = 0
            ' The box's Tag records which register it was read from.
            Txt_Box.Tag = iAddress
        Else

        End If
    End Sub ' Read_LCIC_WIM_TXTBOX

#End Region '   READ ALL FROM BOARD  

    Private Sub Init_ReadAfterSave_Flag(ByVal RW As Byte)
        Dim i As Integer

        ' Sets every entry from 0 to ciReadAfterSave_Max inclusive to RW. 1 arms all reads and 0
        ' suppresses them.
        For i = 0 To ciReadAfterSave_Max
            bReadAfterSave_Flag(i) = RW
        Next
    End Sub 'Init_ReadAfterSave_Flag


#Region " * * * FUNCTION for Common Data Parameters  * * *"
    Private Sub Read_LCIC_WIM_CHK(ByVal iAddress As Integer, ByRef Check_Box As CheckBox, ByRef iChkValueBRD As Integer, ByRef iChkValuePC As Integer, ByVal sDefaultValue As String, ByVal Container As Object)  '   Container is Me for  (Setpoint1, Setpoint2), and  routine is in Calibration tab with Tabpage=TabOperate
        Dim i As Integer
        Dim sSetPoint As String, fChkValue As Single
        Dim sResponseND As String
        ' Reads the register through LBLWork with format "0". Any nonzero value checks the box,
        ' and the board value and PC value are made equal afterwards.
        sSetPoint = "R" & iAddress.ToString & vbCr  '   Data in brackets [ ] 
        If bReadAfterSave_Flag(iAddress) = 1 Then
            Check_Box.BackColor = Color.Yellow
            Read_LCIC_WIM(sSetPoint, LBLWork, "0", sResponseND, sDefaultValue)
            i = Convert.ToInt32(LBLWork.Text)
            If i = 0 Then
                Check_Box.Checked = False
            Else
                Check_Box.Checked = True
            End If
            iChkValueBRD = i
            bReadAfterSave_Flag(iAddress) = 0
            Check_Box.Tag = iAddress
            ' Container is late-bound through Object, so it must expose BackColor. The box returns
            ' to the container's colour unless the raw reply is the sentinel text below, which
            ' marks a default value.
            Check_Box.BackColor = Container.BackColor
            If sResponseND = "-1.797693e+308" Then
                Check_Box.BackColor = cDefaultValueBackColor
            End If
            iChkValuePC = iChkValueBRD
        Else

        End If
    End Sub ' Read_LCIC_WIM_CHK


#End Region

#Region "* * *    C A W API   * * *"
    Private Sub Init_CAW_Interface()
        ' Both filters scale with the resolution read earlier, so Read_Common_Parameters2 has to
        ' have set gfCurResolution first. A resolution of 0.05 gives 0.5 before any conversion to
        ' the target type.
        iMaxDeltaWeightFilter = 10 * gfCurResolution
        iZeroWeightFilter = 10 * gfCurResolution

        ' The graph length is the smaller of iMaxItemsLast and ci_MaxItemsLastGraph.
        If iMaxItemsLast < ci_MaxItemsLastGraph Then
            iMaxItemsLastGraph = iMaxItemsLast
        Else
            iMaxItemsLastGraph = ci_MaxItemsLastGraph
        End If

        Init_Tab_Operate()
        Flag_Stop_Delay_with_flash = False
        '   
    End Sub '   Init_CAW_Interface

    Private Sub Read_CHW_MaxLoad()
        ' Register 4 holds the maximum load, read with the default cD4_MaximumLoad and the current
        ' resolution format. When the flag is clear, fMaximumLoad keeps its earlier value.
        Read_LCIC_WIM_TXTBOX(4, txtWork, fMaximumLoad, cD4_MaximumLoad, gsCurResolutionFormat)
        fMaxWeight_Max = fMaximumLoad
        fMinWeight_Max = fMaximumLoad
        fRejectHighLimit_Max = fMaximumLoad
        fRejectLowLimit_Max = fMaximumLoad
        ' Every weight limit maximum follows the maximum load, and auto-zero is limited to plus or
        ' minus half of it: a load of 1000 gives -500 to 500.
        f_AutoZeroMax_Max = 0.5 * fMaximumLoad
        f_AutoZeroMin_Min = -f_AutoZeroMax_Max
        toolTip1.SetToolTip(DLED_CurWgt, "Weight Resolution = " & ResolutionCalib(giResolIndex) & vbLf & vbCr & "Max. Applied Capacity = " & fMaximumLoad.ToString(gsCurResolutionFormat))

    End Sub ' Read_CHW_MaxLoad
#End Region '   CAW API

#Region "*** WRITE with LCIC # "

    Public Sub Write_LCIC_WIM4(ByVal W_command As String, ByVal txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim i, j, iWork As Integer
        Dim sWrite As String
        Dim b As Boolean
        Dim T As Integer, W0 As String, Z As Integer, W1, sTemp, Work2 As String
        Dim iRepCounter As Integer = 0
        Dim sWrite2 As String
        Dim sResponseND As String
        Dim iK As Integer
        Const Wrcommand As String = "1\r"
        '
        Try
            ' W_command is split at its first CR into the register part (W0, including the CR),
            ' the register text alone (sWrite2, without the leading command letter) and the value
            ' part (W1). For "W13" CR "34" CR: sWrite2 = "13", W0 = "W13" CR, W1 = "34" CR.
            iK = W_command.IndexOf(vbCr)
            If iK >= 1 Then
                sWrite2 = W_command.Substring(1, iK - 1)    '"1\r" for Write_LCIC_WIM
                W0 = W_command.Substring(0, iK + 1)    '"W1 13\r" for Write_LCIC_WIM
                W1 = W_command.Substring(iK + 1)        '""34\r" for Write_LCIC_WIM

            End If
            j = W_command.Length + 1
WReply:
            ' The register part is sent first. A reply without a CR at index 1 or later is resent
            ' while iRepCounter is below 5, so there are at most five attempts.
            b = Get_Response_From_LCIC(W0, j, sResponse)
            If b Then
                iK = sResponse.IndexOf(vbCr)
                If iK >= 1 Then
                    sResponse = sResponse.Substring(0, iK)
                Else
                    iRepCounter = iRepCounter + 1
                    If iRepCounter < 5 Then
                        GoTo WReply
                    End If
                End If
                ' When the board echoes the register part exactly, that echo replaces W0; the
                ' parse below always starts right after the register part.
                If sResponse = sWrite2 Then
                    W0 = sResponse
                Else
                End If
            Else
            End If  'b
            ' A local decimal separator in the value is changed to "." before sending, so "3,4"
            ' goes out as "3.4". A separator at position 0 is left as is.
            If DecSym <> "." Then
                If W1.IndexOf(DecSym) > 0 Then
                    W1 = W1.Replace(DecSym, ".")
                End If
            End If
            b = Get_Response_From_LCIC(W1, j, sResponse)
            If b Then
            Else

            End If  'b
            ' The parse text is rebuilt as register, CR, reply. For register "13" and reply "34
            ' OK" that gives "13" CR "34 OK": OK is at 6 and T is 2, so Substring(3, 2) yields
            ' "34".
            sResponse = sWrite2 & vbCr & sResponse
            sResponseND = sResponse
            Z = sResponse.Length
            T = sWrite2.Length
            Z = sResponseND.IndexOf("OK")
            If Z > 2 Then
                sResponseND = sResponseND.Substring(T + 1, Z - T - 2)
                ' Numeric values are shown with sResponseFormat; other text is copied as received.
                ' When "OK" follows the CR directly the computed length is negative, Substring
                ' throws and DoStop runs.
                If IsNumeric2(sResponseND) Then
                    txtControl.Text = Convert.ToSingle(sResponseND).ToString(sResponseFormat)
                Else
                    txtControl.Text = sResponseND
                End If
            Else
            End If

        Catch ex As Exception
            ' Any exception during the write ends in DoStop, and txtControl is not updated.
            DoStop()

        End Try
    End Sub 'Write_LCIC_WIM4
#End Region '*** WRITE with LCIC # 


End Class
End Namespace

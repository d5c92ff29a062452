' Links the form to the load-cell board and runs its calibration. GetLCIC_Driver_Type picks a
' "COM" or "USB" port type from the driver files found. For USB, GetUSB_Serial_Numbers fills
' Serial_Number, which IsPortAvailable reads. LCIC_WIM_is_detected scans the checked ports and
' stores the board port in m_LCICPort, which every later open uses. Test_A2D_Max_Load_Next and
' Is_A2D_out_of_range turn a known weight and A2D counts into Gain_Final and check that the
' maximum load fits the A2D range. Do_Calibration then writes the changed parameters to the board
' as numbered "W" commands.
Imports System.Math
Imports System.Threading

Partial Public Class frm_LCIC_WIM_CALIB
    Inherits System.Windows.Forms.Form

#Region "Zero A2D"

#Region "Do_A2D_WGT"

    ''' <summary>
    ''' Closes the board port, sets A2D_WGT_Flag and reopens the port on m_LCICPort at the current
    ''' baud rate. It then empties the A2D file, enables TimerMainLoop and closes the port again.
    ''' </summary>
    Private Sub do_A2D_WGT()
        Dim Resp_A2D_WGT As String

        Dim Loop_x As Integer
        Dim Sum As Integer

        Dim Av_Length As Integer

        Dim Value2 As Single
        Dim Average__ As Single
        Dim iWeight As Single
        Dim exn As Exception

        Dim iATT As Integer
        Dim Value As Single

        iATT = 0 ' do not use constanti iatt = iatt +1
        Value = 0.0!

        Sum = 0
        Value2 = 0.0!

        Try
            ' The port is closed first so that the Open below starts from a closed port.
            GlobalConsts.m_CommPort.Close()
            A2D_WGT_Flag = True

            GlobalConsts.m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            ' Opening the file in Output mode and closing it at once creates the file, or
            ' truncates it to zero length.
            iA2DFile = FreeFile()
            FileOpen(iA2DFile, sA2DFile, OpenMode.Output)
            FileClose(iA2DFile)
            Try
                TimerMainLoop.Enabled = True
                GlobalConsts.m_CommPort.Close()
            Catch exn
                iATT = 30 ' do not use constanti iatt = iatt +1
                Av_Length = Av_Length
                ' Only a message that contains "Cast from string" is treated as a missing card,
                ' and that case also calls GlobalConsts.DoStop. Every error here goes to
                ' CommunicationTest and is logged under the tag "-3".
                If (exn.Message.IndexOf("Cast from string") >= 0) Then
                    MessageBox.Show(exn.Message & "Card not connected!!! // Loop_x =" & CStr(Loop_x), CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    GlobalConsts.DoStop()
                End If
                CommunicationTest(exn)
                Print_Exceptions("do_A2D_WGT -3", exn.Message)
            End Try


        Catch exn
            iATT = 4 ' do not use constanti iatt = iatt +1
            CommunicationTest(exn)
            ' An open failure shows the card box only when its message mentions "Unable to open
            ' COM". Every outer error is logged under the tag "-4".
            If (exn.Message.IndexOf("Unable to open COM") >= 0) Then
                MessageBox.Show("Card not connected!!!! ", CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Print_Exceptions("do_A2D_WGT -4", exn.Message)
        End Try


    End Sub
#End Region

#End Region

#Region "GET USB Serial Numbers"

    ''' <summary>
    ''' Asks the D2XX library how many devices there are and stores each serial number at the same
    ''' index in Serial_Number. IsPortAvailable reads index ComPort - 1, so port 1 uses entry 0.
    ''' </summary>
    Private Sub GetUSB_Serial_Numbers()
        Dim res As Integer
        Dim i As Integer
        Dim Flags As Integer
        Dim DevType As Integer
        Dim ID As Integer
        Dim LocID As Integer
        Dim SNBuf As String
        Dim ftHandle As Integer

        ' Allocate a large enough string buffer!!
        For i = 1 To 256
            SNBuf = SNBuf + "_"
        Next
        ' s1 is a second buffer of the same size, passed as the library's description argument.
        Dim s1 As String = SNBuf
        ' NumDevs is set by this call. If it is zero, the loop below does not run and
        ' Serial_Number is left unchanged.
        res = COMport_DirectUSB.FT_CreateDeviceInfoList(NumDevs)

        ' Now iterate through the list and get the SN for each "device".

        For i = 0 To NumDevs - 1
            res = COMport_DirectUSB.FT_GetDeviceInfoDetail(i, Flags, DevType, ID, LocID, SNBuf, s1, ftHandle)
            Serial_Number(i) = SNBuf
        Next i

    End Sub
#End Region '''"GET USB Serial Numbers"

#Region "Get_LCIC_Driver_Type"

    ' GetLCIC_Driver_Type()
    'The Routine use Windows API
    'The Routine gets Dir with path of Windows Dir
    'Then it looks for the "FTSER2K.SYS" Driver in System32\Drivers
    'which belongs to the Virtual Com Port ( VCP ).
    'If found - Port Type = COM Port, else "USB" if FTD2XX.SYS is found, else "NONE"
#Region "Get LCIC_Driver_Type"
    Private Function GetLCIC_Driver_Type() As String
        Dim ex As Exception
        Dim WinDir As String
        Dim sTempDirectory As String
        Dim iLen As Integer
        Dim Driver_File_VCP As String
        Dim Driver_File_CPL As String

        Dim iAttempts As Integer
        Dim iBufferSize As Integer

        Try
            For iAttempts = 1 To 255
                WinDir = WinDir & "0"
            Next iAttempts

            iBufferSize = WinDir.Length
            Call GetWindowsDirectory(WinDir, iBufferSize)

            ' GetWindowsDirectory writes a null-terminated path into the buffer, so the path is
            ' cut at the first Chr(0). If no null is found, IndexOf gives -1, Substring throws and
            ' the catch runs.
            iAttempts = WinDir.IndexOf(Chr(0))

            WinDir = WinDir.Substring(0, iAttempts)
            iLen = WinDir.Length()

            Driver_File_VCP = WinDir & "\System32\Drivers\FTSER2K.SYS"
            Driver_File_CPL = WinDir & "\System32\Drivers\FTD2XX.SYS"

            ' The VCP driver file gives "COM", else the D2XX driver file gives "USB", else "NONE".
            If System.IO.File.Exists(Driver_File_VCP) Then
                Detected_Driver = " (detected: VCP (Virtual COM Port) Driver)"
                ' The detected driver text is added to the form caption. Do_Calibration later
                ' restores the caption from gCaption_origin.
                Me.Text = Me.Text & Detected_Driver

                Return "COM"
            ElseIf System.IO.File.Exists(Driver_File_CPL) Then
                Detected_Driver = " (detected: Direct USB Driver)"
                Me.Text = Me.Text & Detected_Driver
                Return "USB"
            Else
                Return "NONE"
            End If

        Catch ex
            ' No Return runs on this path, so the function returns Nothing instead of one of the
            ' three type strings.
            sCurrentStopMessage = "Stop 1"
            MessageBox.Show(sCurrentStopMessage, "Critical error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
#End Region '''"Get LCIC_Driver_Type"
#End Region

#Region " IsPortAvailable "
    ' Function IsPortAvailable
    ' The function is designed to be more readable and easy to understand

    Public Function IsPortAvailable(ComPort As Integer) As Boolean
        ' Opening and closing the port is the availability test: True if both succeed, False on
        ' any exception. USB ports first take their serial number from Serial_Number(ComPort - 1).
        Try
            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(ComPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                m_CommPort.SerialNumber = Serial_Number(ComPort - 1)
                m_CommPort.Open(ComPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            m_CommPort.Close()

            Return True

        Catch


        End Try
        Return False

    End Function
#End Region

#Region "LCIC_WIM_is_detected"

    Private Function LCIC_WIM_is_detected() As Boolean

        Dim iatt As Integer
        Dim iFoundPort As Integer = 0

        ' List item iatt stands for port iatt + 1. Unchecked items are skipped before any open is
        ' tried.
        For iatt = 0 To RealMaxNumberOfPorts - 1
            If (clstPorts.GetItemChecked(iatt)) Then
                If IsPortAvailable(iatt + 1) Then
                    If Is_LCIC_Port(iatt + 1) Then
                        m_IsLCICFound = True
                        ' Later matches overwrite earlier ones, so the highest matching port wins.
                        ' For example, if ports 2 and 5 both answer, m_LCICPort ends as 5.
                        m_LCICPort = iatt + 1
                        iFoundPort = iatt + 1
                    End If
                End If
            End If
        Next iatt
        If iFoundPort > 0 Then m_LCICPort = iFoundPort

        ' m_IsLCICFound is only ever set to True here. A True from an earlier scan is therefore
        ' still returned when this scan finds nothing.
        Return m_IsLCICFound
    End Function

#End Region

#Region "Send HighSpeed Command"

    Private Sub SendHighSpeedCommand()

        Dim e1 As Exception
        Try
            ' do_A2D_WGT closes this port and reopens it itself, and on success closes it before
            ' returning.
            m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            do_A2D_WGT()
            m_CommPort.Close()

        Catch e1
            ' Any failure of the open or of do_A2D_WGT ends up in this one generic message.
            MessageBox.Show(CommonMessages.sUnable2communicate_with_LCIC)
        Finally

        End Try

    End Sub
#End Region 'Send HighSpeed Command

    ''' <summary>
    ''' Reopens the port on m_LCICPort, then sends CommandString and reads ResponseLength
    ''' characters, for at most five attempts. It returns True on the first non-empty reply. It
    ''' returns False after five empty replies, after a fifth timeout, or after any other read
    ''' error. The port is closed only by the outer catch.
    ''' </summary>
    Public Function Get_Response_From_LCIC(ByVal CommandString As String, ByVal ResponseLength As Integer, ByRef ResponseString As String) As Boolean
        ParamLockPW.Update_PW_Timeout()
        Dim iStartTime As Long

        Try
            GlobalConsts.m_CommPort.Close()

            A2D_WGT_Flag = True

            GlobalConsts.m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            iStartTime = 0

            Dim i As Integer = 0
            Try
                Do
                    ' i counts attempts from 1, so "i >= 5" means the fifth try has just been
                    ' made.
                    i += 1
                    Me.Write_R_W(CommandString)
                    Try
                        Me.Read_Data_from_Board(ResponseLength, ResponseString)
                        If (ResponseString = "") Then
                            If i >= 5 Then
                                Return False
                            Else
                                ' Continue Do resends the command before reading again.
                                Continue Do
                            End If
                        End If

                        Return True

                    Catch ex As Exception
                        ' Only this exact message text counts as a retryable timeout. Any other
                        ' read error is logged and ends the loop.
                        If ex.Message = "Read Error: Timeout error" Then
                            If i >= 5 Then
                                App_To_ErrorLogFile("Sub: Get_Response_From_LCIC() If iAtt >=5 " & CStr(i), 1)
                            Else
                                Continue Do
                            End If
                        Else
                            App_To_ErrorLogFile("Sub: Get_Response_From_LCIC() Ex0: " & ex.Message, 1)
                        End If
                    End Try
                    ' This is reached after a non-timeout error or the fifth timeout, and it leads
                    ' to the final Return False.
                    Exit Do
                Loop
            Catch ex As Exception
                App_To_ErrorLogFile("Sub: Get_Response_From_LCIC() Ex1: " & ex.Message, 1)
            End Try

        Catch ex As Exception

            ' This runs only when closing or reopening the port fails. It clears ResponseString
            ' and closes the port.
            ResponseString = ""
            m_CommPort.Close()
            App_To_ErrorLogFile("Sub: Get_Response_From_LCIC() Ex2: " & ex.Message, 1)
        End Try
        Return False
    End Function

#Region "Get_Response_From_LCIC-old 10/09/2010"

    ''' <summary>
    ''' Uses the same five-attempt loop as Get_Response_From_LCIC, but writes with m_CommPort.Write
    ''' directly and logs nothing. When the loop is left by Exit Do, the function reaches its end
    ''' and returns the Boolean default, False.
    ''' </summary>
    Public Function Get_Response_From_LCIC3(ByVal CommandString As String, ByVal ResponseLength As Integer, ByRef ResponseString As String) As Boolean

        Try
            GlobalConsts.m_CommPort.Close()

            A2D_WGT_Flag = True

            GlobalConsts.m_CommPort.Open(m_LCICPort, GlobalConsts.iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Dim iStartTime As Long = 0

            Dim iatt As Integer = 0
            Try
                Do
                    iatt += 1
                    GlobalConsts.m_CommPort.Write(CommandString)
                    Try
                        Me.Read_Data_from_Board(ResponseLength, ResponseString)
                        If (ResponseString = "") Then

                            If iatt >= 5 Then
                                Return False
                            Else
                                Continue Do
                            End If

                        End If

                        Return True

                    Catch ex As Exception
                        If ex.Message = "Read Error: Timeout error" Then
                            ' A timeout is retried only while iatt is below 5. The fifth timeout,
                            ' or any other error, falls through to Exit Do.
                            If iatt < 5 Then
                                Continue Do
                            End If
                        End If
                    End Try
                    Exit Do
                Loop
            Catch ex As Exception
                Return False
            End Try

        Catch ex As Exception

            ResponseString = ""
            GlobalConsts.m_CommPort.Close()
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' FT True shows the four weight displays and hides the stability comment. FT False does the
    ''' opposite.
    ''' </summary>
    Private Sub Do_Weight_visible_status(ByVal FT As Boolean)
        Me.LbLWeight_C.Visible = FT
        Me.DLED_Weight.Visible = FT
        Me.LbLWeight.Visible = FT
        Me.LbLUnitWgt.Visible = FT
        Me.LbLStabilityComments.Visible = Not FT
    End Sub


#Region "Test A2D Max Load"

#Region " Test_A2D_Max_Load_Next"

    Private Function Test_A2D_Max_Load_Next(ByVal Zero__A2D As Integer) As Boolean

        Dim iDelta_A2D As Single
        ' In the skip path, the old gain is rescaled to the new resolution so the weight per count
        ' stays the same. For example, gain 0.5 with old resolution 0.1 and new resolution 0.05
        ' gives 0.5 × 0.1 / 0.05 = 1.0.
        If (Weight_SkipTrue_NextFalse_Flag) Then


            Gain_Final = CStr(dGain_old * fCurResolution_old / fCurResolution_new)

        Else

            ' This is the count rise caused by the known weight above the zero reading. Zero or
            ' below means no load was seen, so the step is stopped and Next is disabled.
            iDelta_A2D = Convert.ToSingle(A2D_WGT_AVER - Zero__A2D)

            Resolution_PC = CSng(CbxResolution.Text)


            If (iDelta_A2D <= 0) Then

                LbLNext.Text = " "
                btnNext.Enabled = False
                Application.DoEvents()

                MessageBox.Show(cError_Still_Zero, cError_Still_Zero_Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Do_current_protocoll("Sub Test_A2D_Max_Load_Next ->  MessageBox: " & cError_Still_Zero & vbCrLf & "A2D_WGT_AVER = " & A2D_WGT_AVER)

                Return False
            End If


            ' Gain is weight per count divided by resolution, rounded to 10 decimals through the
            ' string format. For example, 100 / (0.1 × 2000) = 0.5.
            Gain_PC = CDbl((Convert.ToDouble(txtSpecifyWeight.Text) / (fCurResolution_new * iDelta_A2D)).ToString("0.0000000000"))
            Gain_Final = CStr(Gain_PC)
            If (Is_A2D_out_of_range(Zero__A2D, iDelta_A2D)) Then
                If (Expected_Weight(A2D_WGT_AVER)) Then ' it open a Form which shows the A2D_WGT and asks for the the Known Weight
                    If (btnNext.Enabled) Then
                        btnNext.Focus()
                    End If
                    Return True

                Else
                    Return False
                End If

            Else
                Return False
            End If

        End If

        ' Only the skip path reaches here. There iDelta_A2D keeps its default of 0, so
        ' Is_A2D_out_of_range runs its max-load check and formats a zero weight.
        If (Gain_Final <= 0) Then
            MessageBox.Show("Gain <= 0 ", "Error ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Do_current_protocoll("Sub Test_A2D_Max_Load_Next ->  MessageBox: Gain = 0")

            Return False
        Else

            Return Is_A2D_out_of_range(Zero__A2D, iDelta_A2D)

        End If

    End Function
#End Region ' Test_A2D_Max_Load_Next"

#Region "Is_A2D_out_of_range"

    ''' <summary>
    ''' Returns False when the maximum load would need more A2D counts than Delta_A2D_MaxLoad
    ''' allows, and True otherwise. A True result may also show the current delta weight. Delta__A2D
    ''' is an Integer, so a Single argument is rounded on the call.
    ''' </summary>
    Private Function Is_A2D_out_of_range(ByVal Zero___A2D As Integer, ByVal Delta__A2D As Integer) As Boolean
        Dim A2D_Max_Load_virt As Integer
        Dim Resolution_virt As Single
        Dim fWeight_Max_Load As Single
        Dim fWeight_Max_Load_virt As Single
        Dim fDeltaWeight As Single
        Dim SPT As String

        ' Resolution_virt is weight per A2D count. For example, gain 0.5 and resolution 0.1 give
        ' 0.05.
        Resolution_virt = CSng(Gain_Final * fCurResolution_new)
        ' Counts needed at maximum load, from the zero point. For example, max load 500 / 0.05 +
        ' zero 1000 = 11000. That exceeds a limit of 10000, and the box then reports (10000 -
        ' 1000) × 0.05 = 450 as the reachable weight.
        A2D_Max_Load_virt = CInt(CDbl(txtMaximumLoad.Text) / Resolution_virt + Zero___A2D)

        If (A2D_Max_Load_virt > Delta_A2D_MaxLoad) Then
            'a2d out of range
            Create_cA2D_out_of_range()
            fWeight_Max_Load = CInt(Delta_A2D_MaxLoad - Zero___A2D) * Resolution_virt

            MessageBox.Show(cA2D_out_of_range & CStr(fWeight_Max_Load) & " " & Cbx_Unit.Text, Messages.cTitle_A2D_out_of_range, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Do_current_protocoll("Sub Is_A2D_out_of_range  ->  MessageBox: " & cA2D_out_of_range & CStr(fWeight_Max_Load) & " " & Cbx_Unit.Text & vbCrLf & "A2D_WGT_AVER = " & A2D_WGT_AVER & vbCrLf & "A2D_Max_Load_virt = " & A2D_Max_Load_virt)

            btnNext.Enabled = False

            Return False
        End If 'a2d too high

        fDeltaWeight = Gain_Final * fCurResolution_new * Delta__A2D


        NewResolution_Index = Get_Resolution_Index(CSng(CbxResolution.Text))

        ' Both branches return True. The overflow flag only decides whether LbLWeight is updated.
        If Not Overflow_Flag Then
            LbLWeight.Text = Get_WeightInReosolutionFormat(fDeltaWeight, NewResolution_Index)


            Return True
        Else
            Return True
        End If


    End Function 'Is_A2D_out_of_range

#End Region 'Is_A2D_out_of_range

#Region " Show_Example_Weight"

    ''' <summary>
    ''' Performs the same max-load check as Is_A2D_out_of_range, but with the gain passed in, the
    ''' resolution from CbxResolution and Zero_A2D_Final. It then shows the live weight from
    ''' DLED_A2D. Unlike Is_A2D_out_of_range, it returns False when Overflow_Flag is set.
    ''' </summary>
    Private Function Show_Example_Weight(ByVal Gain_PC_w As Double) As Boolean
        Dim A2DWGT_w As Single 'Format = 00000
        Dim Resolution_virt_w As Single
        Dim Weight_w As Single
        Dim A2DMaxLoad_virt_w As Integer
        Dim fWeightMaxLoad_virt_w As Single

        ' A zero average is taken as not measured yet, and the value shown in DLED_A2D is used
        ' instead.
        If (A2D_WGT_AVER = 0) Then
            A2D_WGT_AVER = CInt(DLED_A2D.Text)
        End If
        A2DWGT_w = CSng(A2D_WGT_AVER - Zero_A2D_Final) 'Format = 00000
        Resolution_PC = CSng(CbxResolution.Text)
        Resolution_virt_w = CSng(Gain_PC_w * Resolution_PC)
        A2DMaxLoad_virt_w = CInt(CDbl(txtMaximumLoad.Text) / Resolution_virt_w + Zero_A2D_Final)
        If (A2DMaxLoad_virt_w > Delta_A2D_MaxLoad) Then
            fWeightMaxLoad_virt_w = CInt(Delta_A2D_MaxLoad - Zero_A2D_Final) * Resolution_virt_w
            Create_cA2D_out_of_range()
            ParamLockPW.Update_PW_Timeout()
            MessageBox.Show(cA2D_out_of_range & CStr(fWeightMaxLoad_virt_w) & " " & Cbx_Unit.Text, cTitle_A2D_out_of_range, _
                      MessageBoxButtons.OK, MessageBoxIcon.Error)
            ParamLockPW.Update_PW_Timeout()
            Do_current_protocoll("Sub Show_Example_Weight   ->  MessageBox: " & cA2D_out_of_range & CStr(fWeightMaxLoad_virt_w) & " " & Cbx_Unit.Text)
            Return False
        Else
            A2DWGT_w = CSng(CDbl(DLED_A2D.Text) - Zero_A2D_Final)
            Weight_w = CSng(Gain_PC_w * Resolution_PC * A2DWGT_w)


            ' The shown weight uses Gain_Final and fCurResolution_new. For example, gain 0.5,
            ' resolution 0.1 and 2000 counts above zero give 100.
            Weight_w = CSng(CDbl(Gain_Final) * fCurResolution_new * A2DWGT_w)

            ' At step 5 the formatted weight is also parsed back into Virtual_Weight.
            If (CurStep = 5) Then
                Virtual_Weight = CSng(Get_WeightInReosolutionFormat(Weight_w, NewResolution_Index))
            End If

            If Not Overflow_Flag Then

                LbLWeight.Text = Get_WeightInReosolutionFormat(Weight_w, NewResolution_Index)

                Return True
            Else
                Return False
            End If
        End If


    End Function

#End Region 'Show_Example_Weight

#End Region ' Test A2D Max Load

#Region "Do_Calibration"

#Region "Do_Calibration"
    ''' <summary>
    ''' Writes the calibration to the board as numbered "W" commands, most of them only when the old
    ''' and new values differ. It first checks that the board accepts writes, and at the end sets
    ''' register 0 back to 0 and sends "S" and then "t". current_Step records the progress so the
    ''' catch can log where a failure happened. CalibrationType 1 takes values from this form; any
    ''' other value takes them from the library form.
    ''' </summary>
    Private Sub Do_Calibration(ByVal CalibrationType As Integer, ByVal Progress_Bar1 As ProgressBar)
        Dim current_Step As Single = 0.0
        current_Step = 1

        Dim Calib_counter_visualized As String
        Dim ResponseString As String
        Dim CheckResponseString As String
        Dim CheckResponseString_2 As String
        Dim i As Integer
        Dim Old_Resolution_Index As Single
        Dim New_Resolution_Index As Integer
        Try
            btnLibrary.Enabled = False
            Progress_Bar1.Visible = True

            'WRITE HERE CHANGES TO LCIC PARAMETERS : W_CURRENT_STEP = 0, string  for checking disconnection of the board
            Write_LCIC_WIM_6("W0" & vbCr & "43605" & vbCr, "0", LBLWork, "000000", ResponseString, Progress_Bar1)

            CheckResponseString = "43605"

            Read_LCIC_WIM3("R0" & vbCr, "0", LBLWork, "0", CheckResponseString_2)

            ' Val followed by "0" formatting turns the reply into a plain integer text, so
            ' "43605.00" becomes "43605". A non-numeric reply becomes "0" and fails the check.
            CheckResponseString_2 = Val(CheckResponseString_2).ToString("0")
            current_Step = 2
            If (CheckResponseString_2 <> CheckResponseString) Then
                ParamLockPW.Update_PW_Timeout()
                MessageBox.Show("Can't write to ESQUARE", CommonMessages.cAttention, MessageBoxButtons.OK)
                ParamLockPW.Update_PW_Timeout()
                Do_End_Application()
            End If

            If fcbxCurLoadCellmV_V_old <> fcbxCurLoadCellmV_V_new Then
                Write_LCIC_WIM_6("W1" & vbCr & fcbxCurLoadCellmV_V_new.ToString("0") & vbCr, "1", Me.CbxLoadCellmV_V, "0", ResponseString, Progress_Bar1)

            Else
                Me.Show_ProgressBar(Progress_Bar1)

            End If
            current_Step = 31

            If CalibrationType = 1 Then 'Do normal calibration

                Get_Int32_Array_From_Clib_Name(txtCalib_Name.Text)
            Else
                Get_Int32_Array_From_Clib_Name(Lib_Calib_Form.txtCalib_Name.Text)
            End If

            current_Step = 41
            If sCur_Calib_Name_old <> sCur_Calib_Name_New Then
                i = 0
                ' Each non-zero entry of iCalib_Name is written to register 1024 + i, and then the
                ' terminating zero is written as well. A three-entry name fills registers 1024 to
                ' 1027. The array needs a zero entry, or the index runs past its end and the catch
                ' runs.
                Do Until iCalib_Name(i) = 0
                    Write_LCIC_WIM_6(iCalib_NameW(i) & iCalib_Name(i).ToString("0") & vbCr, CStr(CDbl("1024") + i), LBLWork, "0", ResponseString, Progress_Bar1)
                    i = i + 1
                Loop
                Write_LCIC_WIM_6(iCalib_NameW(i) & iCalib_Name(i).ToString("0") & vbCr, CStr(CDbl("1024") + i), LBLWork, "0", ResponseString, Progress_Bar1)
            End If
            current_Step = 61
            If sCur_Unit_old <> sCur_Unit_new Then
                ' The unit is sent as its index in Cbx_Unit.Items. It is also written when the
                ' board still holds the default for parameter 2.
                Write_LCIC_WIM_6("W2" & vbCr & Cbx_Unit.Items.IndexOf(sCur_Unit_new).ToString & vbCr, "2", LBLWork, "0", ResponseString, Progress_Bar1)

            ElseIf Board_Param_Is_Default(2) Then
                Write_LCIC_WIM_6("W2" & vbCr & Cbx_Unit.Items.IndexOf(sCur_Unit_new).ToString & vbCr, "2", LBLWork, "0", ResponseString, Progress_Bar1)

            End If
            current_Step = 71

            If Me.fCurLoadCellsCapacity_old <> fCurLoadCellsCapacity_new Then

                Write_LCIC_WIM_6("W3" & vbCr & fCurLoadCellsCapacity_new.ToString("0.0000") & vbCr, "3", txtLoadCellsCapacity, "0.00", ResponseString, Progress_Bar1)

            Else
                Me.Show_ProgressBar(Progress_Bar1)

            End If

            current_Step = 81
            If Me.fCurResolution_old <> fCurResolution_new Then
                New_Resolution_Index = GlobalConsts.Get_Resolution_Index(fCurResolution_new)
                Write_LCIC_WIM_6("W5" & vbCr & Get_Resolution_Index(fCurResolution_new) & vbCr, "5", LBLWork, "00", ResponseString, Progress_Bar1)
                ' Old_Resolution_Index holds the ratio of the old to the new resolution, not an
                ' index. For example, 0.1 / 0.05 = 2, and this ratio is passed to the NLSA gain
                ' update.
                Old_Resolution_Index = CSng(fCurResolution_old / fCurResolution_new)

                If Flag_AppLSupports_NonLinearScale Then
                    Update_NLSA_Gains_in_Table(Old_Resolution_Index)
                End If

            Else
                If Me.Board_Param_Is_Default(5) Then
                    Write_LCIC_WIM_6("W5" & vbCr & Get_Resolution_Index(fCurResolution_new) & vbCr, "5", LBLWork, "00", ResponseString, Progress_Bar1)


                End If
            End If
            current_Step = 91
            If Me.fCurMaximumLoad_old <> fCurMaximumLoad_new Then
                Write_LCIC_WIM_6("W4" & vbCr & fCurMaximumLoad_new.ToString("0.0000") & vbCr, "4", LBLWork, "0.0000", ResponseString, Progress_Bar1)
                ' After a maximum-load change, DoZeroTableSize2 is called with First_Bad_Line - 1
                ' when that line is positive.
                If First_Bad_Line > 0 Then
                    DoZeroTableSize2(First_Bad_Line - 1)
                End If
            Else
                Me.Show_ProgressBar(Progress_Bar1)

            End If

            current_Step = 101
            If CalibrationType = 1 Then  'Do normal calibration

                ' Normal calibration takes the zero from LbLZeroA2D_LC when zero was skipped, and
                ' from LbLZeroZeroA2D otherwise. The library path uses Library_Zero_A2D.
                If (Zero_SkipTrue_NextFalse_Flag) Then
                    Zero_A2D_Final = CInt(Me.LbLZeroA2D_LC.Text)
                Else
                    Zero_A2D_Final = CInt(Me.LbLZeroZeroA2D.Text)
                End If
            Else
                Zero_A2D_Final = Library_Zero_A2D
            End If

            current_Step = 111

            iZeroA2D_new = Zero_A2D_Final
            If iZeroA2D_Old <> iZeroA2D_new Then
                Write_LCIC_WIM_6("W6" & vbCr & Zero_A2D_Final.ToString & vbCr, "6", Me.LbLZeroZeroA2D, "00000000", ResponseString, Progress_Bar1)
                If (Flag_AppLSupports_NonLinearScale) Then
                    If (CalibrationType = 1) Then
                        ' NLSA points are shifted by old zero minus new zero, for normal
                        ' calibration only. For example, 1000 - 1200 = -200.
                        Update_NLSA_A2Dpoints_in_Table(iZeroA2D_Old - iZeroA2D_new)
                    End If
                End If
            Else
                Me.Show_ProgressBar(Progress_Bar1)

            End If
            current_Step = 121
            If CalibrationType = 1 Then 'Do normal calibration

                If (Weight_SkipTrue_NextFalse_Flag) Then
                    ' Both branches only normalize Gain_Final to 10 decimals.
                    Gain_Final = Convert.ToDouble(Me.Gain_Final).ToString("0.0000000000")


                Else
                    Gain_Final = Convert.ToDouble(Me.Gain_Final).ToString("0.0000000000")


                End If
            Else
                Gain_Final = Convert.ToDouble(Library_Gain).ToString("0.0000000000")


            End If
            dGain_new = CDbl(Gain_Final)
            current_Step = 131
            ' Magnitudes are compared, so the gain is written only when its absolute value moves
            ' by more than fMinDeltaGain.
            If Math.Abs(Math.Abs(dGain_old) - Math.Abs(dGain_new)) > fMinDeltaGain Then
                Write_LCIC_WIM_6("W7" & vbCr & Gain_Final & vbCr, "7", LBLWork, "0.0000000000", ResponseString, Progress_Bar1)

            Else
                Me.Show_ProgressBar(Progress_Bar1)
            End If
            ' The counter defaults to the displayed count plus one. A numeric value in a visible
            ' txtCalibCounter replaces it.
            Calib_counter_visualized = CStr(Convert.ToInt32(Me.LbLCounterD.Text) + 1)

            current_Step = 141
            If Me.txtCalibCounter.Visible Then
                If GlobalConsts.IsNumeric2(Me.txtCalibCounter.Text) Then
                    Calib_counter_visualized = CStr(Convert.ToInt32(Me.txtCalibCounter.Text))

                End If
            End If
            Write_LCIC_WIM_6("W9" & vbCr & Calib_counter_visualized & vbCr, "9", LbLCounterD, "000000", ResponseString, Progress_Bar1)

            SimNext_calib_counter = Calib_counter_visualized


            Do_Now_Date_Time()
            Write_LCIC_WIM_6("W8" & vbCr & fNew_Date_calib.ToString("000000") & vbCr, "8", LBLWork, "000000", ResponseString, Progress_Bar1)

            Write_LCIC_WIM_6("W11" & vbCr & fNew_Time_calib.ToString("0000") & vbCr, "11", LBLWork, "000000", ResponseString, Progress_Bar1)
            ' Register 0, set to 43605 at the start, is returned to 0 once all parameter, date and
            ' time writes are done.
            Write_LCIC_WIM_6("W0" & vbCr & "0" & vbCr, "0", LBLWork, "000000", ResponseString, Progress_Bar1)

            current_Step = 151

            If ChkSIM_CALIB.Visible Then
                If ChkSIM_CALIB.Checked Then
                    Progress_Bar1.Value = 10
                    Do_CALIB_SIM(Progress_Bar1)
                End If
            End If

            current_Step = 161

            ' Fast digital calibration runs in two parts. In between, normal calibration takes
            ' Gain_Final and Zero_A2D_Final from the values the first part leaves in txtGAIN_Text
            ' and txtZERO_A2D_REAL_Text. Register 22 then gets 22 in this path, and
            ' ciFlag_StartZeroNLSAStatus otherwise.
            If ChkFast_digital_calibration.Checked Then
                Do_CALIBEASY_Part1of2()
                If CalibrationType = 1 Then 'Do normal calibration
                    Gain_Final = txtGAIN_Text
                    Zero_A2D_Final = CInt(txtZERO_A2D_REAL_Text)
                End If

                Do_CALIBEASY_Part2of2()
                Write_LCIC_WIM_6("W22" & vbCr & CStr(22) & vbCr & vbCrLf, "22", LBLWork, "0", ResponseString, Progress_Bar1)

            Else
                Write_LCIC_WIM_6("W22" & vbCr & CStr(ciFlag_StartZeroNLSAStatus) & vbCr & vbCrLf, "22", LBLWork, "0", ResponseString, Progress_Bar1)
            End If

            Do_High_Speed_LCIC_WIM_Command("S", ResponseString)
            Me.lblErrMessage.Text = "Wait please."
            LbLTimeoutMessage.Text = "Wait please."
            ' "S" is followed by a wait of about 5.7 seconds in total before "t" is sent.
            Thread.Sleep(200)

            Thread.Sleep(5500)
            lblErrMessage.Text = ""
            Do_High_Speed_LCIC_WIM_Command("t", ResponseString)
            Me.LbLWeight.Visible = False
            ' Restores the caption that GetLCIC_Driver_Type extended with the driver text.
            Me.Text = gCaption_origin
            btnLibrary.Enabled = True
            Do_txt_enabled(True)
            Flag_User_Clicked_save_Lib = False
            Progress_Bar1.Visible = False

        Catch exn As Exception
            ' The log line names the last current_Step reached, such as "Step 81", and the form
            ' controls are re-enabled before the message box.
            App_To_ErrorLogFile("Sub: Do_Calibration() Step " & CStr(current_Step) & ": " & exn.Message, 1)
            btnLibrary.Enabled = True
            Progress_Bar1.Visible = False
            MessageBox.Show(exn.Message, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

#End Region


#End Region 'Do_Calibration

End Class

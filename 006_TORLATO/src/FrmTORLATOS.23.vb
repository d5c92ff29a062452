' Reads machine-group definitions from text files, checks that every board in a group reports the
' same card version, writes parameters to each board in turn, and handles the form's layout and
' input events. A group is walked through iPortGroupe from 1 to ListBoxPorts.Items.Count. The walk
' either switches m_LCICPort and m_CommPort.Port, for serial ports, or switches
' iFirstRS485Address, for RS485 addresses, and selects the matching list entry. Board state passes
' between methods through shared globals: PARAM_UseAllMachineCard, sCard_version,
' First_Save_To_All_Boards, the current port and the current address. The save loops pass 1 to the
' per-board save calls until a group pass has finished once, and 0 after that.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports JalveVex.Win.Widgets
Imports VELLENOSwitch.GlobalConsts

Partial Public Class FrmTORLATOS
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Reads the groups file into Machine(). The first line is a header. Each group is a name line
  ''' followed by "name: number" lines, and the group ends at a line containing "End of Machine # ".
  ''' Numbers go into iPortListTemp from index 1. A group whose end marker comes straight after its
  ''' name stores nothing, but i still advances, so that Machine slot is skipped and
  ''' iTotalNumberOfMachines keeps the last stored index.
  ''' </summary>
  Private Sub LoadDataForListBox()
    Dim i As Integer
    Dim RsaFile As Integer = FreeFile()
    Dim resData As String
    Dim GrName As String
    Dim TmpRS485Number As String
    Dim TmpRS485MachNumber As Integer
    Dim bTmpData_OK As Boolean
    Dim sGroupsFileName As String = "..\GroupsFile.txt"

    bTmpData_OK = False
    ' The RS485 flag picks which file the group lists come from; both paths are relative to the
    ' current directory's parent.
    If RS485address_Flag = False Then sGroupsFileName = "..\GroupsFile.txt" Else sGroupsFileName = "..\GroupsFileRS485.txt"

    Try

      FileOpen(RsaFile, sGroupsFileName, OpenMode.Input)
      ' The header's value is stored here but is overwritten by the first data line, so it is
      ' never used.
      TmpRS485Number = GetParamValue(LineInput(RsaFile))
      i = 0
      Do While Not EOF(RsaFile)
        i = i + 1
        GrName = GetParamValue(LineInput(RsaFile))

        TmpRS485MachNumber = 0
        bTmpData_OK = False
        Do
          TmpRS485MachNumber = TmpRS485MachNumber + 1
          resData = LineInput(RsaFile)

          TmpRS485Number = resData

          ' The end marker is matched on the raw line before the value is split off, so text
          ' anywhere in the line counts.
          If TmpRS485Number.IndexOf("End of Machine # ") < 0 Then
            TmpRS485Number = GetParamValue(TmpRS485Number)
            If IsNumeric2(TmpRS485Number) Then

              ' GetParamValue returns "-1" for a line with no colon, so a line without a colon
              ' stops processing just as a literal -1 does.
              If TmpRS485Number <> "-1" Then
                iPortListTemp(TmpRS485MachNumber) = Convert.ToInt32(TmpRS485Number)
                bTmpData_OK = True
              Else
                DoStop()
              End If

            Else
              DoStop()
            End If
          Else
            Exit Do
          End If
        Loop
        If bTmpData_OK Then
          ' The counter was also incremented for the end-marker line, so one is subtracted: three
          ' port lines plus the marker leave the counter at 4, and 3 entries are passed.
          Machine(i) = New MachinePortsList(GrName, TmpRS485MachNumber - 1, iPortListTemp)

          iTotalNumberOfMachines = i
        End If
      Loop
      FileClose(RsaFile)
    Catch exp As Exception
      Call DoStop()
    End Try
  End Sub
  ''' <summary>
  ''' Starts SetGroup.exe from the current directory, not the executable's folder; Shell returns at
  ''' once without waiting for it to finish.
  ''' </summary>
  Private Sub btnSetGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetGroup.Click
    Dim TmpString As String

    TmpString = CurDir() & "\SetGroup.exe "
    If File.Exists(TmpString) Then
      Call Shell(TmpString, 1)    '.exe file
    Else
      System.Windows.Forms.MessageBox.Show("File: " & TmpString & " not found", CommonMessages.cAttention)
    End If
  End Sub
  ''' <summary>
  ''' Overwrites ..\SortParamFile.txt with "key: value" lines for the sort tool. The current port,
  ''' baud rate and first RS485 address are first copied into the PARAM_ globals so the file and
  ''' those globals agree.
  ''' </summary>
  Private Sub CreateSortParamFile()
    Dim RsaFile As Integer = FreeFile()
    FileOpen(RsaFile, "..\SortParamFile.txt", OpenMode.Output)
    PARAM_PortNumber = m_LCICPort
    PARAM_Baudrate = iBaudRateCur
    PARAM_FirstActiveRS485address = iFirstRS485Address

    PrintLine(RsaFile, "PortNumber: " & PARAM_PortNumber)
    PrintLine(RsaFile, "Baudrate: " & PARAM_Baudrate)
    ' The list index is zero-based, so the first group is written as MachineNumber 1.
    PrintLine(RsaFile, "MachineNumber: " & PARAM_ListboxGroup_SelectedIndex + 1)
    PrintLine(RsaFile, "RangeSize: " & PARAM_RangeSize)
    PrintLine(RsaFile, "UseAllMachineCard:" & PARAM_UseAllMachineCard)
    PrintLine(RsaFile, "FirstActiveRS485address: " & PARAM_FirstActiveRS485address)
    PrintLine(RsaFile, "All Copyrights belong to VELLENO ltd.")
    PrintLine(RsaFile, "")
    FileClose(RsaFile)
  End Sub
  ''' <summary>
  ''' Launches the sort-ranges tool and marks it as open. Shell does not wait, so the wait message
  ''' is cleared right after launch. The sort button stays disabled here once the tool has been
  ''' started.
  ''' </summary>
  Private Sub RunSortRangesForm()
    Dim Stemp, TmpString As String

    Stemp = CStr(1)
    TmpString = CurDir() & "\LCIC-WIM-SORT-RANGES.exe "
    If File.Exists(TmpString) Then

      lblErrMessage.Visible = True
      lblErrMessage.Text = CommonMessages.csRS485Please_Wait0
      Me.btnSortRange.Enabled = False

      Call Shell(TmpString, 1)    '.exe file

      GlobalConsts.SortingForm_Is_Opened_Flag = True
      lblErrMessage.Text = ""
      Me.Refresh()
    Else
      System.Windows.Forms.MessageBox.Show("File: " & TmpString & " not found", CommonMessages.cAttention)
    End If
  End Sub
  ''' <summary>
  ''' Output mode truncates any earlier file, leaving the single marker line in the current
  ''' directory.
  ''' </summary>
  Private Sub CreateRunSortRangesForm()
    Dim RsaFile As Integer = FreeFile()
    FileOpen(RsaFile, "RunSortRangesForm.txt", OpenMode.Output)
    PrintLine(RsaFile, "RunSortRangesForm.txt: ")
    FileClose(RsaFile)
  End Sub
  ''' <summary>
  ''' Returns "" when group mode is off, "-1" when a port in the group does not answer as an LCIC
  ''' board, or else a comma-separated list of ports whose card version differs from the current
  ''' board's. The comparison depends on Is_LCIC_Port leaving the probed board's version in
  ''' sCard_version. After a full pass, m_LCICPort is left on the last port of the group.
  ''' </summary>
  Private Function Are_All_Boards_inGroup_With_TheSameVersion() As String
    Dim m, Port_Temp, Port_Res, l_max As Integer
    Dim Card_Version As String
    Dim Not_A_LCIC_Port As String = ""

    ' m starts at 0 and is advanced before use, so the GoTo loop visits entries 1 to l_max.
    If PARAM_UseAllMachineCard = 0 Then Return ""

    If Is_LCIC_Port(m_LCICPort) Then
      Card_Version = sCard_version
    Else
      DoStop()
    End If

    Port_Temp = m_LCICPort
    l_max = ListBoxPorts.Items.Count
L1:
    m_CommPort.Close()
    m = m + 1
    If m <= l_max Then
      Port_Res = iPortGroupe(m)
      m_LCICPort = Port_Res
      m_CommPort.Port = Port_Res

      ' On any board that fails the probe, group mode is switched off and the original port is
      ' restored before returning, so the caller is back on the board it started from.
      If Is_LCIC_Port(m_LCICPort) Then
        If Card_Version <> sCard_version Then
          Not_A_LCIC_Port = Not_A_LCIC_Port + ", " + Port_Res.ToString()
        End If
      Else
        chkGroup.Checked = False
        GrGroup.Visible = False
        PARAM_UseAllMachineCard = 0
        m_CommPort.Close()
        m_LCICPort = Port_Temp
        m_CommPort.Port = Port_Temp
        Return "-1"
      End If

      ListBoxPorts.SelectedIndex = m - 1 'port number
    End If

    ' The loop repeats only while the flag is exactly 1; any other non-zero value checks just the
    ' first group entry.
    If PARAM_UseAllMachineCard = 1 Then
      If m <= l_max Then
        GoTo L1
      End If
    End If

    m_CommPort.Close()

    ' Every non-empty list begins with ", ", so Substring(2) strips it; for example, mismatched
    ' ports 3 and 5 build ", 3, 5" and return "3, 5". A mismatch also turns group mode off.
    If Not_A_LCIC_Port.Length > 2 Then
      If Not_A_LCIC_Port.Substring(0, 2) = ", " Then
        System.Windows.Forms.MessageBox.Show("The board(s) with the following port(s): " + Not_A_LCIC_Port.Substring(2) + " run with card version differ from " + Card_Version, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
        chkGroup.Checked = False
        GrGroup.Visible = False
        PARAM_UseAllMachineCard = 0
        Return Not_A_LCIC_Port.Substring(2)
      End If
    End If

    ' The save button is enabled only when all boards matched.
    If Not_A_LCIC_Port = "" Then Do_mm_button_Enabled(btnSaveToBoard, True)
    Return Not_A_LCIC_Port
  End Function
  ''' <summary>
  ''' Same check as the serial-port version, but the group entries are RS485 addresses on a single
  ''' port. Each step sets CurrRS485Address and iFirstRS485Address, and the original address is
  ''' restored after the pass.
  ''' </summary>
  Private Function Are_All_RS485_Boards_inGroup_With_TheSameVersion() As String
    Dim m, Port_Res, l_max, OldCurrRS485Address As Integer
    Dim Card_Version As String
    Dim Not_A_LCIC_Port As String = ""

    If PARAM_UseAllMachineCard = 0 Then Return ""

    If Is_LCIC_Port(m_LCICPort) Then
      Card_Version = sCard_version
    Else
      DoStop()
    End If

    OldCurrRS485Address = CurrRS485Address
    l_max = ListBoxPorts.Items.Count
L_1:
    m_CommPort.Close()
    m = m + 1
    If m <= l_max Then
      Port_Res = iPortGroupe(m)
      CurrRS485Address = Port_Res
      iFirstRS485Address = CurrRS485Address
      If Is_LCIC_Port(m_LCICPort) Then
        If Card_Version <> sCard_version Then
          Not_A_LCIC_Port = Not_A_LCIC_Port + ", " + Port_Res.ToString()
        End If
      Else
        ' When a board at an address does not answer, the address is restored and End terminates
        ' the whole application at once; no further code or form events run.
        m_CommPort.Close()
        CurrRS485Address = OldCurrRS485Address
        iFirstRS485Address = CurrRS485Address
        End
      End If

      ListBoxPorts.SelectedIndex = m - 1 'port number
    End If

    If PARAM_UseAllMachineCard = 1 Then
      If m <= l_max Then
        GoTo L_1
      Else
        CurrRS485Address = OldCurrRS485Address
        iFirstRS485Address = CurrRS485Address
        If Is_LCIC_Port(m_LCICPort) Then
        Else
        End If
      End If
    End If

    m_CommPort.Close()

    If Not_A_LCIC_Port.Length > 2 Then
      If Not_A_LCIC_Port.Substring(0, 2) = ", " Then
        System.Windows.Forms.MessageBox.Show("The board(s) with the following port(s): " + Not_A_LCIC_Port.Substring(2) + " run with card version differ from " + Card_Version, CommonMessages.cAttention, MessageBoxButtons.OK, MessageBoxIcon.Information)
        chkGroup.Checked = False
        GrGroup.Visible = False
        PARAM_UseAllMachineCard = 0
        Return Not_A_LCIC_Port.Substring(2)
      End If
    End If

    If Not_A_LCIC_Port = "" Then Do_mm_button_Enabled(btnSaveToBoard, True)
    Return Not_A_LCIC_Port
  End Function
  ''' <summary>
  ''' Writes filter settings to every port in the group, then writes the WIM parameters and resets
  ''' the board through whichever port the loop selected last. On the first group save, each board
  ''' gets SaveToBoard_Filters(1); the flag is set only after the whole pass, so later saves use 0
  ''' for every board.
  ''' </summary>
  Private Sub SaveToBoard_All_PORT_FiltersNew()
    Dim m, Port_Res, l_max As Integer

    m_CommPort.Close()

    Port_Res = m_LCICPort
    l_max = ListBoxPorts.Items.Count
L_1:
    m = m + 1
    ' The pass ends when m exceeds the entry count, and the first-save flag becomes True only at
    ' that point.
    If m > l_max Then
      If Not First_Save_To_All_Boards Then First_Save_To_All_Boards = True
    Else
      Port_Res = iPortGroupe(m)

      m_LCICPort = Port_Res
      ListBoxPorts.SelectedIndex = m - 1 'port number
      m_CommPort.Port = Port_Res

      If Not First_Save_To_All_Boards Then
        SaveToBoard_Filters(1)
      Else
        If PortCounter = 0 Then PortCounter = 0
        SaveToBoard_Filters(0)
      End If 'Filters
    End If
    If m <= l_max Then
      GoTo L_1
    End If
    m_CommPort.Close()

    SaveToBoard_WIM_Parameters()

    Do_Board_Reset(iBaudRateCur)

    ' A bar still at 0 shows the wait message and jumps to 10, otherwise it is filled; it is
    ' hidden right after in both cases.
    If ProgressBar1.Value = 0 Then
      lblErrMessage.Text = CommonMessages.csRS485Please_Wait0
      lblErrMessage.Visible = True
      ProgressBar1.Value = 10
    Else
      ProgressBar1.Value = ProgressBar1.Maximum
    End If

    ProgressBar1.Visible = False
    Do_btnSaveToBord_Enabled(False)
    btnSaveToBoard.ForeColor = System.Drawing.Color.LightGray
  End Sub
  ''' <summary>
  ''' Builds the stabilization group box from six existing controls and nests it inside
  ''' GrPackageDitection at (5,20), so those controls must already be created.
  ''' </summary>
  Private Sub CreateGrStabilization()
    Me.GrStabilization.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.GrStabilization.BackColor = System.Drawing.SystemColors.Control
    Me.GrStabilization.Controls.Add(Me.TxtStabilizationTime)
    Me.GrStabilization.Controls.Add(Me.LBLUnitStabilizationTime)
    Me.GrStabilization.Controls.Add(Me.LBLStabilizationTime)
    Me.GrStabilization.Controls.Add(Me.txtStableDeltaWeight)
    Me.GrStabilization.Controls.Add(Me.LBLUnitStableDeltaWeight)
    Me.GrStabilization.Controls.Add(Me.LBLStableDeltaWeight)
    Me.GrStabilization.Location = New System.Drawing.Point(5, 20)
    Me.GrStabilization.Name = "GrStabilization"
    Me.GrStabilization.Size = New System.Drawing.Size(200, 130)
    Me.GrStabilization.TabIndex = 160
    Me.GrStabilization.TabStop = False
    Me.GrStabilization.Text = "Stabilization Parameters"
    GrPackageDitection.Controls.Add(Me.GrStabilization)
    Me.GrStabilization.Visible = True
  End Sub
  ''' <summary>
  ''' With 1, the four cached sort values are saved, set to 0 for the four save calls, and restored
  ''' after them, so each call is given zero as the current value instead of the last known one.
  ''' With any other value, the calls receive the cached values unchanged. The new sort parameters
  ''' are read back from the board afterwards in both cases.
  ''' </summary>
  Public Sub SaveToBoard_SORT_W_ParametersNew(ByVal All_or_new As Integer)
    Dim SortStabilizationTimeout, StabilizationTime, RealArraySortRangeSize As Integer
    Dim StableDeltaWeight As Single

    'if == 0 -> save new param values
    'If == 1 -> save current param values
    If All_or_new = 1 Then
      StableDeltaWeight = fStableDeltaWeight
      StabilizationTime = iStabilizationTime
      SortStabilizationTimeout = iSortStabilizationTimeout
      RealArraySortRangeSize = GlobalConsts.RealArraySortRangeSize

      fStableDeltaWeight = 0
      iStabilizationTime = 0
      iSortStabilizationTimeout = 0
      GlobalConsts.RealArraySortRangeSize = 0
    End If

    ' The extra parentheses make VB pass the control reference by value, so the helper cannot
    ' replace the form's control field.
    If_fParam_is_New_Then_Save_to_Board((Me.txtStableDeltaWeight), fStableDeltaWeight, cW_SORT_StableDeltaWeight)
    If_Param_is_New_Then_Save_to_Board((Me.TxtStabilizationTime), iStabilizationTime, cW_SORT_StabilizationTime)
    If_Param_is_New_Then_Save_to_Board((Me.txtSortStabilizationTimeout), iSortStabilizationTimeout, cW_SORT_StabilizationTimeout)
    If_Param_is_New_Then_Save_to_Board((Me.txtRangeSize), GlobalConsts.RealArraySortRangeSize, cW_SORT_RANGE_SIZE_N)

    If All_or_new = 1 Then
      fStableDeltaWeight = StableDeltaWeight
      iStabilizationTime = StabilizationTime
      iSortStabilizationTimeout = SortStabilizationTimeout

      GlobalConsts.RealArraySortRangeSize = RealArraySortRangeSize
    End If

    Read_New_Sort_W_Parameters()
  End Sub
  ''' <summary>
  ''' Txt_box_Changed receives the allowed range and the cached value for this box.
  ''' </summary>
  Private Sub TxtStabilizationTime_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtStabilizationTime.TextChanged
    Txt_box_Changed(eventSender, iStabilizationTimeMin, iStabilizationTimeMax, iStabilizationTime)
  End Sub
  Private Sub txtStableDeltaWeight_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStableDeltaWeight.TextChanged
    Txt_box_Changed(eventSender, fStableDeltaWeightMin, fStableDeltaWeightMax, fStableDeltaWeight)
  End Sub
  ''' <summary>
  ''' The timeout's lower limit follows the stabilization time typed in the other box. Conversion
  ''' goes through Single and CInt, which rounds half to even, so "2.5" gives a minimum of 2. When
  ''' the stabilization text is not numeric, the timeout edit is not validated at all.
  ''' </summary>
  Private Sub txtSortStabilizationTimeout_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSortStabilizationTimeout.TextChanged

    If IsNumeric2(TxtStabilizationTime.Text) = True Then
      iSortStabilizationTimeoutMin = CInt(Convert.ToSingle(TxtStabilizationTime.Text))
      Txt_box_Changed(eventSender, iSortStabilizationTimeoutMin, iSortStabilizationTimeoutMax, iSortStabilizationTimeout)
    End If
  End Sub
  ''' <summary>
  ''' Returns everything after the first colon, untrimmed: "PortNumber: 3" gives " 3", and "a:b:c"
  ''' gives "b:c". A line with no colon gives "-1", which callers treat as invalid.
  ''' </summary>
  Private Function GetParamValue(ByVal ParamName__Paramvalue As String) As String
    Dim sTmp As String, ii As Integer

    sTmp = ParamName__Paramvalue
    ii = sTmp.IndexOf(":")
    If ii >= 0 Then
      sTmp = sTmp.Substring(ii + 1)
      GetParamValue = sTmp
    Else
      GetParamValue = "-1"
    End If
  End Function
  ''' <summary>
  ''' Writes the general parameters to each RS485 address in the group. The address text box is
  ''' updated too, so the save sees that address. The first group save uses 1 and later saves use 0.
  ''' The original address and text are restored afterwards, and the UI thread sleeps 2.2 seconds
  ''' before the bar is hidden.
  ''' </summary>
  Private Sub SaveToBoard_AllRS485Address()
    Dim m, l_max, OldRS485Address, Port_Res As Integer

    m_CommPort.Close()

    OldRS485Address = iFirstRS485Address
    l_max = ListBoxPorts.Items.Count
L_1:
    m = m + 1
    If m > l_max Then
      If Not First_Save_To_All_Boards Then First_Save_To_All_Boards = True
    Else
      Port_Res = iPortGroupe(m)
      iFirstRS485Address = Port_Res
      If Is_LCIC_Port(m_LCICPort) Then
      Else
      End If
      ListBoxPorts.SelectedIndex = m - 1 'port number
      txtRS485address.text = Port_Res

      If Not First_Save_To_All_Boards Then
        SaveToBoard_Parameters(1)
      Else
        If PortCounter = 0 Then PortCounter = 0
        SaveToBoard_Parameters(0)
      End If
    End If
    If m <= l_max Then
      GoTo L_1
    End If

    iFirstRS485Address = OldRS485Address
    txtRS485address.text = OldRS485Address
    If Is_LCIC_Port(m_LCICPort) Then
    Else
    End If

    m_CommPort.Close()

    If ProgressBar1.Value = 0 Then
      lblErrMessage.Text = CommonMessages.csRS485Please_Wait0
      lblErrMessage.Visible = True
      ProgressBar1.Value = 10
    Else
      ProgressBar1.Value = ProgressBar1.Maximum
    End If
    System.Threading.Thread.Sleep(2200)
    ProgressBar1.Visible = False
    Do_btnSaveToBord_Enabled(False)
    btnSaveToBoard.ForeColor = System.Drawing.Color.LightGray
  End Sub
  ''' <summary>
  ''' Like SaveToBoard_AllRS485Address, but writes filters and auto-zero parameters, leaves the
  ''' address text box untouched, and resets the board once after the pass.
  ''' </summary>
  Private Sub SaveToBoard_AllRS485Address_FiltersNew()
    Dim m, l_max, OldRS485Address, Port_Res As Integer

    m_CommPort.Close()

    OldRS485Address = iFirstRS485Address
    l_max = ListBoxPorts.Items.Count
L_1:
    m = m + 1
    If m > l_max Then
      If Not First_Save_To_All_Boards Then First_Save_To_All_Boards = True
    Else
      Port_Res = iPortGroupe(m)

      iFirstRS485Address = Port_Res
      If Is_LCIC_Port(m_LCICPort) Then
      Else
      End If
      ListBoxPorts.SelectedIndex = m - 1 'port number

      If Not First_Save_To_All_Boards Then
        SaveToBoard_Filters(1)
        SaveToBoard_AutoZero_Parameters(1)
      Else
        If PortCounter = 0 Then PortCounter = 0
        SaveToBoard_Filters(0)
        SaveToBoard_AutoZero_Parameters(0)
      End If
    End If
    If m <= l_max Then
      GoTo L_1
    End If

    iFirstRS485Address = OldRS485Address
    If Is_LCIC_Port(m_LCICPort) Then
    Else
    End If

    m_CommPort.Close()

    Do_Board_Reset(iBaudRateCur)

    If ProgressBar1.Value = 0 Then
      lblErrMessage.Text = CommonMessages.csRS485Please_Wait0
      lblErrMessage.Visible = True
      ProgressBar1.Value = 10
    Else
      ProgressBar1.Value = ProgressBar1.Maximum
    End If
    System.Threading.Thread.Sleep(2200)
    ProgressBar1.Visible = False
    Do_btnSaveToBord_Enabled(False)
    btnSaveToBoard.ForeColor = System.Drawing.Color.LightGray
  End Sub
  ''' <summary>
  ''' Reads all parameter blocks from the current board in a fixed order and moves the progress bar
  ''' in 10% steps. It then reads the blocks for the card type in gsSelsCard_version; some card
  ''' types have no extra block. Errors from these reads are shown in LBLWork.
  ''' </summary>
  Private Sub Read_Param_from_Board()
    GlobalConsts.ErrorHiControl = LBLWork
    GlobalConsts.ErrorLoControl = LBLWork
    Me.ProgressBar1.Visible = True
    ProgressBar1.Value = CInt(0.1 * ProgressBar1.Maximum)

    ' The read-after-save flag for the recovery timeout is set before that value is read.
    bReadAfterSave_Flag(cA_RecoveryTimeout) = 1
    ReadSPIRecovery_Timeout()

    Read_RS_485_address()
    ProgressBar1.Value = CInt(0.2 * ProgressBar1.Maximum)
    Read_Calib_Zero_and_Gain()
    ProgressBar1.Value = CInt(0.3 * ProgressBar1.Maximum)
    Read_Common_Parameters()
    ProgressBar1.Value = CInt(0.4 * ProgressBar1.Maximum)
    Read_Filters_Parameters()
    ProgressBar1.Value = CInt(0.5 * ProgressBar1.Maximum)
    Read_Auto_Zero_Parameters()
    ProgressBar1.Value = CInt(0.6 * ProgressBar1.Maximum)
    Read_Timeout_Start_GetResultIm()
    ProgressBar1.Value = CInt(0.7 * ProgressBar1.Maximum)

    Select Case gsSelsCard_version
      Case gc1FILL_Card_version1
        Read_FILL_Parameters()
      Case gc2COW_Card_version2
      Case gc3WIM_Card_version3
        Read_Wim_Parameters()
      Case gc4CATCH_Card_version4
      Case gc5CHECK_Card_version5
      Case gc6CATCH_Card_version6
        Read_CATCH_W_Parameters()
      Case gc7SORT_Card_version7
        Read_Sort_W_Parameters()
        Read_New_Sort_W_Parameters()
      Case gc9FLW_Card_version9
        Read_FLW_Parameters()
    End Select

    ' When the splash form exists, its bar is shown at 95% so both bars advance during startup
    ' reads.
    If zast IsNot Nothing Then
      zast.ProgressBar1.Visible = True
      zast.ProgressBar1.Value = CInt(0.95 * zast.ProgressBar1.Maximum)
      Delay(200)
    End If
    ProgressBar1.Value = CInt(0.8 * ProgressBar1.Maximum)
    Delay(200)

    ProgressBar1.Value = ProgressBar1.Maximum
    ProgressBar1.Visible = False
    ' The message label is cleared only when no save to the board is in progress, so a save's
    ' status text is kept.
    If iFlag_SaveToBoardStarted = 0 Then lblErrMessage.Text = ""

    If Validation_Test_Before_save2board() Then

    End If
  End Sub
  ''' <summary>
  ''' Sends the single-letter "S" command through the high-speed command path and discards the
  ''' reply.
  ''' </summary>
  Private Sub Do_Total_Board_Reset()
    Dim sAnswer As String

    Do_High_Speed_LCIC_WIM_Command("S", sAnswer)
  End Sub
  ''' <summary>
  ''' Switches the form to LiW layout. It hides the WIM and filling groups and places the info
  ''' button over GrTimeout's exact rectangle. It also shortens the caption and sets the width to
  ''' GrAutoZero's right edge plus lblErrMessage.Left as a margin; for example, Left 400, Width 200
  ''' and margin 8 give 608.
  ''' </summary>
  Private Sub Set_Gr_LIW_Param()
    Me.GrParameters.Visible = False
    Me.FraFillingDefinition.Visible = False
    Me.GrNewWimParam.Visible = False

    btnLiW_Information.Top = GrTimeout.Top
    btnLiW_Information.Left = GrTimeout.Left
    btnLiW_Information.Text = "LiW Info"
    btnLiW_Information.Width = GrTimeout.Width
    btnLiW_Information.Height = GrTimeout.Height

    Gr_Start_End_Mode.Visible = False
    btnLiW_Information.Visible = True

    Dim s As String = Me.Text
    s = s.Replace("Version LCIC-WIM/", "Ver. ")
    Me.Text = s

    Dim i As Integer = GrAutoZero.Left + GrAutoZero.Width + lblErrMessage.Left
    Me.Width = i
  End Sub
  ''' <summary>
  ''' Puts the zero-reset group at the filtering group's position so Show_Filtering can swap the two
  ''' in the same place.
  ''' </summary>
  Public Sub InitZeroResetParam()
    Me.GrZeroResetTime.Top = Me.GrFiltering.Top
    Me.GrZeroResetTime.Left = Me.GrFiltering.Left
  End Sub
  Private Sub GrZeroResetTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GrZeroResetTime.Click
    Show_Filtering(True)
  End Sub
  Private Sub GrFiltering_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GrFiltering.Click
    Show_Filtering(False)
  End Sub
  Private Sub txtInput3_ZT_sec_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInput3_ZT_sec.TextChanged
    Txt_box_Changed(eventSender, GlobalConsts.fInput3_ZT_sec_min, GlobalConsts.fInput3_ZT_sec_max, GlobalConsts.fInput3_ZT_sec)
  End Sub
  Private Sub txtAverZeroTime_ms_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAverZeroTime_ms.TextChanged
    Txt_box_Changed(eventSender, GlobalConsts.fAverZeroTime_ms_min, GlobalConsts.fAverZeroTime_ms_max, GlobalConsts.fAverZeroTime_ms)
  End Sub
  Private Sub txtResetInp4Time_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtResetInp4Time.TextChanged
    Txt_box_Changed(eventSender, GlobalConsts.fResetInp4Time_min, GlobalConsts.fResetInp4Time_max, GlobalConsts.fResetInp4Time)
  End Sub
  '--------------------------------------------------------------
  Public Sub Show_Filtering(ByVal FT As Boolean)

    ' True shows filtering and hides zero reset, and False does the reverse. Clicking a panel or
    ' its labels passes the value that shows the other panel. The swap is refused while an invalid
    ' or out-of-range message is displayed, which keeps the faulty box visible.
    If lblErrMessage.Text = CommonMessages.csInvalid_Data Then
      Exit Sub
    End If

    If lblErrMessage.Text.IndexOf(CommonMessages.csValue_out_of_range) >= 0 Then
      Exit Sub
    End If
    GrZeroResetTime.Visible = Not FT
    GrFiltering.Visible = FT

  End Sub
  Private Sub LbLFilter1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LbLFilter1.Click
    Show_Filtering(False)
  End Sub
  Private Sub LbLFilter2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LbLFilter2.Click
    Show_Filtering(False)
  End Sub
  Private Sub LbLDecimator_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LbLDecimator.Click
    Show_Filtering(False)
  End Sub
  Private Sub LbLAverZeroTime_ms_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LbLAverZeroTime_ms.Click
    Show_Filtering(True)
  End Sub
  Private Sub LbLResetInp4Time_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LbLResetInp4Time.Click
    Show_Filtering(True)
  End Sub
  Private Sub LbLInput3_ZT_sec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LbLInput3_ZT_sec.Click
    Show_Filtering(True)
  End Sub
  Private Sub GrStabilization_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GrStabilization.Click

  End Sub
  ''' <summary>
  ''' Tracks the lowest and highest weight readings within a time window. When the window ends, it
  ''' shows the spread times cMinSamplingRate divided by the setpoint, to three decimals, then
  ''' restarts the window. For example, readings 10.0 to 10.4 with setpoint 100 give 0.004 times
  ''' cMinSamplingRate. A setpoint of 0 produces an infinite or NaN Single rather than an exception,
  ''' but non-numeric setpoint text makes CSng throw.
  ''' </summary>
  Public Sub GetStabilizationDeltaWeight()
    Dim s1 As String
    Dim TempFloat As Single = 0, SetPointValue As Single, StabilizationWgt As Single = 0, ResultWeight As Single
    s1 = Get_Weight_for_LED()
    If s1 <> "" Then
      TempFloat = CSng(s1)
      ' ElseIf means one reading can move only one bound.
      If TempFloat > StabilizationCriteriumMaxWgt Then
        StabilizationCriteriumMaxWgt = TempFloat
      ElseIf TempFloat < StabilizationCriteriumMinWgt Then
        StabilizationCriteriumMinWgt = TempFloat
      End If

      If GetTickCount() - StabilizationCriteriumStartTime > StabilizationCriteriumTimeLimit Then
        SetPointValue = CSng(txtSetpoint1.Text)
        StabilizationWgt = StabilizationCriteriumMaxWgt - StabilizationCriteriumMinWgt
        ResultWeight = cMinSamplingRate * StabilizationWgt / SetPointValue
        fraStabilizationCriterion.Text = ResultWeight.ToString("0.000")

        StabilizationCriteriumStartTime = GetTickCount()
        InitStabilizationCriterium()
      End If
    End If
  End Sub
  ''' <summary>
  ''' A click while the criterion is active switches it off and turns the text black; otherwise it
  ''' only re-initializes the tracking.
  ''' </summary>
  Private Sub fraStabilizationCriterion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles fraStabilizationCriterion.Click
    If StabilizationCriterium_Flag Then
      StabilizationCriterium_Flag = False
      fraStabilizationCriterion.ForeColor = System.Drawing.Color.Black
    Else
      InitStabilizationCriterium()
    End If
  End Sub
End Class

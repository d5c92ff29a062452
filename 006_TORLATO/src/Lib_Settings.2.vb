' Lists the library (*.Lbr) files of the library directory and shows the filling parameters of the
' selected one; Confirm copies them into the main form and Delete removes the file. Selecting a
' file opens it under a FreeFile number, and Read_file_from_library pulls each key/value record
' through ReadLibraryString in one fixed order, stopping at the first key out of place.
' GrBoxLibraryParameters.Visible also serves as the success flag: every error path hides it, and
' Confirm is enabled only while it is visible. The form switches between a compact size showing
' only the file list (Set_Lib_width) and the full width saved at load.
Imports SDMan
Partial Public Class Lib_Settings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Key of the last, optional section of a library file; ReadLibraryString treats reaching end
    ''' of file before this key as a normal end rather than a structure error.
    ''' </summary>
    Private Const csAdvanced_Parameters As String = "Advanced Parameters"

    ''' <summary>
    ''' Read_file_from_library fills these controls and btnSaveToBoard_Click copies them to the main
    ''' form.
    ''' </summary>
    Public WithEvents chkSplitted_1st_Batch As System.Windows.Forms.CheckBox
    Public WithEvents txtOutp4FlashesIfScaleIsEmpty_X_ms As System.Windows.Forms.TextBox
    Public WithEvents txtDelay_before_picking_up_the_Result As System.Windows.Forms.TextBox
    Public WithEvents txtOutput4onAfterEndFiLL As System.Windows.Forms.TextBox

#Region "Reading from Board to fill the Library"

    ''' <summary>
    ''' Refills the list with the bare names, without directory, of the *.Lbr files in the library
    ''' directory, and hides the parameter box because no file is selected after the refill. Any
    ''' exception, such as a missing directory, is shown in a message box titled with the form's
    ''' caption.
    ''' </summary>
    Private Sub AddItems2()
        Try
            Lst_bx_LibraryFiles.Items.Clear()
            Dim Files() As String = IO.Directory.GetFiles(GlobalConsts.Full_Library_Dir_name, "*.Lbr")

            Dim FName As String
            For Each FName In Files

                Lst_bx_LibraryFiles.Items.Add(IO.Path.GetFileName(FName))
            Next
            GrBoxLibraryParameters.Visible = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text)
        End Try

    End Sub

    ''' <summary>
    ''' Reports a malformed file and asks whether to leave the library, with No as the default
    ''' button. In either case the file number is closed and the parameter box hidden, which later
    ''' keeps Confirm disabled. On Yes the form also closes. The reply is returned to the caller.
    ''' </summary>
    Private Function Invalid_Library_File_structure(ByVal i__FL As Integer, ByVal ErrorString As String) As DialogResult
        Dim Reply As DialogResult = MessageBox.Show("Invalid Library File Structure " & ErrorString & _
                                            vbCr & "Do you want to Exit from the Library?", CommonMessages.cAttention, _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button2)
        GrBoxLibraryParameters.Visible = False
        FileClose(i__FL)
        Select Case Reply
            Case DialogResult.Yes
                FileClose(i__FL)
                Me.Close()
            Case DialogResult.No
        End Select
        Return Reply
    End Function

    ''' <summary>
    ''' Reads one record: Input takes the next delimited field as the key, and if it equals
    ''' Param_Name, LineInput takes the rest of that line, trimmed, into Param_Value and the result
    ''' is True. Callers pass control properties such as txtLibName.Text ByRef, so VB writes the
    ''' value back into the control when the call returns. Every caller must stop reading at the
    ''' first False.
    ''' </summary>
    Private Function ReadLibraryString(ByVal i_FL As Integer, ByVal Param_Name As String, ByRef Param_Value As String) As Boolean

        Try

            ' End of file is accepted only where the advanced section would begin; this False
            ' leaves the file open for the caller to close. At any other key the Input below fails
            ' past end of file and is handled in the Catch.
            If EOF(i_FL) = True Then
                If Param_Name = csAdvanced_Parameters Then
                    Return False
                End If
            End If
            Dim strTrim As String
            Input(i_FL, strTrim)
            If strTrim = Param_Name Then
                If Param_Name = "IMS" Then
                    Param_Value = Trim(LineInput(i_FL))
                    Return True
                Else
                    Param_Value = Trim(LineInput(i_FL))
                End If
            Else
                ' A key other than the expected one is a structure error. For example, a file
                ' whose second key is "FillBy" where "FillingBy" is expected stops here, hides the
                ' parameters and asks the user.
                FileClose(i_FL)
                GrBoxLibraryParameters.Visible = False
                If Invalid_Library_File_structure(i_FL, Param_Name) = DialogResult.Yes Then
                    Me.Close()
                    Return False
                End If
                ' When other files remain in the list, PrevSelectedIndex is moved off 0 if it
                ' equals the current index; when this file is the only entry, the form closes.
                If Lst_bx_LibraryFiles.Items.Count > 1 Then
                    If PrevSelectedIndex = CurSelectedIndex Then
                        If PrevSelectedIndex = 0 Then
                            PrevSelectedIndex = 1
                        End If
                    End If
                Else
                    Me.Close()
                End If
                Return False
            End If
            Return True
        Catch ex As System.Exception
            ' Errors from Input or LineInput close the file first. A read past end of file is
            ' reported as a structure problem naming the expected key; any other error shows its
            ' message and hides the parameters. The function then ends without a Return and so
            ' yields False.
            FileClose(i_FL)
            Dim s As String = ex.Message
            Select Case s
                Case "Input past end of file."
                    If Invalid_Library_File_structure(i_FL, Param_Name) = DialogResult.Cancel Then
                        Me.Close()
                        Return False
                    End If
                Case Else
                    GrBoxLibraryParameters.Visible = False
                    MessageBox.Show(s, Me.Text)
            End Select
        End Try
    End Function

    ''' <summary>
    ''' Sets up tooltips and labels, then records the full designed width in LibForm_Width before
    ''' Set_Lib_width shrinks the form to the file list; selecting a file later restores that width.
    ''' </summary>
    Private Sub Lib_Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        toolTip1 = New System.Windows.Forms.ToolTip
        toolTip1.AutoPopDelay = 5000
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = 50

        LbLUnitLoLim.Text = "%"
        LbLUnitHiLim.Text = "%"

        ' The three setpoint boxes share one position so ShowCurrentSetpoint can show whichever
        ' one the setpoint index selects.
        txtSetpoint2.Top = txtSetpoint1.Top
        txtSetpoint2.Left = txtSetpoint1.Left

        txtSetpoint3.Top = txtSetpoint1.Top
        txtSetpoint3.Left = txtSetpoint1.Left

        LbLHiLimit.Text = "Valid Limits (±)"
        btnSaveToBoard.Text = "&Confirm"
        toolTip1.SetToolTip(btnSaveToBoard, "Insert these parameters to 'Filling Definition' box")

        LibForm_Width = Width

        Set_Lib_width()

        Do_Units()
        AddItems2()
        Do_As_Disable()
    End Sub

    ''' <summary>
    ''' Reads a whole library file in the fixed key order and stops at the first record that is
    ''' missing or out of order, leaving the controls filled up to that point. The file number must
    ''' already be open for input. It is closed at the normal end, in the advanced-parameters
    ''' branch, or by ReadLibraryString on its error paths. The parameter box is shown first and
    ''' stays visible only if no error path hides it.
    ''' </summary>
    Public Sub Read_file_from_library(ByVal iFL As Integer, ByVal FN As String)
        GrBoxLibraryParameters.Visible = True
        If Not ReadLibraryString(iFL, "Fill_Name", txtLibName.Text) Then
            Return
        End If

        ' Values that do not go straight into a text box are read into locals and applied after
        ' the first block is complete.
        Dim FillingBy As String
        If Not ReadLibraryString(iFL, "FillingBy", FillingBy) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "SetPoint_index", cbxSetPointIndex.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "SetPoint1", txtSetpoint1.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "SetPoint2", txtSetpoint2.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "SetPoint3", txtSetpoint3.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "SlowValue(%)", txtSlowSpeedAmount.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "Filling_Timeout_ms", txtFill_Timeout.Text) Then
            Return
        End If

        Dim AutoCorrection As String
        If Not ReadLibraryString(iFL, "AutoCorrection", AutoCorrection) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "Averaging", txtBufferSize.Text) Then
            Return
        End If

        Dim A_T_Activate As String
        If Not ReadLibraryString(iFL, "A_T_Activate", A_T_Activate) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "A_T_Lo", txtTareLoLimit.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "A_T_Hi", txtTareHiLimit.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "StartFromNumber", txtStartFromNumber.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "txtHiLimit(%)", txtHiLimit.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "DeltaWeight(%)", txtWeightInterval.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "DeltaTime_ms", txtDeltaTime_ms.Text) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "StabilizationTimeout_ms", txtStabilizationTimeout.Text) Then
            Return
        End If

        Dim LazyFilling As String
        If Not ReadLibraryString(iFL, "LazyFilling", LazyFilling) Then
            Return
        End If

        Dim iOption As String
        If Not ReadLibraryString(iFL, "iOption", iOption) Then
            Return
        End If

        Dim IMS As String
        If Not ReadLibraryString(iFL, "IMS", IMS) Then
            Return
        End If

        ' Only the exact text "1" selects the first filling option; any other value selects the
        ' second.
        If FillingBy = "1" Then
            _OptFillingBy_1.Checked = True
        Else
            _OptFillingBy_2.Checked = True
        End If

        ' The strings are converted implicitly to Boolean, so each flag field must hold text VB
        ' can convert, such as True, False or a number; anything else throws here, outside any
        ' handler.
        ChkAutoCorrection.Checked = AutoCorrection
        ChkAutoTare.Checked = A_T_Activate 'AutoTare
        ChkLazyFillingActive.Checked = LazyFilling


        ' iOption is compared as a number, so "1" or "1.0" both select the first option.
        If iOption = 1 Then
            _Option1_1.Checked = True
        Else
            _Option1_2.Checked = True
        End If

        ' The common, analog-output and digital-output sections are only checked for their keys in
        ' order; each value lands in IMS and is overwritten by the next read, so none of them
        ' reaches a control.
        If Not ReadLibraryString(iFL, "Common_param", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "Filter1", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "Filter2", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "Decimator", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "RS485_address", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "Get_results_immediately", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "Card_Starts_by_reset", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "A_Zero_Activate", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "A_Zero_Lo", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "A_Zero_Hi", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "A_Zero_Time_Limit_sec", IMS) Then
            Return
        End If
        '                   $Analog_Output$
        If Not ReadLibraryString(iFL, "Analog_Output", IMS) Then
            Return
        End If

        If Not ReadLibraryString(iFL, "Activate_AO", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "Voltage_Max", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "Wgt_Max", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "Wgt_Min", IMS) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "Update_Freq", IMS) Then
            Return
        End If
        '                   $Digital_Output$
        If Not ReadLibraryString(iFL, "Digital_Output", IMS) Then
            Return
        End If

        '  Output1_mode.
        If Not ReadLibraryString(iFL, "Output1_mode", IMS) Then
            Return
        End If

        '   Output2_mode

        If Not ReadLibraryString(iFL, "Output2_mode", IMS) Then
            Return
        End If


        '   Output3_mode

        If Not ReadLibraryString(iFL, "Output3_mode", IMS) Then
            Return
        End If

        '   Output4_mode

        If Not ReadLibraryString(iFL, "Output4_mode", IMS) Then
            Return
        End If

        '   Setpoint1

        If Not ReadLibraryString(iFL, "Setpoint1", IMS) Then
            Return
        End If

        '   Setpoint2

        If Not ReadLibraryString(iFL, "Setpoint2", IMS) Then
            Return
        End If
        '   Setpoint3
        If Not ReadLibraryString(iFL, "Setpoint3", IMS) Then
            Return
        End If
        '   Setpoint4
        If Not ReadLibraryString(iFL, "Setpoint4", IMS) Then
            Return
        End If

        ' The IMS records separate sections and must appear exactly where expected.
        If Not ReadLibraryString(iFL, "IMS", IMS) Then
            Return
        End If

        Dim Splitted_1st_Batch As String
        If Not ReadLibraryString(iFL, "Splitted 1st Batch", Splitted_1st_Batch) Then
            Return
        End If
        ' Uses the same implicit Boolean conversion as the other flags.
        chkSplitted_1st_Batch.Checked = Splitted_1st_Batch

        If Not ReadLibraryString(iFL, "IMS", IMS) Then
            Return
        End If

        ' A file that ends after the previous separator has no advanced section, so the file is
        ' closed and the three advanced fields take the main form's current Output4 values, and
        ' Confirm writes those same values back. A key that is present but misnamed also lands
        ' here, after ReadLibraryString has reported it.
        If Not ReadLibraryString(iFL, csAdvanced_Parameters, IMS) Then
            FileClose(iFL)
            Show_Advanced_parameters()
            Exit Sub
        End If


        '   Delay_before_picking_up_the_Result

        If Not ReadLibraryString(iFL, "Delay before_picking_up_the_Result", txtDelay_before_picking_up_the_Result.Text) Then
            Return
        End If

        '   Outp4FlashesIfScaleIsEmpty_X_ms
        If Not ReadLibraryString(iFL, "Outp4FlashesIfScaleIsEmpty_X_ms", txtOutp4FlashesIfScaleIsEmpty_X_ms.Text) Then
            Return
        End If
        '   Output4onAfterEndFiLL
        If Not ReadLibraryString(iFL, "Output4onAfterEndFiLL", txtOutput4onAfterEndFiLL.Text) Then
            Return
        End If
        If Not ReadLibraryString(iFL, "IMS", IMS) Then
            Return
        End If

        ' Normal end of a complete file.
        FileClose(iFL)


    End Sub

#End Region

    ''' <summary>
    ''' The combo text is converted implicitly to Integer, so non-numeric text throws.
    ''' </summary>
    Private Sub cbxSetPointIndex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSetPointIndex.SelectedIndexChanged

        ShowCurrentSetpoint(cbxSetPointIndex.Text)

    End Sub
    ''' <summary>
    ''' Hides all three stacked boxes, then shows the one for 1, 2 or 3; any other number leaves
    ''' none of them visible.
    ''' </summary>
    Private Sub ShowCurrentSetpoint(ByVal x As Integer)
        txtSetpoint1.Visible = False
        txtSetpoint2.Visible = False
        txtSetpoint3.Visible = False
        Select Case x
            Case 1
                txtSetpoint1.Visible = True
            Case 2
                txtSetpoint2.Visible = True
            Case 3
                txtSetpoint3.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Shows the parameters of the file chosen in the list beside it; Delete and Confirm then act
    ''' on that file.
    ''' </summary>
    Private Sub Lst_bx_LibraryFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lst_bx_LibraryFiles.SelectedIndexChanged
        ' SelectedIndex becomes -1 when Set_Lib_width or the delete path clears the selection, and
        ' in that case no file is opened.
        If Lst_bx_LibraryFiles.SelectedIndex < 0 Then Exit Sub
        ' The indexes are kept for ReadLibraryString, which adjusts PrevSelectedIndex when a file
        ' proves invalid.
        PrevSelectedIndex = CurSelectedIndex
        CurSelectedIndex = Lst_bx_LibraryFiles.SelectedIndex
        Dim FName As String = CType(Lst_bx_LibraryFiles.SelectedItem, String)
        ' FreeFile supplies an unused file number; closing it is left to Read_file_from_library
        ' and ReadLibraryString.
        Dim iFL As Integer = FreeFile()
        FileOpen(iFL, GlobalConsts.Full_Library_Dir_name & "\" & FName, OpenMode.Input)
        Me.Width = LibForm_Width
        Read_file_from_library(iFL, FName)
        btnDelete.Enabled = True
        ' The box is still visible only if the read had no error, so Confirm is enabled for
        ' complete files and for files lacking only the advanced section.
        btnSaveToBoard.Enabled = GrBoxLibraryParameters.Visible
    End Sub

    ''' <summary>
    ''' Asks before deleting the selected file, with No as the default. The loop runs once unless a
    ''' file-access error occurs and the user chooses to retry; Continue Do then repeats the whole
    ''' attempt, confirmation question included.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim FName As String
        Dim fileNameX As String
        Do While True
            Try
                FName = CType(Lst_bx_LibraryFiles.SelectedItem, String)
                If CType(MessageBox.Show("Are you sure you want to delete the selected file:" & _
                                         FName & "?", CommonMessages.cAttention, _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2), DialogResult) = _
                                                                                                DialogResult.Yes Then
                    Dim FullFileName As String = GlobalConsts.Full_Library_Dir_name & "\" & FName
                    fileNameX = FullFileName
                    If System.IO.File.Exists(FullFileName) Then
                        Dim att As IO.FileAttributes = System.IO.File.GetAttributes(FullFileName)
                        ' Attributes are reset to Normal first so that a read-only file can be
                        ' deleted.
                        System.IO.File.SetAttributes(FullFileName, IO.FileAttributes.Normal)
                        GlobalConsts.DeleteFile(FullFileName)
                        ' The list entry is removed only after the file is confirmed gone from
                        ' disk.
                        If Not System.IO.File.Exists(FullFileName) Then
                            Lst_bx_LibraryFiles.Items.Remove(FName)
                            GrBoxLibraryParameters.Visible = False
                            btnSaveToBoard.Enabled = False
                            btnDelete.Enabled = False
                            ' When no library file remains, the form closes and the main form's
                            ' Library button is disabled. Lib_Settings_Closed sets that same
                            ' button enabled, so its final state depends on which of the two
                            ' writes runs last.
                            If Not GlobalConsts.Library_File_Exists() Then
                                Me.Close()
                                GlobalConsts.Master_M_Form.btnLibrary.Enabled = False
                            End If
                        End If
                    End If
                End If
            Catch ex As System.Exception
                ' Error 75 is the one treated as the file being held by another program; any other
                ' error ends the loop with no message.
                If Err.Number = 75 Then
                    Dim Mess As String = "Probably File:" & vbCrLf & fileNameX & vbCrLf & "is being used by another application."
                    Mess = Mess & vbCrLf
                    Mess = Mess & vbCrLf & "Options: "
                    Mess = Mess & vbCrLf & "      * Close the other application & Click 'YES' to try again."
                    Mess = Mess & vbCrLf & "      * Click 'NO' to return to '" & Me.Text & "' window."
                    ' Update_PW_Timeout is called on both sides of the blocking message box.
                    ParamLockPW.Update_PW_Timeout()
                    Dim Reply As DialogResult = MessageBox.Show(Mess, CommonMessages.cAttention, _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    ParamLockPW.Update_PW_Timeout()
                    If Reply = DialogResult.Yes Then
                        Continue Do
                    Else
                        ' Declining a retry clears the selection and shrinks the form back to the
                        ' file list.
                        Lst_bx_LibraryFiles.SelectedIndex = -1
                        Set_Lib_width()
                    End If
                End If
            End Try
            Exit Do
        Loop

    End Sub

#Region " reading from library to Board only"

    ''' <summary>
    ''' Copies the shown parameters into the main form, then closes. Setpoints pass through
    ''' Convert.ToSingle, so the main form receives normalized numbers: "500.0" becomes "500". Text
    ''' that is not a number throws a FormatException here, which is not caught.
    ''' </summary>
    Private Sub btnSaveToBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveToBoard.Click

        GlobalConsts.Master_M_Form.txtLibName.Text = txtLibName.Text
        GlobalConsts.Master_M_Form.txtSetpoint1.Text = Convert.ToSingle(txtSetpoint1.Text)
        GlobalConsts.Master_M_Form.txtSetpoint2.Text = Convert.ToSingle(txtSetpoint2.Text)
        GlobalConsts.Master_M_Form.txtSetpoint3.Text = Convert.ToSingle(txtSetpoint3.Text)

        GlobalConsts.Master_M_Form.txtBufferSize.Text = txtBufferSize.Text

        GlobalConsts.Master_M_Form.cbxSetPointIndex.Text = cbxSetPointIndex.Text
        GlobalConsts.Master_M_Form.txtSlowSpeedAmount.Text = txtSlowSpeedAmount.Text
        GlobalConsts.Master_M_Form.txtTareLoLimit.Text = txtTareLoLimit.Text
        GlobalConsts.Master_M_Form.txtTareHiLimit.Text = txtTareHiLimit.Text
        GlobalConsts.Master_M_Form.txtDeltaTime_ms.Text = txtDeltaTime_ms.Text

        GlobalConsts.Master_M_Form.txtFill_Timeout.Text = txtFill_Timeout.Text

        GlobalConsts.Master_M_Form.txtStabilizationTimeout.Text = txtStabilizationTimeout.Text
        GlobalConsts.Master_M_Form.txtHiLimit.Text = txtHiLimit.Text

        GlobalConsts.Master_M_Form.txtWeightInterval.Text = txtWeightInterval.Text
        GlobalConsts.Master_M_Form.ChkAutoCorrection.Checked = ChkAutoCorrection.Checked
        GlobalConsts.Master_M_Form.ChkAutoTare.Checked = ChkAutoTare.Checked
        GlobalConsts.Master_M_Form.ChkLazyFillingActive.Checked = ChkLazyFillingActive.Checked
        GlobalConsts.Master_M_Form.chkSplitted_1st_Batch.Checked = chkSplitted_1st_Batch.Checked
        GlobalConsts.Master_M_Form.txtStartFromNumber.Text = txtStartFromNumber.Text

        ' The main form's click routines run after the Checked values are set, so they act on the
        ' new states.
        GlobalConsts.Master_M_Form.ChkLazyFillingActive__Click()
        GlobalConsts.Master_M_Form.ChkAutoTare__Click()
        GlobalConsts.Master_M_Form.ChkAutoCorrection__Click()
        GlobalConsts.Master_M_Form.ChkSplitted_1st_Batch__Click()
        ' Each radio pair is written only when the first buttons differ, and both buttons are set
        ' so that the pair matches this form.
        If GlobalConsts.Master_M_Form._OptFillingBy_1.Checked <> _OptFillingBy_1.Checked Then
            GlobalConsts.Master_M_Form._OptFillingBy_1.Checked = _OptFillingBy_1.Checked
            GlobalConsts.Master_M_Form._OptFillingBy_2.Checked = _OptFillingBy_2.Checked
        End If
        If GlobalConsts.Master_M_Form._Option1_1.Checked <> _Option1_1.Checked Then
            GlobalConsts.Master_M_Form._Option1_1.Checked = _Option1_1.Checked
            GlobalConsts.Master_M_Form._Option1_2.Checked = _Option1_2.Checked
        End If

        ' The three advanced values go to the main form's Output4 form rather than to the main
        ' form itself.
        GlobalConsts.Master_M_Form.frm_Output4.txtDelay_before_picking_up_the_Result.Text = txtDelay_before_picking_up_the_Result.Text


        GlobalConsts.Master_M_Form.frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms.Text = txtOutp4FlashesIfScaleIsEmpty_X_ms.Text
        GlobalConsts.Master_M_Form.frm_Output4.txtOutput4onAfterEndFiLL.Text = txtOutput4onAfterEndFiLL.Text


        GlobalConsts.Master_M_Form.ChkSave2Library.CheckState = CheckState.Unchecked
        ' IndexOf > 0 needs a "$" after the first character: "A$B" gives 1 and enables the main
        ' save button, while "$AB" gives 0 and "AB" gives -1, and both leave the button as it is.
        If txtLibName.Text.IndexOf("$") > 0 Then
            GlobalConsts.Master_M_Form.Do_btnSaveToBord_Enabled(True)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' The setpoint unit is "ms" when the second filling option is checked and the weight unit text
    ''' otherwise; the limits, slow amount and weight interval are percentages.
    ''' </summary>
    Private Sub Do_Units()
        Dim Unit_Abbr As String
        If _OptFillingBy_2.Checked Then
            Unit_Abbr = "ms"
        Else
            Unit_Abbr = GlobalConsts.Unit_Text
        End If
        LbLUnitSetPoint.Text = Unit_Abbr

        LbLUnitSlowAmount.Text = "%"
        LbLUnitLoLim.Text = "%"
        LbLUnitHiLim.Text = "%"

        LbLUnitTareHiLimit.Text = GlobalConsts.Unit_Text
        LbLUnitTareLoLimit.Text = GlobalConsts.Unit_Text
        LbLUnitDeltaWeight.Text = "%"

    End Sub

#End Region

    ''' <summary>
    ''' Re-enables the main form's Library button whenever this form closes.
    ''' </summary>
    Private Sub Lib_Settings_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        GlobalConsts.Master_M_Form.btnLibrary.Enabled = True

    End Sub
    ''' <summary>
    ''' Gives each parameter text box a "ReadOnly field" tooltip; the boxes themselves are not
    ''' changed here.
    ''' </summary>
    Private Sub Do_As_Disable()
        Dim ReadOnlystring As String = "ReadOnly field"
        toolTip1.SetToolTip(txtBufferSize, ReadOnlystring)
        Dim TextBoxCol As New Collection
        TextBoxCol.Add(txtBufferSize)
        TextBoxCol.Add(txtDeltaTime_ms)
        TextBoxCol.Add(txtFill_Timeout)
        TextBoxCol.Add(txtFill_Timeout_sec)
        TextBoxCol.Add(txtHiLimit)
        TextBoxCol.Add(txtLoLimit)
        TextBoxCol.Add(txtSetpoint1)
        TextBoxCol.Add(txtSetpoint2)
        TextBoxCol.Add(txtSetpoint3)
        TextBoxCol.Add(txtSlowSpeedAmount)
        TextBoxCol.Add(txtStabilizationTimeout)
        TextBoxCol.Add(txtStartFromNumber)
        TextBoxCol.Add(txtWeightInterval)
        TextBoxCol.Add(txtTareHiLimit)
        TextBoxCol.Add(txtTareLoLimit)
        Dim txt As TextBox
        For Each txt In TextBoxCol
            toolTip1.SetToolTip(txt, ReadOnlystring)
        Next
    End Sub

    ''' <summary>
    ''' Shrinks the form to the file-list group with equal side margins. Width is the group's width
    ''' plus twice its left offset, so left 8 and width 200 give 216; height is the group's height
    ''' plus four times its top. It also disables Delete and Confirm and clears the selection, which
    ''' the list handler ignores.
    ''' </summary>
    Public Sub Set_Lib_width()
        Me.Width = 2 * GrLibraryFiles.Left + GrLibraryFiles.Width
        Me.Height = 4 * GrLibraryFiles.Top + GrLibraryFiles.Height
        btnDelete.Enabled = False
        btnSaveToBoard.Enabled = False
        Lst_bx_LibraryFiles.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Copies the main form's Output4 values into the advanced fields; used when a file has no
    ''' advanced section.
    ''' </summary>
    Public Sub Show_Advanced_parameters()
        txtDelay_before_picking_up_the_Result.Text = GlobalConsts.Master_M_Form.frm_Output4.txtDelay_before_picking_up_the_Result.Text
        txtOutp4FlashesIfScaleIsEmpty_X_ms.Text = GlobalConsts.Master_M_Form.frm_Output4.txtOutp4FlashesIfScaleIsEmpty_X_ms.Text
        txtOutput4onAfterEndFiLL.Text = GlobalConsts.Master_M_Form.frm_Output4.txtOutput4onAfterEndFiLL.Text
    End Sub

End Class 'Lib_Settings

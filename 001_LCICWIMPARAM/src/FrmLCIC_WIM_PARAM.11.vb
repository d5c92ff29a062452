' Handles the board's parameter lock from the form side: it reads the card serial number from the
' board, derives the expected password from it, decides whether parameter text boxes may be
' edited, and gates saving and downloading of parameter files. Get_Serial_Number must run first,
' because Show_1st_PW_window works from the serial text it leaves in LbLSerialNumberD__Text.
' DownloadParameters calls Show_1st_PW_window when no password session is running, and ends the
' application if the password check fails. Shared flags such as Flag_PARAM_LOCK_CORRECT_PW,
' FLag_Version_Before_Param_Locked and FLag_TMP_Save_Board2 carry the lock state between these
' methods.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class FrmLCIC_WIM_PARAM
    Inherits System.Windows.Forms.Form

    'Serial Number Support

    Public Function Show_Password_Form() As DialogResult
        ' Resetting to None first lets a value set on frm_Password_DialogResult while the dialog
        ' is open win over the ShowDialog result.
        frm_Password_DialogResult = DialogResult.None
        frm_Password = New FrmPassword
        frm_Password.btnOK_Password.Enabled = False

        frm_Password.LbLPW_msg.Text = "The board is locked." & vbCrLf
        frm_Password.LbLPW_msg.Text = frm_Password.LbLPW_msg.Text & _
                     "Currently, you are authorized only to read (view) the parameters, but not to change them." & vbCrLf
        frm_Password.LbLPW_msg.Text = frm_Password.LbLPW_msg.Text & _
             "However, if you do want to change them, please enter the password and click 'OK'."
        Show_Password_Form = frm_Password.ShowDialog()

        ' Only when nothing set the shared result during the dialog does the ShowDialog return
        ' value become the answer.
        If frm_Password_DialogResult = DialogResult.None Then
            frm_Password_DialogResult = Show_Password_Form
        End If
        Show_Password_Form = frm_Password_DialogResult
    End Function

    Private Sub Get_Serial_Number()
        Dim ic As Integer
        'Read Serial Number
        Call Init_SerialNumber_R_Command()
        ic = 0
        Dim svv As String = "1"
        Dim ivv As Double
        Dim st As String
        ' Reads at most four words (ic 0 to 3) and stops early after a word that reads as 0. That
        ' 0 is still stored before the loop ends.
        While (CDbl(svv) <> 0) And (ic <= 3)
            ' The register number is 1066 plus the index, so the words come from 1066, 1067, 1068
            ' and 1069.
            Call Read_LCIC_WIM3(iCalib_SerialNumberR(ic), CStr(CDbl("1066") + ic), Me.LBLWork, "0", st)
            svv = st
            If IsNumeric2(st) Then
                ivv = CDbl(st)
            Else
                ' A reply that is not numeric is replaced by the fixed value 6250335. This also
                ' keeps the next CDbl(svv) in the While test from failing.
                ivv = 6250335
            End If
            ' Values beyond 24 bits, above 16777215 in size, are replaced by the same fixed value
            ' instead of being stored.
            If (Math.Abs(ivv) > 2 ^ 24 - 1) Then
                iCalib_SerialNumber(ic) = 6250335
            Else
                If IsNumeric2(svv) Then
                    svv = CStr(ivv)
                Else
                    svv = CStr(6250335)
                End If
                iCalib_SerialNumber(ic) = CLng(svv)
            End If
            ic = ic + 1
        End While
        ' The label keeps the same text as the text box. Show_1st_PW_window reads the password
        ' source from that label.
        txtSerialNumber__Text = Get_SerialNumber_From_Int32_Array()
        LbLSerialNumberD__Text = txtSerialNumber__Text

        Dim iLen As Byte
        iLen = CByte(LbLSerialNumberD__Text.Length)
        ' A serial text of at least five characters that starts with "_____" means the card was
        ' never given a serial number.
        If (iLen > 4) Then
            If (LbLSerialNumberD__Text.Substring(0, 5) = "_____") Then
                System.Windows.Forms.MessageBox.Show("Card Serial Number is not set.", _
                                                         "Attention!!! for VELLENO staff!", _
                                                         MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub

    Public Sub Show_1st_PW_window()
        Dim ca As String
        ca = LbLSerialNumberD__Text
        ' With no serial number read, no password is derived and the lock flags are left
        ' unchanged.
        If ca = "" Then Exit Sub
        ' The first four characters of the serial text are skipped when deriving the password.
        csPARAM_LOCK_from_Serial_Number = Get_Valid_PW_From_SERIAL_NUMBER(ca.Substring(4))
        ' Boards with firmware from before parameter locking are treated as if the correct
        ' password was given, so their fields are always editable.
        If Not FLag_Version_Before_Param_Locked Then
            Call Get_ParamLock_Status()
        Else
            Flag_PARAM_LOCK_CORRECT_PW = True
        End If
        Do_txt_enabled(Flag_PARAM_LOCK_CORRECT_PW)
    End Sub

    Public Sub Get_Right_To_Save()
        ' Runs only while a save is pending. Boards whose firmware is from before parameter
        ' locking just drop the pending flag.
        If FLag_TMP_Save_Board2 Then
            If FLag_Version_Before_Param_Locked Then
                FLag_TMP_Save_Board2 = False
                Exit Sub
            End If
            'check if it locked
            If iPARAM_LOCK_Status = 2 Then '0=locked; 1=unlocked; 2=N/A (old scripts)
                ' Status 2 (N/A) means the lock must be checked by talking to the board: "{" is
                ' sent up to N_Flag_No times until the reply echoes "{" followed by CR.
                Dim ii As Integer
                Dim st As String
                ii = 0
                While (ii < N_Flag_No)
                    Do_High_Speed_LCIC_WIM_Command("{", st)
                    If (st.IndexOf("{" & vbCr) >= 0) Then
                        GoTo L_1
                    End If
                    ii = ii + 1
                End While
                ' If the board never echoes the command, it is treated as unreachable and the
                ' application is closed.
                MessageBox.Show("Please restart the board. Click 'OK' to close the application.", _
                "Communication Problem", _
                MessageBoxButtons.OK)

                Call Do_End_Application()
                Exit Sub
L_1:
                ' Clearing the pending-save flag here marks the board as unlocked.
                FLag_TMP_Save_Board2 = False 'The board is unlocked
            End If
        Else
            'the board is locked
            'Do nothing
        End If
    End Sub

    Public Sub DownloadParameters()
        ' A zero start time means no password session is active yet, so the password is checked
        ' before any download.
        If iStartTimeCurrentPassword = 0 Then
            Call Show_1st_PW_window()
            If Not Flag_PARAM_LOCK_CORRECT_PW Then
                BtnDownloadParameters.Enabled = True
                Call Do_End_Application()
                Exit Sub
            End If
        End If

        Dim ic As Integer
        Dim FileToDownload As String = ""
        BtnBrowse.Enabled = False
        LstBxParamFiles.Enabled = False

        ' A file picked through Browse takes priority over the list selection. List entries are
        ' joined to sALL_Param_DIR.
        If FileFromBrowse = "" Then
            ic = LstBxParamFiles.SelectedIndex
            ' If nothing is selected, the user is warned and both file pickers are turned back on.
            If (ic < 0) Then
                Update_PW_Timeout()
                System.Windows.Forms.MessageBox.Show("Sorry, no file for download was selected", _
                      "Attention!!!", _
                      MessageBoxButtons.OK, MessageBoxIcon.Warning)
                BtnBrowse.Enabled = True
                LstBxParamFiles.Enabled = True
                Update_PW_Timeout()
                Exit Sub
            End If
            FileToDownload = sALL_Param_DIR & "\" & LstBxParamFiles.Items(ic)
        Else
            FileToDownload = FileFromBrowse
        End If
        If Not Validation_Test_for_Write_AllParam(FileToDownload) Then
            Exit Sub
        End If

        ' The library group and pickers are turned back on only after the write.
        Call Write_AllParam(FileToDownload)
        GrLibrary.Enabled = True
        BtnBrowse.Enabled = True
        LstBxParamFiles.Enabled = True
    End Sub


    Private Sub txtSelectedFile_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSelectedFile.GotFocus
        ' Focus and typing in the file box both restart the password timeout.
        Update_PW_Timeout()
    End Sub

    Private Sub txtSelectedFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSelectedFile.TextChanged
        Update_PW_Timeout()
    End Sub

    ''' <summary>
    ''' One timing record. The constructor copies each argument into the field of the same name
    ''' without checking it.
    ''' </summary>
    Public Structure STRU_Timing
        Public OrderNumder As Integer
        Public Sensor_IN_Time As Integer
        Public Time_Between_Sensors As Integer
        Public Sensor_OUT_Time As Integer
        Public Time_on_Scale As Integer
        Public ErrorCode As Integer
        Public Mark1 As Single
        Public Mark2 As Single

        Public Sub New(ByVal OrderNumder_p As Integer, ByVal Sensor_IN_Time_p As Integer, ByVal Time_Between_Sensors_p As Integer, _
                       ByVal Sensor_OUT_Time_p As Integer, ByVal Time_on_Scale_p As Integer, ByVal ErrorCode_p As Integer, _
                       ByVal Mark1_p As Single, ByVal Mark2_p As Single)
            OrderNumder = OrderNumder_p
            Sensor_IN_Time = Sensor_IN_Time_p
            Time_Between_Sensors = Time_Between_Sensors_p
            Sensor_OUT_Time = Sensor_OUT_Time_p
            Time_on_Scale = Time_on_Scale_p
            ErrorCode = ErrorCode_p
            Mark1 = Mark1_p
            Mark2 = Mark2_p
        End Sub
    End Structure

End Class

' Builds a password-request message with the board serial number for the clipboard, and lets the
' user pick the RS485 address the form talks to from a context menu. CreateItemsForConMenu must
' run first, because it fills the MenuItem64 array, indexed by address minus one, that the click
' handler and DisableContextMenu read. The click handler probes the chosen address, checks the
' board's mode, then reads parameters and records the new address while showing progress.
' GlobalConsts.iFirstRS485Address and iPrev_RS485Address hold the current and previous one-based
' addresses shared by these methods.
Option Strict Off
Option Explicit On 
Namespace LCIC_WIM_PARAM
Partial Public Class FrmLCIC_WIM_PARAM_LOCK
	Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Builds a fixed email text that takes the serial number from the ParamLockPW form and leaves
    ''' placeholders for the sender's details, then places it on the clipboard.
    ''' </summary>
    Public Sub CreateClipboardText()
        Dim s As String = ""
        s += "sales1@vendor.example" & vbCrLf
        s += "Hello Vendor," & vbCrLf
        s += "As we forgot our password, " & vbCrLf
        s += "please send us a temporary password for our board." & vbCrLf
        s += "Board Serial Number is " & ParamLockPW.txtSerialNumber__Text & vbCrLf
        s += "Thank you in advance," & vbCrLf
        s += "(FILL YOUR NAME)," & vbCrLf
        s += "(FILL YOUR TITLE)," & vbCrLf
        s += "(FILL YOUR COMPANY NAME)" & vbCrLf

        Clipboard.SetDataObject(s)

    End Sub

    Public Sub CreateItemsForConMenu()

        GlobalConsts.iFirstRS485Address = GlobalConsts.iFirstRS485Address
        GlobalConsts.iPrev_RS485Address = GlobalConsts.iFirstRS485Address

        Dim i As Integer
        Dim chk As CheckState
        Dim idx_disable_address As Integer = -1
        Dim n As Integer

        ' Only addresses checked in the address-selection list get a menu item, and the other
        ' MenuItem64 slots stay Nothing. n keeps menu positions contiguous: if only addresses 3
        ' and 7 are checked, they sit at positions 0 and 1.
        For i = 0 To 63
            chk = GlobalConsts.F_SEL_RS485Address.ChkLstbxRS485Address.GetItemCheckState(i)

            If chk = CheckState.Checked Then
                MenuItem64(i) = New MenuItem
                ContextMenuSelectAddress.MenuItems.AddRange( _
                New MenuItem() {MenuItem64(i)})
                MenuItem64(i).Index = n
                n += 1
                MenuItem64(i).Text = "RS485->" & CStr(i + 1)
                If i + 1 = GlobalConsts.iFirstRS485Address Then
                    idx_disable_address = i
                End If
                AddHandler MenuItem64(i).Click, AddressOf SelectRS485address_Click
            End If
        Next

        ' The current address's item is disabled and shown checked so it can't be picked again,
        ' and Checked always mirrors Not Enabled. If the current address isn't in the checked
        ' list, no item is marked and the previous address keeps its starting value.
        If (idx_disable_address >= 0) And (idx_disable_address <= 63) Then
            MenuItem64(idx_disable_address).Enabled = False
            MenuItem64(idx_disable_address).Checked = Not MenuItem64(idx_disable_address).Enabled
            GlobalConsts.iPrev_RS485Address = idx_disable_address + 1
        End If

    End Sub

    ''' <summary>
    ''' Item text has the form "RS485-&gt;N", so the address is the text after the 7-character
    ''' prefix: "RS485-&gt;12" gives 12.
    ''' </summary>
    Private Sub SelectRS485address_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItem1.Click
        Dim i As Integer
        Dim str As String = sender.text
        Dim S_i_str As String = sender.text

        ParamLockPW.Update_PW_Timeout()

        ' While the form is suspended (the button reads "Resume"), a selection is ignored.
        If btnSuspendResume.Text = "Resume" Then
            Return
        End If

        Try

            ' The previous item is re-enabled before probing, and it is disabled again on failure
            ' so the menu still marks the active address.
            MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled = True
            MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled
            i = str.IndexOf("RS485->")

            If i >= 0 Then
                S_i_str = str.Substring(i + 7)
                i = CType(S_i_str, Integer)

                Dim ret As Integer = ActivateNewAddress_New(i)

                ' A negative result means the address did not answer, so the user is told and the
                ' previous address stays current.
                If ret < 0 Then
                    GlobalConsts.sFirstRS485Address = S_i_str
                    MessageBox.Show("No response from address " & GlobalConsts.sFirstRS485Address & _
                        vbLf & vbCr + "Please select another address.", "Attention!!!", MessageBoxButtons.OK)

                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled = False
                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled

                    Return
                End If

                GlobalConsts.iEnd1_or_Ignore0 = 0

                ' iEnd1_or_Ignore0 is 0 only during this mode check. A result of 0 reactivates the
                ' previous address and keeps it.
                Dim iret As Integer = Is_theBoard_in_Gen_Mode()
                GlobalConsts.iEnd1_or_Ignore0 = 1

                If iret = 0 Then
                    GlobalConsts.sFirstRS485Address = S_i_str
                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled = False
                    MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled
                    ActivateNewAddress_New(GlobalConsts.iPrev_RS485Address)
                    Return
                End If

                ' From here the new address is accepted: its item becomes disabled and checked,
                ' the previous one is enabled, and the previous address is set to the new one.
                GlobalConsts.New_address_Flag = True

                GlobalConsts.iFirstRS485Address = i
                MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled = True
                MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iPrev_RS485Address - 1).Enabled
                MenuItem64(GlobalConsts.iFirstRS485Address - 1).Enabled = False
                MenuItem64(GlobalConsts.iFirstRS485Address - 1).Checked = Not MenuItem64(GlobalConsts.iFirstRS485Address - 1).Enabled
                GlobalConsts.iPrev_RS485Address = GlobalConsts.iFirstRS485Address

                GlobalConsts.AddressChanged_Flag = True
                ' The menu stays disabled while parameters are read and the address is written,
                ' with the progress bar set to 20%, 80% and then 100% of its maximum.
                DisableContextMenu(False)

                ProgressBar1.Visible = True

                ProgressBar1.Value = 0.2 * ProgressBar1.Maximum
                Read_Param_from_Board()


                ProgressBar1.Value = 0.8 * ProgressBar1.Maximum
                Update_RS485Address(GlobalConsts.iFirstRS485Address)

                ProgressBar1.Value = ProgressBar1.Maximum

                GlobalConsts.AddressChanged_Flag = False

                ProgressBar1.Value = ProgressBar1.Maximum

                DisableContextMenu(True)
                ProgressBar1.Visible = False
            Else
                ' Text without the "RS485->" prefix stops via GlobalConsts.DoStop, and so does any
                ' exception, such as one from non-numeric address text.
                GlobalConsts.DoStop()
            End If

        Catch ex As Exception
            GlobalConsts.DoStop()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Nothing changes for USB ports other than USB2SCI, or when the address is 0. Otherwise every
    ''' existing item is set to FT, but the current address's item always stays disabled.
    ''' </summary>
    Private Sub DisableContextMenu(ByVal FT As Boolean)

        If GlobalConsts.sShortPortName.IndexOf("USB") >= 0 Then
            If GlobalConsts.sShortPortName.IndexOf("USB2SCI") < 0 Then
                Return
            End If

        End If

        If GlobalConsts.iFirstRS485Address = 0 Then
            Return
        End If

        Dim i As Integer
        For i = 0 To 63
            If (MenuItem64(i) IsNot Nothing) Then
                MenuItem64(i).Enabled = FT
            End If
        Next

        MenuItem64(GlobalConsts.iFirstRS485Address - 1).Enabled = False
    End Sub

    ''' <summary>
    ''' Holds one record of integer timing and error values plus two Single marks, and the
    ''' constructor copies each argument into the field of the same name.
    ''' </summary>
    Public Structure STRU_Timing
        Dim OrderNumder, Sensor_IN_Time, Time_Between_Sensors, _
        Sensor_OUT_Time, Time_on_Scale, ErrorCode As Integer
        Dim Mark1, Mark2 As Single

        Public Sub New(ByVal OrderNumder_p As Integer, _
            ByVal Sensor_IN_Time_p As Integer, _
            ByVal Time_Between_Sensors_p As Integer, _
            ByVal Sensor_OUT_Time_p As Integer, _
            ByVal Time_on_Scale_p As Integer, _
            ByVal ErrorCode_p As Integer, _
            ByVal Mark1_p As Single, _
            ByVal Mark2_p As Single)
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
End Namespace

Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports LCIC_WIM_PARAM
Imports Xunit

''' <summary>
''' FrmLCIC_WIM_PARAM (LCIC-WIM-PARAM) as a user drives it, against the board stand-in.
''' </summary>
Public Class ParamFormTests

    ''' <summary>
    ''' A parameter file as the upload writes it, for the board with the given serial number.
    ''' </summary>
    Private Shared Function Param_File(ByVal serial As String, ByVal lines As String) As String
        ' Lays out a file as the upload writes it: four header lines, then one line per register
        ' (number, two spaces, value; R15 = 42 gives "15  4.200000e+01"), then ENDPARAM and two
        ' closing lines. Each register line passed in must already end in vbCrLf, since the lines
        ' are appended as they are.
        Return "File name: PARAM_X" & vbCrLf & "Board Serial Number: " & serial & vbCrLf & "Board Version: LCIC-WIM_V3.128" & vbCrLf &
               "Remarks: restored" & vbCrLf & lines & "ENDPARAM" & vbCrLf & "100" & vbCrLf & "Normal" & vbCrLf
    End Function

    ''' <summary>
    ''' Returns a pair of relative path and file text for ProgramRun to put in the run's folder,
    ''' here under PARAM-LIBRARY, where the form looks for parameter files.
    ''' </summary>
    Private Shared Function Library(ByVal name As String, ByVal text As String) As String()
        Return New String() {Path.Combine("PARAM-LIBRARY", name), text}
    End Function

    Private Shared Function Tip(ByVal p As ProgramRun, ByVal c As Control) As String
        ' The form keeps its ToolTip in the private field toolTip1, so it is read by reflection.
        ' If that field is renamed, GetField returns Nothing and the helper fails with a null
        ' reference.
        Dim t As ToolTip = CType(GetType(FrmLCIC_WIM_PARAM).GetField("toolTip1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p.Form), ToolTip)
        Return p.Ui(Function() t.GetToolTip(c))
    End Function

    Private Shared Sub Select_File(ByVal p As ProgramRun, ByVal index As Integer)
        ' The index is set first and the list is then clicked, as a user would. The tests read
        ' txtSelectedFile only after that click.
        p.Ui(Sub() p.Form.LstBxParamFiles.SelectedIndex = index)
        p.Click(p.Form.LstBxParamFiles)
    End Sub

    <Fact>
    Public Sub Start_ConnectsAndShowsTheBoardVersionInTheCaption()
        Using p As New ProgramRun()
            p.WaitStarted()
            Assert.Equal("LCIC-WIM-PARAM V1.05, Card Version LCIC-WIM_V3.128", p.Ui(Function() p.Form.Text))
            Assert.Equal("SCI port COM3", p.Ui(Function() p.Form.LbLShortPortName.Text))
        End Using
    End Sub

    <Fact>
    Public Sub Start_ReadsTheBasicSettings()
        ' R9 = 7 shows up in the counter label and R301 = 0 in the RS-485 address field. An
        ' ordinary start raises no message box at all.
        Using p As New ProgramRun("R9=7" & vbLf & "R301=0")
            p.WaitStarted()
            Assert.Contains("Max. Applied Capacity = 150000", Tip(p, p.Form.DLED_CurWgt))
            Assert.Equal("0", p.Ui(Function() p.Form.txtRS485address.Text))
            Assert.Equal("kg", p.Ui(Function() p.Form.LbLUnit.Text))
            Assert.Equal("0.1", p.Ui(Function() p.Form.LbLResolution.Text))
            Assert.Equal("7", p.Ui(Function() p.Form.LbLCounterD.Text))
            Assert.Equal("SN-000123", p.Ui(Function() p.Form.txtSerialNumber.Text))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Start_WarnsWhenTheSerialNumberIsNotSet()
        ' With all four of R1066 to R1069 holding this value, the start warns that the card serial
        ' number is missing.
        Using p As New ProgramRun("R1066=-1.797693e+308" & vbLf & "R1067=-1.797693e+308" & vbLf & "R1068=-1.797693e+308" & vbLf & "R1069=-1.797693e+308")
            p.WaitStarted()
            Assert.Contains("Attention!!! for VELLENO staff!: Card Serial Number is not set.", p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub LiveWeight_ShowsTheLoadItsStabilityAndOverflow()
        Using p As New ProgramRun()
            p.WaitStarted()
            Dim load As String = Path.Combine(p.Folder, "COM3.load")
            ' The raw load for the board on COM3 comes from COM3.load in the run's folder. Going
            ' by these asserts, 130000 shows as 10.0 and 120000 as 0.0.
            File.WriteAllText(load, "130000")
            p.WaitFor("the weight 10.0", Function() p.Form.DigitalLED1.Text.Trim() = "10.0")
            ' Swings the load between 130000 and 130300 every 60 ms, 81 writes in about five
            ' seconds. Successive readings therefore differ, and stability drops just below 100 %.
            Dim moving As New Thread(Sub()
                                         For i As Integer = 0 To 80
                                             File.WriteAllText(load, CStr(130000 + 300 * (i Mod 2)))
                                             Thread.Sleep(60)
                                         Next
                                     End Sub)
            moving.Start()
            p.WaitFor("a stability", Function() p.Form.LbLStability.Text.StartsWith("Stability 99.9"))
            ' The thread is joined before the overflow value is written, so a late write from it
            ' cannot replace that value.
            moving.Join()
            File.WriteAllText(load, "8388408")
            p.WaitFor("the overflow", Function() p.Form.LbLWeight.Text = "Overflow")
            File.WriteAllText(load, "120000")
            p.WaitFor("the weight 0.0", Function() p.Form.LbLWeight.Text = "" AndAlso p.Form.DigitalLED1.Text.Trim() = "0.0")
        End Using
    End Sub

    <Fact>
    Public Sub Upload_WritesTheAddressRangeToAFileInParamLibrary()
        Using p As New ProgramRun("R15=42" & vbLf & "R17=-3.5")
            p.WaitStarted()
            ' Every message box is answered OK, including the success message that ends the
            ' upload.
            p.Answer = Function(text) DialogResult.OK
            ' Ctrl+A brings up the address range group, so txtAddrMin and txtAddrMax can be set.
            p.Press(p.Form, Keys.Control Or Keys.A)
            p.Ui(Sub()
                     p.Form.txtAddrMin.Text = "13"
                     p.Form.txtAddrMax.Text = "18"
                     p.Form.txtRemarks.Text = "before the repair"
                     p.Form.btnUploadParameters.PerformClick()
                 End Sub)
            Dim files() As String = Directory.GetFiles(Path.Combine(p.Folder, "PARAM-LIBRARY"))
            Dim name As String = Path.GetFileName(files.Single())
            ' The file name is built from the board version and serial number read at start,
            ' followed by a part the test does not pin down.
            Assert.StartsWith("PARAM_LCIC-WIM_V3.128_SN-000123_", name)
            Assert.StartsWith("Success!!!: All parameters were uploaded successfully to file:", p.Messages.Single())
            Dim lines() As String = File.ReadAllLines(files(0))
            ' Of the range 13 to 18 only R15 and R17 were set for this run, and only they get a
            ' line; for example, -3.5 is written as "17  -3.500000e+00". Registers 13, 14, 16 and
            ' 18 leave no line.
            Assert.Equal({"File name: " & Path.GetFileNameWithoutExtension(name), "Board Serial Number: SN-000123", "Board Version: LCIC-WIM_V3.128",
                          "Remarks: before the repair", "15  4.200000e+01", "17  -3.500000e+00", "ENDPARAM"}, lines.Take(7).ToArray())
            Assert.Equal("Normal", lines.Last())
            ' After the upload the new file is both listed and selected.
            Assert.Equal({name}, p.Ui(Function() p.Form.LstBxParamFiles.Items.Cast(Of String)().ToArray()))
            Assert.Equal(name, p.Ui(Function() p.Form.txtSelectedFile.Text))
        End Using
    End Sub

    <Fact>
    Public Sub Upload_CancelledAndConfirmedLeavesNoFile()
        Using p As New ProgramRun()
            p.WaitStarted()
            ' Only the abort question is answered Yes; any other box gets OK.
            p.Answer = Function(text) If(text.StartsWith("Are you sure you want to abort"), DialogResult.Yes, DialogResult.OK)
            ' The upload click runs from a second thread, so this thread stays free to watch the
            ' progress bar and press Cancel while the upload is going.
            Dim upload As New Thread(Sub() p.Ui(Sub() p.Form.btnUploadParameters.PerformClick()))
            upload.Start()
            ' Waiting until progress passes 20 makes the cancel land in the middle of the upload
            ' rather than before it starts.
            p.WaitFor("the upload", Function() p.Form.ProgressBar1.Value > 20)
            p.Ui(Sub() p.Form.btnCancel.PerformClick())
            upload.Join()
            ' The abort question is the only message: there is no success message, and the next
            ' line shows no file was left in PARAM-LIBRARY.
            Assert.Equal({"Attention!!!: Are you sure you want to abort the process?"}, p.Messages.ToArray())
            Assert.Empty(Directory.GetFiles(Path.Combine(p.Folder, "PARAM-LIBRARY")))
            Assert.True(p.Ui(Function() p.Form.btnUploadParameters.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub FileList_SelectsByClickKeysAndBrowse()
        ' A parameter file outside the library, in the temp folder, to be picked through Browse.
        ' The Finally deletes it even when an assertion fails.
        Dim other As String = Path.Combine(Path.GetTempPath(), "PARAM_other_" & Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllText(other, Param_File("SN-000123", "20  1.000000e+00" & vbCrLf))
        Try
            Using p As New ProgramRun("", {Library("PARAM_a.txt", Param_File("SN-000123", "")), Library("PARAM_b.txt", Param_File("SN-000123", ""))})
                p.WaitStarted()
                Assert.Equal({"PARAM_a.txt", "PARAM_b.txt"}, p.Ui(Function() p.Form.LstBxParamFiles.Items.Cast(Of String)().ToArray()))
                ' The names are drawn in the window's text colour, not in the white of the group box.
                Assert.Equal(SystemColors.WindowText, p.Ui(Function() p.Form.LstBxParamFiles.ForeColor))
                Select_File(p, 0)
                Assert.Equal("PARAM_a.txt", p.Ui(Function() p.Form.txtSelectedFile.Text))
                p.Ui(Sub() p.Form.LstBxParamFiles.SelectedIndex = 1)
                ' Imitates the Down arrow being released on the list. The index is moved first,
                ' then the protected OnKeyUp is invoked by reflection so the form's KeyUp handling
                ' sees the new selection.
                p.Ui(Sub() p.Form.LstBxParamFiles.GetType().GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.Form.LstBxParamFiles, New Object() {New KeyEventArgs(Keys.Down)}))
                Assert.Equal("PARAM_b.txt", p.Ui(Function() p.Form.txtSelectedFile.Text))
                ' When the file dialog is shown, it is answered with the path of the outside file.
                p.OnShown("DialogForm") = Sub(f) ProgramRun.Answer_File_Dialog(f, other)
                p.Ui(Sub() p.Form.BtnBrowse.PerformClick())
                Assert.Equal(other, p.Ui(Function() p.Form.txtSelectedFile.Text))
                ' A file picked by Browse is not one of the listed files, so the list selection is
                ' cleared.
                Assert.Equal(-1, p.Ui(Function() p.Form.LstBxParamFiles.SelectedIndex))
            End Using
        Finally
            File.Delete(other)
        End Try
    End Sub

    <Fact>
    Public Sub Download_WritesTheFileToTheBoardAndVerifiesEachValue()
        Using p As New ProgramRun("", {Library("PARAM_a.txt", Param_File("SN-000123", "15  4.200000e+01" & vbCrLf & "301  0" & vbCrLf & "1500  -2.5" & vbCrLf))})
            p.WaitStarted()
            ' Two boxes come up: the download question, answered Yes, and the success message
            ' counted below.
            p.Answer = Function(text) If(text.StartsWith("Are you sure you want to DOWNLOAD"), DialogResult.Yes, DialogResult.OK)
            Select_File(p, 0)
            p.Ui(Sub() p.Form.BtnDownloadParameters.PerformClick())
            Assert.Equal(2, p.Messages.Count)
            Assert.StartsWith("Success!!!: All parameters from file:", p.Messages(1))
            ' The file's Remarks line is copied into the form.
            Assert.Equal("restored", p.Ui(Function() p.Form.txtRemarks.Text))
            ' The values are read back from the board itself, so the write is proven and not only
            ' reported.
            Assert.Equal(42, p.Register(15))
            Assert.Equal(-2.5, p.Register(1500))
        End Using
    End Sub

    <Fact>
    Public Sub Download_RefusesABadFile()
        ' "forty-two" is not a number, so the file is rejected as a whole before anything is
        ' written.
        Using p As New ProgramRun("", {Library("PARAM_bad.txt", Param_File("SN-000123", "15  forty-two" & vbCrLf))})
            p.WaitStarted()
            Select_File(p, 0)
            p.Ui(Sub() p.Form.BtnDownloadParameters.PerformClick())
            Assert.StartsWith("Attention!!!: The file ", p.Messages.Single())
            Assert.Contains("is not a valid parameters file.", p.Messages(0))
            Assert.True(p.Ui(Function() p.Form.LstBxParamFiles.Enabled AndAlso p.Form.BtnBrowse.Enabled))
            ' R15 still holds the same value the serial-number test uses to mark unset registers,
            ' so nothing reached the board.
            Assert.Equal(-1.797693E+308, p.Register(15))
        End Using
    End Sub

    <Fact>
    Public Sub Download_OfAnotherBoardsFileIsWarnedAboutAndCanBeDeclined()
        ' The file was uploaded from board SN-000999, while the board on COM3 reports SN-000123.
        Using p As New ProgramRun("", {Library("PARAM_x.txt", Param_File("SN-000999", "15  4.200000e+01" & vbCrLf))})
            p.WaitStarted()
            Select_File(p, 0)
            p.Ui(Sub() p.Form.BtnDownloadParameters.PerformClick())
            ' The mismatch warning is the only box. With the run's default answer the download
            ' stops there, and R15 keeps its unset value.
            Assert.Contains("* You ask to download to board serial numbered SN-000123.", p.Messages.Single())
            Assert.Contains("but this set of parameters was uploaded from board #  SN-000999.", p.Messages(0))
            Assert.Equal(-1.797693E+308, p.Register(15))
        End Using
    End Sub

    <Fact>
    Public Sub Download_ToALockedBoardAsksForThePasswordAndCountsItsTimeDown()
        ' The board password "pass77": "pas" and "s77" in R2006 and R2007.
        Using p As New ProgramRun("R2006=7364979" & vbLf & "R2007=7550775" & vbLf & "R2008=0", {Library("PARAM_a.txt", Param_File("SN-000123", "15  4.200000e+01" & vbCrLf))})
            p.WaitStarted()
            p.Answer = Function(text) If(text.StartsWith("Are you sure you want to DOWNLOAD"), DialogResult.Yes, DialogResult.OK)
            Dim refused As String = Nothing
            ' The password dialog is driven from its Shown hook. A wrong password goes first and
            ' its refusal text is kept; then the right one lets the download go on.
            p.OnShown("FrmPassword") = Sub(f)
                                           Dim box As TextBox = CType(f.Controls.Find("txtPassword", True)(0), TextBox)
                                           Dim ok As Button = CType(f.Controls.Find("btnOK_Password", True)(0), Button)
                                           Dim msg As Label = CType(f.Controls.Find("LbLPW_msg", True)(0), Label)
                                           box.Text = "pass78"
                                           ok.PerformClick()
                                           refused = msg.Text
                                           box.Text = "pass77"
                                           ok.PerformClick()
                                       End Sub
            Select_File(p, 0)
            p.Ui(Sub() p.Form.BtnDownloadParameters.PerformClick())
            Assert.Equal("Password is not correct", refused)
            Assert.StartsWith("Success!!!: All parameters from file:", p.Messages.Last())
            ' After a correct password the form counts the password's validity down. The wait
            ' catches the label while its number still starts with 99.
            p.WaitFor("the countdown", Function() p.Form.LbLTimeoutMessage.Visible AndAlso p.Form.LbLTimeoutMessage.Text.StartsWith("Password is expiring in 99"))
            Assert.Equal(42, p.Register(15))
        End Using
    End Sub

    <Fact>
    Public Sub RS485_TheAddressMenuAndTheAddressField()
        Using p As New ProgramRun("R301=5")
            p.WaitStarted()
            Assert.Equal("5", p.Ui(Function() p.Form.txtRS485address.Text))
            ' The context menu holds a single entry for the one board found, named after its
            ' address and ticked.
            Dim menu As MenuItem = p.Ui(Function() p.Form.ContextMenu.MenuItems.Cast(Of MenuItem)().Single())
            Assert.Equal("RS485->5", menu.Text)
            Assert.True(menu.Checked)
            p.Ui(Sub() menu.PerformClick())
            ' Choosing the entry titles the reading group with the address and leaves the
            ' resolution as it was, without any message.
            Assert.Equal("Current Reading (RS485 address = 5)", p.Ui(Function() p.Form.GrCurWeight.Text))
            Assert.Equal("0.1", p.Ui(Function() p.Form.LbLResolution.Text))
            Assert.Empty(p.Messages)
            ' 70 lies above the accepted range of 0 to 64, so the field turns yellow and the error
            ' label names the range.
            p.Type(p.Form.txtRS485address, "70")
            Assert.Equal("Value out of range [0, 64 ]", p.Ui(Function() p.Form.lblErrMessage.Text))
            Assert.Equal(Color.Yellow, p.Ui(Function() p.Form.txtRS485address.BackColor))
        End Using
    End Sub

    <Fact>
    Public Sub Start_TakesTheBoardOutOfItsRunningMode()
        ' A reset with the auto-transmit interval R20 set leaves the board sending its readings.
        Using p As New ProgramRun("R20=53", Nothing, "S")
            ' The caption and unit are read only after the start, so they show the form got past
            ' the readings the board was sending.
            p.WaitStarted()
            Assert.Equal("LCIC-WIM-PARAM V1.05, Card Version LCIC-WIM_V3.128", p.Ui(Function() p.Form.Text))
            Assert.Equal("kg", p.Ui(Function() p.Form.LbLUnit.Text))
        End Using
    End Sub

    <Fact>
    Public Sub SuspendResumeKeysAndCloseWithTheWarning()
        Using p As New ProgramRun()
            p.WaitStarted()
            p.Press(p.Form, Keys.Control Or Keys.I)
            p.Ui(Sub() p.Form.btnSuspendResume.PerformClick())
            Assert.Equal("Resume", p.Ui(Function() p.Form.btnSuspendResume.Text))
            File.WriteAllText(Path.Combine(p.Folder, "COM3.load"), "130000")
            ' While the form is suspended, the new load of 10.0 must not reach the display within
            ' 1.5 s, so the LED stays at 0.0.
            Thread.Sleep(1500)
            Assert.Equal("0.0", p.Ui(Function() p.Form.DigitalLED1.Text.Trim()))
            p.Ui(Sub() p.Form.btnSuspendResume.PerformClick())
            p.WaitFor("the weight after resuming", Function() p.Form.DigitalLED1.Text.Trim() = "10.0")
            ' Ctrl+A shows the address range group.
            p.Press(p.Form, Keys.Control Or Keys.A)
            Assert.True(p.Ui(Function() p.Form.GrMiniMaxAddresses.Visible))
            ' The close asks first; answered No, the program stays.
            p.Ui(Sub() p.Form.Close())
            ' With the run's default answer the exit question is declined, so the form stays
            ' visible.
            Assert.Equal("Attention!!!: Are you sure you want to exit the LCIC-WIM-PARAM application?", p.Messages.Single())
            Assert.True(p.Ui(Function() p.Form.Visible))
        End Using
    End Sub

End Class

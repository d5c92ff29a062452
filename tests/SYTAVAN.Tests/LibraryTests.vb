Imports System.IO
Imports SYTAVAN
Imports Xunit

''' <summary>The calibration library (files *.Lbr in the Library folder).</summary>
Public Class LibraryTests

    ''' <summary>Writes a library file as the wizard does when it saves with "Save to Library".</summary>
    Private Shared Sub SaveToLibrary(ByVal f As frm_LCIC_WIM_CALIB, ByVal name As String)
        ' The Library folder is made first, so the save has a folder to write into.
        Directory.CreateDirectory(GlobalConsts.Full_Library_Dir_name)
        f.Save_Calib_2_Library(Path.Combine(GlobalConsts.Full_Library_Dir_name, name & ".Lbr"))
    End Sub

    ''' <summary>
    ''' Opens the library form from step 2, where its button must be enabled. Then it waits until
    ''' GlobalConsts holds the form and the form is visible.
    ''' </summary>
    Private Shared Function OpenLibrary(ByVal w As Wizard) As Lib_CalibForm
        StepsTests.GoToStep(w, 2)
        Assert.True(w.Form.btnLibrary.Enabled)
        w.Form.btnLibrary.PerformClick()
        w.WaitFor(Function() GlobalConsts.Lib_Calib_Form IsNot Nothing AndAlso GlobalConsts.Lib_Calib_Form.Visible)
        Return GlobalConsts.Lib_Calib_Form
    End Function

    ''' <summary>
    ''' Cuts each item's text at its first dot, so a name such as "Truck1.Lbr" lists as "Truck1".
    ''' </summary>
    Private Shared Function Names(ByVal libForm As Lib_CalibForm) As String()
        Return libForm.Lst_bx_LibraryFiles.Items.Cast(Of Object)().Select(Function(x) x.ToString().Split("."c)(0)).ToArray()
    End Function

    <Fact>
    Public Sub Library_ListsSelectsSavesTheCurrentCalibrationDeletes_AndRefusesAChangedFile()
        Using w As New Wizard(StartTests.Calibrated)
            SaveToLibrary(w.Form, "Truck1")
            Dim libForm As Lib_CalibForm = OpenLibrary(w)
            Assert.Equal({"Truck1"}, Names(libForm))
            libForm.Lst_bx_LibraryFiles.SelectedIndex = 0
            Assert.True(libForm.GrBoxLibraryParameters.Visible)
            Assert.Equal("100", libForm.txtGain_LC.Text)
            Assert.Equal("120000", libForm.txtZeroA2D_LC.Text)

            ' Ctrl+Shift+A saves the current calibration. With Truck1 already listed, the new file
            ' is Truck1(0).Lbr, and the names are sorted so the list order is not relied on.
            Wizard.Key(libForm, Keys.Control Or Keys.Shift Or Keys.A)
            Assert.Equal({"Truck1", "Truck1(0)"}, Names(libForm).OrderBy(Function(n) n).ToArray())
            Assert.True(File.Exists(Path.Combine(w.Folder, "Library", "Truck1(0).Lbr")))

            ' Truck1(0) is found by name, not by position, before it is deleted.
            libForm.Lst_bx_LibraryFiles.SelectedIndex = Names(libForm).ToList().IndexOf("Truck1(0)")
            libForm.btnDelete.PerformClick()
            Assert.Equal({"Truck1"}, Names(libForm))
            Assert.False(File.Exists(Path.Combine(w.Folder, "Library", "Truck1(0).Lbr")))

            Dim file1 As String = Path.Combine(w.Folder, "Library", "Truck1.Lbr")
            ' The attributes are reset so the file can be rewritten even if it was saved
            ' read-only. The zero in the file is then changed by one count.
            File.SetAttributes(file1, FileAttributes.Normal)
            File.WriteAllText(file1, File.ReadAllText(file1).Replace("ZeroA2D, 120000", "ZeroA2D, 120001"))
            ' Setting -1 first makes the selection of index 0 a change again, so the file is read
            ' anew and the edit is found.
            libForm.Lst_bx_LibraryFiles.SelectedIndex = -1
            libForm.Lst_bx_LibraryFiles.SelectedIndex = 0
            ' Only the first 20 characters of the message are matched.
            Assert.Contains(w.Messages, Function(m) m.Contains(Messages.LibFileChangedOut.Substring(0, 20)))
            Assert.False(libForm.GrBoxLibraryParameters.Visible)
            Assert.False(libForm.btnSaveToBoard.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Library_SavesTheSelectedCalibrationToTheBoard()
        Using w As New Wizard(StartTests.Calibrated)
            Dim f As frm_LCIC_WIM_CALIB = w.Form
            ' The wizard's values are set before the save, so the library file holds zero 125000
            ' and gain 0.02 rather than the board's values.
            f.Zero_A2D_Final = 125000
            f.Gain_Final = "0.02"
            SaveToLibrary(f, "Other")
            Dim libForm As Lib_CalibForm = OpenLibrary(w)
            libForm.Lst_bx_LibraryFiles.SelectedIndex = 0
            Assert.True(libForm.btnSaveToBoard.Enabled)
            libForm.btnSaveToBoard.PerformClick()
            w.WaitFor(Function() w.Messages.Any(Function(m) m.Contains(Messages.sSuccessInCalibration)), 60)
            w.WaitFor(Function() CInt(f.LbLZeroA2D_LC.Text) = 125000)
            ' After the write, the form shows the board's new values: the zero 125000 and, for the
            ' gain 0.02, the value 50, which is 1 / 0.02.
            Assert.Equal("50", f.LbLGainStep1Val.Text)
        End Using
    End Sub

End Class

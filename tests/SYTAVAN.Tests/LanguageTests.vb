Imports System.IO
Imports SYTAVAN
Imports Xunit

''' <summary>The language chosen from the language files, in effect at the next start.</summary>
Public Class LanguageTests

    ''' <summary>
    ''' Writes a controls file in the Var(1) name = "text" form, with the five gsFirst_Warning texts
    ''' set to "*" and the given welcome and OK texts.
    ''' </summary>
    Private Shared Sub WriteControls(ByVal folder As String, ByVal welcome As String, ByVal ok As String)
        Directory.CreateDirectory(folder)
        File.WriteAllLines(Path.Combine(folder, "Calibration_Controls.txt"), {
            "' the first texts of the controls file",
            "Var(1) gsFirst_Warning2 = ""*""", "Var(1) gsFirst_Warning6 = ""*""", "Var(1) gsFirst_Warning7 = ""*""",
            "Var(1) gsFirst_Warning8 = ""*""", "Var(1) gsFirst_Warning9 = ""*""",
            "Var(1) WLWelcomeTo_Text = """ & welcome & """", "Var(1) WLCbtnOk_Text = """ & ok & """"})
    End Sub

    <Fact>
    Public Sub TheLanguageMenuWritesTheChoice_AndTheTextsChangeAtTheNextStart()
        ' The program is not started yet, so the language folders and Lang.txt exist before its
        ' first read of them.
        Using w As New Wizard(StartTests.Calibrated, start:=False)
            Dim langs As String = Path.Combine(w.Folder, "LANGS")
            WriteControls(Path.Combine(langs, "GERMAN"), "Willkommen bei", "Gut")
            WriteControls(Path.Combine(langs, "ENGLISH(IMS)"), "Welcome to", "Ok")
            File.WriteAllText(Path.Combine(langs, "Lang.txt"), "GERMAN" & vbCrLf)
            ' Appldir points the program at the test folder, where LANGS lies.
            GlobalConsts.Appldir = w.Folder
            w.Start()
            Assert.Equal("Willkommen bei", GlobalConsts.WLWelcomeTo_Text)
            Assert.Equal("Gut", GlobalConsts.WLCbtnOk_Text)
            ' The button shows the first two letters of the chosen language: GERMAN gives GE, and
            ' ENGLISH(IMS) later gives EN.
            Assert.Equal("GE", w.Form.btnLang.Text)
            Dim english As MenuItem = w.Form.MenuLang.Single(Function(m) m.Text = "ENGLISH(IMS)")
            Assert.True(w.Form.MenuLang.Single(Function(m) m.Text = "GERMAN").Checked)

            ' The menu rewrites the first line of Lang.txt at once, but the loaded texts stay
            ' German until the restart.
            english.PerformClick()
            Assert.Equal("ENGLISH(IMS)", File.ReadAllLines(Path.Combine(langs, "Lang.txt"))(0))
            Assert.Equal("Willkommen bei", GlobalConsts.WLWelcomeTo_Text)

            w.Restart()
            Assert.Equal("Welcome to", GlobalConsts.WLWelcomeTo_Text)
            Assert.Equal("EN", w.Form.btnLang.Text)
        End Using
    End Sub

End Class

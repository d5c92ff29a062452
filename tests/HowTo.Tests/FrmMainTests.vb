Imports System.IO
Imports System.Threading
Imports HowTo
Imports Xunit

''' <summary>
''' frmMain as a user drives it, against the board stand-in on COM3 and a silent port on COM4.
''' </summary>
Public Class FrmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary folder. It becomes the current directory for the
    ''' form, and Dispose deletes it with everything in it.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "howto-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Board As BoardStandIn
    Private ReadOnly m_Silent As BoardStandIn
    Private ReadOnly m_Form As frmMain

    Public Sub New()
        ' The board on port 3 answers, while the one on port 4 gets "--silent", so the board check
        ' has to tell a port that merely opens from one that replies.
        m_Board = New BoardStandIn(3, m_Folder)
        m_Silent = New BoardStandIn(4, m_Folder, "--silent")
        ' This is set before the form is built, so whatever the form reads or writes by relative
        ' path lands in the test's folder.
        Environment.CurrentDirectory = m_Folder
        m_Form = New frmMain()
        m_Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The order matters. The form goes first so it lets go of its ports before the two boards
    ''' stop. The current directory is then moved off the folder, because Windows cannot delete a
    ''' directory that is a process's current directory.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Form.IsDisposed Then m_Form.Dispose()
        m_Board.Dispose()
        m_Silent.Dispose()
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' The board check button is enabled only after the port scan, as the start and port tests
    ''' show, so the two clicks must come in this order.
    ''' </summary>
    Private Sub FindBoard()
        m_Form.btnCheckForPorts.PerformClick()
        m_Form.btnCheckLCIC.PerformClick()
    End Sub

    Private Sub Send(ByVal command As String, ByVal withReturn As Boolean)
        m_Form.ChkWithRet.Checked = withReturn
        m_Form.txtUserCommand.Text = command
        m_Form.btnSendUserCommand.PerformClick()
    End Sub

    <Fact>
    Public Sub Start_DetectsTheVcpDriverAndOffersTheBaudRates()
        Assert.EndsWith("(detected: VCP (Virtual COM Port) Driver)", m_Form.Text)
        Assert.Equal({"14400", "19200", "28800", "38400", "57600", "115200", "921600"}, m_Form.cbxBaudrate.Items.Cast(Of String)().ToArray())
        Assert.Equal("115200", m_Form.cbxBaudrate.Text)
        Assert.False(m_Form.btnCheckLCIC.Enabled)
    End Sub

    <Fact>
    Public Sub CheckForPorts_TicksThePortsThatOpen()
        m_Form.btnCheckForPorts.PerformClick()
        Assert.Equal({"COM3", "COM4"}, m_Form.clstPorts.CheckedItems.Cast(Of String)().ToArray())
        ' Every port number is listed, 255 entries, while only the two that open are ticked.
        Assert.Equal(255, m_Form.clstPorts.Items.Count)
        Assert.True(m_Form.btnCheckLCIC.Enabled)
        Assert.False(m_Form.btnCheckForPorts.Enabled)
    End Sub

    <Fact>
    Public Sub CheckLCIC_NamesThePortThatAnswersAndNotTheSilentOne()
        FindBoard()
        Assert.Contains("Port 3 is a responsive LCIC.", m_Form.txtStatus.Text)
        Assert.Contains("Port 4 is not a responsive LCIC.", m_Form.txtStatus.Text)
        Assert.Equal("Using LCIC on COM3", m_Form.txtSelectedLCIC.Text)
        Assert.True(m_Form.txtUserCommand.Enabled)
    End Sub

    <Fact>
    Public Sub ChangingTheBaudRate_LocksCommandsUntilTheBoardIsFoundAgain()
        FindBoard()
        m_Form.cbxBaudrate.SelectedItem = "57600"
        Assert.False(m_Form.txtUserCommand.Enabled)
        Assert.True(m_Form.btnCheckLCIC.Enabled)
        ' The status is cleared so the assertion below can only match what the second board check
        ' writes.
        m_Form.txtStatus.Clear()
        m_Form.btnCheckLCIC.PerformClick()
        Assert.Contains("Port 3 is a responsive LCIC.", m_Form.txtStatus.Text)
    End Sub

    <Fact>
    Public Sub SendUserCommand_ShowsTheReplyWithAndWithoutReturn()
        FindBoard()
        m_Form.btnClear.PerformClick()
        Assert.Equal("", m_Form.txtStatus.Text)
        Send("V", False)
        Assert.Contains("LCIC", m_Form.txtStatus.Text)
        Assert.True(m_Form.btnStop_Fast_Mode.Enabled)
        m_Form.btnClear.PerformClick()
        Send("R2", True)
        ' With the return box checked, the reply holds the echoed "2" with a carriage return and a
        ' number in exponent form. For "1.000000e+00" the pattern matches at "0e+00".
        Assert.Contains("2" & vbCr, m_Form.txtStatus.Text)
        Assert.Matches("\de[+-]\d\d", m_Form.txtStatus.Text)
    End Sub

    <Fact>
    Public Sub StopFastMode_ShowsTheBoardsAnswerAndClosesThePort()
        FindBoard()
        Send("V", False)
        m_Form.btnStop_Fast_Mode.PerformClick()
        Assert.Contains("ms=", m_Form.txtStatus.Text)
        Assert.False(m_Form.btnStop_Fast_Mode.Enabled)
        Assert.True(m_Form.btnSendUserCommand.Enabled)
    End Sub

    <Fact>
    Public Sub BlankCommand_CannotBeSentByTheButton()
        FindBoard()
        m_Form.txtUserCommand.Text = "   "
        Assert.False(m_Form.btnSendUserCommand.Enabled)
    End Sub

    <Fact>
    Public Sub AboutAndExit()
        Dim title As String = Nothing
        ' If the About box is shown modally, PerformClick returns only once it is closed. The
        ' timer ticks on the UI thread's message loop, keeps the box's caption and closes it.
        Dim t As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               Dim about As frmAbout = Application.OpenForms.OfType(Of frmAbout)().FirstOrDefault()
                               If about IsNot Nothing Then title = about.Text : about.Close()
                           End Sub
        t.Start()
        m_Form.mnuAbout.PerformClick()
        t.Stop()
        Assert.Equal("About HowTo", title)
        m_Form.mnuExit.PerformClick()
        Assert.True(m_Form.IsDisposed)
    End Sub

End Class

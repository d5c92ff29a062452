Imports System.IO
Imports TORLATO
Imports Xunit

''' <summary>
''' The RS-485 address of the board, the language files and the parameter library, as a user
''' drives them, against the board stand-in.
''' </summary>
Public Class NetworkLanguageLibraryTests

    <Fact>
    Public Sub Rs485_TheScanFindsTheBoardsAddress_TheMenuListsIt_AndASilentAddressIsRefused()
        ' With R301=5 the scan at start settles on address 5; the address list marks it checked
        ' and detected, and the menu holds that single entry, checked.
        Using p As New TorlatoProgram(StartTests.WimBoard(301) & vbLf & "R301=5")
            p.WaitStarted()
            Assert.Equal(5, iFirstRS485Address)
            Assert.Equal(ColChecked_And_Detected, p.Ui(Function() F_SEL_RS485Address.chkAddressList(5).BackColor))
            Assert.Equal({"RS485->5"}, p.Ui(Function() p.Form.ContextMenuSelectAddress.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray()))
            Assert.True(p.Ui(Function() p.Form.ContextMenuSelectAddress.MenuItems(0).Checked))
            ' Ticking address 7 and running the click handler probes it; no board answers there,
            ' so a message naming 7 appears and the check box takes the checked-but-not-detected
            ' colour.
            p.Ui(Sub() F_SEL_RS485Address.chkAddressList(7).Checked = True)
            p.Ui(Sub() F_SEL_RS485Address.chkAddressList_Base_ClickNew(F_SEL_RS485Address.chkAddressList(7)))
            Assert.Contains(p.Messages, Function(m) m.Contains("7"))
            Assert.Equal(ColChecked_And_Not_Detected, p.Ui(Function() F_SEL_RS485Address.chkAddressList(7).BackColor))
        End Using
    End Sub

    ''' <summary>
    ''' On a sort board, "Use all machine's cards" lists the machines of ..\GroupsFile.txt (written by an
    ''' outside program: a header line, then for each machine its name line, one line for each port and
    ''' "End of Machine # k"; the loader takes the text after each colon) and the first one's ports, and
    ''' Save to Board writes the changed filter to the board on each of those ports.
    ''' </summary>
    <Fact>
    Public Sub Groups_TheGroupsFileListsTheMachinesPorts_AndSaveToBoardWritesEachBoard()
        Using p As New TorlatoProgram("V=LCIC-WIM/V7.100" & vbLf & "R301=0")
            p.WaitStarted()
            ' The groups file is written under p.Root after start, before the group option is
            ' ticked and reads it.
            File.WriteAllText(Path.Combine(p.Root, "GroupsFile.txt"),
                "Machines: 1" & vbCrLf & "Machine: Line1" & vbCrLf & "Port: 4" & vbCrLf & "Port: 3" & vbCrLf & "End of Machine # 1" & vbCrLf)
            ' A second board on port 4 reads the same data file, so both of the machine's ports, 4
            ' and 3, have a board answering.
            Using second As New BoardStandIn(4, p.Folder, "--data """ & Path.Combine(p.Root, "board.dat") & """")
                Assert.True(p.Ui(Function() p.Form.ChkGroup.Visible AndAlso p.Form.ChkGroup.Enabled))
                p.Click(p.Form.ChkGroup)
                ' The machine name keeps the space that follows its colon, and the ports stay in
                ' file order.
                Assert.Equal({" Line1"}, p.Ui(Function() p.Form.ListboxGroup.Items.Cast(Of String)().ToArray()))
                Assert.Equal({4, 3}, p.Ui(Function() p.Form.ListBoxPorts.Items.Cast(Of Integer)().ToArray()))
                ' Save to Board writes Filter1 to register 23; 32 is read back from the first
                ' board, then port 4 is queried directly.
                p.Type(p.Form.txtFilter1, "32")
                p.Click(p.Form.btnSaveToBoard)
                Assert.Equal(32.0, p.Register(23))
                ' A raw query on port 4: the reply echoes the register number, then gives the
                ' value in exponent form, each part ended by a carriage return; ReadCOM's count
                ' trims the buffer to what arrived.
                Dim reply As String = p.Ui(Function()
                                               Dim com As New COMport_DirectUSB
                                               com.Open(4, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                                               com.WriteCOM("R23" & vbCr)
                                               Dim k As Integer = com.ReadCOM(64)
                                               com.Close()
                                               Return com.InputStreamString.Substring(0, k)
                                           End Function)
                Assert.Equal("23" & vbCr & "3.200000e+01" & vbCr, reply)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A Settings_Messages.txt whose texts are "&lt;tag&gt; &lt;name&gt;".
    ''' </summary>
    Private Shared Function Messages_File(ByVal tag As String) As String
        ' Each listed name becomes a Var(1) line whose text is the tag and the name, so a test can
        ' tell which language file a loaded text came from.
        Dim names As String() = {"DefaultParamMsg1", "DefaultParamMsg2", "DefaultParamMsg3", "csAnalog_Output", "sAdvanced",
            "csGeneral_Setpoints", "csAreUsureUwant2Exit_XXX", "sAreUsure2ExitXXchangedData1", "sAreUsure2ExitXXchangedData2",
            "csAreUsureUwant2Exit", "sInvalidSP_0", "sInvalidSP_OR", "sInvalidSP_PC", "sInvalidSP_1", "sInvalidSP_2", "sInvalidSP_3",
            "XXXinfoMsg2", "XXXinfoMsg3", "sActivateThisOp1", "sActivateThisOp2", "sActivateThisOp3", "sAre_you_sure_you_want_to_change",
            "sThis_will_cause_a_card_reset", "theSCIBaudRate_to", "theSamplingRate_to", "sThresholdIscorrupt_Txt1",
            "sThresholdIscorrupt_Txt2", "EstimatedSpeedMoreMaxSpeed", "MaxSpeedLessEstimatedSpeed", "sCard_is_Locked_Forever",
            "sYou_can_only_VIEW_the_parameters"}
        Return String.Join(vbCrLf, names.Select(Function(n) "Var(1) " & n & " = """ & tag & " " & n & """")) & vbCrLf
    End Function

    <Fact>
    Public Sub Language_StartsWithTheOneLangTxtNames_CtrlLShowsItsButton_AndTheMenuChangesIt()
        Dim files As String()() = {
            New String() {"LANGS/DEUTSCH/Settings_Messages.txt", Messages_File("DE")},
            New String() {"LANGS/ENGLISH(IMS)/Settings_Messages.txt", Messages_File("EN")},
            New String() {"LANGS/Lang.txt", "DEUTSCH" & vbCrLf}}
        ' Lang.txt names DEUTSCH, so the start loads the DE file: the language button shows DE and
        ' the exit text holds the DE line.
        Using p As New TorlatoProgram(StartTests.WimBoard(), files)
            p.WaitStarted()
            Assert.Equal("DE", p.Ui(Function() p.Form.btnLang.Text))
            Assert.Equal("DE csAreUsureUwant2Exit", Messages.csAreUsureUwant2Exit)
            Dim visible As Boolean = p.Ui(Function() p.Form.btnLang.Visible)
            ' Ctrl+L toggles the language button, whatever its state at start.
            p.Press(p.Form, Keys.Control Or Keys.L)
            Assert.Equal(Not visible, p.Ui(Function() p.Form.btnLang.Visible))
            ' Choosing ENGLISH(IMS) from the menu writes it as the first line of Lang.txt and
            ' reports the change in a message box.
            Dim english As MenuItem = p.Ui(Function() p.Form.MenuLang.First(Function(m) m.Text = "ENGLISH(IMS)"))
            p.Click(english)
            Assert.Equal("ENGLISH(IMS)", File.ReadAllLines(Path.Combine(p.Folder, "LANGS", "Lang.txt"))(0))
            Assert.Contains(p.Messages, Function(m) m.Contains(CommonMessages.MsgLangChanged))
        End Using
    End Sub

    ''' <summary>
    ''' A library file (the keys in the order Lib_Settings reads them) with set-point 1 of sp1.
    ''' </summary>
    Private Shared Function Library_File(ByVal name As String, ByVal sp1 As String) As String
        ' Lines are key,value pairs; only Fill_Name and SetPoint1 vary, and every other value is
        ' fixed.
        Dim lines As String() = {"Fill_Name," & name, "FillingBy,1", "SetPoint_index,1", "SetPoint1," & sp1, "SetPoint2,20", "SetPoint3,30",
            "SlowValue(%),10", "Filling_Timeout_ms,5000", "AutoCorrection,False", "Averaging,10", "A_T_Activate,False", "A_T_Lo,1",
            "A_T_Hi,2", "StartFromNumber,1", "txtHiLimit(%),5", "DeltaWeight(%),1", "DeltaTime_ms,100", "StabilizationTimeout_ms,1000",
            "LazyFilling,False", "iOption,1", "IMS,1", "Common_param,1", "Filter1,50", "Filter2,50", "Decimator,10", "RS485_address,0",
            "Get_results_immediately,0", "Card_Starts_by_reset,0", "A_Zero_Activate,1", "A_Zero_Lo,-1", "A_Zero_Hi,1",
            "A_Zero_Time_Limit_sec,5", "Analog_Output,1", "Activate_AO,0", "Voltage_Max,2.5", "Wgt_Max,1500", "Wgt_Min,0",
            "Update_Freq,1", "Digital_Output,1", "Output1_mode,0", "Output2_mode,0", "Output3_mode,0", "Output4_mode,0",
            "Setpoint1,0", "Setpoint2,0", "Setpoint3,0", "Setpoint4,0", "IMS,1", "Splitted 1st Batch,False", "IMS,1"}
        Return String.Join(vbCrLf, lines) & vbCrLf
    End Function

    <Fact>
    Public Sub Library_ListsTheFiles_ShowsOne_DeletesOne_AndItsParametersGoToTheBoard()
        Using p As New TorlatoProgram(SubFormTests.csFillBoard)
            ' Only questions mentioning delete are confirmed; every other question is answered No.
            p.Answer = Function(text) If(text.Contains("delete"), DialogResult.Yes, DialogResult.No)
            p.WaitStarted()
            ' A set-point index outside 1 to 3 goes back to 1, and set-point 1 shows.
            p.Type(p.Form.cbxSetPointIndex, "5")
            Assert.Equal("1", p.Ui(Function() p.Form.cbxSetPointIndex.Text))
            Assert.True(p.Ui(Function() p.Form.txtSetpoint1.Visible))
            ' An empty library: saved to the board and, ticked, to the library as Beans.
            Assert.False(p.Ui(Function() p.Form.btnLibrary.Enabled))
            p.Ui(Sub() p.Form.ChkSave2Library.Checked = True)
            p.Type(p.Form.txtLibName, "Beans")
            p.Type(p.Form.txtSetpoint1, "14")
            p.Click(p.Form.btnSaveToBoard)
            Assert.Equal(14.0, p.Register(1101))
            ' The library button stays disabled until this save creates the first library file.
            Assert.True(p.Ui(Function() p.Form.btnLibrary.Enabled))
            ' Two more files are written straight into the Library folder; the list is compared
            ' sorted, so its display order doesn't matter.
            File.WriteAllText(Path.Combine(p.Folder, "Library", "Sugar.Lbr"), Library_File("Sugar", "12.5"))
            File.WriteAllText(Path.Combine(p.Folder, "Library", "Salt.Lbr"), Library_File("Salt", "7"))
            p.Click(p.Form.btnLibrary)
            Dim library As Lib_Settings = p.Ui(Function() Application.OpenForms.OfType(Of Lib_Settings)().Single())
            Assert.Equal({"Beans.Lbr", "Salt.Lbr", "Sugar.Lbr"}, p.Ui(Function() library.Lst_bx_LibraryFiles.Items.Cast(Of String)().OrderBy(Function(n) n).ToArray()))
            p.Ui(Sub() library.Lst_bx_LibraryFiles.SelectedItem = "Salt.Lbr")
            ' Delete asks first; the Yes answer removes the file from disk and its entry from the
            ' list.
            p.Click(library.btnDelete)
            Assert.False(File.Exists(Path.Combine(p.Folder, "Library", "Salt.Lbr")))
            Assert.Equal({"Beans.Lbr", "Sugar.Lbr"}, p.Ui(Function() library.Lst_bx_LibraryFiles.Items.Cast(Of String)().OrderBy(Function(n) n).ToArray()))
            p.Ui(Sub() library.Lst_bx_LibraryFiles.SelectedItem = "Sugar.Lbr")
            ' Selecting a file fills the library form's fields from it.
            Assert.True(p.Ui(Function() library.GrBoxLibraryParameters.Visible))
            Assert.Equal("12.5", p.Ui(Function() library.txtSetpoint1.Text))
            ' The library's Save to Board fills the main form's set-point; the main form's own
            ' Save to Board then carries 12.5 to register 1101.
            p.Click(library.btnSaveToBoard)
            Assert.Equal("12.5", p.Ui(Function() p.Form.txtSetpoint1.Text))
            p.Click(p.Form.btnSaveToBoard)
            Assert.Equal(12.5, p.Register(1101))
            ' Reopening the library and loading Beans brings back the 14 saved earlier, which
            ' reaches the board the same way.
            p.Click(p.Form.btnLibrary)
            library = p.Ui(Function() Application.OpenForms.OfType(Of Lib_Settings)().Single())
            p.Ui(Sub() library.Lst_bx_LibraryFiles.SelectedItem = "Beans.Lbr")
            Assert.Equal("Beans", p.Ui(Function() library.txtLibName.Text))
            p.Click(library.btnSaveToBoard)
            p.Click(p.Form.btnSaveToBoard)
            Assert.Equal(14.0, p.Register(1101))
        End Using
    End Sub

End Class

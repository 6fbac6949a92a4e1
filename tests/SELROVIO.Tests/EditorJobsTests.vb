''' <summary>
''' Editing a node: select it in the tree, change a value in its editor, Apply (btnSaveSettings),
''' then Save and reopen, and find the value.
''' </summary>
Public Class EditorJobsTests

    <Fact>
    Public Sub ProjectPasswordAppliedToAllRacksOpensTheProject()
        Dim main = StartProject()
        ' Right after creation the main area shows the root's NewProject editor.
        Dim editor = Shown(Of NewProject)(main)
        TestApp.Field(Of Control)(editor, "PROJPWD").Text = "67890"
        ' btnApplyPWD_Click sets the password for all racks and must open no dialog.
        Assert.Empty(Dialogs.Run(Sub() TestApp.Raise(editor, "btnApplyPWD_Click")))
        Assert.Empty(Apply(main))

        ' Reopening with the password proves the project opens with it.
        TestApp.Reopen(main, "67890")
        ' The rack stores the password encoded; decPWD turns it back into text.
        Assert.Equal("67890", Funzioni.decPWD(Rack().GetInfo.Password))
        Close(main)
    End Sub

    <Fact>
    Public Sub FirmwareChosenForTheNewProjectIsKept()
        Dim main = StartProject()
        ' The root opens on its editor, not on the firmware picker: the rack has the chosen one.
        Shown(Of NewProject)(main)
        ' The firmware chosen when the project was created, stored in the project info.
        Dim chosen = Funzioni.ProjMan.get_project_info().FirmwareVersion
        Assert.NotEmpty(chosen)

        TestApp.Reopen(main)
        Assert.Equal(chosen, Rack().GetInfo.FirmwareVersion)
        Assert.Equal(chosen, Funzioni.ProjMan.get_project_info().FirmwareVersion)
        ' A module of a new rack, which has no firmware yet, opens on the picker, then on its editor.
        Assert.Empty(TestApp.Menu(main, "ToolStripMenuItem5"))
        TestApp.Focus(main, Function(n) n.Name = "Rack 2")
        Assert.Empty(TestApp.Menu(main, "TsmItemAddEV8Z"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV8Z)
        ' Rack 2 has no firmware yet, so focusing its module shows the picker rather than the
        ' module editor.
        Dim picker = Shown(Of SelectFimware)(main)
        TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(picker, "FirmwareVersion").SelectedItem = "1.3.X"
        ' Confirming the picker must open no dialog and then show the EV8Z editor.
        Assert.Empty(Dialogs.Run(Sub() TestApp.Raise(picker, "OK_Click")))
        Shown(Of Ev8zControl)(main)
        Close(main)
    End Sub

    <Fact>
    Public Sub RackSettingsAreKeptAndRenameMovesTheFolder()
        Dim main = StartProject()
        ' With no author the page shows the user's name, and leaving it untouched asks nothing.
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        ' An empty author field is applied.
        TestApp.Field(Of Control)(Shown(Of SettingSinglePlant)(main), "txtAuthor").Text = ""
        Assert.Empty(Apply(main))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        ' Leaving and coming back reloads the page from what was stored.
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        ' An empty stored author is shown as the user's login name.
        Assert.Equal(Environment.UserName, TestApp.Field(Of Control)(Shown(Of SettingSinglePlant)(main), "txtAuthor").Text)
        ' Focus returns the dialog texts; empty means leaving the untouched page raised no
        ' unsaved-changes question.
        Assert.Empty(TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z))
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Dim editor = Shown(Of SettingSinglePlant)(main)
        ' The slash typed in the name becomes "_".
        For Each f In {"txtName=St/age", "txtAuthor=Ann", "TextBoxUser=Bob", "TextBoxSystem=PA", "TextBoxPlant=North", "txtPassword=54321"}
            TestApp.Field(Of Control)(editor, f.Split("="c)(0)).Text = f.Split("="c)(1)
        Next
        Assert.Empty(Apply(main))
        Dim hall = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), "Hall")
        ' Renaming moves the rack's folder under the project folder, so only the new name is left.
        Assert.True(Directory.Exists(Path.Combine(hall, "St_age")))
        Assert.False(Directory.Exists(Path.Combine(hall, "Rack 1")))

        TestApp.Reopen(main)
        Dim info = Rack().GetInfo
        ' All six values are compared at once, with the password decoded through decPWD.
        Assert.Equal({"St_age", "Ann", "Bob", "PA", "North", "54321"}, {Rack().GetName, info.projauth, info.clientUser, info.clientSystem, info.clientPlant, Funzioni.decPWD(info.Password)})
        Close(main)
    End Sub

    <Fact>
    Public Sub RackEditorRefusesATakenNameAShortPasswordAndAnUnconfirmedFirmware()
        Dim main = StartProject()
        Assert.Empty(TestApp.Menu(main, "ToolStripMenuItem5"))
        TestApp.Focus(main, Function(n) n.Name = "Rack 2")
        Dim picker = Shown(Of SelectFimware)(main)
        TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(picker, "FirmwareVersion").SelectedItem = "1.3.X"
        Assert.Empty(Dialogs.Run(Sub() TestApp.Raise(picker, "OK_Click")))
        Dim editor = Shown(Of SettingSinglePlant)(main)
        Dim name = TestApp.Field(Of Control)(editor, "txtName")
        Dim password = TestApp.Field(Of Control)(editor, "txtPassword")

        ' "Rack 1" is already taken; the refusal appears as an alert form, not as a modal dialog.
        name.Text = "Rack 1"
        Assert.Empty(Apply(main))
        ' A click on its alert opens the project's log file in the text editor.
        Dim alert = Application.OpenForms.OfType(Of DevExpress.XtraBars.Alerter.AlertForm)().Last()
        ' OnClick is protected, so it is invoked through reflection on the newest alert form.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(alert, {EventArgs.Empty})
        ' The alert opens the log in mousepad; the process whose /proc command line names the log
        ' file is found, which must be exactly one, and killed.
        Process.GetProcessesByName("mousepad").Single(Function(p) File.ReadAllText($"/proc/{p.Id}/cmdline").Contains(LoggerHelper.GetLogFilePath())).Kill()
        name.Text = "Stage"
        ' A three-character password is refused too, so the rack list still shows both original
        ' names.
        password.Text = "123"
        Assert.Empty(Apply(main))
        Assert.Equal({"Rack 1", "Rack 2"}, Funzioni.ProjMan.get_plant_list().Select(Function(p) p.GetName))
        name.Text = "Rack 2"
        password.Text = "12345"
        ' A valid name and a five-character password, but a different firmware, which asks for
        ' confirmation.
        TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(editor, "firmwareVersion").EditValue = "1.4.X"
        ' Cancel on the one firmware question keeps the rack's firmware at 1.3.X.
        Assert.Contains("firmware version has been changed", Assert.Single(Apply(main, DialogResult.Cancel)))
        Assert.Equal("1.3.X", Funzioni.ProjMan.get_plant(2).GetInfo.FirmwareVersion)
        Close(main)
    End Sub

    <Fact>
    Public Sub AudioMessageIsConvertedForTheSdCardAndTheZone()
        ' Written before the project starts, in a folder of its own.
        Dim wav = ChimeWav()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddMZA"))
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Dim editor = Shown(Of SettingSinglePlant)(main)
        Dim audio = TestApp.Field(Of AudioConfiguration)(editor, "AudioConfiguration")
        ' The "…" button that adds a file lies inside the rack editor's visible area.
        Dim add = TestApp.Field(Of Control)(audio, "ADD_FILE_BUT").Controls.OfType(Of Panel)().Single().Controls.OfType(Of Button)().Single()
        ' On-screen rectangles are compared, so the button must lie wholly inside the editor's
        ' visible client area.
        Assert.True(editor.RectangleToScreen(editor.ClientRectangle).Contains(add.RectangleToScreen(add.ClientRectangle)))
        ' With path given, Dialogs puts the wave file into the file dialog and presses OK.
        Assert.Empty(Dialogs.Run(Sub() add.PerformClick(), path:=wav))
        Dim grid = TestApp.Field(Of DevExpress.XtraGrid.Views.Grid.GridView)(audio, "GridViewFileList")
        ' Row 0 is the file just added; SavedSD marks it for the SD card.
        grid.SetRowCellValue(0, "SavedSD", True)
        ' The zone is ticked in the message cell's drop-down, shown under the cell; closing it fills the cell.
        grid.FocusedColumn = grid.Columns("ZonesMex1")
        grid.ShowEditor()
        Dim zones = Assert.IsType(Of DevExpress.XtraEditors.PopupContainerEdit)(grid.ActiveEditor)
        zones.ShowPopup()
        ' The popup's top edge must sit exactly at the screen Y of the point just below the
        ' editor's bottom edge.
        Assert.Equal(zones.PointToScreen(New Drawing.Point(0, zones.Height)).Y, zones.Properties.PopupControl.PointToScreen(Drawing.Point.Empty).Y)
        ' Row 0 of the popup grid is the only zone; selecting it and closing the popup writes the
        ' zone into the cell.
        TestApp.Field(Of DevExpress.XtraGrid.Views.Grid.GridView)(audio, "_popupGridView").SelectRow(0)
        zones.ClosePopup()
        ' One message is expected, which mentions the project needing recompiling.
        Assert.Contains("recompiled", Assert.Single(Apply(main)))
        ' A search text with an apostrophe filters the list by name.
        Dim search = TestApp.Field(Of Control)(audio, "TextEdit1")
        ' No file name contains "chime's", so the filter must leave no rows even though the text
        ' holds an apostrophe.
        search.Text = "chime's"
        Assert.Equal(0, grid.RowCount)
        search.Text = ""
        ' The same name again: Yes replaces the file and keeps the row's zones; No would ask for a new name ("gong").
        Assert.Contains("Yes", Assert.Single(Dialogs.Run(Sub() add.PerformClick(), DialogResult.Yes, wav,
                                                         fill:=Sub(f) Array.ForEach(f.Controls.Find("txtNewName", True), Sub(t) t.Text = "gong"))))
        ' After the replacement, Apply opens no dialog.
        Assert.Empty(Apply(main))

        TestApp.Reopen(main)
        ' The Key element holding the file name; its parent holds AudioLen and Value.
        Dim conf = XDocument.Load(Rack().AudioPath & "msg_slu.conf").Descendants("Key").Single(Function(k) k.Value = "chime.wav").Parent
        ' One second: 8000 samples at 8 kHz.
        Assert.Equal("1", conf.Element("AudioLen").Value)
        ' Converted for the SD card, at 32 kHz.
        Assert.Equal(32000, BitConverter.ToInt32(File.ReadAllBytes(Rack().AudioPath & conf.Element("Value").Value & ".slu"), 24))
        Assert.True(Rack().AudioRepo.Single().SavedSD)
        Assert.Equal("chime.wav", Rack().get_all_zacs().Single().Message1.msgfile)
        ' Maps each Key to its Value, the base name of the converted .zac file.
        Dim zac = XDocument.Load(Rack().AudioPath & "msg_zac.conf").Descendants("Key").ToDictionary(Function(k) k.Value, Function(k) k.Parent.Element("Value").Value)
        ' One entry for the plain zone conversion and one for the MZv2 variant.
        Assert.Equal({"chime.wav", "chime.wav (MZv2)"}, zac.Keys.OrderBy(Function(k) k))
        Assert.All(zac.Values, Sub(v) Assert.True(File.Exists(Rack().AudioPath & v & ".zac")))
        Close(main)
    End Sub

    <Fact>
    Public Sub InputPlayingTheZonesInternalMessageKeepsItAfterReopen()
        ' Same steps as the previous test: the file is added and ticked for the zone in the
        ' message cell's drop-down.
        Dim wav = ChimeWav()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddMZA"))
        ' On the rack page, a file becomes the zone's internal message 1.
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Dim audio = TestApp.Field(Of AudioConfiguration)(Shown(Of SettingSinglePlant)(main), "AudioConfiguration")
        Dim add = TestApp.Field(Of Control)(audio, "ADD_FILE_BUT").Controls.OfType(Of Panel)().Single().Controls.OfType(Of Button)().Single()
        Assert.Empty(Dialogs.Run(Sub() add.PerformClick(), path:=wav))
        Dim grid = TestApp.Field(Of DevExpress.XtraGrid.Views.Grid.GridView)(audio, "GridViewFileList")
        grid.FocusedColumn = grid.Columns("ZonesMex1")
        grid.ShowEditor()
        Dim zones = Assert.IsType(Of DevExpress.XtraEditors.PopupContainerEdit)(grid.ActiveEditor)
        zones.ShowPopup()
        TestApp.Field(Of DevExpress.XtraGrid.Views.Grid.GridView)(audio, "_popupGridView").SelectRow(0)
        zones.ClosePopup()
        Assert.Contains("recompiled", Assert.Single(Apply(main)))
        ' On the EV6Z page, input 1 is switched on, aimed at the zone and given that message first.
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        Dim input = FirstInput(main)
        ' The input's on/off is the Root group's first custom header button; the layout draws it
        ' as a Button tagged with that header button, so clicking that Button switches the input.
        Dim toggle = TestApp.Field(Of DevExpress.XtraLayout.LayoutControlGroup)(input, "Root").CustomHeaderButtons(0)
        TestApp.Field(Of Control)(input, "LayoutControl1").Controls.OfType(Of Button)().Single(Function(b) b.Tag Is toggle).PerformClick()
        Dim destination = TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(TestApp.Field(Of GeneralSettingInput)(input, "meGeneralSettingInput"), "cmbDefaultDestination")
        ' The single destination whose text ends with "Zone 1".
        destination.SelectedItem = destination.Properties.Items.Cast(Of String)().Single(Function(d) d.EndsWith("Zone 1"))
        ' Index 0 picks the first message in the list.
        TestApp.Field(Of DevExpress.XtraEditors.LookUpEdit)(TestApp.Field(Of SelectMessageAudio)(input, "meSelectMessageAudio"), "luFirstMessage").ItemIndex = 0
        Assert.Empty(Apply(main))

        TestApp.Reopen(main)
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        ' If no message is kept, the null-conditional gives Nothing and the comparison fails.
        Assert.Equal("Internal message 1", TestApp.Field(Of SelectMessageAudio)(FirstInput(main), "meSelectMessageAudio").FirstMessage?.Type)
        ' The page shows what was stored, so leaving it asks nothing.
        Assert.Empty(TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack))
        Close(main)
    End Sub

    <Fact>
    Public Sub KeyboardRenamedInItsEditorIsKept()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddBM1T"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.KBD1)
        Dim editor = Shown(Of KeyboardControl)(main)
        ' Typed a key at a time into the focused name box, as the user does.
        Dim box = TestApp.Field(Of Control)(TestApp.Field(Of Object)(editor, "KeyboardGeneralSettingsControl"), "KBD_NAME").Controls.OfType(Of TextBox)().Single()
        box.Focus()
        box.SelectAll()
        ' Focus plus one SelectedText per character mimics typing, so handlers that run on each
        ' change see every keystroke.
        For Each key In "Desk"
            box.SelectedText = key
        Next
        Assert.Empty(Apply(main))
        ' Renamed again and left with No: the keyboard goes back to what was applied, on its bus.
        Dim bus = Rack().tastiere.Single().get_busid()
        box.SelectAll()
        box.SelectedText = "X"
        ' Leaving with an unapplied rename must show a message; it is answered with the button
        ' whose result is Cancel, else the first button.
        Assert.NotEmpty(TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack, DialogResult.Cancel))
        Assert.Equal(bus, Rack().tastiere.Single().get_busid())

        TestApp.Reopen(main)
        ' The editor puts the keyboard's address after its name.
        Assert.Equal({"Desk 1"}, Rack().tastiere.Select(Function(k) k.name))
        Close(main)
    End Sub

    <Fact>
    Public Sub KeyAimedAtAnotherRacksZoneStaysALoopKeyWhenNamed()
        Dim main = UsbJobs.NewHall(2)
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Keyboard AndAlso n.TypeComponent <> TypeComponent.NONE)
        ' The first key's editor control.
        Dim key = TestApp.Field(Of List(Of SettingSingleKey))(Shown(Of KeyboardControl)(main), "keyControls")(0)
        Dim loops As New List(Of Boolean)
        ' Records the isLoop flag of each DestinationChanged event.
        AddHandler key.DestinationChanged, Sub(id, destination, name, audio, isLoop) loops.Add(isLoop)
        Dim general = TestApp.Field(Of GeneralSettingInput)(key, "GeneralSettingInput")
        Dim destinations = TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(general, "cmbDefaultDestination")
        ' The first destination starting with "2", which the test name ties to the other rack's
        ' zone.
        destinations.EditValue = destinations.Properties.Items.Cast(Of Object).First(Function(d) CStr(d).StartsWith("2"))
        TestApp.Field(Of Control)(general, "txtName").Text = "Bell"
        ' Exactly two events, one from the destination change and one from the naming, and both
        ' must still report a loop key.
        Assert.Equal({True, True}, loops)
        Close(main)
    End Sub

    <Fact>
    Public Sub KeyCaptionKeepsItsOwnName()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddBM7T"))
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Keyboard AndAlso n.TypeComponent <> TypeComponent.NONE)
        Dim editor = Shown(Of KeyboardControl)(main)
        Dim keys = TestApp.Field(Of List(Of SettingSingleKey))(editor, "keyControls")
        Dim general = keys.Select(Function(k) TestApp.Field(Of GeneralSettingInput)(k, "GeneralSettingInput")).ToList()
        ' Key 2 given a destination and a message, then key 1 named: switching key 2's alarm keeps key 2's caption.
        TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(general(1), "cmbDefaultDestination").SelectedIndex = 0
        TestApp.Field(Of DevExpress.XtraEditors.LookUpEdit)(TestApp.Field(Of SelectMessageAudio)(keys(1), "SelectMessageAudio"), "luFirstMessage").ItemIndex = 0
        TestApp.Field(Of Control)(general(0), "txtName").Text = "Gong"
        Dim alarm = TestApp.Field(Of DevExpress.XtraEditors.CheckEdit)(general(1), "ckAlarmMessage")
        ' Flipped whatever its starting state, so the alarm handler runs.
        alarm.Checked = Not alarm.Checked
        ' The group stored under dictionary key 1 must not take "Gong", the name given to key 1.
        Assert.DoesNotContain("Gong", TestApp.Field(Of Dictionary(Of Integer, DevExpress.XtraLayout.LayoutControlGroup))(editor, "keyGroups")(1).Text)
        Close(main)
    End Sub

    <Fact>
    Public Sub BaseMatrixRenamedInItsEditorIsKept()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        TestApp.Field(Of Control)(Shown(Of Ev6zControl)(main), "lblName").Text = "Foyer"
        ' The third terminal entry ticked with no PMS544 number picked stores number 1.
        TestApp.Field(Of DevExpress.XtraEditors.CheckedListBoxControl)(Shown(Of Ev6zControl)(main), "clbTermianlSettings").Items(2).CheckState = CheckState.Checked
        Assert.Empty(Apply(main))

        TestApp.Reopen(main)
        Assert.Equal("Foyer", Rack().plant_slu.name)
        ' The expected 10 is 1 shifted left three bits (8) plus 2, the index of the ticked entry.
        Assert.Equal((1 << 3) + 2, CInt(Rack().plant_slu.terminal_mode))
        Close(main)
    End Sub

    <Fact>
    Public Sub ExpansionUnitBackupAmplifierIsKept()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddEV8Z"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV8Z)
        Dim spare = TestApp.Field(Of DevExpress.XtraEditors.CheckEdit)(Shown(Of Ev8zControl)(main), "EN_SPARE")
        ' A new EV8Z starts with the backup amplifier ticked.
        Assert.True(spare.Checked)
        spare.Checked = False
        Assert.Empty(Apply(main))

        TestApp.Reopen(main)
        Assert.False(Rack().lista_ecu.Single().hasBCK)
        Close(main)
    End Sub

    <Fact>
    Public Sub NoteWrittenInTheNotebookIsKept()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddEV8Z"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV8Z)
        ' The picture's click opens the notebook inside NoteManager.PopupForm.
        TestApp.Raise(Shown(Of Ev8zControl)(main), "PictureEdit1_Click")
        Dim notebook = NoteManager.PopupForm.Controls.OfType(Of NotebookControl)().Single()
        notebook.NotesText = "check cables"
        ' The notebook's OK stores the text; Apply then saves it with the rack.
        TestApp.Field(Of Button)(notebook, "OKButton").PerformClick()
        Assert.Empty(Apply(main))

        TestApp.Reopen(main)
        Assert.Equal("check cables", Rack().lista_ecu.Single().Notes)
        Close(main)
    End Sub

    <Theory>
    <InlineData("TsmItemAddMZA", TypeComponent.MZA)>
    <InlineData("TsmItemAddMZAB", TypeComponent.MZAB)>
    <InlineData("TsmItemAddMZV2", TypeComponent.MZV2)>
    Public Sub ZoneRenamedInItsEditorIsKept(item As String, type As TypeComponent)
        ' Run once for each zone type, using its add-menu item and tree type.
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddEV8Z"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV8Z)
        Assert.Empty(TestApp.Menu(main, item))
        TestApp.Focus(main, Function(n) n.TypeComponent = type)
        TestApp.Field(Of ZacInfo)(Shown(Of ZacControl)(main), "ZacInfo1").Description = "Lobby"
        ' The second line on, and the auto volume it ticks (0 dB) unticked again.
        TestApp.Field(Of DevExpress.XtraEditors.CheckEdit)(Shown(Of ZacControl)(main), "ckEnableSecondLine").Checked = True
        ' Item 0 is the auto volume option, ticked by turning the second line on; unticking it
        ' keeps auto_vol at 0.
        TestApp.Field(Of DevExpress.XtraEditors.CheckedListBoxControl)(Shown(Of ZacControl)(main), "ckAdjustVolume").Items(0).CheckState = CheckState.Unchecked
        Assert.Empty(Apply(main))

        TestApp.Reopen(main)
        Assert.Equal({"Lobby"}, Rack().get_all_zacs().Select(Function(z) z.name))
        Assert.Equal({True, 0}, {Rack().get_all_zacs().Single().en_seconda_linea, Rack().get_all_zacs().Single().auto_vol})
        ' The voltage field is kept as the line voltage; the test window keeps its own value.
        Dim settings = Rack().get_all_zacs().Single().settings
        ' Compared as {test window, line voltage}: MZV2 expects 129 and 0, the other types 10 and
        ' 100.
        Assert.Equal(If(type = TypeComponent.MZV2, {129, 0}, {10, 100}), {settings.line_test_window, settings.line_v})
        Close(main)
    End Sub

    <Fact>
    Public Sub MultiInterfaceOutputChosenInItsEditorIsKept()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddEV8Z"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV8Z)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddMIU"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.MIU)
        Dim editor = Shown(Of MultiInputsAndOutpus)(main)
        ' Items(1) is output 2, so the stored mask is bit 1, &H2.
        TestApp.Field(Of DevExpress.XtraEditors.CheckedListBoxControl)(editor, "cklOutput").Items(1).CheckState = CheckState.Checked
        ' Output 2 renamed twice in its cell's editor.
        For Each name In {"PUMP", "FAN"}
            ' BeginEditItem is private and is invoked for item index 1; the second pass overwrites
            ' the first name.
            GetType(MultiInputsAndOutpus).GetMethod("BeginEditItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(editor, {1})
            TestApp.Field(Of Control)(editor, "editBox").Text = name
            ' Raising EndEditDescription commits the text typed into editBox.
            TestApp.Raise(editor, "EndEditDescription")
        Next
        Assert.Empty(Apply(main))

        TestApp.Reopen(main)
        ' Output 2 ticked alone gives a mask of 1 shifted left once, &H2.
        Assert.Equal(&H2, Funzioni.ProjMan.get_all_mius(1).Single().out_mask)
        ' The output number here is 2, while the editor used item index 1.
        Assert.Equal("FAN", Funzioni.ProjMan.get_all_mius(1).Single().GetEditableOutputName(2))
        Close(main)
    End Sub

    <Fact>
    Public Sub MusicModuleRenamedInItsEditorIsKept()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddEV8Z"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV8Z)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddMZA"))
        Assert.Empty(TestApp.Menu(main, "TsmItemAddMCM"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.MCM)
        TestApp.Field(Of ZacInfo)(Shown(Of MusicControl)(main), "ZacInfo2").Description = "Radio"
        ' The item picked in the equaliser's bass list.
        TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(TestApp.Field(Of EqualizerComboBox)(Shown(Of MusicControl)(main), "Equalizer"), "tbBass").EditValue = "-4"
        Assert.Empty(Apply(main))

        TestApp.Reopen(main)
        ' The editor shows what was stored, so leaving it asks nothing.
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.MCM)
        ' After reopening, leaving the music editor must ask nothing, so it shows exactly what was
        ' stored.
        Assert.Empty(TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z))
        Assert.Equal({"Radio"}, Rack().get_all_mmls().Select(Function(m) m.name))
        Assert.Equal(-4, Rack().get_all_mmls().Single().eq_bass)
        Close(main)
    End Sub

    Private Shared Function StartProject() As MainPage
        Dim main = TestApp.Start()
        ' Creating the project must open no dialog.
        Assert.Empty(TestApp.NewProject(main, "Hall"))
        Return main
    End Function

    ''' <summary>A one-second 8 kHz wave file, written in a folder of its own before the project starts.</summary>
    Private Shared Function ChimeWav() As String
        Dim wav = Path.Combine(TestStore.Create(), "chime.wav")
        Using w As New BinaryWriter(File.Create(wav))
            ' RIFF chunk size is 36 header bytes plus 8000 data bytes, then a 16-byte fmt chunk.
            w.Write("RIFF".ToCharArray()) : w.Write(36 + 8000) : w.Write("WAVEfmt ".ToCharArray()) : w.Write(16)
            ' PCM, mono, 8000 Hz, byte rate 8000 (8000 samples × 1 byte), block align 1, 8 bits
            ' per sample.
            w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000) : w.Write(CShort(1)) : w.Write(CShort(8))
            w.Write("data".ToCharArray()) : w.Write(8000)
            ' Unsigned 8-bit samples centred on 128 with amplitude 100 stay within 28 to 228, so
            ' CByte never overflows.
            For i = 0 To 7999 : w.Write(CByte(128 + 100 * Math.Sin(i / 4))) : Next
        End Using
        Return wav
    End Function

    ''' <summary>The EV6Z page's first contact input.</summary>
    Private Shared Function FirstInput(main As MainPage) As SettingSingleInput
        Dim inputs = TestApp.Field(Of DevExpress.XtraLayout.LayoutControlGroup)(Shown(Of Ev6zControl)(main), "LayoutControlGroupInputs")
        ' The first layout item of the inputs group holds the first input's control.
        Return CType(CType(inputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
    End Function

    ''' <summary>Closes the window without saving again.</summary>
    Private Shared Sub Close(main As MainPage)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    Private Shared Function Rack() As plant.tPLANT
        ' Single fails when the project holds more than one rack, so only one-rack tests call it.
        Return Funzioni.ProjMan.get_plant_list().Single()
    End Function

    ''' <summary>The editor shown in the main area, which must be of type T.</summary>
    Private Shared Function Shown(Of T As Control)(main As MainPage) As T
        ' IsType fails the test when the shown editor has another type, and returns it typed as T.
        Return Assert.IsType(Of T)(TestApp.Field(Of Control)(main, "_currentControl"))
    End Function

    ''' <summary>Apply; returns what the dialogs said.</summary>
    Private Shared Function Apply(main As MainPage, Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        ' The answer picks the button pressed in any dialog that Apply opens.
        Return Dialogs.Run(Sub() TestApp.Raise(main, "btnSaveSettings_Click"), answer)
    End Function
End Class

Imports System.IO
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils.Extensions
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports TORVEREX.info
Imports TORVEREX


''' <summary>
''' Edits one project record held in meProj. The constructor fills the editors from it, checks a
''' system type and trims the firmware list according to AppConfiguration.LoadSoftwareType(), then
''' records InitialProj as the baseline. SaveState checks the input, writes the editor values into
''' meProj and publishes it to Funzioni.ProjMan.project_info. It then copies the firmware version to
''' the plant whose Id is 1 and rebuilds the firmware list. The resave flag picks between
''' SaveState's full creation path and its shorter edit path. HasUnsavedChanges and
''' ValidateFirmwareChange compare against InitialProj, which RevertState assigns back to meProj.
''' </summary>
Public Class NewProject
    Inherits XtraUserControl
    Implements InterfaceSettingsControl
    Implements ILocalizable
    Implements IUnsavedChanges

    ''' <summary>
    ''' Raised only from SaveState's resave path, carrying the new strictEN54 value, and only when
    ''' it differs from the value held before that save.
    ''' </summary>
    Public Event EN54Changed(ByVal EN54Value As Boolean)
    Private meProj As tINFO
    ''' <summary>
    ''' Characters that PROJNAME_TextChanged replaces with "_"; the constructor fills it once.
    ''' </summary>
    Private proibiti As New List(Of Char)
    ''' <summary>
    ''' Scratch record used by btnApplyPWD_Click while rewriting each logged-in plant's info.
    ''' </summary>
    Private plantInfo As tINFO
    Private projInfo As tINFO
    ''' <summary>
    ''' False selects SaveState's full path (name, password, firmware and folder checks);
    ''' ckAccordingToNorm_CheckedChanged sets it True for existing projects, and no shown code
    ''' resets it.
    ''' </summary>
    Public resave As Boolean = False
    ''' <summary>
    ''' When True, HasUnsavedChanges always returns False and toggling ckAccordingToNorm leaves
    ''' resave alone.
    ''' </summary>
    Dim isNewProject As Boolean
    Public Result As ViewResult

    ''' <summary>
    ''' Baseline for HasUnsavedChanges and ValidateFirmwareChange; set at the end of the constructor
    ''' and again after every completed SaveState.
    ''' </summary>
    Private InitialProj As tINFO
    Private Const NDIGITS As Integer = 5

    ''' <summary>
    ''' Turns the toggle back on whatever state EnableFields left it in.
    ''' </summary>
    Public Sub EnableExtendedFunctionnality()
        ckAccordingToNorm.Enabled = True
    End Sub

    Public Sub RevertState() Implements IUnsavedChanges.RevertState
        meProj = InitialProj
    End Sub
    ''' <summary>
    ''' myINFO seeds meProj; isNew controls which fields can be edited and hides the apply-password
    ''' button; bReadOnly also locks the password and notes.
    ''' </summary>
    Public Sub New(ByVal myINFO As tINFO, ByVal isNew As Boolean, ByVal bReadOnly As Boolean)
        My.Settings.Save()
        ' The skin assembly is registered before InitializeComponent so that the skin name
        ' assigned to LookAndFeel further down can be resolved.
        Dim devExpressAssembly = GetType(DevExpress.UserSkins.AlroRia).Assembly
        DevExpress.Skins.SkinManager.Default.RegisterAssembly(devExpressAssembly)
        InitializeComponent()
        ' Under software type 1 the "CEV" item is renamed "VAS1000", so every later lookup by item
        ' text and SaveState's type mapping see the new name.
        If AppConfiguration.LoadSoftwareType() = 1 Then
            For i As Integer = 0 To ckSystemType.Items.Count - 1
                Dim currentItem = ckSystemType.Items(i)
                If currentItem.Description = "CEV" Then
                    currentItem.Description = "VAS1000"
                End If
            Next
        End If
        Localize()
        ' Dispose removes this handler, so the shared Translator event does not keep a disposed
        ' panel reachable.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        isNewProject = isNew
        LookAndFeel.SkinName = "Bravotro"
        LookAndFeel.UseDefaultLookAndFeel = False
        ' isNewProject is already set at this point, so for an existing project this change of
        ' Checked fires ckAccordingToNorm_CheckedChanged and sets resave to True during
        ' construction.
        ckAccordingToNorm.Checked = True
        proibiti.Clear()

        proibiti.Add("~")
        proibiti.Add("#")
        proibiti.Add("%")
        proibiti.Add("&")
        proibiti.Add("*")
        proibiti.Add("{")
        proibiti.Add("}")
        proibiti.Add("\")
        proibiti.Add(":")
        proibiti.Add("<")
        proibiti.Add(">")
        proibiti.Add("?")
        proibiti.Add("/")
        proibiti.Add("+")
        proibiti.Add("|")
        proibiti.Add(Chr(34))

        meProj = myINFO
        ' strictEN54 is forced to False here, so the check below always leaves the toggle on and
        ' the strictEN54 = True branch further down is not taken.
        meProj.strictEN54 = False
        CLIENTDATA.Text = meProj.clientdata
        ' An empty or whitespace-only author falls back to the Windows user name.
        If Not String.IsNullOrWhiteSpace(meProj.projauth) Then
            PROJAUTH.Text = meProj.projauth
        Else
            PROJAUTH.Text = Environment.UserName
        End If
        ' DateTime.MinValue is read as "no date stored" and replaced by the current date and time.
        If meProj.projdate = DateTime.MinValue Then
            PROJ_DATE.EditValue = DateTime.Now()
        Else
            PROJ_DATE.EditValue = meProj.projdate
        End If

        ' The toggle shows the inverse of strictEN54: checked means not strict, which SaveState
        ' reverses again.
        If meProj.strictEN54 = False Then
            ckAccordingToNorm.Checked = True
        Else
            ckAccordingToNorm.Checked = False
        End If
        If meProj.FirmwareVersion IsNot Nothing Then
            FirmwareVersion.EditValue = meProj.FirmwareVersion
        End If
        ' Project-type records look for "VAS1000" under software type 1 and "LogiRack" otherwise;
        ' when no item has that text, nothing is checked.
        If meProj.projectType = TORVEREX.ProjectInfoModule.ProjectType.Project Then
            If AppConfiguration.LoadSoftwareType() = 1 Then
                For i As Int32 = 0 To ckSystemType.Items.Count - 1
                    If ckSystemType.Items.Item(i).ToString = "VAS1000" Then
                        ckSystemType.SetItemChecked(i, True)
                        Exit For
                    End If
                Next
            Else
                For i As Int32 = 0 To ckSystemType.Items.Count - 1
                    If ckSystemType.Items.Item(i).ToString = "LogiRack" Then
                        ckSystemType.SetItemChecked(i, True)
                        Exit For
                    End If
                Next
            End If

        End If

        ' Runs before the software-type branch, so the checks set below still apply, even on a
        ' disabled list. The NotifyResult(1) it raises happens before any caller can subscribe.
        EnableFields(isNew, bReadOnly)
        ' Software types 0 and 2 preselect a fixed item and hide the chooser and its separator;
        ' type 1 leaves the list visible.
        If AppConfiguration.LoadSoftwareType() = 0 Then
            For i As Int32 = 0 To ckSystemType.Items.Count - 1
                If ckSystemType.Items.Item(i).ToString = "CEV" Then
                    ckSystemType.SetItemChecked(i, True)
                End If
            Next

            LayoutControlItem9.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            LayoutControlItem10.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        ElseIf AppConfiguration.LoadSoftwareType() = 2 Then
            For i As Int32 = 0 To ckSystemType.Items.Count - 1
                If ckSystemType.Items.Item(i).ToString = "EV1000" Then
                    ckSystemType.SetItemChecked(i, True)
                End If
            Next
            LayoutControlItem9.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            LayoutControlItem10.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

        If meProj.strictEN54 = True Then
            EnableExtendedFunctionnality()
        End If


        ' A new project hides the apply-password button and its spacer; an existing one shows
        ' both.
        RemoveButton(isNew)

        PROJNAME.Text = meProj.projname
        ' The stored password is decrypted for display; every save path encrypts it again with
        ' encPWD.
        PROJPWD.Text = Funzioni.decPWD(meProj.Password)

        PopulateMasterCombobox()

        ' Setting PROJPWD.Text above fires PROJPWD_TextChanged, which shows the hint row whenever
        ' a password exists; hiding it here keeps the hint out of sight until the user edits.
        If LayoutControlItem11 IsNot Nothing Then
            Try
                LayoutControlItem11.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Catch ex As Exception
                Console.WriteLine("An error occurred: " & ex.Message)
            End Try
        End If

        ' Taken from meProj, whose fields still hold the incoming record, because editor values
        ' reach meProj only through SaveState or HasUnsavedChanges.
        InitialProj = getINFO()
        ' Project-type records and software type 0 offer only "1.3.X" and "1.4.X" before
        ' updateListFirmware narrows the list further.
        If meProj.projectType = TORVEREX.ProjectInfoModule.ProjectType.Project Then
            FirmwareVersion.Properties.Items.Clear()
            FirmwareVersion.Properties.Items.AddRange({"1.3.X", "1.4.X"})
        End If
        If AppConfiguration.LoadSoftwareType() = 0 Then
            FirmwareVersion.Properties.Items.Clear()
            FirmwareVersion.Properties.Items.AddRange({"1.3.X", "1.4.X"})
        End If
        updateListFirmware()
    End Sub

    ''' <summary>
    ''' Does nothing when meProj has no firmware version. Otherwise it puts the current selection
    ''' first, followed by the versions later than the stored one.
    ''' </summary>
    Private Sub updateListFirmware()
        Dim currentFirmware As String
        If meProj.FirmwareVersion IsNot Nothing Then
            currentFirmware = meProj.FirmwareVersion
            ' Both "<1.2.X" and "1.2.X" reduce to "1.2.X", and FindIndex compares with "<"
            ' removed, so both map to index 0; an unknown version also falls back to 0.
            If currentFirmware.StartsWith("<") Then
                currentFirmware = currentFirmware.Substring(1)
            End If
            Dim availableVersions As New List(Of String) From {"<1.2.X", "1.2.X", "1.3.X", "1.4.X"}
            Dim firstIndex = availableVersions.FindIndex(Function(v) v.Replace("<", "") = currentFirmware)
            If firstIndex < 0 Then firstIndex = 0
            Dim uniqueVersions As New List(Of Object)
            ' Example: stored "1.3.X" gives index 2, so the loop adds only "1.4.X", and the list
            ' becomes the current selection plus "1.4.X".
            If Not uniqueVersions.Contains(FirmwareVersion.EditValue) AndAlso Not String.IsNullOrEmpty(CType(FirmwareVersion.EditValue, String)) Then
                uniqueVersions.Add(FirmwareVersion.EditValue)
            End If
            For i As Int32 = firstIndex + 1 To availableVersions.Count - 1
                If Not uniqueVersions.Contains(availableVersions(i)) Then
                    ' AndAlso binds tighter than OrElse, so Cev records take every later version,
                    ' Project records skip "<1.2.X" and "1.2.X", and other types add nothing.
                    If meProj.projectType = TORVEREX.ProjectInfoModule.ProjectType.Cev _
                        OrElse meProj.projectType = TORVEREX.ProjectInfoModule.ProjectType.Project _
                        AndAlso availableVersions(i) <> "<1.2.X" AndAlso availableVersions(i) <> "1.2.X" Then
                        uniqueVersions.Add(availableVersions(i))
                    End If
                End If
            Next

            ' The previous selection is kept if it survived the rebuild; otherwise the first entry
            ' is selected, or Nothing when the list is empty.
            Dim existingSelection = FirmwareVersion.EditValue
            FirmwareVersion.Properties.Items.Clear()
            FirmwareVersion.Properties.Items.AddRange(uniqueVersions.ToArray)

            If existingSelection IsNot Nothing AndAlso uniqueVersions.Contains(existingSelection) Then
                FirmwareVersion.EditValue = existingSelection
            ElseIf uniqueVersions.Count > 0 Then
                FirmwareVersion.EditValue = uniqueVersions(0)
            Else
                FirmwareVersion.EditValue = Nothing
            End If

            FirmwareVersion.Refresh()
            ' DropDownRows equals the item count, so the drop-down shows every entry without
            ' scrolling.
            FirmwareVersion.Properties.DropDownRows = uniqueVersions.Count
        End If
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub
    ''' <summary>
    ''' Returns meProj as it stands, without reading the editors.
    ''' </summary>
    Public Function getINFO() As tINFO
        Return meProj
    End Function
    ''' <summary>
    ''' Example: "a/b?" becomes "a_b_". Assigning Text re-enters this handler, but that pass finds
    ''' nothing to replace and stops. Each replacement keeps the length the same, so the saved caret
    ''' position stays valid.
    ''' </summary>
    Private Sub PROJNAME_TextChanged(sender As Object, e As EventArgs) Handles PROJNAME.TextChanged
        Dim str As String = PROJNAME.Text
        For Each s As Char In proibiti
            str = str.Replace(s, "_")
        Next
        If str <> PROJNAME.Text Then
            Dim caret As Integer = PROJNAME.SelectionStart
            PROJNAME.Text = str
            PROJNAME.SelectionStart = caret
        End If
    End Sub

    Private Sub CLIENTDATA_GotFocus(sender As Object, e As EventArgs)
        Result = ViewResult.None
    End Sub

    Private Sub CLIENTDATA_LostFocus(sender As Object, e As EventArgs)
        Result = ViewResult.Ok
    End Sub
    ''' <summary>
    ''' bEnable locks the name, the system type and the toggle; bReadOnly also disables the password
    ''' and notes. Every call raises NotifyResult(1).
    ''' </summary>
    Public Sub EnableFields(ByVal bEnable As Boolean, ByVal bReadOnly As Boolean)

        PROJNAME.Enabled = bEnable

        ckSystemType.Enabled = bEnable
        ckAccordingToNorm.Enabled = bEnable

        If bReadOnly Then
            PROJPWD.Enabled = False
            PROJPWD.UseSystemPasswordChar = True
            CLIENTDATA.Enabled = False

        End If

        RaiseEvent NotifyResult(1)
    End Sub
    Public Sub RemoveButton(ByVal bEnable As Boolean)
        If bEnable = True Then
            btnApplyPWD.Visible = False
            ApplyPWDItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            EmptySpaceItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Else
            btnApplyPWD.Visible = True
            ApplyPWDItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            EmptySpaceItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If
    End Sub

    ''' <summary>
    ''' Lists plant names in plant_list order; a Nothing list leaves the combo empty.
    ''' </summary>
    Public Sub PopulateMasterCombobox()
        MasterRackCombo.Properties.Items.Clear()
        Dim plantList As List(Of TORVEREX.plant.tPLANT) = Funzioni.ProjMan.get_plant_list()
        If plantList IsNot Nothing Then
            For i As Integer = 0 To plantList.Count - 1
                MasterRackCombo.Properties.Items.Add(plantList(i).GetName)
            Next
        End If
    End Sub

    ''' <summary>
    ''' An empty password hides the hint row; any other text shows it.
    ''' </summary>
    Private Sub PROJPWD_TextChanged(sender As Object, e As EventArgs) Handles PROJPWD.TextChanged
        If PROJPWD.Text = "" Then
            PROJPWD.UseSystemPasswordChar = False
            lblPwdHint.Text = ""
            lblPwdHint.Visible = False
            LayoutControlItem11.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Else
            lblPwdHint.Visible = True
            LayoutControlItem11.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If
        Dim pwd As String = PROJPWD.Text
        ' The hint starts red and turns green only when ValidatePWD accepts the text with the same
        ' argument 5 used by every password check in this class.
        lblPwdHint.ForeColor = Color.Red


        If Funzioni.ValidatePWD(pwd, 5) Then
            lblPwdHint.Text = "✔ Password is valid!"
            lblPwdHint.ForeColor = Color.Green
        Else
            lblPwdHint.Text = "❌ Password must be at least 5 characters and alphanumeric."
        End If
    End Sub


    ''' <summary>
    ''' Raised with 1 after saves and from EnableFields, and with 2 from DiscardState.
    ''' </summary>
    Public Event NotifyResult As Action(Of Integer)

    ''' <summary>
    ''' Hovering the eye button clears PasswordChar with ChrW(0) to reveal the text; leaving the
    ''' button masks it again with "*".
    ''' </summary>
    Private Sub SimpleButton1_MouseLeave(sender As Object, e As EventArgs) Handles SimpleButton1.MouseLeave
        PROJPWD.PasswordChar = "*"
    End Sub

    Private Sub SimpleButton1_MouseHover(sender As Object, e As EventArgs) Handles SimpleButton1.MouseHover
        PROJPWD.PasswordChar = ChrW(0)
    End Sub

    ''' <summary>
    ''' Writes the encrypted password into meProj and project_info and into every plant whose
    ''' LoggedIn is True; plants that are not logged in keep their own password. An invalid password
    ''' stores nothing.
    ''' </summary>
    Private Sub btnApplyPWD_Click(sender As Object, e As EventArgs) Handles btnApplyPWD.Click
        If Funzioni.ValidatePWD(PROJPWD.Text, 5) Then
            meProj.Password = Funzioni.encPWD(PROJPWD.Text)
            Funzioni.ProjMan.set_project_info(meProj)
            Dim plantList As List(Of TORVEREX.plant.tPLANT) = Funzioni.ProjMan.get_plant_list()

            If plantList IsNot Nothing Then
                For i As Integer = 0 To plantList.Count - 1
                    Dim plant As TORVEREX.plant.tPLANT = plantList(i)
                    If plant.LoggedIn Then
                        plantInfo = plant.Info
                        plantInfo.Password = Funzioni.encPWD(PROJPWD.Text)
                        plant.SetInfo(plantInfo)

                        plantList(i) = plant

                    End If
                Next
            End If
        Else

            FlyoutMessageHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("Password invalid, please enter a valid password"), FlyoutMessageHelper.FlyoutMessageType.Warning)
            PROJPWD.Focus()
            Exit Sub
        End If
    End Sub

    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState

        ' The checks run in this order: name, password, firmware. The first failure shows an
        ' alert, focuses that field and returns before meProj changes.
        If resave = False Then
            'Porzione che viene eseguita alla creazione di un nuovo progetto o caricamento di un progetto cifrato
            If PROJNAME.Text = "" Then
                AlertHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("Name empty, please enter a name"), True, False)
                PROJNAME.Focus()
                Exit Sub
            End If
            If Funzioni.ValidatePWD(PROJPWD.Text, 5) = False Then
                AlertHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("Password invalid, please enter a valid password"), True, False)
                PROJPWD.Focus()
                Exit Sub
            End If
            If IsNothing(FirmwareVersion.SelectedItem) Then
                AlertHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("Firmware version empty, please enter a Firmware version"), True, False)
                FirmwareVersion.Focus()
                Exit Sub
            End If

            ' These values are copied into meProj before the folder check, so a save rejected for
            ' its name still leaves them in meProj.
            meProj.projauth = PROJAUTH.Text
            meProj.projname = PROJNAME.Text
            meProj.Password = Funzioni.encPWD(PROJPWD.Text)
            meProj.projdate = PROJ_DATE.EditValue
            meProj.clientdata = CLIENTDATA.Text

            If PROJNAME.Enabled = False Then
                RaiseEvent NotifyResult(1)
            End If

            ' A folder with the project's name under the default store path blocks the save, and
            ' project_info is left unchanged.
            If Directory.Exists(Path.Combine(TORVEREX.SettingsManager.getDEFAULT_STORE_PATH(), meProj.projname)) Then
                AlertHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("Project already exist, please change project name"), True, False)
                Exit Sub
            End If
            ' Empty fields become "-", or "New Project" for the name, so the stored record holds
            ' no empty strings.
            If meProj.clientinfo = "" Then meProj.clientinfo = "-"
            If meProj.projauth = "" Then meProj.projauth = "-"
            If meProj.projname = "" Then meProj.projname = "New Project"
            If meProj.Password = "" Then meProj.Password = "-"
            If meProj.clientdata = "" Then meProj.clientdata = "-"
            meProj.strictEN54 = Not ckAccordingToNorm.Checked
            Dim systemTypeProj As String
            ' Only item 0 is read. If it is unchecked, projectType keeps its old value. An enum
            ' member name is parsed directly; "VAS1000" under software type 1 maps to Project, and
            ' any other name maps to Cev.
            If ckSystemType.GetItemChecked(0) Then
                systemTypeProj = ckSystemType.Items(0).ToString
                If [Enum].IsDefined(GetType(TORVEREX.ProjectInfoModule.ProjectType), systemTypeProj) Then
                    meProj.projectType = CInt([Enum].Parse(GetType(TORVEREX.ProjectInfoModule.ProjectType), systemTypeProj))
                Else
                    If AppConfiguration.LoadSoftwareType() = 1 _
                    AndAlso systemTypeProj = "VAS1000" Then
                        meProj.projectType = TORVEREX.ProjectInfoModule.ProjectType.Project
                    Else
                        meProj.projectType = TORVEREX.ProjectInfoModule.ProjectType.Cev
                    End If

                End If
            End If
            ' May ask the user; if the change is refused, both the combo and meProj keep the
            ' baseline version.
            meProj.FirmwareVersion = ValidateFirmwareChange(FirmwareVersion.EditValue)
            Funzioni.ProjMan.set_project_info(meProj)
            RaiseEvent NotifyResult(1)
        Else
            ' The edit path checks only the password and writes only strictEN54, firmware,
            ' password and date; name, author and notes are not saved here.
            If Funzioni.ValidatePWD(PROJPWD.Text, 5) = False Then
                AlertHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("Password invalid, please enter a valid password"), True, False)
                PROJPWD.Focus()
                Exit Sub
            End If
            ' Captured before it is overwritten so that EN54Changed fires only on a real change.
            Dim oldEN54 = meProj.strictEN54
            meProj.strictEN54 = Not ckAccordingToNorm.Checked
            meProj.FirmwareVersion = ValidateFirmwareChange(FirmwareVersion.EditValue)
            meProj.Password = Funzioni.encPWD(PROJPWD.Text)
            meProj.projdate = PROJ_DATE.EditValue
            Funzioni.ProjMan.set_project_info(meProj)

            If oldEN54 <> Not ckAccordingToNorm.Checked Then
                RaiseEvent EN54Changed(Not ckAccordingToNorm.Checked)
            End If
            RaiseEvent NotifyResult(1)
        End If
        ' The new baseline makes HasUnsavedChanges report False until the next edit.
        InitialProj = meProj
        ' Copies the saved firmware version onto the plant whose Id is 1, then writes it back into
        ' the list.
        If Funzioni.ProjMan.get_plant_list().Count <> 0 Then
            Dim plantList As List(Of TORVEREX.plant.tPLANT) = Funzioni.ProjMan.get_plant_list()
            Dim rackIndex As Integer = plantList.FindIndex(Function(p) p.Id = 1)
            Dim rack As TORVEREX.plant.tPLANT = plantList(rackIndex)
            Dim rackIntegratedInfo = rack.GetInfo
            rackIntegratedInfo.FirmwareVersion = meProj.FirmwareVersion
            rack.SetInfo(rackIntegratedInfo)
            plantList(rackIndex) = rack
        End If
        ' Rebuilt so that versions earlier than the newly saved one drop out of the list.
        updateListFirmware()
    End Sub

    ''' <summary>
    ''' Asks only when the baseline has a version and it differs from the new one. Example: baseline
    ''' "1.3.X" and new "1.4.X" brings up the question, and answering No resets the combo and
    ''' returns "1.3.X". A baseline of Nothing returns the new value without asking.
    ''' </summary>
    Private Function ValidateFirmwareChange(newFirmware) As Object
        If InitialProj.FirmwareVersion IsNot Nothing AndAlso Not Object.Equals(InitialProj.FirmwareVersion, newFirmware) Then
            Dim IsAcceptChanges = FlyoutMessageHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("The firmware version has been changed. Are you sure you want to apply this change?"), FlyoutMessageHelper.FlyoutMessageType.Question)
            If IsAcceptChanges = DialogResult.Yes Then
                Return newFirmware
            Else
                FirmwareVersion.EditValue = InitialProj.FirmwareVersion
                Return InitialProj.FirmwareVersion
            End If
        Else
            Return newFirmware
        End If
    End Function


    ''' <summary>
    ''' Only notifies the host with 2; the editors and meProj are left as they are.
    ''' </summary>
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent NotifyResult(2)
    End Sub

    ''' <summary>
    ''' Runs in the constructor and on every CultureChanged, so captions follow the current culture.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        CLIENTDATAitem.Text = TranslationExtensions.Localize("Note")
        PROJNAMEitem.Text = TranslationExtensions.Localize("Project name")
        PROJAUTHitem.Text = TranslationExtensions.Localize("Project author")
        PROJPWDitem.Text = TranslationExtensions.Localize("Password")
        LayoutControlItem9.Text = TranslationExtensions.Localize("Select type of system")
        ckAccordingToNorm.Text = TranslationExtensions.Localize("Enable extended functionalities")
        INFO_PROJECTitem.Text = TranslationExtensions.Localize("Project info")
        LayoutControlItem7.Text = TranslationExtensions.Localize("Date")
        btnApplyPWD.Text = TranslationExtensions.Localize("Apply password to all racks")
    End Sub

    Private Sub NewProject_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        INFO_CONFIGLayoutControl1ConvertedLayout.AllowCustomization = False
    End Sub

    ''' <summary>
    ''' New projects never set resave, so their SaveState always takes the full path.
    ''' </summary>
    Private Sub ckAccordingToNorm_CheckedChanged(sender As Object, e As EventArgs) Handles ckAccordingToNorm.CheckedChanged
        If isNewProject = False Then
            resave = True
        End If
    End Sub

    ''' <summary>
    ''' Side effect: writes the editor values into meProj before comparing. Six fields are compared;
    ''' firmware version and project type are not.
    ''' </summary>
    Public ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            If isNewProject = True Then
                Return False
            Else
                meProj.projauth = PROJAUTH.Text
                meProj.projname = PROJNAME.Text
                meProj.Password = Funzioni.encPWD(PROJPWD.Text)
                meProj.projdate = PROJ_DATE.EditValue
                meProj.clientdata = CLIENTDATA.Text
                meProj.strictEN54 = Not ckAccordingToNorm.Checked
                ' Unlike SaveState, a name that is not an enum member always maps to Cev here.
                If ckSystemType.GetItemChecked(0) Then
                    Dim systemTypeProj As String = ckSystemType.Items(0).ToString

                    If [Enum].IsDefined(GetType(TORVEREX.ProjectInfoModule.ProjectType), systemTypeProj) Then
                        meProj.projectType = CInt([Enum].Parse(GetType(TORVEREX.ProjectInfoModule.ProjectType), systemTypeProj))
                    Else
                        meProj.projectType = TORVEREX.ProjectInfoModule.ProjectType.Cev
                    End If
                End If

                Return InitialProj.projname <> meProj.projname _
                      OrElse InitialProj.Password <> meProj.Password _
                      OrElse InitialProj.clientdata <> meProj.clientdata _
                      OrElse InitialProj.projauth <> meProj.projauth _
                      OrElse InitialProj.projdate <> meProj.projdate _
                      OrElse InitialProj.strictEN54 <> meProj.strictEN54
            End If
        End Get
    End Property

    ''' <summary>
    ''' A new firmware choice re-checks which system type may be selected.
    ''' </summary>
    Private Sub FirmwareVersion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FirmwareVersion.SelectedIndexChanged
        ApplySystemTypeRules()
    End Sub

    ''' <summary>
    ''' Only "1.3.X" and "1.4.X" enable the "VAS1000" or "LogiRack" item; for example "1.2.X"
    ''' disables that item and unchecks it.
    ''' </summary>
    Private Sub ApplySystemTypeRules()
        Dim selectedFirmware As String = FirmwareVersion.Text
        Dim allowedFirmware As Boolean = (selectedFirmware = "1.3.X" OrElse selectedFirmware = "1.4.X")
        Dim uniqueSystemTypeName As String
        If AppConfiguration.LoadSoftwareType() = 1 Then
            uniqueSystemTypeName = "VAS1000"
        Else
            uniqueSystemTypeName = "LogiRack"
        End If
        For i As Int32 = 0 To ckSystemType.Items.Count - 1
            Dim item = ckSystemType.Items(i)
            If item.Description = uniqueSystemTypeName Then
                item.Enabled = allowedFirmware
                If Not allowedFirmware Then
                    ckSystemType.SetItemChecked(i, False)
                End If
            End If
        Next
    End Sub
End Class

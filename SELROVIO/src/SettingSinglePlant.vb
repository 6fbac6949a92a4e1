Imports System.Data.Common
Imports System.Data.OleDb
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSplashScreen
Imports Newtonsoft.Json
Imports TORVEREX
Imports TORVEREX.nodemgr
''' <summary>
''' Settings panel for one rack: the constructor copies the rack's info record into the editors,
''' SaveState validates the fields and writes them back to the plant list, and HasUnsavedChanges
''' compares the editors with the snapshot kept in InitialProj.
''' </summary>
Public Class SettingSinglePlant
    Implements InterfaceSettingsControl
    Implements IUnsavedChanges
    Implements ILocalizable
    ''' <summary>
    ''' Working copy of the rack's info record; SaveState, HasUnsavedChanges and the note popup all
    ''' write into it before it reaches the plant list.
    ''' </summary>
    Public MeProj As ProjectInfoModule.tINFO
    ''' <summary>
    ''' Filled only by the full constructor; the panel built with New(plantID) alone keeps this list
    ''' empty.
    ''' </summary>
    Private proibiti As List(Of Char) = New List(Of Char)                                               'caratteri proibiti per la creazione del file di configurazione
    Private plantID As Integer
    ''' <summary>
    ''' Rack name as it was when the panel opened. SaveState compares the edited name with it to
    ''' decide whether group members and the rack folder must be renamed.
    ''' </summary>
    Private _rackName As String
    Private _hasUnsavedChanges As Boolean = False
    Private IsInitialize As Boolean = False
    ''' <summary>
    ''' Builds the controls and applies translated captions before anything else, so Localize can
    ''' rely on the designer items existing.
    ''' </summary>
    Public Sub New(plantID As Integer)
        InitializeComponent()
        Me.Localize()
        Me.plantID = plantID
    End Sub

    ''' <summary>
    ''' Loads the rack's record into the editors. It also subscribes to CultureChanged, which the
    ''' Dispose override in the designer part unsubscribes.
    ''' </summary>
    Public Sub New(myINFO As TORVEREX.ProjectInfoModule.tINFO, isNew As Boolean, bReadOnly As Boolean, plantID As Integer, Optional node As FocusedNodeInfo = Nothing)
        Me.New(plantID)
        ' Raised for the duration of the load and lowered at the end, before the firmware combo is
        ' filled.
        Me.IsInitialize = True
        _selNode = node
        ' Sottoscrivi l'evento CultureChanged
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Me.Text = ""                                                             ' inizializza nome del form
        proibiti.Clear()
        proibiti.Add("~"c)                                                           ' inizializza caratteri proibiti per la creazione del file di configurazione
        proibiti.Add("#"c)
        proibiti.Add("%"c)
        proibiti.Add("&"c)
        proibiti.Add("*"c)
        proibiti.Add("{"c)
        proibiti.Add("}"c)
        proibiti.Add("\"c)
        proibiti.Add(":"c)
        proibiti.Add("<"c)
        proibiti.Add(">"c)
        proibiti.Add("?"c)
        proibiti.Add("/"c)
        proibiti.Add("+"c)
        proibiti.Add("|"c)
        proibiti.Add(""""c)

        MeProj = myINFO
        ' A blank author falls back to the current Windows user name, so a new rack always shows
        ' an author.
        If Not String.IsNullOrWhiteSpace(MeProj.projauth) Then
            Me.txtAuthor.Text = MeProj.projauth
        Else
            Me.txtAuthor.Text = Environment.UserName
        End If


        ' An unset record date equals Date.MinValue (year 1, January 1). It is shown as today
        ' instead, so the date editor never opens on year 1.
        Try
            ' Controlla se la data è 0001-01-01
            If MeProj.projdate.Year = Date.MinValue.Year AndAlso MeProj.projdate.Month = Date.MinValue.Month AndAlso MeProj.projdate.Day = Date.MinValue.Day Then
                ' Se è questa data, viene selezionato automaticamente "oggi"
                PROJ_DATE.EditValue = Date.Now
            Else
                ' Se è una data passata, mostra quella
                PROJ_DATE.EditValue = MeProj.projdate
            End If
        Catch ex As Exception
            PROJ_DATE.EditValue = Today.Date ' In caso di errore, default a oggi
        End Try

        EnableFields(isNew, bReadOnly)
        ' The name comes from the plant list entry for plantID, not from the record. A plantID
        ' missing from that list makes this line fail.
        Me.txtName.Text = Funzioni.ProjMan.get_plant(plantID).GetName

        ' With no rack password, the field shows the decoded project-level password from the audio
        ' INFO record, so a later save stores that password on the rack too.
        If MeProj.Password Is Nothing OrElse String.IsNullOrWhiteSpace(MeProj.Password) Then
            Me.txtPassword.Text = Funzioni.decPWD(Funzioni.ProjMan.myAudio.INFO.Password)
        Else
            Me.txtPassword.Text = Funzioni.decPWD(MeProj.Password)                     ' Visualizza la password decodificata
        End If

        Me.TextBoxUser.Text = MeProj.clientUser
        Me.TextBoxSystem.Text = MeProj.clientSystem
        If Not String.IsNullOrWhiteSpace(MeProj.clientSoftware) Then
            TextBoxSoftware.Text = MeProj.clientSoftware
        Else
            ' When no client software is recorded, the executing assembly version is shown
            ' instead. HasUnsavedChanges applies the same fallback so this default is not reported
            ' as an edit.
            TextBoxSoftware.Text = Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        End If

        Me.TextBoxPlant.Text = MeProj.clientPlant
        ' Taken after txtName is filled, so it holds the name that is stored on disk and in group
        ' members.
        _rackName = txtName.Text

        If LayoutControlItem11 IsNot Nothing Then
            Try
                LayoutControlItem11.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.[Never]
                lblPwdHint.Visible = False
            Catch ex As Exception
                Console.WriteLine($"An error occurred: {ex.Message}")
            End Try

        End If
        ' Snapshot against which HasUnsavedChanges compares the editors and to which RevertState
        ' returns.
        InitialProj = MeProj
        InitialProj.Notes = MeProj.Notes
        InitialProj.clientSoftware = MeProj.clientSoftware
        InitialProj.FirmwareVersion = MeProj.FirmwareVersion
        ' The author shown, which may be the user name fallback above, so an untouched panel
        ' compares equal.
        InitialProj.projauth = txtAuthor.Text
        Me.IsInitialize = False
        firmwareVersion.EditValue = MeProj.FirmwareVersion
        ' UniPLC racks are limited to the two newest firmware entries here, before
        ' updateListFirmware rebuilds the list from the record's version.
        If MeProj.projectType = ProjectInfoModule.ProjectType.UniPLC Then
            firmwareVersion.Properties.Items.Clear()
            firmwareVersion.Properties.Items.AddRange(New Object() {"1.3.X", "1.4.X"})

        End If

        updateListFirmware()

    End Sub
    ''' <summary>
    ''' Rebuilds the firmware combo so it offers the current value plus every later version in the
    ''' fixed order. For example, "1.3.X" yields index 2, and the list becomes {"1.3.X", "1.4.X"}.
    ''' For "&lt;1.2.X" the "&lt;" is stripped on both sides, so the match is index 0, and the list
    ''' becomes {"&lt;1.2.X", "1.2.X", "1.3.X", "1.4.X"}. With no recorded version the combo is left
    ''' unchanged.
    ''' </summary>
    Private Sub updateListFirmware()
        If MeProj.FirmwareVersion Is Nothing Then Exit Sub
        Dim proVer As String = MeProj.FirmwareVersion

        If proVer.StartsWith("<") Then proVer = proVer.Substring(1)
        Dim listVerStr As New List(Of String) From {"<1.2.X", "1.2.X", "1.3.X", "1.4.X"}
        Dim proVerIndex As Integer = listVerStr.FindIndex(Function(v) v.Replace("<", "") = proVer)
        ' An unknown version is treated as the oldest, so every later entry stays selectable.
        If proVerIndex < 0 Then proVerIndex = 0
        Dim listElem As New List(Of Object)
        ' conserva il valore corrente
        If Not listElem.Contains(firmwareVersion.EditValue) Then
            listElem.Add(firmwareVersion.EditValue)
        End If
        For i = proVerIndex + 1 To listVerStr.Count - 1
            If Not (listElem.Contains(listVerStr(i))) Then
                listElem.Add(listVerStr(i))
            End If
        Next

        ' aggiorna le voci del combobox
        Dim currentSelection = firmwareVersion.EditValue
        firmwareVersion.Properties.Items.Clear()
        firmwareVersion.Properties.Items.AddRange(listElem.ToArray())
        ' Keeps the selection if it is still in the rebuilt list; otherwise the first entry, which
        ' is the value the list was started from, is selected.
        If currentSelection IsNot Nothing AndAlso listElem.Contains(currentSelection) Then
            firmwareVersion.EditValue = currentSelection
        ElseIf listElem.Count > 0 Then
            firmwareVersion.EditValue = listElem(0)
        Else
            firmwareVersion.EditValue = Nothing
        End If
        ' Forza l'aggiornamento visuale se necessario
        firmwareVersion.Refresh()
        ' Sizes the dropdown to the item count so no scrollbar appears.
        firmwareVersion.Properties.DropDownRows = listElem.Count

    End Sub

    Private Function NormalizeFirmware(version As String) As String
        If String.IsNullOrEmpty(version) Then Return version
        Return version.Replace("<", "")
    End Function

    ''' <summary>
    ''' Turns "&lt;1.2.X" or "1.4.X" into a Version by stripping "&lt;" and ".X". For example,
    ''' "1.4.X" gives 1.4.0. Text without a numeric major and minor part returns Nothing.
    ''' </summary>
    Private Function ParseFirmwareVersion(versionText As String) As Version
        If String.IsNullOrWhiteSpace(versionText) Then Return Nothing

        Dim cleanedVersion As String = versionText.Replace("<", "").Replace(".X", "")
        Dim parts As String() = cleanedVersion.Split("."c)

        If parts.Length < 2 Then Return Nothing

        Dim major As Integer
        Dim minor As Integer

        If Not Integer.TryParse(parts(0), major) Then Return Nothing
        If Not Integer.TryParse(parts(1), minor) Then Return Nothing

        Return New Version(major, minor, 0)
    End Function

    ''' <summary>
    ''' Compares parsed versions, so "1.4.X" against "1.3.X" is True. If either side does not parse,
    ''' or parsing throws, the result is False.
    ''' </summary>
    Private Function IsFirmwareGreater(newVersion As String, savedVersion As String) As Boolean
        Try
            Dim newVer As Version = ParseFirmwareVersion(newVersion)
            Dim savedVer As Version = ParseFirmwareVersion(savedVersion)

            If newVer Is Nothing OrElse savedVer Is Nothing Then
                Return False
            End If

            Return newVer > savedVer
        Catch
            ' Se qualcosa va storto, meglio NON permettere il cambiamento
            Return False
        End Try
    End Function


    Private Sub PROJNAME_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        ' avoid illegal file chars
        Dim m_newstring As String = txtName.Text
        For Each singlechar As Char In proibiti
            m_newstring = m_newstring.Replace(singlechar, "_")
        Next
        If m_newstring <> txtName.Text Then
            Dim caret As Integer = txtName.SelectionStart
            txtName.Text = m_newstring
            txtName.SelectionStart = caret
        End If
    End Sub

    ''' <summary>
    ''' The hint row is shown only when the field has text and the Rack Info group is expanded. The
    ''' validity text is computed in every case.
    ''' </summary>
    Private Sub PROJPWD_TextChanged(sender As Object, e As EventArgs) Handles txtPassword.TextChanged
        If Me.txtPassword.Text = "" OrElse Not INFO_PROJECTitem.Expanded Then
            Me.txtPassword.UseSystemPasswordChar = False
            Me.lblPwdHint.Text = ""
            Me.lblPwdHint.Visible = False
            LayoutControlItem11.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Else
            Me.lblPwdHint.Visible = True
            LayoutControlItem11.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If
        Dim userInput As String = Me.txtPassword.Text
        Me.lblPwdHint.ForeColor = System.Drawing.Color.Red
        ' NDIGITS is the minimum length that the red hint message quotes.
        If Funzioni.ValidatePWD(userInput, NDIGITS) Then
            Me.lblPwdHint.Text = "✔ Password is valid!"
            Me.lblPwdHint.ForeColor = System.Drawing.Color.Green
            Return
        End If
        Me.lblPwdHint.Text = "❌ Password must be at least 5 characters and alphanumeric."

    End Sub

    ''' <summary>
    ''' While the pointer rests on the eye button, the mask character is removed so the password can
    ''' be read; leaving the button restores the asterisk.
    ''' </summary>
    Private Sub SimpleButton1_MouseHover(sender As Object, e As EventArgs) Handles SimpleButton1.MouseHover
        txtPassword.PasswordChar = Nothing
    End Sub
    Private Sub SimpleButton1_MouseLeave(sender As Object, e As EventArgs) Handles SimpleButton1.MouseLeave
        txtPassword.PasswordChar = "*"c
    End Sub
    Private Const NDIGITS As Integer = 5
#Region "Check"

    '' <summary>
    ''   Check rack name does not already exist
    '' </summary>
    Private Function CheckRackName() As Boolean
        ' Rejects a name already used by another plant. The rack's own Id is excluded, so saving
        ' without renaming passes. The comparison is exact and case-sensitive.
        If Funzioni.ProjMan.myAudio.PLANT.Any(Function(p) p.GetName = txtName.Text AndAlso p.Id <> plantID) Then
            Return False
        End If
        Return True
    End Function
#End Region
#Region "Save"
    Private _selNode As FocusedNodeInfo
    ''' <summary>
    ''' Validates in this order: empty name, duplicate name, then password. The first failure
    ''' alerts, focuses the field and returns before anything is written. After validation it fills
    ''' MeProj, renames group members and the folder when the name changed, and stores the record in
    ''' the plant list. Any exception is logged and shown rather than propagated.
    ''' </summary>
    Private Sub SaveState() Implements InterfaceSettingsControl.SaveState
        Dim PFPfull As String = Nothing
        Try
            If Me.txtName.Text = "" Then                                             '  verifica il  nome del progetto.
                AlertHelper.Show(TranslationExtensions.Localize("Error"), TranslationExtensions.Localize("Insert name, please retry"), True, False)
                Me.txtName.Focus()
                Exit Sub
            Else
                If Not CheckRackName() Then
                    AlertHelper.Show(TranslationExtensions.Localize("Error"), TranslationExtensions.Localize("The inserted name already exist! Please insert a new name"), True, False)
                    Me.txtName.Focus()
                    Exit Sub
                End If
                If Not Funzioni.ValidatePWD(Me.txtPassword.Text, NDIGITS) Then
                    AlertHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("Password invalid, please enter a valid password"), True, False)
                    Me.txtPassword.Focus()
                    Exit Sub
                Else
                    ' Empty client fields become a single space before being joined. For example,
                    ' System "A", User "" and Software "1.0" give clientinfo "A| |1.0", so the
                    ' three parts stay positionally separable.
                    If TextBoxSystem.Text = "" Then
                        TextBoxSystem.Text = " "
                    End If
                    If TextBoxUser.Text = "" Then
                        TextBoxUser.Text = " "
                    End If
                    If TextBoxSoftware.Text = "" Then
                        TextBoxSoftware.Text = " "
                    End If
                    MeProj.clientinfo = TextBoxSystem.Text & "|" & TextBoxUser.Text & "|" & TextBoxSoftware.Text
                    MeProj.clientSystem = TextBoxSystem.Text
                    MeProj.clientUser = TextBoxUser.Text
                    Dim newFirmwareVersion = firmwareVersion.EditValue
                    ' A changed firmware needs confirmation only when a version was already
                    ' recorded. Refusing restores both the combo and the record to the initial
                    ' version.
                    If InitialProj.FirmwareVersion IsNot Nothing AndAlso InitialProj.FirmwareVersion <> newFirmwareVersion Then
                        If FlyoutMessageHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("The firmware version has been changed. Are you sure you want to apply this change?"), FlyoutMessageHelper.FlyoutMessageType.YesNo) = DialogResult.Yes Then
                            MeProj.FirmwareVersion = newFirmwareVersion
                        Else
                            firmwareVersion.EditValue = InitialProj.FirmwareVersion
                            MeProj.FirmwareVersion = InitialProj.FirmwareVersion
                        End If
                    Else
                        MeProj.FirmwareVersion = newFirmwareVersion
                    End If
                    MeProj.clientSoftware = TextBoxSoftware.Text
                    MeProj.clientPlant = TextBoxPlant.Text
                    MeProj.projauth = txtAuthor.Text                                    '  autore del progetto
                    MeProj.projname = txtName.Text
                    ' On rename, every group member of the form "rack/item" whose rack part
                    ' matches the old name, ignoring case, is rewritten. For example,
                    ' "OldRack/Mic1" becomes "NewRack/Mic1". Members without exactly one slash are
                    ' left untouched.
                    If Not _rackName.Equals(MeProj.projname) Then
                        Dim userGroups = Funzioni.ProjMan.myAudio.Groups.get_user_groups()
                        For i = 0 To userGroups.Count - 1
                            Dim mygroup = userGroups(i)
                            Dim groupmembers = mygroup.members
                            If groupmembers IsNot Nothing Then
                                For j = 0 To groupmembers.Count - 1
                                    Dim domora As String() = groupmembers(j).Split("/"c)
                                    If domora.Length = 2 Then
                                        If domora(0).Equals(_rackName, StringComparison.OrdinalIgnoreCase) Then
                                            'replace the only first rack word from the memeber
                                            groupmembers(j) = MeProj.projname & "/" & domora(1)
                                        End If
                                    End If
                                Next
                                ' The edited member list is pushed back through update_members,
                                ' and the group is stored again under its address.
                                mygroup.update_members(groupmembers)
                                Funzioni.ProjMan.myAudio.Groups.set_user_group(mygroup)
                            End If
                        Next
                    End If
                    ' The password is stored only in its encoded form, and decPWD reverses it when
                    ' the panel loads.
                    MeProj.Password = Funzioni.encPWD(Me.txtPassword.Text)
                    MeProj.projdate = CDate(PROJ_DATE.EditValue)
                    ' The embedded audio settings are saved in the same step as the rack info.
                    Me.AudioConfiguration.Save()
                    SettingsManager.getDEFAULT_STORE_PATH()
                    If Directory.Exists(PFPfull) Then
                        If FlyoutMessageHelper.Show(TranslationExtensions.Localize("Info"), TranslationExtensions.Localize("Do you want to override the folder?"), FlyoutMessageHelper.FlyoutMessageType.YesNo) = DialogResult.Yes Then
                            If MeProj.clientinfo = "" Then
                                MeProj.clientinfo = "-"
                            End If

                            If MeProj.projname = "" Then
                                MeProj.projname = "New Project"
                            End If

                            If MeProj.Password = "" Then
                                MeProj.Password = "-"
                            End If
                        End If
                        Exit Sub
                    End If

                    If Not (Me.txtName.Text.Equals(_rackName)) Then
                        MeProj.projname = Me.txtName.Text
                    End If

                    ' Empty client info and password become "-", and an empty name becomes "New
                    ' Project", so the stored record never carries empty text in these fields.
                    If MeProj.clientinfo = "" Then
                        MeProj.clientinfo = "-"
                    End If

                    If MeProj.projname = "" Then
                        MeProj.projname = "New Project"
                    End If

                    If MeProj.Password = "" Then
                        MeProj.Password = "-"
                    End If
                End If
            End If


            ' The rack is located by Id in the plant list. If no plant has that Id, FindIndex
            ' gives -1, and the indexer throws into the Catch below.
            Dim rackIndx = Funzioni.ProjMan.get_plant_list().FindIndex(Function(p) p.Id = plantID)
            Dim rack = Funzioni.ProjMan.get_plant_list()(rackIndx)
            ' The master flag is copied from the stored rack, because this panel has no editor for
            ' it and would otherwise overwrite it.
            MeProj.IsMaster = rack.IsMaster
            rack.SetInfo(MeProj)
            Funzioni.ProjMan.get_plant_list()(rackIndx) = rack
            If Not txtName.Text.Equals(_rackName) Then


                ' Rack folders live at store path\project name\rack name. Both the old and new
                ' paths are built this way.
                Dim olddir = SettingsManager.getDEFAULT_STORE_PATH() & "\" & Funzioni.ProjMan.get_project_info().projname & "\" & _rackName
                Dim newdir = SettingsManager.getDEFAULT_STORE_PATH() & "\" & Funzioni.ProjMan.get_project_info().projname & "\" & txtName.Text
                If Directory.Exists(newdir) Then Directory.Delete(newdir)
                If (Directory.Exists(olddir) And Not olddir.Equals(newdir)) Then
                    'if no rack with this name exist we can change folder name
                    rack.SetName(txtName.Text)
                    ' After the move, the file named after the old rack with extension .bpp is
                    ' deleted. The rack's path is then updated and the plant re-registered through
                    ' UpdatePlant.
                    Directory.Move(olddir, newdir)
                    Dim oldfile = newdir & "\" & _rackName & ".bpp"
                    If (File.Exists(oldfile)) Then File.Delete(oldfile)
                    ' Update the plants pathname
                    rack.SetPathName(newdir)
                    Funzioni.ProjMan.UpdatePlant(rack)
                    AlertHelper.Show("info", TranslationExtensions.Localize("The project is automatically saved!"), True, False)

                    ' NameChanged carries the new name and the node that was focused when the
                    ' panel opened, so the listener can rebuild the tree.
                    InitialProj = MeProj
                    ' new code to rebuild tree
                    RaiseEvent NameChanged(txtName.Text, _selNode)
                End If

            End If
            InitialProj = MeProj

            ' Only the rack with Id 1 propagates its firmware version to the project-level info
            ' record.
            If rack.Id = 1 Then
                'master update project firmware version
                Dim projInfo = Funzioni.ProjMan.get_project_info()
                If rack.GetInfo.FirmwareVersion <> projInfo.FirmwareVersion Then
                    projInfo.FirmwareVersion = rack.GetInfo.FirmwareVersion
                    Funzioni.ProjMan.set_project_info(projInfo)
                End If
            End If
            ' Rebuilds the combo from the version just saved, so versions older than it are no
            ' longer offered.
            updateListFirmware()

        Catch ex As Exception
            LoggerHelper.LogError($"An error occurred while savingplant: {ex.Message}")
            FlyoutMessageHelper.Show("Error", $"An error occurred while importing the plant: {ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Ok)
        End Try


    End Sub
#End Region

    ''' <summary>
    ''' Copies the text editors into MeProj first, then compares trimmed editor values with
    ''' InitialProj field by field. It stops at the first difference. It also reports the embedded
    ''' audio control's own unsaved state when that control implements IUnsavedChanges.
    ''' </summary>
    Public ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            MeProj.clientinfo = TextBoxSystem.Text & "|" & TextBoxUser.Text & "|" & TextBoxSoftware.Text
            MeProj.clientSystem = TextBoxSystem.Text
            MeProj.clientUser = TextBoxUser.Text
            MeProj.clientSoftware = TextBoxSoftware.Text
            MeProj.clientPlant = TextBoxPlant.Text
            MeProj.projauth = txtAuthor.Text
            MeProj.projname = txtName.Text
            If txtAuthor.Text.Trim() <> InitialProj.projauth.Trim() Then
                Return True
            ElseIf txtName.Text.Trim() <> InitialProj.projname.Trim() Then
                Return True
            ElseIf TextBoxUser.Text.Trim() <> InitialProj.clientUser.Trim() Then
                Return True
            ElseIf TextBoxSystem.Text.Trim() <> InitialProj.clientSystem.Trim() Then
                Return True
            ElseIf If(firmwareVersion.EditValue, "").Trim() <> If(InitialProj.FirmwareVersion, "").Trim() Then
                Return True
            End If
            ' Mirrors the constructor fallback. For example, with no recorded software the box
            ' shows the assembly version, and the snapshot is given that same version, so
            ' untouched panels compare equal.
            If Not String.IsNullOrWhiteSpace(InitialProj.clientSoftware) Then
                InitialProj.clientSoftware = InitialProj.clientSoftware
            Else
                InitialProj.clientSoftware = Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
            End If
            If TextBoxSoftware.Text.Trim() <> InitialProj.clientSoftware.Trim() Then
                Return True
            ElseIf txtPassword.Text.Trim() <> Funzioni.decPWD(InitialProj.Password).Trim() Then
                Return True
            ElseIf TextBoxPlant.Text.Trim() <> InitialProj.clientPlant.Trim() Then
                Return True
            ElseIf Not EqualsDate(PROJ_DATE.EditValue, InitialProj.projdate) Then
                Return True
            ElseIf InitialProj.Notes IsNot Nothing AndAlso MeProj.Notes IsNot Nothing AndAlso InitialProj.Notes.Trim() <> MeProj.Notes.Trim() Then
                Return True
            ElseIf TypeOf Me.AudioConfiguration Is IUnsavedChanges AndAlso DirectCast(Me.AudioConfiguration, IUnsavedChanges).HasUnsavedChanges Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Points the working record back to the snapshot; the editors are not refilled.
    ''' </summary>
    Public Sub RevertState() Implements IUnsavedChanges.RevertState
        MeProj = InitialProj
    End Sub

    ''' <summary>
    ''' Compares calendar days only, so a different time of day is not a change. An empty date
    ''' editor counts as different.
    ''' </summary>
    Private Function EqualsDate(val1 As Object, val2 As Date) As Boolean
        If val1 Is Nothing Then Return False
        Return Date.Compare(CDate(val1).Date, val2.Date) = 0
    End Function

    Public Function getINFO() As ProjectInfoModule.tINFO
        Return MeProj
    End Function

    ''' <summary>
    ''' The name stays editable in every mode. Read-only mode disables the password and masks it
    ''' with the system character.
    ''' </summary>
    Public Sub EnableFields(ByVal bEnable As Boolean, ByVal bReadOnly As Boolean)
        Me.txtName.Enabled = True
        If bReadOnly Then
            Me.txtPassword.Enabled = False
            Me.txtPassword.UseSystemPasswordChar = True
        End If
    End Sub
    ''' <summary>
    ''' Raised by SaveState after the rack folder has been renamed.
    ''' </summary>
    Public Event NameChanged(name As String, node As FocusedNodeInfo)
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState

    End Sub
    ''' <summary>
    ''' Re-applies captions when the translator's culture changes at run time.
    ''' </summary>
    Private Sub OnCultureChanged()
        Me.Localize()
    End Sub

    ''' <summary>
    ''' Captions are looked up from their English keys, the same text the designer sets.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        Me.PROJNAMEitem.Text = TranslationExtensions.Localize("Node name")
        Me.TextBoxSystemitem.Text = TranslationExtensions.Localize("System")
        Me.PROJAUTHitem.Text = TranslationExtensions.Localize("Node author")
        Me.TextBoxUseritem.Text = TranslationExtensions.Localize("User")
        Me.LayoutControlItem18.Text = TranslationExtensions.Localize("Date")
        Me.LayoutControlItem3.Text = TranslationExtensions.Localize("Plant")
        Me.TextBoxSoftwareitem.Text = TranslationExtensions.Localize("Software")
        Me.PROJPWDitem.Text = TranslationExtensions.Localize("Password:")
        Me.INFO_PROJECTitem.Text = TranslationExtensions.Localize("Rack Info")
        Me.INFOCLIENTitem.Text = TranslationExtensions.Localize("Client Info")
        Me.LayoutControlGroup2.Text = TranslationExtensions.Localize("Audio Settings")
    End Sub
    Private initialAuthor As String
    Private initialName As String
    Private initialUser As String
    Private initialSystem As String
    Private initialSoftware As String
    Private initialPassword As String
    Private initialPlant As String
    Private initialDate As Date
    ' salviamo lo stato iniziale
    Public InitialProj As ProjectInfoModule.tINFO

    Private Sub SettingSinglePlant_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging the layout at run time.
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.AllowCustomization = False
        ' salviamo lo stato iniziale
        initialAuthor = txtAuthor.Text
        initialName = txtName.Text
        initialUser = TextBoxUser.Text
        initialSystem = TextBoxSystem.Text
        initialSoftware = TextBoxSoftware.Text
        initialPassword = txtPassword.Text
        initialPlant = TextBoxPlant.Text
        initialDate = CDate(PROJ_DATE.EditValue)
    End Sub

    ''' <summary>
    ''' Opens one note popup at a time, tracked in NoteManager.PopupForm. If one is already open, it
    ''' only receives focus.
    ''' </summary>
    Private Sub NoteAdd_Click(sender As Object, e As EventArgs) Handles AddNote.Click
        If NoteManager.PopupForm IsNot Nothing AndAlso Not NoteManager.PopupForm.IsDisposed Then
            NoteManager.PopupForm.Focus()
            Exit Sub
        End If
        ' Placed 460 pixels from the right of the primary screen's working area: the 450-pixel
        ' width plus a 10-pixel margin.
        Dim formNote = New XtraForm() With {
            .Text = "Notebook",
            .Size = New Size(450, 250),
            .StartPosition = FormStartPosition.Manual,
            .Location = New Point(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - 460, 10),
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable,
            .MaximizeBox = False,
            .TopMost = True,
            .ShowIcon = False
        }
        Dim note = New NotebookControl With {
            .Dock = DockStyle.Fill
        }
        ' Empty or missing notes leave the notebook's default text in place.
        If Not String.IsNullOrEmpty(MeProj.Notes) Then note.NotesText = MeProj.Notes

        formNote.Controls.Add(note)
        AddHandler note.SaveClicked, Sub(notesText)
                                         SaveNoteState(notesText)
                                         formNote.Close()
                                     End Sub
        ' Discard puts the record's notes back into the editor before closing. FormClosing then
        ' saves that same text, so the record is unchanged.
        AddHandler note.DiscardClicked, Sub()
                                            note.NotesText = Me.MeProj.Notes
                                            formNote.Close()
                                        End Sub
        ' Clear only empties the editor. The empty text reaches the record when the popup closes,
        ' because FormClosing always saves.
        AddHandler note.ClearClicked, Sub() note.NotesText = String.Empty
        AddHandler formNote.FormClosing, Sub(sender2, e2)
                                             SaveNoteState(note.NotesText)
                                         End Sub

        ' Clearing the shared reference lets the next click build a new popup instead of focusing
        ' a disposed one.
        AddHandler formNote.FormClosed, Sub(sender2, e2) NoteManager.PopupForm = Nothing
        ' Clicking outside the popup closes it. Through FormClosing this still keeps whatever was
        ' typed.
        AddHandler formNote.Deactivate, Sub(sender2, e2) formNote.Close()
        NoteManager.ShowPopup(formNote)
    End Sub

    ''' <summary>
    ''' Writes only to the working record. The notes reach the plant list on the next SaveState and
    ''' are reported by HasUnsavedChanges against InitialProj.
    ''' </summary>
    Private Sub SaveNoteState(notes As String)
        Me.MeProj.Notes = notes
    End Sub

End Class

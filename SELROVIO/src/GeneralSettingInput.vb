Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports TORVEREX

Public Class GeneralSettingInput
    Implements ILocalizable
    ''' <summary>
    ''' Optional link to the audio picker for this input; when it is Nothing the rule that forces
    ''' the repeat count to index 1 is skipped.
    ''' </summary>
    Property LinkedAudioSelector As SelectMessageAudio
    ''' <summary>
    ''' Set only by SetupKeyboard; the destination check in cmbDefaultDestination_EditValueChanged
    ''' reads it.
    ''' </summary>
    Private _isKeyboard As Boolean
    ''' <summary>
    ''' Plant whose destinations were last loaded by SetDefaultDestination; the loop-group check in
    ''' cmbDefaultDestination_EditValueChanged compares it with 1.
    ''' </summary>
    Private _plantId As Integer
    ''' <summary>
    ''' Loop flag worked out by cmbDefaultDestination_EditValueChanged for the selected destination;
    ''' txtName_TextChanged reports the same flag.
    ''' </summary>
    Private _loopDestination As Boolean

    Sub New()
        InitializeComponent()
        ' Duration starts hidden, so a host that wants it must show it, as SetSingleValue does.
        layDuration.Visibility = LayoutVisibility.Never
        _isKeyboard = False
        Dim durationItems As ComboBoxItemCollection = cmbDuration.Properties.Items
        Dim repeatItems As ComboBoxItemCollection = cmbRepeat.Properties.Items
        ' Both lists are filled inside BeginUpdate/EndUpdate so the editors redraw once. Index 0
        ' is the special entry and index i is "i times" or "i sec", so an index equals the count
        ' or seconds, with 0 meaning continuous or full audio length.
        durationItems.BeginUpdate()
        repeatItems.BeginUpdate()
        durationItems.Add("AUDIO LENGTH".Localize())
        repeatItems.Add("CONTINUE".Localize())

        For i As Integer = 1 To 100
            repeatItems.Add(i.ToString + " times".Localize())
            durationItems.Add(i.ToString + " sec")
        Next
        Localize()
        durationItems.EndUpdate()
        repeatItems.EndUpdate()

        ' Captions follow later language switches; the combo item texts are not rebuilt there.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    ''' <summary>
    ''' Rebuilds both lists with the current language, which drops any earlier selection, and marks
    ''' the input as keyboard for the destination check.
    ''' </summary>
    Public Sub SetupKeyboard()
        _isKeyboard = True
        Dim durationItems As ComboBoxItemCollection = cmbDuration.Properties.Items
        Dim repeatItems As ComboBoxItemCollection = cmbRepeat.Properties.Items
        durationItems.BeginUpdate()
        repeatItems.BeginUpdate()
        durationItems.Clear()
        repeatItems.Clear()
        durationItems.Add("AUDIO LENGTH".Localize())
        repeatItems.Add("CONTINUE".Localize())

        For i As Integer = 1 To 100
            repeatItems.Add(i.ToString + " times".Localize())
            durationItems.Add(i.ToString + " sec")
        Next

        durationItems.EndUpdate()
        repeatItems.EndUpdate()
    End Sub

    Public Property InputName As String
        Get
            Return txtName.Text
        End Get
        Set(value As String)
            txtName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Only Checked reads as True; an indeterminate state reads as False.
    ''' </summary>
    Public Property Alarm As Boolean
        Get
            Return ckAlarmMessage.CheckState = CheckState.Checked
        End Get
        Set(value As Boolean)
            If value Then
                ckAlarmMessage.CheckState = CheckState.Checked
                Return
            End If
            ckAlarmMessage.CheckState = CheckState.Unchecked
        End Set
    End Property

    Public Property DefaultDestination As String
        Get
            Return cmbDefaultDestination.SelectedItem
        End Get
        Set(value As String)
            ' A blank value is ignored and the current selection stays.
            If Not String.IsNullOrWhiteSpace(value) Then
                cmbDefaultDestination.SelectedItem = value
            End If

        End Set
    End Property
    ''' <summary>
    ''' Index into the repeat list: 0 is continuous, 3 is "3 times".
    ''' </summary>
    Public Property RepeatValue As Integer
        Get
            Return cmbRepeat.SelectedIndex
        End Get
        Set(value As Integer)
            cmbRepeat.SelectedIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Index into the duration list: 0 is audio length, 5 is "5 sec".
    ''' </summary>
    Public Property DurationValue As Integer
        Get
            Return cmbDuration.SelectedIndex
        End Get
        Set(value As Integer)
            cmbDuration.SelectedIndex = value
        End Set
    End Property

    Public Property IsRepeatEnabled As Boolean
        Get
            Return cmbRepeat.Enabled
        End Get
        Set(value As Boolean)
            cmbRepeat.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the panel to one fixed destination. Everybody gives the single item "ALL"; Dialer
    ''' gives "DIALER" and hides all four rows; any other type lists the given destination, or
    ''' nothing if it is blank.
    ''' </summary>
    Friend Sub SetSingleValue(type As header.KeyType, Optional destination As String = "")
        LayoutControl1.BeginUpdate()
        cmbDefaultDestination.Properties.Items.Clear()
        ' All rows are shown first so that a panel earlier set to Dialer comes back to full view
        ' for other types.
        ShowLayoutItem(layDefaultDestination)
        ShowLayoutItem(layDuration)
        ShowLayoutItem(layName)
        ShowLayoutItem(layRepeat)
        If type = header.KeyType.Everybody Then
            cmbDefaultDestination.Properties.Items.Add("ALL")
            cmbDefaultDestination.SelectedItem = "ALL"
        ElseIf type = header.KeyType.Dialer Then
            cmbDefaultDestination.Properties.Items.Add("DIALER")
            HideLayoutItem(layDefaultDestination)
            HideLayoutItem(layDuration)
            HideLayoutItem(layName)
            HideLayoutItem(layRepeat)
        Else
            If Not String.IsNullOrWhiteSpace(destination) Then
                cmbDefaultDestination.Properties.Items.Add(destination)
            End If
        End If
        ' With an empty list nothing is selected, and the previous selection stays cleared by the
        ' Clear above.
        If cmbDefaultDestination.Properties.Items.Count > 0 Then
            cmbDefaultDestination.SelectedIndex = 0
        End If
        LayoutControl1.EndUpdate()
        LayoutControl1.Update()
    End Sub

    ''' <summary>
    ''' Besides hiding the row, the size limits are set to zero so the layout keeps no space for it.
    ''' </summary>
    Private Sub HideLayoutItem(item As LayoutControlItem)
        item.Visibility = LayoutVisibility.Never
        item.SizeConstraintsType = SizeConstraintsType.Custom
        item.MinSize = Size.Empty
        item.MaxSize = Size.Empty
    End Sub
    ''' <summary>
    ''' Default constraints let the row size itself again after HideLayoutItem zeroed its limits.
    ''' </summary>
    Private Sub ShowLayoutItem(item As LayoutControlItem)
        item.Visibility = LayoutVisibility.Always
        item.SizeConstraintsType = SizeConstraintsType.Default
    End Sub

    ''' <summary>
    ''' Fills the destination list for a plant and selects the entry whose key equals destination.
    ''' </summary>
    Friend Sub SetDefaultDestination(destination As String, plantId As Integer, Optional type As header.KeyType = 0)
        ' Stored before any item is selected, because selecting raises EditValueChanged, which
        ' uses _plantId to compute the loop flag.
        _plantId = plantId
        ' Maroon marks the caption while nothing is selected; it turns black at the end once a
        ' selection exists.
        layDefaultDestination.AppearanceItemCaption.ForeColor = Color.Maroon
        cmbDefaultDestination.Properties.Items.Clear()
        Dim possibleDestinations As List(Of Types.BusItem) = ProjMan.GetPossibleDestinations(ProjMan.get_plant(plantId).IsMaster, plantId)
        For i As Integer = 0 To possibleDestinations.Count - 1
            ' Entries whose description contains "talk_to_all" are left out of the list.
            If Not possibleDestinations(i).description.Contains("talk_to_all") Then
                cmbDefaultDestination.Properties.Items.Add(possibleDestinations(i).description)
                If possibleDestinations(i).key = destination Then
                    ' The matching description has just been added, so this search finds it; if
                    ' the same text is listed twice, the later index wins.
                    For j As Integer = 0 To cmbDefaultDestination.Properties.Items.Count - 1
                        If possibleDestinations(i).description = cmbDefaultDestination.Properties.Items(j) Then
                            cmbDefaultDestination.SelectedIndex = j
                        End If
                    Next
                End If
            End If
        Next
        ' For Everybody, "ALL" is appended and selected, replacing any match made above.
        If type = header.KeyType.Everybody Then
            cmbDefaultDestination.Properties.Items.Add("ALL")
            cmbDefaultDestination.SelectedItem = "ALL"
        End If
        If Not String.IsNullOrWhiteSpace(cmbDefaultDestination.SelectedItem) Then
            layDefaultDestination.AppearanceItemCaption.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' An audio counts as used when either its name is not "No Used" or its kind is not No_Used;
    ''' Nothing counts as unused.
    ''' </summary>
    Public Function IsUsed(audio As AudioObject) As Boolean
        If audio Is Nothing Then Return False
        If audio.AudioName <> "No Used" OrElse audio.AudioType <> AudioObject.Kind.No_Used Then
            Return True
        End If
        Return False
    End Function

    Private Sub cmbRepeat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRepeat.SelectedIndexChanged
        If LinkedAudioSelector IsNot Nothing Then
            Dim second As Boolean = IsUsed(LinkedAudioSelector.SecondMessage)
            Dim third As Boolean = IsUsed(LinkedAudioSelector.ThreeMessage)
            Dim mic As Boolean = IsMIC(LinkedAudioSelector.FirstMessage)
            ' A used second or third message, or a MIC first message, pins repeat to index 1 ("1
            ' times"). Setting the index raises this handler again, which then does the rest,
            ' hence the Return.
            If second OrElse third OrElse mic Then
                If cmbRepeat.SelectedIndex <> 1 Then
                    cmbRepeat.SelectedIndex = 1
                    Return
                End If
            End If
        End If

        ' Repeat and duration exclude each other: a repeat count above 0 resets duration to its
        ' audio-length entry.
        If cmbRepeat.SelectedIndex > 0 Then
            cmbDuration.SelectedIndex = 0
            layRepeat.AppearanceItemCaption.ForeColor = Color.Black
            layDuration.AppearanceItemCaption.ForeColor = Color.DimGray
            cmbDuration.Refresh()
        Else
            layRepeat.AppearanceItemCaption.ForeColor = Color.DimGray
        End If
    End Sub

    Private Sub cmbDuration_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDuration.SelectedIndexChanged
        ' The reverse of the repeat rule: a duration above 0 sets repeat to continuous. When the
        ' linked audio pins repeat, the repeat handler puts it back to 1, and that resets duration
        ' to 0 again.
        If cmbDuration.SelectedIndex > 0 Then
            layRepeat.AppearanceItemCaption.ForeColor = Color.DimGray
            layDuration.AppearanceItemCaption.ForeColor = Color.Black
            cmbRepeat.SelectedIndex = 0
            cmbRepeat.Refresh()
        Else
            layDuration.AppearanceItemCaption.ForeColor = Color.DimGray
        End If
    End Sub

    Friend Sub ResetTimes()
        cmbRepeat.SelectedIndex = 0
        cmbDuration.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Keeps the text after the first " - " when the item has the form "code - name": "GL02 - Hall"
    ''' gives "Hall". Text without " - " is returned whole.
    ''' </summary>
    Public Function GetDestinationText(fullText As String) As String
        Dim destination As String
        If fullText.Contains(" - ") Then
            destination = fullText.Substring(fullText.IndexOf(" - ") + 3).Trim()
        Else
            destination = fullText
        End If
        Return destination
    End Function

    Public Event NofityDestinationChanged As Action(Of String)

    Private Sub cmbDefaultDestination_EditValueChanged(sender As Object, e As EventArgs) Handles cmbDefaultDestination.EditValueChanged
        If Not String.IsNullOrWhiteSpace(cmbDefaultDestination.EditValue) Then
            layDefaultDestination.AppearanceItemCaption.ForeColor = Color.Black
        Else
            layDefaultDestination.AppearanceItemCaption.ForeColor = Color.Maroon
        End If

        ' The part before the first "-" is taken as the destination code.
        Dim selectedItem = cmbDefaultDestination.EditValue?.ToString().Trim()
        If Not String.IsNullOrEmpty(selectedItem) Then
            Dim tmp As String() = selectedItem.Split("-"c)
            Dim destinationCode As String = tmp(0).Trim()
            Dim check = ProjMan.get_plant_list()
            ' True only for plant 1 when the code starts with "GL" or starts with a digit other
            ' than 1: on plant 1, "GL02 - Hall" and "205 - Lobby" give True, "105 - Lobby" gives
            ' False; on any other plant it is always False.
            Dim diff_supp_group As Boolean = (destinationCode.StartsWith("GL") AndAlso _plantId = 1) _
                                                OrElse (destinationCode.Length > 0 AndAlso Char.IsDigit(destinationCode(0)) AndAlso Not destinationCode.StartsWith("1") AndAlso _plantId = 1 AndAlso _isKeyboard) _
                                                OrElse (destinationCode.Length > 0 AndAlso Char.IsDigit(destinationCode(0)) AndAlso Not destinationCode.StartsWith("1") AndAlso _plantId = 1)
            ' Listeners get the full item text here, while ValuesChanged gets only the name part
            ' and the flag.
            _loopDestination = diff_supp_group
            RaiseEvent NofityDestinationChanged(cmbDefaultDestination.EditValue.ToString())
            Dim destinationText = GetDestinationText(selectedItem)
            RaiseEvent ValuesChanged(txtName.Text, destinationText, diff_supp_group)
            RaiseEvent LoopDestinationChanged(diff_supp_group)
        End If
    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        Dim nameText As String = If(String.IsNullOrEmpty(txtName.Text), "", txtName.Text)
        Dim destinationText As String = If(cmbDefaultDestination.EditValue Is Nothing, "", GetDestinationText(cmbDefaultDestination.EditValue.ToString()))
        ' The flag is the one the destination handler worked out for the selected destination.
        Dim diff_supp_group As Boolean = If(cmbDefaultDestination.EditValue Is Nothing, False, _loopDestination)
        RaiseEvent ValuesChanged(nameText, destinationText, diff_supp_group)
    End Sub

    Private Sub ckAlarmMessage_CheckedChanged(sender As Object, e As EventArgs) Handles ckAlarmMessage.CheckedChanged
        RaiseEvent ToggleCheckedChanged(ckAlarmMessage.Checked)
    End Sub

    ''' <summary>
    ''' Re-applies the row captions and the toggle caption in the current language; it is called
    ''' from the constructor and on every culture change.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        layDefaultDestination.Text = "Destination".Localize()
        layName.Text = "Name".Localize()
        layRepeat.Text = "Repeat".Localize()
        layDuration.Text = "Duration".Localize()
        ckAlarmMessage.Text = "Alarm message".Localize()
    End Sub

    ''' <summary>
    ''' loopCondition carries the flag computed from the destination code.
    ''' </summary>
    Public Delegate Sub ValuesChangedEventHandler(name As String, defaultDestination As String, loopCondition As Boolean)
    Public Event ValuesChanged As ValuesChangedEventHandler

    Public Delegate Sub ToggleCheckedChangedEventHandler(isChecked As Boolean)
    Public Event ToggleCheckedChanged As ToggleCheckedChangedEventHandler

    Public Delegate Sub LoopDestinationChangedEventHandler(isLoop As Boolean)
    Public Event LoopDestinationChanged As LoopDestinationChangedEventHandler

    Private Sub GeneralSettingInput_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging or hiding rows at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
    ''' <summary>
    ''' True only when the audio's name is exactly "MIC"; Nothing gives False.
    ''' </summary>
    Public Function IsMIC(audio As AudioObject) As Boolean
        If audio Is Nothing Then Return False
        If audio.AudioName = "MIC" Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Applies the same pinning rule as the repeat handler when the linked audio changes; setting
    ''' index 1 raises that handler, which also resets duration.
    ''' </summary>
    Public Sub OnAudioChanged()
        If LinkedAudioSelector IsNot Nothing Then
            Dim mic As Boolean = IsMIC(LinkedAudioSelector.FirstMessage)
            Dim second As Boolean = IsUsed(LinkedAudioSelector.SecondMessage)
            Dim third As Boolean = IsUsed(LinkedAudioSelector.ThreeMessage)
            If second OrElse third OrElse mic Then
                If cmbRepeat.SelectedIndex <> 1 Then
                    cmbRepeat.SelectedIndex = 1
                End If
            End If
        End If
    End Sub
End Class

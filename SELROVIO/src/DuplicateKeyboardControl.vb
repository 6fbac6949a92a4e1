Imports TORVEREX

''' <summary>
''' Shows the duplication choice as two read-only combo boxes and passes the two button clicks on as
''' its own events, so a host reads QuantityToDuplicate and SelectedRack when SaveClicked fires. The
''' constructor fills the quantity list with the strings "1" to "54" and wires the buttons. It then
''' translates the captions and translates them again on every culture change. The rack list has no
''' entries until the host calls SetRackOptions.
''' </summary>
Public Class DuplicateKeyboardControl
    Implements ILocalizable  ' <-- Implementa l'interfaccia di localizzazione

    Public Event SaveClicked As EventHandler
    Public Event DiscardClicked As EventHandler

    Public Property QuantityToDuplicate As Integer
        Get
            ' Items are strings, so "12" converts to 12; with no selection, CInt of Nothing gives
            ' 0.
            Return CInt(Me.comboBoxQuantity.SelectedItem)
        End Get
        Set(value As Integer)
            ' Values outside 1 to 54, such as 0 or 60, leave the current selection unchanged.
            If Me.comboBoxQuantity.Properties.Items.Contains(value.ToString()) Then
                Me.comboBoxQuantity.SelectedItem = value.ToString()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Costruttore: inizializza la ComboBox con numeri progressivi da 1 a 54 e imposta il valore predefinito.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Pulisce eventuali item presenti
        Me.comboBoxQuantity.Properties.Items.Clear()

        ' Aggiunge numeri da 1 a 54 come opzioni di quantità
        For i As Integer = 1 To 54
            Me.comboBoxQuantity.Properties.Items.Add(i.ToString())
        Next

        ' Imposta il valore predefinito su "1"
        Me.comboBoxQuantity.SelectedItem = "1"
        AddHandler Me.btnSave.Click, AddressOf OnSaveClicked
        AddHandler Me.btnDiscard.Click, AddressOf OnDiscardClicked

        ' These sizes replace the designer sizes after InitializeComponent, so changing the two
        ' button sizes in the designer has no effect.
        Me.btnSave.Size = New Size(65, 27)
        Me.btnDiscard.Size = New Size(49, 27)
        ' Localizza i testi al primo caricamento
        Localize()

        ' Aggiorna il testo se l'utente cambia lingua
        AddHandler TORVEREX.Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler TORVEREX.Translator.CultureChanged, AddressOf OnCultureChanged
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    ''' <summary>
    ''' Evento per il salvataggio dell'input.
    ''' </summary>
    Private Sub OnSaveClicked(sender As Object, e As EventArgs)
        ' The sender is the control itself, not the button, so a handler can cast it and read both
        ' properties.
        RaiseEvent SaveClicked(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Evento per l'annullamento dell'input.
    ''' </summary>
    Private Sub OnDiscardClicked(sender As Object, e As EventArgs)
        RaiseEvent DiscardClicked(Me, EventArgs.Empty)
    End Sub

    Public Property SelectedRack As String
        Get
            ' Returns Nothing when no rack is selected, for example after SetRackOptions with an
            ' empty list.
            Return Me.comboBoxRackSelection.SelectedItem?.ToString()
        End Get
        Set(value As String)
            ' An unknown rack name is added to the list and selected instead of being rejected; a
            ' later SetRackOptions call removes it again.
            If Me.comboBoxRackSelection.Properties.Items.Contains(value) Then
                Me.comboBoxRackSelection.SelectedItem = value
            Else
                ' Se non esiste, lo aggiunge alla lista
                Me.comboBoxRackSelection.Properties.Items.Add(value)
                Me.comboBoxRackSelection.SelectedItem = value
            End If
        End Set
    End Property

    Public Sub SetRackOptions(rackOptions As List(Of String))
        Me.comboBoxRackSelection.Properties.Items.Clear()
        Me.comboBoxRackSelection.Properties.Items.AddRange(rackOptions.ToArray())
        If Me.comboBoxRackSelection.Properties.Items.Count > 0 Then
            Me.comboBoxRackSelection.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Metodo per sostituire i testi con traduzioni.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        Me.layoutControlItemQuantity.Text = "Keyboard Number".Localize()
        Me.layoutControlItemRackSelection.Text = "Rack Selection".Localize()
        ' The designer's "Save" caption is replaced here by the translation of "Apply".
        Me.btnSave.Text = "Apply".Localize()
        Me.btnDiscard.Text = "Discard".Localize()
    End Sub
End Class

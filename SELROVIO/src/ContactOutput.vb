Imports DevExpress.XtraEditors.Controls
Imports TORVEREX
Imports DevExpress.XtraLayout

''' <summary>
''' Lists the output contacts of the plant's modules in a checked combo box. Setup fills the list
''' and marks contacts already in use. Every close-up rebuilds Address and Mask from the checked
''' items and raises LocalMiuSelected. SaveState then stores the modules held in
''' LocalMiuSelectedList.
''' </summary>
Public Class ContactOutput
    Implements ILocalizable


    ''' <summary>
    ''' Module address of the current selection, rebuilt on every close-up.
    ''' </summary>
    Private _addr As Byte
    ''' <summary>
    ''' Bit n-1 is set when contact OUT=n is selected, so contacts 1 and 3 give 5.
    ''' </summary>
    Private _mask As Byte
    Private _plantId As Integer
    ''' <summary>
    ''' Set after a cross-module selection is refused, so the next EditValueChanging is cancelled
    ''' once.
    ''' </summary>
    Private _deleteSelection As Boolean = False
    ''' <summary>
    ''' Owner string passed to SetUsedOut; its first ":" field is the plant id.
    ''' </summary>
    Private _parentOid As String


    Private _localMiuSelectedList As List(Of MiuModule.MiuBus)
    Public Event LocalMiuSelected(mius As List(Of MiuModule.MiuBus))
    ''' <summary>
    ''' Modules the list items refer to; the close-up handler writes the updated modules back into
    ''' it.
    ''' </summary>
    Private _mius As New List(Of MiuModule.MiuBus)
    ''' <summary>
    ''' Separates bus, module name and contact in the text built by ConvertListBoxName.
    ''' </summary>
    Const bus_delimiter As String = "&"
    ''' <summary>
    ''' Separates the fields of a module's bus string that make up its address.
    ''' </summary>
    Const addr_delimiter As String = ":"

    Public Property Address As Byte
        Get
            Return _addr
        End Get
        Set(value As Byte)
            _addr = value
            ' The labels stay hidden in the layout, so the value is shown only for diagnostics and
            ' designer use.
            lblAddress.Text = _addr
        End Set
    End Property
    Public Property Mask As Byte
        Get
            Return _mask
        End Get
        Set(value As Byte)
            _mask = value
            lblMask.Text = _mask
        End Set
    End Property

    Public Property LocalMiuSelectedList As List(Of MiuModule.MiuBus)
        Get
            Return _localMiuSelectedList
        End Get
        Set(value As List(Of MiuModule.MiuBus))
            _localMiuSelectedList = value
            ' _mius becomes the same list instance, so close-up edits reach this list until Setup
            ' replaces _mius.
            _mius = value
            updateCheckedItems()
        End Set
    End Property
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Localize()
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        ' Runs the setter, so updateCheckedItems sees an empty list and _mius is never Nothing.
        LocalMiuSelectedList = New List(Of MiuModule.MiuBus)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub OnCultureChanged()
        Me.Localize()
    End Sub

    ''' <summary>
    ''' Items are appended without clearing the list, so each call adds another full set. An Integer
    ''' address or mask above 255 throws OverflowException when stored in the Byte properties.
    ''' </summary>
    Public Sub Setup(ByVal parentOid As String, ByVal miu_addr As Integer, ByVal miu_mask As Integer)
        Dim miu_mask_in_use As Integer
        Dim miu_addr_in_use As Integer
        _parentOid = parentOid
        Address = miu_addr
        Mask = miu_mask

        ' Implicit conversion to Integer, so a non-numeric first field throws.
        _plantId = parentOid.Split(":")(0)
        Funzioni.ProjMan.cleanup_all_mius_used_out_mask(_plantId)
        _mius = Funzioni.ProjMan.get_all_mius(_plantId)
        For Each miu As MiuModule.MiuBus In _mius
            For i = 0 To 3
                ' Bits 0 to 3 of out_mask mark which of the four outputs exist; out_mask 5 yields
                ' items OUT=1 and OUT=3.
                If (miu.out_mask And (1 << i)) <> 0 Then
                    Dim ch As New CheckedListBoxItem
                    ch.Value = SetListBoxName(miu, (i + 1))
                    ch.CheckState = CheckState.Unchecked
                    ch.Enabled = True
                    ch.Tag = miu.Oid
                    ccbOutputContact.Properties.Items.Add(ch)

                    If (miu.used_out_mask And (1 << i)) <> 0 Then

                        ' The address is the third bus field plus 16 times the second; fields 1
                        ' and 3 give 19.
                        miu_mask_in_use = miu.bus.Split(":")(2) + (16 * (miu.bus.Split(":"))(1))
                        miu_addr_in_use = miu_addr
                        ' Convert.ToInt32(True) is 1, negated to -1 with all bits set, so the And
                        ' keeps bit i only when the addresses match. A used contact of this
                        ' owner's module and mask shows Checked; any other used contact is
                        ' Indeterminate and disabled.
                        If (-(Convert.ToInt32(miu_addr_in_use = miu_mask_in_use)) And (miu_mask And (1 << i))) <> 0 Then

                            ccbOutputContact.Properties.Items(ccbOutputContact.Properties.Items.Count - 1).CheckState = CheckState.Checked
                        Else
                            ccbOutputContact.Properties.Items(ccbOutputContact.Properties.Items.Count - 1).CheckState = CheckState.Indeterminate
                            ccbOutputContact.Properties.Items(ccbOutputContact.Properties.Items.Count - 1).Enabled = False
                        End If

                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Produces "name&lt;TAB&gt;OUT=n&lt;TAB&gt;output name"; ConvertListBoxName needs exactly one
    ''' "=" in it.
    ''' </summary>
    Private Function SetListBoxName(ByVal listBoxName As MiuModule.MiuBus, ByVal index As Integer) As String
        Dim miu_name = listBoxName.GetEditableOutputName(index)
        Return listBoxName.name + vbTab + "OUT=" + index.ToString() + vbTab + miu_name
    End Function

    Private Sub ccbOutputContact_CloseUp(sender As Object, e As DevExpress.XtraEditors.Controls.CloseUpEventArgs) Handles ccbOutputContact.CloseUp
        ccbOutputContact_Uncheck()


    End Sub

    ''' <summary>
    ''' Starts from Address and Mask of 0. The first checked item's module (by Tag) sets Address,
    ''' and later checked items from that module add bits. A checked item from another module is
    ''' unchecked, gets a warning and sets _deleteSelection.
    ''' </summary>
    Public Sub ccbOutputContact_Uncheck()
        Dim selectedOid = ""
        Address = 0
        Mask = 0
        For index = 0 To ccbOutputContact.Properties.Items.Count - 1
            Dim item = ccbOutputContact.Properties.Items(index)
            Dim itemText = ConvertListBoxName(item)
            Dim bus As String = itemText.Split(bus_delimiter)(0)
            ' "bus&name&OUT->1<TAB>output" splits down to "1", the 1-based contact number.
            Dim contact_no As String = itemText.Split(vbTab)(0).Split(bus_delimiter)(2).Replace("OUT->", "").Trim
            For miuIndex = 0 To _mius.Count - 1
                If (String.Compare(_mius(miuIndex).bus, bus) = 0) Then
                    Dim miu = _mius(miuIndex)
                    If item.CheckState = CheckState.Checked Then
                        If (String.IsNullOrEmpty(selectedOid) OrElse (selectedOid = item.Tag)) Then

                            Address = _mius(miuIndex).bus.Split(addr_delimiter)(2) + (16 * _mius(miuIndex).bus.Split(addr_delimiter)(1))
                            ' Contact 3 shifts 1 left by 2, adding 4 to Mask.
                            Mask = Mask Or (1 << (contact_no - 1))
                            miu.used_out_mask = (miu.used_out_mask Or (1 << (contact_no - 1)))
                            selectedOid = item.Tag
                            miu.SetUsedOut(contact_no - 1, _parentOid)
                        Else
                            If item.CheckState = CheckState.Checked AndAlso (selectedOid <> item.Tag) Then
                                miu.used_out_mask = miu.used_out_mask And Not((1 << (contact_no - 1)))
                                miu.SetUsedOut(contact_no - 1, Nothing)
                                ccbOutputContact.Properties.Items.Item(index).CheckState = CheckState.Unchecked
                                _mius(miuIndex) = miu
                                Dim msg = "Cannot select two different miu"
                                AlertHelper.Show("Warning", msg.Localize(), True, False)
                                _deleteSelection = True
                            End If
                        End If
                    ElseIf item.CheckState <> CheckState.Indeterminate Then

                        ' Indeterminate and disabled items belong to other owners, so their used
                        ' bits are never cleared here.
                        If item.Enabled AndAlso item.CheckState = CheckState.Unchecked Then
                            miu.used_out_mask = miu.used_out_mask And Not((1 << (contact_no - 1)))
                            miu.SetUsedOut(contact_no - 1, Nothing)
                        End If

                    End If
                    ' Writing the local copy back keeps _mius current whether tMIU is copied by
                    ' value or not.
                    _mius(miuIndex) = miu
                End If
            Next
        Next
        ' Passes _mius so the handler can hand the updated modules back through
        ' LocalMiuSelectedList.
        RaiseEvent LocalMiuSelected(_mius)
    End Sub

    ''' <summary>
    ''' Returns "" when no module's Oid matches the item Tag, and uses "OUT-&gt;?" when the text
    ''' does not split on "=" into exactly two parts.
    ''' </summary>
    Private Function ConvertListBoxName(ByVal listBoxName As CheckedListBoxItem) As String
        Dim miu_name As String = ""
        For Each it As MiuModule.MiuBus In _mius
            If it.Oid = listBoxName.Tag Then
                Dim info = listBoxName.ToString().Split("=")
                If info.Length = 2 Then
                    Dim index = info(1).Trim()
                    miu_name = it.bus & bus_delimiter & it.name & bus_delimiter & "OUT->" + index
                Else
                    miu_name = it.bus & bus_delimiter & it.name & bus_delimiter & "OUT->?"
                End If
                Exit For
            End If
        Next
        Return miu_name
    End Function

    Public Sub Localize() Implements ILocalizable.Localize
        'Localization stuff
        layOutputContact.Text = "Output contact".Localize()
    End Sub

    Private Sub ccbOutputContact_Popup(sender As Object, e As EventArgs) Handles ccbOutputContact.Popup


    End Sub

    ''' <summary>
    ''' Saves only the list last assigned to LocalMiuSelectedList, so close-up changes are stored
    ''' only after that list receives the updated modules.
    ''' </summary>
    Public Sub SaveState()
        For Each miu In _localMiuSelectedList
            Funzioni.ProjMan.save_miu(_plantId, miu)
        Next
    End Sub

    ''' <summary>
    ''' Discards the edit value change that follows a refused selection, then rearms.
    ''' </summary>
    Private Sub ccbOutputContact_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles ccbOutputContact.EditValueChanging
        If _deleteSelection = True Then
            _deleteSelection = False
            e.Cancel = True
        End If
    End Sub

    Private Sub ContactOutput_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LayoutControl1.AllowCustomization = False
    End Sub
    ''' <summary>
    ''' Compares each module's non-empty UsedOut1 to UsedOut4 entries with the list text built by
    ''' SetListBoxName.
    ''' </summary>
    Private Sub updateCheckedItems()
        Dim addrs As String()
        For Each miu In LocalMiuSelectedList
            addrs = {miu.UsedOut1, miu.UsedOut2, miu.UsedOut3, miu.UsedOut4}
            For i = 0 To 3
                If Not String.IsNullOrEmpty(addrs(i)) Then
                    Dim listname = SetListBoxName(miu, i + 1)
                    For Each cb As CheckedListBoxItem In ccbOutputContact.Properties.Items
                        If cb.Value.ToString = listname Then
                            If Not cb.Enabled OrElse cb.CheckState = CheckState.Checked Then
                                Exit For
                            End If
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
    End Sub
End Class

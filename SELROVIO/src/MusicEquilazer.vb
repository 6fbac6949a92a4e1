Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports DevExpress.Utils
Imports System.ComponentModel
Imports TORVEREX

Public Class MusicEquilazer
    Implements ILocalizable

    Private originalMCMItem As CheckedListBoxItem
    ''' <summary>
    ''' Wires the volume selector's mute events, the check list and the culture-change event to this
    ''' control, then localizes once so the captions match the current culture before any change
    ''' arrives.
    ''' </summary>
    Sub New()
        InitializeComponent()
        AddHandler Volume.MuteSelected, AddressOf OnMuteSelected
        AddHandler ckAuxType.ItemCheck, AddressOf OnCheckedListBoxItemCheck
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Volume.NoMuteSelected, AddressOf OnNoMuteSelected
        Localize()

    End Sub
    Private Sub OnCultureChanged()
        Localize()
    End Sub
    Public Property Mute As Boolean
        Get
            ' Index 0 is the "Mute" item, following the order in which the designer adds the
            ' items.
            Return ckAuxType.Items(0).CheckState = CheckState.Checked
        End Get
        Set(value As Boolean)
            ' Both checking and unchecking write -72 to the volume selector.
            ckAuxType.Items(0).CheckState = CType(If(value, CheckState.Checked, CheckState.Unchecked), CheckState)
            Volume.SelectedValue = CType(-72, SByte)
        End Set
    End Property

    Public Property Aux1 As Boolean
        Get
            Return ckAuxType.Items(1).CheckState = CheckState.Checked
        End Get
        Set(value As Boolean)
            ckAuxType.Items(1).CheckState = CType(If(value, CheckState.Checked, CheckState.Unchecked), CheckState)
        End Set
    End Property

    Public Property AuxMCM As Boolean
        Get
            ' The MCM item can be removed by SetMCMVisible, so while it is hidden the getter
            ' returns False and the setter does nothing.
            If ckAuxType.Items.Count > 3 Then
                Return ckAuxType.Items(3).CheckState = CheckState.Checked
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            If ckAuxType.Items.Count > 3 Then
                ckAuxType.Items(3).CheckState = CType(If(value, CheckState.Checked, CheckState.Unchecked), CheckState)
            End If
        End Set
    End Property


    Public Property EnableMCM As Boolean
        Get
            ' Enables or disables the item at index 3, leaving it in the list.
            If ckAuxType.Items.Count > 3 Then
                Return ckAuxType.Items(3).Enabled
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            If ckAuxType.Items.Count > 3 Then
                ckAuxType.Items(3).Enabled = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The first call that finds a fourth item keeps that instance, so later calls remove and
    ''' re-add the same object. If none was ever kept and the list has three or fewer items, the
    ''' call does nothing. When shown, the item is matched by Description so it is never added
    ''' twice, and it goes back to the end of the list. Errors are logged and not rethrown.
    ''' </summary>
    Public Sub SetMCMVisible(visible As Boolean)
        Try
            If originalMCMItem Is Nothing AndAlso ckAuxType.Items.Count <= 3 Then
                Return
            End If

            If originalMCMItem Is Nothing Then
                originalMCMItem = ckAuxType.Items(3)
            End If

            If visible Then
                If Not ckAuxType.Items.Cast(Of CheckedListBoxItem)().Any(Function(i) i.Description.Equals(originalMCMItem.Description)) Then
                    ckAuxType.Items.Add(originalMCMItem)
                End If
            Else
                If ckAuxType.Items.Contains(originalMCMItem) Then
                    ckAuxType.Items.Remove(originalMCMItem)
                End If
            End If
        Catch ex As Exception
            LoggerHelper.LogError("Error in SetMCMVisible: " & ex.Message)
        End Try
    End Sub

    Public Property Aux2 As Boolean
        Get
            Return ckAuxType.Items(2).CheckState = CheckState.Checked
        End Get
        Set(value As Boolean)
            ckAuxType.Items(2).CheckState = CType(If(value, CheckState.Checked, CheckState.Unchecked), CheckState)
        End Set
    End Property
    Friend Property IsChecked As Boolean
        Get
            ' Header button 0 is the channel's enable toggle.
            Return Root.CustomHeaderButtons.Item(0).Properties.Checked
        End Get
        Set(value As Boolean)
            Root.CustomHeaderButtons.Item(0).Properties.Checked = value
            ' Image 0 is the grey "off" toggle and image 1 is the green "on" toggle, in the order
            ' the designer adds them. The expand button is shown only while the toggle is on, and
            ' turning it off also collapses the group.
            CType(Root.CustomHeaderButtons.Item(0).Properties.ImageOptions, ImageCollectionImageOptions).SvgImage = If(value = False, laySvgImages.Item(0), laySvgImages.Item(1))
            Root.ExpandButtonVisible = value
            If value = False Then
                Root.Expanded = False
            End If
        End Set
    End Property

    Private Sub Root_CustomButtonChecked(sender As Object, e As DevExpress.XtraBars.Docking2010.BaseButtonEventArgs) Handles Root.CustomButtonChecked

        ' Checking button 0 updates the icon and expand button, tells listeners the channel is
        ' enabled, and then expands the group. A button at visible index 101 reports the opposite
        ' state instead.
        If e.Button.Properties.VisibleIndex = 0 Then
            Me.IsChecked = True
            RaiseEvent NofityEnableChanged(True)
            Root.Expanded = True
        ElseIf e.Button.Properties.VisibleIndex = 101 Then
            RaiseEvent NofityEnableChanged(False)
        End If

    End Sub
    Private Sub Root_CustomButtonUnChecked(sender As Object, e As DevExpress.XtraBars.Docking2010.BaseButtonEventArgs) Handles Root.CustomButtonUnchecked
        ' Mirrors the checked handler: button 0 turns the toggle off, which also collapses the
        ' group, and reports the channel as disabled.
        If e.Button.Properties.VisibleIndex = 0 Then
            Me.IsChecked = False
            RaiseEvent NofityEnableChanged(False)
        ElseIf e.Button.Properties.VisibleIndex = 101 Then
            RaiseEvent NofityEnableChanged(True)
        End If
    End Sub
    Public Event NofityEnableChanged As Action(Of Boolean)

    ''' <summary>
    ''' Raised by the volume selector when mute is chosen there, so the Mute item and the icon stay
    ''' in step with it. Colorization is off and the fill is black so the icon keeps its own
    ''' colours.
    ''' </summary>
    Private Sub OnMuteSelected(sender As Object, e As EventArgs)
        ckAuxType.Items(0).CheckState = CheckState.Checked
        VolumeSvgImageBox.SvgImage = My.Resources.GlobalResources.volume_off
        VolumeSvgImageBox.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        VolumeSvgImageBox.ItemAppearance.Normal.FillColor = System.Drawing.Color.Black
        ToolTip1.SetToolTip(VolumeSvgImageBox, "Volume")
        ToolTip1.BackColor = Color.White
        ToolTip1.ForeColor = Color.Black
        ToolTip1.IsBalloon = False
    End Sub
    ''' <summary>
    ''' Restores the volume-up icon. It leaves the Mute item checked; that item clears when another
    ''' item is checked.
    ''' </summary>
    Private Sub OnNoMuteSelected(sender As Object, e As EventArgs)

        VolumeSvgImageBox.SvgImage = My.Resources.GlobalResources.volume_up
        VolumeSvgImageBox.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        VolumeSvgImageBox.ItemAppearance.Normal.FillColor = System.Drawing.Color.Black
        ToolTip1.SetToolTip(VolumeSvgImageBox, "Volume")
        ToolTip1.BackColor = Color.White
        ToolTip1.ForeColor = Color.Black
        ToolTip1.IsBalloon = False
    End Sub
    ''' <summary>
    ''' Checking Mute forces -72 and locks the volume editor and icon, while unchecking Mute does
    ''' nothing here. Any event for another item re-enables them and resets the editor to -3, so
    ''' picking an aux input always starts from -3.
    ''' </summary>
    Private Sub OnCheckedListBoxItemCheck(sender As Object, e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs)
        If e.Index = 0 Then
            If e.State = CheckState.Checked Then
                Volume.SelectedValue = CType(-72, SByte)
                Volume.VolumeComboBoxEdit.Enabled = False
                VolumeSvgImageBox.Enabled = False
            End If
        Else
            Volume.VolumeComboBoxEdit.Enabled = True
            VolumeSvgImageBox.Enabled = True
            Volume.VolumeComboBoxEdit.EditValue = -3
        End If
    End Sub
    Public Sub Localize() Implements ILocalizable.Localize
        ' Runs at construction and on every culture change, so captions follow the active
        ' language.
        Root.Text = "Music".Localize
        LayVolume.Text = "Volume".Localize
        LayoutControlItem1.Text = "Aux Type".Localize
    End Sub

    Private Sub MusicEquilazer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging the layout at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
End Class

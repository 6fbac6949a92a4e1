Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports TORVEREX
Imports TORVEREX.miu
Imports TORVEREX.Types
Imports TORVEREX.zac
Imports TORVEREX.ecu
Imports TORVEREX.plant


''' <summary>
''' User control that edits one tMIU: eight input rows (SettingSingleInput) built at run time in
''' LayoutControlGroupInputs, and four outputs painted by hand as equal columns in cklOutput.
''' Everything after construction relies on LayoutControlGroupInputs.Items(i) being the row for
''' input i (0–7), so nothing may be inserted ahead of those eight items. The working copy meMIU is
''' filled from the controls by SaveState and HasUnsavedChanges and compared with OriginalMiu.
''' </summary>
Public Class MultiInputsAndOutpus
    Implements InterfaceSettingsControl
    Implements ILocalizable
    Implements IUnsavedChanges

    ''' <summary>
    ''' Plant whose id is passed to every ProjMan call; SaveState also scans its slu.mius and
    ''' lista_ecu. Only the parameterised constructor sets it.
    ''' </summary>
    Private _plant As tPLANT
    ''' <summary>
    ''' Handed back unchanged in the result event; stays Nothing when the caller gives no node.
    ''' </summary>
    Private _node As FocusedNodeInfo
    ''' <summary>
    ''' Working copy edited by the UI. The constructor replaces this initial instance with the
    ''' caller's cfgMIU. SaveState, HasUnsavedChanges, renames and the notes popup all write into
    ''' it.
    ''' </summary>
    Private meMIU As New tMIU
    ''' <summary>
    ''' Snapshot used for change detection and revert; taken with CopytMIU at the end of
    ''' construction and again after each SaveState.
    ''' </summary>
    Private OriginalMiu As New tMIU
    ''' <summary>
    ''' Every MIU of the plant, as ProjMan returns them. Only entries whose bus equals meMIU.bus
    ''' matter: set_Output reads their masks and updateMiusOutput rewrites their out_mask.
    ''' </summary>
    Private mius As New List(Of tMIU)
    ''' <summary>
    ''' Whitelist for output names. It is applied twice: per key in EditBox_KeyDown and to the whole
    ''' text in EndEditDescription, which also catches pasted text.
    ''' </summary>
    Private ReadOnly AllowedKeys As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789-_ "
    ''' <summary>
    ''' Becomes True only after the constructor's set_Output has run, so any ItemCheck raised while
    ''' loading shows no reminder. cklOutput_ItemCheck sets it back to False once the reminder has
    ''' been shown, so the reminder appears at most once per control.
    ''' </summary>
    Private _isInitialized As Boolean = False

    ''' <summary>
    ''' Geometry shared by DrawItem, MouseDown and BeginEditItem; hit tests work only while all
    ''' three compute the same rectangles. CHECKBOX_OFFSET_X is also the vertical gap between items
    ''' in AdjustItemHeight.
    ''' </summary>
    Private Const CHECKBOX_OFFSET_X As Integer = 8
    Private Const CHECKBOX_WIDTH As Integer = 16
    Private Const CHECKBOX_HEIGHT As Integer = 16
    Private Const ICON_SIZE As Integer = 16
    Private Const ICON_MARGIN As Integer = 6

    ''' <summary>
    ''' Column under the mouse, or -1 for none; DrawItem uses it to draw the highlight and the edit
    ''' icon.
    ''' </summary>
    Private hoverIndex As Integer = -1
    ''' <summary>
    ''' Re-entrancy guard for cklOutput_MouseDown. It is cleared in the Finally block, so early
    ''' Returns cannot leave it set.
    ''' </summary>
    Private isUserClick As Boolean = False
    Private suppressItemCheck As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so the Handles clause of UpdateContactOutput subscribes to each row's
    ''' LocalMiuSelected. update_buttons assigns them.
    ''' </summary>
    Private WithEvents _contactOutput1 As ContactOutput
    Private WithEvents _contactOutput2 As ContactOutput
    Private WithEvents _contactOutput3 As ContactOutput
    Private WithEvents _contactOutput4 As ContactOutput
    Private WithEvents _contactOutput5 As ContactOutput
    Private WithEvents _contactOutput6 As ContactOutput
    Private WithEvents _contactOutput7 As ContactOutput
    Private WithEvents _contactOutput8 As ContactOutput

    ''' <summary>
    ''' Inline rename editor placed over one output cell. editingIndex is the item being renamed, or
    ''' -1 when no edit is active.
    ''' </summary>
    Private editBox As TextEdit
    Private editingIndex As Integer = -1
    ''' <summary>
    ''' SaveState raises it with OK and DiscardState with Cancel; both pass meMIU and _node.
    ''' </summary>
    Public Event result(dr As DialogResult, miu As tMIU, node As FocusedNodeInfo)

    ''' <summary>
    ''' Index of the last input reported as expanded, used by OnNotifyExpanded. It is declared
    ''' without a type, so it holds an Object and starts at 0.
    ''' </summary>
    Private _lastIndex = 0

    ''' <summary>
    ''' Designer constructor: it only wires localisation. It builds no input rows and loads no MIU.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Clicking a cell must not toggle the item; toggling happens only through the checkbox hit
        ' test in cklOutput_MouseDown.
        cklOutput.CheckOnClick = False
        ' Keeps the captions in step with language changes through OnCultureChanged.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Me.Localize
    End Sub

    ''' <summary>
    ''' The order matters. The rows are built before set_Output runs and before the CopytMIU
    ''' snapshot, because CopytMIU reads the eight rows. mius is loaded before set_Output, which
    ''' scans it.
    ''' </summary>
    Public Sub New(cfgMIU As tMIU, imp As plant.tPLANT, Optional node As FocusedNodeInfo = Nothing)
        MyBase.New()
        InitializeComponent()
        If node IsNot Nothing Then
            _node = node
        End If
        _plant = imp

        ' Needed before set_Output, which marks outputs already used by MIUs on the same bus.
        mius = ProjMan.get_all_mius(_plant.id)

        Me.meMIU = cfgMIU

        ZacInfo.Description = meMIU.name
        ZacInfo.BusId = meMIU.bus

        ' Creates the eight input rows from meMIU's GPIs. CopytMIU below reads these rows, so this
        ' call must come first.
        update_buttons()
        Me.set_Output(
                meMIU.out_1,
                meMIU.out_2,
                meMIU.out_3,
                meMIU.out_4)
        ' Project type 0 shows the MIU image. Type 1 hides the picture's layout item. Any other
        ' value leaves an empty, visible picture.
        If ProjMan.get_project_info().projectType = 0 Then
            MIUPicture.Image = My.Resources.GlobalResources.MIU_130
        ElseIf ProjMan.get_project_info().projectType = 1 Then
            MIUPicture.Image = Nothing
            LayoutControlItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

        _isInitialized = True
        ' The snapshot is taken after all loading, so HasUnsavedChanges compares against the state
        ' as displayed.
        OriginalMiu = CopytMIU(meMIU)

        editBox = New TextEdit()
        ' Matches the 10-character cut in EndEditDescription.
        editBox.Properties.MaxLength = 10
        editBox.Visible = False
        ' Losing focus commits the edit in the same way as Enter.
        AddHandler editBox.Leave, AddressOf EndEditDescription
        AddHandler editBox.KeyDown, AddressOf EditBox_KeyDown

        ' Because the editor is a child of cklOutput, the cell rectangle set in BeginEditItem is
        ' in cklOutput client coordinates, the same as DrawItem.
        cklOutput.Controls.Add(editBox)

        ' Entry i renames item i. Empty or missing entries keep the designer captions "Output 1"
        ' to "Output 4".
        If cfgMIU.OutputNames IsNot Nothing Then
            For i As Integer = 0 To cfgMIU.OutputNames.Length - 1
                If Not String.IsNullOrEmpty(cfgMIU.OutputNames(i)) Then
                    CType(cklOutput.Items.Item(i), CheckedListBoxItem).Description = cfgMIU.OutputNames(i)
                End If
            Next
        End If


        ' Placeholder height; AdjustItemHeight sets the real value on the next resize.
        cklOutput.ItemHeight = 1
        cklOutput.Appearance.Font = New Font("Segoe UI", 10)

        AddHandler cklOutput.Resize, AddressOf AdjustItemHeight
    End Sub

    ''' <summary>
    ''' Shares the list height among the items, leaving CHECKBOX_OFFSET_X pixels between neighbours.
    ''' Example: height 100 with 4 items gives 100 − 8×3 = 76, and 76 \ 4 = 19 per item. Integer
    ''' division drops the remainder.
    ''' </summary>
    Private Sub AdjustItemHeight(sender As Object, e As EventArgs)
        Dim itemCount As Integer = cklOutput.Items.Count
        If itemCount = 0 Then
            Return
        End If

        Dim totalSpacing As Integer = CHECKBOX_OFFSET_X * (itemCount - 1)

        Dim availableHeight As Integer = cklOutput.Height - totalSpacing
        cklOutput.ItemHeight = availableHeight \ itemCount
    End Sub

    ''' <summary>
    ''' Paints each item as one column of the full client height, ignoring the bounds DevExpress
    ''' proposes. Example: client width 800 with 4 items gives a cellWidth of 200, so item 2 covers
    ''' x 400–599, and its checkbox sits at x 408, centred vertically. e.Handled stops the default
    ''' painting.
    ''' </summary>
    Private Sub cklOutput_DrawItem(sender As Object, e As ListBoxDrawItemEventArgs) Handles cklOutput.DrawItem
        Dim itemCount As Integer = cklOutput.Items.Count
        If itemCount = 0 Then Return

        Dim cellWidth As Integer = cklOutput.ClientSize.Width \ itemCount
        Dim index As Integer = e.Index

        Dim item = cklOutput.Items(index)
        Dim state = cklOutput.GetItemCheckState(index)

        Dim cellRect As New Rectangle(index * cellWidth, 0, cellWidth, cklOutput.ClientSize.Height)

        ' Background first, then the hover tint; the tint is drawn only on enabled cells.
        e.Graphics.FillRectangle(SystemBrushes.Control, cellRect)

        If index = hoverIndex AndAlso item.Enabled Then
            e.Graphics.FillRectangle(Brushes.LightBlue, cellRect)
        End If

        Dim checkRect As New Rectangle(
        cellRect.X + CHECKBOX_OFFSET_X,
        cellRect.Y + (cellRect.Height - CHECKBOX_HEIGHT) \ 2,
        CHECKBOX_WIDTH,
        CHECKBOX_HEIGHT)

        ' Flag combination: Flat is the base, Checked is added when the item is checked and
        ' Inactive when it is disabled. Indeterminate draws as unchecked.
        Dim checkState As ButtonState = ButtonState.Flat
        If state = System.Windows.Forms.CheckState.Checked Then checkState = checkState Or ButtonState.Checked
        If Not item.Enabled Then checkState = checkState Or ButtonState.Inactive

        ControlPaint.DrawCheckBox(e.Graphics, checkRect, checkState)

        Dim textBrush = If(item.Enabled, Brushes.Black, Brushes.Gray)

        ' Text starts 8 px right of the checkbox and is narrowed so the edit icon fits. Example:
        ' cellWidth 200 gives 200 − (16 + 16 + 16) = 152 px. Long names, including any " - device"
        ' suffix, end in an ellipsis.
        Dim textRect As New Rectangle(checkRect.Right + CHECKBOX_OFFSET_X, cellRect.Y, cellRect.Width - (checkRect.Width + CHECKBOX_OFFSET_X * 2 + ICON_SIZE), cellRect.Height)
        Using sf As New StringFormat()
            sf.LineAlignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisCharacter
            e.Graphics.DrawString(item.Description, e.Appearance.Font, textBrush, textRect, sf)
        End Using

        ' The edit icon appears only on the hovered enabled cell. MouseDown hit-tests the same
        ' rectangle.
        If index = hoverIndex AndAlso item.Enabled Then
            Dim iconX As Integer = cellRect.Right - ICON_SIZE - ICON_MARGIN
            Dim iconY As Integer = cellRect.Top + (cellRect.Height - ICON_SIZE) \ 2
            e.Graphics.DrawImage(My.Resources.GlobalResources.edit, iconX, iconY, ICON_SIZE, ICON_SIZE)
        End If

        e.Handled = True
    End Sub

    ''' <summary>
    ''' Column = e.X \ cellWidth; for example, x 450 with cellWidth 200 gives column 2. The list is
    ''' repainted only when the column changes, and positions outside 0..itemCount−1 are ignored.
    ''' </summary>
    Private Sub cklOutput_MouseMove(sender As Object, e As MouseEventArgs) Handles cklOutput.MouseMove
        Dim itemCount As Integer = cklOutput.Items.Count
        If itemCount = 0 Then Return

        Dim cellWidth As Integer = cklOutput.ClientSize.Width \ itemCount
        Dim hoverCell As Integer = e.X \ cellWidth
        If hoverCell <> hoverIndex AndAlso hoverCell >= 0 AndAlso hoverCell < itemCount Then
            hoverIndex = hoverCell
            cklOutput.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' The checkbox is hit-tested first, then the edit icon; a click anywhere else in a cell does
    ''' nothing. Every Return still passes through Finally.
    ''' </summary>
    Private Sub cklOutput_MouseDown(sender As Object, e As MouseEventArgs) Handles cklOutput.MouseDown
        Try
            If isUserClick Then Return
            isUserClick = True

            If e.Button <> MouseButtons.Left Then Return

            Dim itemCount As Integer = cklOutput.Items.Count
            If itemCount = 0 Then Return

            Dim cellWidth As Integer = cklOutput.ClientSize.Width \ itemCount
            Dim clickX As Integer = e.X
            Dim itemIndex As Integer = clickX \ cellWidth

            ' Because of the division remainder, the right edge can fall past the last column.
            ' Example: width 803 gives cellWidth 200, and x 801 gives 4, which is rejected here.
            If itemIndex < 0 OrElse itemIndex >= itemCount Then Return

            Dim clickedItem = cklOutput.Items(itemIndex)

            ' Disabled outputs can be neither toggled nor renamed.
            If Not clickedItem.Enabled Then Return

            Dim cellRect As New Rectangle(itemIndex * cellWidth, 0, cellWidth, cklOutput.ClientSize.Height)

            Dim checkboxRect As New Rectangle(
            cellRect.X + CHECKBOX_OFFSET_X,
            cellRect.Y + (cellRect.Height - CHECKBOX_HEIGHT) \ 2,
            CHECKBOX_WIDTH, CHECKBOX_HEIGHT)

            If checkboxRect.Contains(e.Location) Then
                suppressItemCheck = True
                ' Flips Checked and Unchecked. Changing the state raises cklOutput_ItemCheck,
                ' which updates the bus masks and locks or unlocks the paired input rows.
                Dim newState As CheckState =
                If(cklOutput.GetItemCheckState(itemIndex) = CheckState.Checked,
                   CheckState.Unchecked,
                   CheckState.Checked)

                cklOutput.BeginUpdate()
                cklOutput.SetItemCheckState(itemIndex, newState)
                cklOutput.EndUpdate()
                suppressItemCheck = False

                cklOutput.Refresh()

                ' Marking the DevExpress mouse event handled stops the control from handling the
                ' click itself as well.
                CType(e, DevExpress.Utils.DXMouseEventArgs).Handled = True
                Return
            End If

            Dim iconRect As New Rectangle(
            cellRect.Right - ICON_SIZE - ICON_MARGIN,
            cellRect.Top + (cellRect.Height - ICON_SIZE) \ 2,
            ICON_SIZE, ICON_SIZE)

            If iconRect.Contains(e.Location) Then
                BeginEditItem(itemIndex)
            End If
        Catch ex As Exception
            ' Errors are reported in an alert instead of being propagated out of the event.
            AlertHelper.Show("Error", "Unexpected error while handling click on outputs: " & ex.Message, True, False)
        Finally
            isUserClick = False
        End Try
    End Sub

    ''' <summary>
    ''' A click on this control's own surface ends an active rename when it lands outside the
    ''' editor. Both points are converted to screen coordinates before the comparison.
    ''' </summary>
    Private Sub Form_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If editBox.Visible AndAlso editingIndex >= 0 Then
            Dim clickPoint As Point = PointToScreen(e.Location)
            Dim editBounds As Rectangle = editBox.RectangleToScreen(editBox.ClientRectangle)
            If Not editBounds.Contains(clickPoint) Then
                EndEditDescription(editBox, EventArgs.Empty)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like Form_MouseDown, but a click on the edit icon of the item being edited keeps the edit
    ''' open. The literals 16 and 6 equal ICON_SIZE and ICON_MARGIN. e must be relative to this
    ''' control, because PointToScreen is called on Me.
    ''' </summary>
    Private Sub HandleOutsideClick(sender As Object, e As MouseEventArgs)

        If editBox Is Nothing OrElse Not editBox.Visible OrElse editingIndex < 0 Then Return

        Dim clickPoint As Point = PointToScreen(e.Location)
        Dim editBounds As Rectangle = editBox.RectangleToScreen(editBox.ClientRectangle)
        If editBounds.Contains(clickPoint) Then Return

        Dim itemCount As Integer = cklOutput.Items.Count
        If itemCount > 0 Then
            Dim itemWidth As Integer = cklOutput.ClientSize.Width \ itemCount
            Dim iconRect As New Rectangle(
                editingIndex * itemWidth + itemWidth - 16 - 6,
                (cklOutput.ClientSize.Height - 16) \ 2, 16, 16)
            Dim iconScreenRect As Rectangle = cklOutput.RectangleToScreen(iconRect)
            If iconScreenRect.Contains(clickPoint) Then
                Return
            End If
        End If

        EndEditDescription(editBox, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Covers the whole cell with the editor and pre-fills the current description, which can
    ''' include a " - device" suffix added by set_Output. SelectAll lets typing replace the text at
    ''' once.
    ''' </summary>
    Private Sub BeginEditItem(index As Integer)
        Dim item = cklOutput.Items(index)
        If Not item.Enabled Then Return

        Dim itemCount As Integer = cklOutput.Items.Count
        Dim itemWidth As Integer = cklOutput.ClientSize.Width \ itemCount
        Dim cellRect As New Rectangle(index * itemWidth, 0, itemWidth, cklOutput.ClientSize.Height)

        editingIndex = index

        editBox.Bounds = cellRect
        editBox.Text = item.Description
        editBox.Visible = True

        editBox.SelectAll()
        editBox.Focus()

    End Sub

    ''' <summary>
    ''' Steps: an unchanged name (ignoring case) closes the editor silently. Longer names are cut to
    ''' 10 characters with a warning. Characters outside AllowedKeys are removed, so "Pump#01"
    ''' becomes "Pump01". An empty result, or a duplicate of another item's description, returns
    ''' with the editor still open. Otherwise the name is stored in the item and in meMIU.
    ''' </summary>
    Private Sub EndEditDescription(sender As Object, e As EventArgs)
        If editingIndex < 0 Then Return
        Dim originalName As String = cklOutput.Items(editingIndex).Description
        Dim newName As String = editBox.Text.Trim()
        If String.Equals(originalName, newName, StringComparison.OrdinalIgnoreCase) Then
            editBox.Visible = False
            editingIndex = -1
            Return
        End If
        If newName.Length > 10 Then
            AlertHelper.Show("Warning", "Output name cannot exceed 10 characters", True, False)
            newName = newName.Substring(0, 10)
        End If
        newName = New String(newName.Where(Function(c) AllowedKeys.Contains(c)).ToArray())

        ' The editor stays visible and editingIndex stays set, so the user can keep typing.
        If newName = "" Then Return

        For i As Integer = 0 To cklOutput.Items.Count - 1
            If i = editingIndex Then Continue For
            ' Compared against the full descriptions of the other items, including any " - device"
            ' suffixes.
            If cklOutput.Items(i).Description.Equals(newName, StringComparison.OrdinalIgnoreCase) Then
                AlertHelper.Show("Warning", TranslationExtensions.Localize("This output name already exists."), True, False)
                Return
            End If
        Next
        Dim item = cklOutput.Items(editingIndex)
        item.Description = newName
        Dim outputIndex As Integer = editingIndex + 1
        ' Maps the designer values "1", "2", "4" and "8" (the out_mask bits) to outputs 1–4. An
        ' item renamed before holds its name as its value and matches no case, so it keeps the
        ' output of its position.
        Select Case item.Value.ToString()
            Case "1"
                outputIndex = 1
            Case "2"
                outputIndex = 2
            Case "4"
                outputIndex = 3
            Case "8"
                outputIndex = 4
        End Select
        ' Stores the name in meMIU, which SaveState then writes to the project.
        meMIU.SetEditableOutputName(outputIndex, newName)
        item.Value = SetListBoxName(meMIU, outputIndex)
        item.Description = newName
        editBox.Visible = False
        editingIndex = -1
    End Sub

    Private Sub OnCultureChanged()
        Localize
    End Sub

    ''' <summary>
    ''' Restores the snapshot and writes it to the project at once. The on-screen controls are not
    ''' reloaded here.
    ''' </summary>
    Public Sub RevertState() Implements IUnsavedChanges.RevertState
        meMIU = CopytMIU(OriginalMiu)
        ProjMan.save_miu(_plant.id, meMIU)
    End Sub

    ''' <summary>
    ''' Builds "&lt;name&gt;&lt;Tab&gt;OUT=&lt;index&gt;". It uses the editable output name when one
    ''' exists, otherwise the MIU name. Example: MIU "Hall" with no custom name and index 3 gives
    ''' "Hall", a tab, then "OUT=3".
    ''' </summary>
    Private Function SetListBoxName(listBoxName As tMIU, index As Integer) As String

        If listBoxName.OutputNames IsNot Nothing AndAlso listBoxName.GetEditableOutputName(index) IsNot Nothing Then
            Return listBoxName.GetEditableOutputName(index) & vbTab & "OUT=" & index.ToString()
        Else


            Return listBoxName.name & vbTab & "OUT=" & index.ToString()
        End If
    End Function

    ''' <summary>
    ''' Filters keys by treating the key code as a character. Letter keys map to A–Z, digit-row keys
    ''' to 0–9 and Space to " ", all of which are in AllowedKeys; most other keys map elsewhere and
    ''' are suppressed. Because KeyCode ignores Shift, lower-case letters pass through their
    ''' upper-case key codes.
    ''' </summary>
    Private Sub EditBox_KeyDown(sender As Object, e As KeyEventArgs)
        Dim allowedSpecialKeys() As Keys = {
            Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Back, Keys.Delete
        }

        If Not AllowedKeys.Contains(Convert.ToChar(e.KeyCode)) AndAlso Not allowedSpecialKeys.Contains(e.KeyCode) Then
            e.SuppressKeyPress = True
        End If

        ' Enter commits through EndEditDescription. Escape hides the editor without touching the
        ' item.
        If e.KeyCode = Keys.Enter Then
            EndEditDescription(sender, e)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Escape Then
            editBox.Visible = False
            editingIndex = -1
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Three passes; later passes overwrite Enabled. Pass one sets the checks and enables the
    ''' checked items. Pass two enables output i only if GPIs 2i and 2i+1 are both disabled, so
    ''' output 1 depends on GPIs 2 and 3. Pass three disables outputs used by any MIU on the same
    ''' bus and appends the device name.
    ''' </summary>
    Public Sub set_Output(
                      o1 As Boolean,
                      o2 As Boolean,
                      o3 As Boolean,
                      o4 As Boolean)
        ' An unchecked output keeps its current Enabled value in this pass.
        If o1 = True Then
            cklOutput.Items(0).Enabled = True
            cklOutput.Items(0).CheckState = CheckState.Checked
        Else
            cklOutput.Items(0).CheckState = CheckState.Unchecked
        End If
        If o2 = True Then
            cklOutput.Items(1).Enabled = True
            cklOutput.Items(1).CheckState = CheckState.Checked
        Else
            cklOutput.Items(1).CheckState = CheckState.Unchecked
        End If
        If o3 = True Then
            cklOutput.Items(2).Enabled = True
            cklOutput.Items(2).CheckState = CheckState.Checked
        Else
            cklOutput.Items(2).CheckState = CheckState.Unchecked
        End If
        If o4 = True Then
            cklOutput.Items(3).Enabled = True
            cklOutput.Items(3).CheckState = CheckState.Checked
        Else
            cklOutput.Items(3).CheckState = CheckState.Unchecked
        End If

        For _index = 0 To 3
            Dim meGPI1 As Types.gpiconf = meMIU.Get_GPI(_index * 2)
            Dim meGPI2 As Types.gpiconf = meMIU.Get_GPI(_index * 2 + 1)
            cklOutput.Items(_index).Enabled =
        meGPI1.ENABLE = header.GPIEN.DISABLED AndAlso
        meGPI2.ENABLE = header.GPIEN.DISABLED
        Next
        For Each zac As tMIU In mius
            If zac.bus = meMIU.bus Then
                Dim j = 0
                Do While j <= 3
                    ' Bit j must be set in both out_mask and used_out_mask. Example: out_mask 0101
                    ' and used_out_mask 0100 disable only j = 2. A non-zero result counts as True.
                    If (zac.out_mask And zac.used_out_mask) And (1 << j) Then
                        cklOutput.Items(j).Enabled = False
                        ' Appends to the existing text, so each call adds another suffix.
                        cklOutput.Items(j).Description &= " - " & ProjMan.GetDeviceNameByOid(zac.GetUsedOut(j))
                    End If
                    j += 1
                Loop
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets the two columns to 50/50 and appends eight rows. Input i goes to row i \ 2 and column
    ''' i Mod 2; for example, input 5 lands in row 2, column 1. The order in which items are
    ''' appended defines Items(i) for every later lookup.
    ''' </summary>
    Public Sub update_buttons()
        LayoutControlGroupInputs.OptionsTableLayoutGroup.ColumnDefinitions.Clear()
        Dim col1 As New ColumnDefinition()
        Dim col2 As New ColumnDefinition()

        col1.SizeType = SizeType.Percent
        col1.Width = 50

        col2.SizeType = SizeType.Percent
        col2.Width = 50


        LayoutControlGroupInputs.OptionsTableLayoutGroup.ColumnDefinitions.AddRange(New ColumnDefinition() {col1, col2})

        For indexStart = 0 To 7
            Dim meGPI As Types.gpiconf = meMIU.Get_GPI(indexStart)

            Dim _OutputItem As New LayoutControlItem()
            _OutputItem.Name = "layoutControlInput" & indexStart
            _OutputItem.TextVisible = False

            Dim SingleInput As New SettingSingleInput()
            SingleInput.Name = "controlInput_" & indexStart.ToString

            ' The input number passed here is 1-based (indexStart + 1).
            SingleInput.Setup(meMIU.Oid, meGPI, indexStart + 1, True, False, 0, True)
            _OutputItem.Control = SingleInput

            LayoutControlGroupInputs.Add(_OutputItem)

            ' Under the strict alarm standard the alarm-message checkbox is locked on every row.
            If ProjMan.get_project_info().strictEN54 Then
                SingleInput.meGeneralSettingInput.ckAlarmMessage.Enabled = False

            End If

            _OutputItem.OptionsTableLayoutItem.RowIndex = indexStart \ 2
            _OutputItem.OptionsTableLayoutItem.ColumnIndex = indexStart Mod 2

            AddHandler SingleInput.NotifyExpanded, AddressOf OnNotifyExpanded
            AddHandler SingleInput.NofityEnableChanged, AddressOf OnNofityEnableChanged

            ' Assigning to the WithEvents fields is what connects each row's LocalMiuSelected to
            ' UpdateContactOutput.
            Select Case indexStart
                Case 0
                    _contactOutput1 = SingleInput.ContactOutput
                Case 1
                    _contactOutput2 = SingleInput.ContactOutput
                Case 2
                    _contactOutput3 = SingleInput.ContactOutput
                Case 3
                    _contactOutput4 = SingleInput.ContactOutput
                Case 4
                    _contactOutput5 = SingleInput.ContactOutput
                Case 5
                    _contactOutput6 = SingleInput.ContactOutput
                Case 6
                    _contactOutput7 = SingleInput.ContactOutput
                Case 7
                    _contactOutput8 = SingleInput.ContactOutput
            End Select

        Next
    End Sub

    ''' <summary>
    ''' Inputs pair up on outputs: 0 and 1 on Items(0), 2 and 3 on Items(1), and so on. An output is
    ''' enabled only when this input is unchecked and its partner row reports not IsEnabled.
    ''' Example: unchecking input 3 while input 2 is enabled leaves Items(1) disabled.
    ''' </summary>
    Private Sub OnNofityEnableChanged(isChecked As Boolean, index As Integer)
        Select Case index
            Case 0
                cklOutput.Items(0).Enabled = singleOutputEnable(index, index + 1, isChecked)
            Case 1
                cklOutput.Items(0).Enabled = singleOutputEnable(index, index - 1, isChecked)
            Case 2
                cklOutput.Items(1).Enabled = singleOutputEnable(index, index + 1, isChecked)
            Case 3
                cklOutput.Items(1).Enabled = singleOutputEnable(index, index - 1, isChecked)
            Case 4
                cklOutput.Items(2).Enabled = singleOutputEnable(index, index + 1, isChecked)
            Case 5
                cklOutput.Items(2).Enabled = singleOutputEnable(index, index - 1, isChecked)
            Case 6
                cklOutput.Items(3).Enabled = singleOutputEnable(index, index + 1, isChecked)
            Case 7
                cklOutput.Items(3).Enabled = singleOutputEnable(index, index - 1, isChecked)

        End Select
    End Sub

    ''' <summary>
    ''' Sets or clears bit shift of out_mask on every MIU in mius whose bus matches exactly (ordinal
    ''' comparison). Example: shift 2 turns 0001 into 0101, and clearing turns it back. In VB, the
    ''' shift binds tighter than Not, so this is And Not (1 &lt;&lt; shift). Each item is written
    ''' back by index.
    ''' </summary>
    Private Sub updateMiusOutput(checked As Boolean, shift As Integer)
        For index = 0 To mius.Count() - 1
            If String.Compare(mius(index).bus, meMIU.bus) = 0 Then
                Dim miz = mius(index)
                If checked Then
                    miz.out_mask = miz.out_mask Or (1 << shift)
                Else
                    miz.out_mask = miz.out_mask And Not &H1 << shift
                End If
                mius(index) = miz
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parameters are untyped Objects. The result is True only when isChecked is False and the row
    ''' at jndex reports not IsEnabled. VB's And evaluates both sides.
    ''' </summary>
    Public Function singleOutputEnable(index, jndex, isChecked) As Boolean
        Dim res = False
        If isChecked = False And Not CType(CType(LayoutControlGroupInputs.Items.Item(jndex), LayoutControlItem).Control, SettingSingleInput).IsEnabled Then
            res = True
        End If
        Return res
    End Function

    ''' <summary>
    ''' Reacts only when a different input expands; -1 is stored and otherwise ignored. Rows are
    ''' found by substring match on names "controlInput_N", with the integer turned into text.
    ''' Example: last 2, new 5: "6" finds controlInput_6 as expanded, and "5" gives the Y of
    ''' controlInput_5 + 30. Because 5 &gt; 2, that Y becomes the expanded row's Top.
    ''' </summary>
    Private Sub OnNotifyExpanded(customIndex As Integer)
        Dim index = 0
        Dim reference As SettingSingleInput
        Dim referenceY
        Dim expanded As SettingSingleInput

        If _lastIndex <> customIndex Then
            Console.WriteLine("_lastIndex " & _lastIndex.ToString() & " customIndex " & customIndex.ToString())

            index = _lastIndex
            _lastIndex = customIndex

            If _lastIndex <> -1 Then

                For Each item In LayoutControlGroupInputs.Items
                    If TypeOf item Is LayoutControlItem Then
                        Dim settingInput As SettingSingleInput = CType(CType(item, LayoutControlItem).Control, SettingSingleInput)
                        If settingInput.Name.Contains(index + 1) Then
                            reference = settingInput

                        ElseIf settingInput.Name.Contains(customIndex + 1) Then
                            expanded = settingInput
                        End If

                        If settingInput.Name.Contains(customIndex) Then
                            referenceY = settingInput.Location.Y + 30
                        End If
                    End If
                Next

                If customIndex > index AndAlso (expanded IsNot Nothing) Then
                    expanded.Top = referenceY
                End If
                Me.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies only under strictEN54. An alarm input fails when its priority is greater than or
    ''' equal to GetMinAlarmPriority; a non-alarm input fails when its priority is less than or
    ''' equal to GetMaxNotAlarmPriority. Example: with a minimum of 10, an alarm at priority 10
    ''' fails with "must be &lt; 10". A failure shows an error and returns False.
    ''' </summary>
    Private Function checkPriority(meGPI As gpiconf) As Boolean
        Dim ret As Boolean
        With meGPI
            If ProjMan.get_project_info().strictEN54 Then
                If .exPack.isALARM And .exPack.priority >= ProjMan.GetMinAlarmPriority(_plant.id, New tZAC, meMIU) Then
                    AlertHelper.Show("Error", TranslationExtensions.Localize("The priority must be") & " < " & ProjMan.GetMinAlarmPriority(_plant.id, New tZAC, meMIU).ToString, True, False)
                    ret = False
                ElseIf Not .exPack.isALARM And .exPack.priority <= ProjMan.GetMaxNotAlarmPriority(_plant.id, New tZAC, meMIU) Then
                    AlertHelper.Show("Error", TranslationExtensions.Localize("The priority must be") & " > " & ProjMan.GetMaxNotAlarmPriority(_plant.id, New tZAC, meMIU).ToString, True, False)
                    ret = False
                Else
                    ret = True
                End If
            Else
                ret = True
            End If
        End With

        Return ret
    End Function

    ''' <summary>
    ''' Order: read the name, read all eight GPIs, reset any enabled GPI that fails the priority
    ''' check, rebuild the output and input masks from scratch, copy used_out_mask from the plant,
    ''' save, re-snapshot, then raise OK.
    ''' </summary>
    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState
        meMIU.name = ZacInfo.Description

        meMIU.gpi_1 = Me.saveGPI(0)
        meMIU.gpi_2 = Me.saveGPI(1)
        meMIU.gpi_3 = Me.saveGPI(2)
        meMIU.gpi_4 = Me.saveGPI(3)
        meMIU.gpi_5 = Me.saveGPI(4)
        meMIU.gpi_6 = Me.saveGPI(5)
        meMIU.gpi_7 = Me.saveGPI(6)
        meMIU.gpi_8 = Me.saveGPI(7)

        ' Runs only for a GPI whose ENABLE is non-zero. The check uses the row's GPI, and on
        ' failure meMIU's entry goes back to a default input and the row is reset. The same
        ' pattern repeats for the other seven inputs.
        If CType(meMIU.gpi_1.ENABLE, header.GPIEN) <> 0 AndAlso Not checkPriority(CType(CType(layoutControlGroupInputs.Items(0), LayoutControlItem).Control, SettingSingleInput).getGPI()) = True Then
            meMIU.gpi_1.init_gpi(header.PackType.TYPE_INPUT, False)
            CType(CType(layoutControlGroupInputs.Items(0), LayoutControlItem).Control, SettingSingleInput).setGPI
            CType(CType(layoutControlGroupInputs.Items(0), LayoutControlItem).Control, SettingSingleInput).getGPI
            CType(CType(layoutControlGroupInputs.Items(0), LayoutControlItem).Control, SettingSingleInput).ResetInput()
        End If

        If CType(meMIU.gpi_2.ENABLE, header.GPIEN) <> 0 AndAlso Not checkPriority(CType(CType(layoutControlGroupInputs.Items(1), LayoutControlItem).Control, SettingSingleInput).getGPI()) = True Then
            meMIU.gpi_2.init_gpi(header.PackType.TYPE_INPUT, False)
            CType(CType(layoutControlGroupInputs.Items(1), LayoutControlItem).Control, SettingSingleInput).setGPI
            CType(CType(layoutControlGroupInputs.Items(1), LayoutControlItem).Control, SettingSingleInput).getGPI
            CType(CType(layoutControlGroupInputs.Items(1), LayoutControlItem).Control, SettingSingleInput).ResetInput()
        End If

        If CType(meMIU.gpi_3.ENABLE, header.GPIEN) <> 0 AndAlso Not checkPriority(CType(CType(layoutControlGroupInputs.Items(2), LayoutControlItem).Control, SettingSingleInput).getGPI()) = True Then
            meMIU.gpi_3.init_gpi(header.PackType.TYPE_INPUT, False)
            CType(CType(layoutControlGroupInputs.Items(2), LayoutControlItem).Control, SettingSingleInput).setGPI
            CType(CType(layoutControlGroupInputs.Items(2), LayoutControlItem).Control, SettingSingleInput).getGPI
            CType(CType(layoutControlGroupInputs.Items(2), LayoutControlItem).Control, SettingSingleInput).ResetInput()
        End If

        If CType(meMIU.gpi_4.ENABLE, header.GPIEN) <> 0 AndAlso Not checkPriority(CType(CType(layoutControlGroupInputs.Items(3), LayoutControlItem).Control, SettingSingleInput).getGPI()) = True Then
            meMIU.gpi_4.init_gpi(header.PackType.TYPE_INPUT, False)
            CType(CType(layoutControlGroupInputs.Items(3), LayoutControlItem).Control, SettingSingleInput).setGPI
            CType(CType(layoutControlGroupInputs.Items(3), LayoutControlItem).Control, SettingSingleInput).getGPI
            CType(CType(layoutControlGroupInputs.Items(3), LayoutControlItem).Control, SettingSingleInput).ResetInput()
        End If

        If CType(meMIU.gpi_5.ENABLE, header.GPIEN) <> 0 AndAlso Not checkPriority(CType(CType(layoutControlGroupInputs.Items(4), LayoutControlItem).Control, SettingSingleInput).getGPI()) = True Then
            meMIU.gpi_5.init_gpi(header.PackType.TYPE_INPUT, False)
            CType(CType(layoutControlGroupInputs.Items(4), LayoutControlItem).Control, SettingSingleInput).setGPI
            CType(CType(layoutControlGroupInputs.Items(4), LayoutControlItem).Control, SettingSingleInput).getGPI
            CType(CType(layoutControlGroupInputs.Items(4), LayoutControlItem).Control, SettingSingleInput).ResetInput()
        End If

        If CType(meMIU.gpi_6.ENABLE, header.GPIEN) <> 0 AndAlso Not checkPriority(CType(CType(layoutControlGroupInputs.Items(5), LayoutControlItem).Control, SettingSingleInput).getGPI()) = True Then
            meMIU.gpi_6.init_gpi(header.PackType.TYPE_INPUT, False)
            CType(CType(layoutControlGroupInputs.Items(5), LayoutControlItem).Control, SettingSingleInput).setGPI
            CType(CType(layoutControlGroupInputs.Items(5), LayoutControlItem).Control, SettingSingleInput).getGPI
            CType(CType(layoutControlGroupInputs.Items(5), LayoutControlItem).Control, SettingSingleInput).ResetInput()
        End If

        If CType(meMIU.gpi_7.ENABLE, header.GPIEN) <> 0 AndAlso Not checkPriority(CType(CType(layoutControlGroupInputs.Items(6), LayoutControlItem).Control, SettingSingleInput).getGPI()) = True Then
            meMIU.gpi_7.init_gpi(header.PackType.TYPE_INPUT, False)
            CType(CType(layoutControlGroupInputs.Items(6), LayoutControlItem).Control, SettingSingleInput).setGPI
            CType(CType(layoutControlGroupInputs.Items(6), LayoutControlItem).Control, SettingSingleInput).getGPI
            CType(CType(layoutControlGroupInputs.Items(6), LayoutControlItem).Control, SettingSingleInput).ResetInput()
        End If

        If CType(meMIU.gpi_8.ENABLE, header.GPIEN) <> 0 AndAlso Not checkPriority(CType(CType(layoutControlGroupInputs.Items(7), LayoutControlItem).Control, SettingSingleInput).getGPI()) = True Then
            meMIU.gpi_8.init_gpi(header.PackType.TYPE_INPUT, False)
            CType(CType(layoutControlGroupInputs.Items(7), LayoutControlItem).Control, SettingSingleInput).setGPI
            CType(CType(layoutControlGroupInputs.Items(7), LayoutControlItem).Control, SettingSingleInput).getGPI
            CType(CType(layoutControlGroupInputs.Items(7), LayoutControlItem).Control, SettingSingleInput).ResetInput()
        End If

        meMIU.out_1 = cklOutput.Items(0).CheckState = CheckState.Checked
        meMIU.out_2 = cklOutput.Items(1).CheckState = CheckState.Checked
        meMIU.out_3 = cklOutput.Items(2).CheckState = CheckState.Checked
        meMIU.out_4 = cklOutput.Items(3).CheckState = CheckState.Checked
        ' Both masks start from zero, so bits for disabled items never carry over from earlier
        ' saves.
        meMIU.in_mask = &H0
        meMIU.out_mask = &H0
        ' The bits match the item values 1, 2, 4 and 8. Example: outputs 1 and 3 checked give &H5.
        If meMIU.out_1 Then
            meMIU.out_mask = meMIU.out_mask Or &H1
        End If
        If meMIU.out_2 Then
            meMIU.out_mask = meMIU.out_mask Or &H2
        End If
        If meMIU.out_3 Then
            meMIU.out_mask = meMIU.out_mask Or &H4
        End If
        If meMIU.out_4 Then
            meMIU.out_mask = meMIU.out_mask Or &H8
        End If
        ' Bit n−1 is set for gpi_n when ENABLE is exactly ENABLED. Example: gpi_2 and gpi_8
        ' enabled give &H82.
        If meMIU.gpi_1.ENABLE = header.GPIEN.ENABLED Then
            meMIU.in_mask = meMIU.in_mask Or &H1
        End If

        If meMIU.gpi_2.ENABLE = header.GPIEN.ENABLED Then
            meMIU.in_mask = meMIU.in_mask Or &H2
        End If
        If meMIU.gpi_3.ENABLE = header.GPIEN.ENABLED Then
            meMIU.in_mask = meMIU.in_mask Or &H4
        End If
        If meMIU.gpi_4.ENABLE = header.GPIEN.ENABLED Then
            meMIU.in_mask = meMIU.in_mask Or &H8
        End If
        If meMIU.gpi_5.ENABLE = header.GPIEN.ENABLED Then
            meMIU.in_mask = meMIU.in_mask Or &H10
        End If
        If meMIU.gpi_6.ENABLE = header.GPIEN.ENABLED Then
            meMIU.in_mask = meMIU.in_mask Or &H20
        End If
        If meMIU.gpi_7.ENABLE = header.GPIEN.ENABLED Then
            meMIU.in_mask = meMIU.in_mask Or &H40
        End If
        If meMIU.gpi_8.ENABLE = header.GPIEN.ENABLED Then
            meMIU.in_mask = meMIU.in_mask Or &H80
        End If


        ' Scans the SLU MIUs and each ECU's MIUs for the same bus. When several match, the last
        ' one provides used_out_mask.
        Dim miuList As List(Of tMIU) = _plant.get_slu().get_mius()
        For Each ecu As tECU In _plant.lista_ecu
            miuList.AddRange(ecu.get_mius())
        Next
        For Each miu As tMIU In miuList
            If String.Compare(miu.bus, meMIU.bus) = 0 Then
                meMIU.used_out_mask = miu.used_out_mask
            End If
        Next

        ProjMan.save_miu(_plant.id, meMIU)
        ' A new snapshot, so HasUnsavedChanges reports False until the next edit.
        OriginalMiu = CopytMIU(meMIU)
        RaiseEvent result(DialogResult.OK, meMIU, _node)
    End Sub

    ''' <summary>
    ''' When the row's Validate succeeds, its contact output is saved and its GPI returned.
    ''' Otherwise savedGPI keeps its default value.
    ''' </summary>
    Public Function saveGPI(index As Integer) As Types.gpiconf

        Dim savedGPI As Types.gpiconf

        Dim singleInput = CType(CType(layoutControlGroupInputs.Items(index), LayoutControlItem).Control, SettingSingleInput)
        If singleInput.Validate() Then
            singleInput.ContactOutput.SaveState()
            savedGPI = singleInput.getGPI()
        End If

        Return savedGPI

    End Function

    ''' <summary>
    ''' Reports Cancel with the current meMIU and restores nothing; RevertState is what restores and
    ''' saves the snapshot.
    ''' </summary>
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(DialogResult.Cancel, meMIU, _node)
    End Sub

    ''' <summary>
    ''' Checking output i locks the input rows whose names contain 2i or 2i+1; unchecking unlocks
    ''' them. Example: output index 1 matches controlInput_2 and controlInput_3. The same-bus
    ''' out_mask values in mius are updated first.
    ''' </summary>
    Private Sub cklOutput_ItemCheck(sender As Object, e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs) Handles cklOutput.ItemCheck
        updateMiusOutput(e.State = CheckState.Checked, e.Index)
        For Each item In layoutControlGroupInputs.Items
            If TypeOf item Is LayoutControlItem Then
                Dim singleInput As SettingSingleInput = CType(CType(item, LayoutControlItem).Control, SettingSingleInput)
                If singleInput.Name.Contains(e.Index * 2) OrElse singleInput.Name.Contains(e.Index * 2 + 1) Then
                    singleInput.Enabled = e.State = CheckState.Unchecked
                End If
            End If
        Next
        ' The reminder appears once, then _isInitialized is cleared.
        If e.State = CheckState.Checked AndAlso _isInitialized Then
            AlertHelper.Show("information", TranslationExtensions.Localize("Remember to save before programming an input to see the updated selected outputs"), True, False)
            _isInitialized = False
        End If
    End Sub

    Public Sub Localize() Implements ILocalizable.Localize
        LayoutControlItem2.Text = TranslationExtensions.Localize("Outputs")
        LayoutControlGroupInputs.Text = TranslationExtensions.Localize("Inputs settings")
    End Sub

    ''' <summary>
    ''' Stops users rearranging the layout at run time.
    ''' </summary>
    Private Sub MultiInputsAndOutpus_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.LayoutControl1.AllowCustomization = False
    End Sub

    ''' <summary>
    ''' A selection in any row's contact output is copied to all eight rows, including the row that
    ''' raised it.
    ''' </summary>
    Private Sub UpdateContactOutput(mius As List(Of tMIU)) Handles _contactOutput1.LocalMiuSelected, _contactOutput2.LocalMiuSelected, _contactOutput3.LocalMiuSelected, _contactOutput4.LocalMiuSelected, _contactOutput5.LocalMiuSelected, _contactOutput6.LocalMiuSelected, _contactOutput7.LocalMiuSelected, _contactOutput8.LocalMiuSelected
        For i As Integer = 0 To 7
            CType(CType(layoutControlGroupInputs.Items(i), LayoutControlItem).Control, SettingSingleInput).ContactOutput.LocalMiuSelectedList = mius
        Next
    End Sub

    ''' <summary>
    ''' Keeps at most one notebook popup through NoteManager.PopupForm; a second click focuses the
    ''' open one. The popup sits 460 px from the right edge of the primary screen's working area.
    ''' Notes live only in meMIU until SaveState saves the MIU.
    ''' </summary>
    Private Sub NoteAdd_Click(sender As Object, e As EventArgs) Handles AddNote.Click
        Dim PopupForm As XtraForm

        If NoteManager.PopupForm IsNot Nothing AndAlso Not NoteManager.PopupForm.IsDisposed Then
            NoteManager.PopupForm.Focus()
            Return
        End If

        PopupForm = New XtraForm With {
            .Text = "Notebook",
            .Size = New Size(450, 250),
            .StartPosition = FormStartPosition.Manual,
            .Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - 460, 10),
            .FormBorderStyle = FormBorderStyle.Sizable,
            .MaximizeBox = False,
            .TopMost = True,
            .ShowIcon = False
        }

        Dim noteControl As New NotebookControl With {
            .Dock = DockStyle.Fill
        }
        ' Empty or missing notes leave the editor at its default text.
        If Not String.IsNullOrEmpty(meMIU.Notes) Then
            noteControl.NotesText = meMIU.Notes
        End If

        PopupForm.Controls.Add(noteControl)


        ' Save writes to meMIU and closes. FormClosing then stores the same text again.
        AddHandler noteControl.SaveClicked, Sub(notesText As String)
                                                meMIU.Notes = notesText
                                                SaveNoteState(notesText)
                                                PopupForm.Close()
                                            End Sub

        ' The editor is restored before closing, so FormClosing stores the previous notes.
        AddHandler noteControl.DiscardClicked, Sub()
                                                   noteControl.NotesText = meMIU.Notes
                                                   PopupForm.Close()
                                               End Sub

        ' Only empties the editor; the popup stays open.
        AddHandler noteControl.ClearClicked, Sub()
                                                 noteControl.NotesText = String.Empty
                                             End Sub

        ' Every close path, including Deactivate, copies the editor text into meMIU.Notes, so
        ' leaving the popup keeps unsaved edits.
        AddHandler PopupForm.FormClosing, Sub(sender2 As Object, e2 As FormClosingEventArgs)
                                              SaveNoteState(noteControl.NotesText)

                                          End Sub

        AddHandler PopupForm.FormClosed, Sub(sender2 As Object, e2 As FormClosedEventArgs)
                                             NoteManager.PopupForm = Nothing
                                         End Sub

        ' Clicking outside the popup closes it after 100 ms. The one-shot timer stops and disposes
        ' itself, and skips the close if the form has already been disposed.
        AddHandler PopupForm.Deactivate, Sub(sender2 As Object, e2 As EventArgs)
                                             Dim timer = New Timer With {.Interval = 100}
                                             AddHandler timer.Tick, Sub()
                                                                        timer.Stop()
                                                                        timer.Dispose()
                                                                        If PopupForm IsNot Nothing AndAlso Not PopupForm.IsDisposed Then PopupForm.Close()
                                                                    End Sub
                                             timer.Start()
                                         End Sub
        NoteManager.ShowPopup(PopupForm)

    End Sub

    ''' <summary>
    ''' The getter has side effects: it copies the name, each row's GPI (getPack first, then getGPI)
    ''' and the output checks into meMIU before comparing with the snapshot. The masks are not
    ''' rebuilt here.
    ''' </summary>
    Public ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            meMIU.name = ZacInfo.Description
            Dim input1 As SettingSingleInput = CType(CType(Me.LayoutControlGroupInputs.Items(0), LayoutControlItem).Control, SettingSingleInput)
            Dim input2 As SettingSingleInput = CType(CType(Me.LayoutControlGroupInputs.Items(1), LayoutControlItem).Control, SettingSingleInput)
            Dim input3 As SettingSingleInput = CType(CType(Me.LayoutControlGroupInputs.Items(2), LayoutControlItem).Control, SettingSingleInput)
            Dim input4 As SettingSingleInput = CType(CType(Me.LayoutControlGroupInputs.Items(3), LayoutControlItem).Control, SettingSingleInput)
            Dim input5 As SettingSingleInput = CType(CType(Me.LayoutControlGroupInputs.Items(4), LayoutControlItem).Control, SettingSingleInput)
            Dim input6 As SettingSingleInput = CType(CType(Me.LayoutControlGroupInputs.Items(5), LayoutControlItem).Control, SettingSingleInput)
            Dim input7 As SettingSingleInput = CType(CType(Me.LayoutControlGroupInputs.Items(6), LayoutControlItem).Control, SettingSingleInput)
            Dim input8 As SettingSingleInput = CType(CType(Me.LayoutControlGroupInputs.Items(7), LayoutControlItem).Control, SettingSingleInput)

            input1.getPack()
            input2.getPack()
            input3.getPack()
            input4.getPack()
            input5.getPack()
            input6.getPack()
            input6.getPack()
            input7.getPack()
            input8.getPack()

            meMIU.gpi_1 = input1.getGPI()
            meMIU.gpi_2 = input2.getGPI()
            meMIU.gpi_3 = input3.getGPI()
            meMIU.gpi_4 = input4.getGPI()
            meMIU.gpi_5 = input5.getGPI()
            meMIU.gpi_6 = input6.getGPI()
            meMIU.gpi_7 = input7.getGPI()
            meMIU.gpi_8 = input8.getGPI()
            meMIU.out_1 = cklOutput.Items(0).CheckState = CheckState.Checked
            meMIU.out_2 = cklOutput.Items(1).CheckState = CheckState.Checked
            meMIU.out_3 = cklOutput.Items(2).CheckState = CheckState.Checked
            meMIU.out_4 = cklOutput.Items(3).CheckState = CheckState.Checked

            Return Not MiuComparer.AreEqual(meMIU, OriginalMiu)
        End Get
    End Property

    ''' <summary>
    ''' Deep copy used for snapshots and reverts. A source whose Oid is Nothing yields a fresh tMIU.
    ''' OutputNames is cloned, so later renames do not change the snapshot. Because it reads the
    ''' eight input rows, it needs update_buttons to have run.
    ''' </summary>
    Private Function CopytMIU(source As MiuModule.MiuBus) As MiuModule.MiuBus
        If source.Oid Is Nothing Then
            Return New MiuModule.MiuBus
        End If

        Dim copy As New MiuModule.MiuBus With {
            .id = source.id,
            .name = source.name,
            .bus = source.bus,
            .in_mask = source.in_mask,
            .out_mask = source.out_mask,
            .used_out_mask = source.used_out_mask
        }

        If source.OutputNames IsNot Nothing Then
            copy.OutputNames = CType(source.OutputNames.Clone(), String())
        End If

        Dim inputControls(7) As SettingSingleInput
        For i = 0 To 7
            inputControls(i) = CType(CType(layoutControlGroupInputs.Items(i), LayoutControlItem).Control, SettingSingleInput)
        Next

        ' For each GPI: a copy of the source GPI when it has an exPack name, else a copy of the
        ' row's current GPI when that has a name, else the row's GPI as returned. The result is an
        ' Object assigned back late-bound.
        Dim UD = Function(idx As Integer, srcGpi As Object) As Object
                     Dim gpi = inputControls(idx).getGPI()
                     If srcGpi?.exPack?.name IsNot Nothing Then
                         Return ComponentComparer.CopyGpi(srcGpi)
                     ElseIf gpi.exPack.name IsNot Nothing Then
                         Return ComponentComparer.CopyGpi(gpi)
                     Else
                         Return gpi
                     End If
                 End Function

        copy.gpi_1 = UD.Invoke(0, source.gpi_1)
        copy.gpi_2 = UD.Invoke(1, source.gpi_2)
        copy.gpi_3 = UD.Invoke(2, source.gpi_3)
        copy.gpi_4 = UD.Invoke(3, source.gpi_4)
        copy.gpi_5 = UD.Invoke(4, source.gpi_5)
        copy.gpi_6 = UD.Invoke(5, source.gpi_6)
        copy.gpi_7 = UD.Invoke(6, source.gpi_7)
        copy.gpi_8 = UD.Invoke(7, source.gpi_8)

        copy.out_1 = source.out_1
        copy.out_2 = source.out_2
        copy.out_3 = source.out_3
        copy.out_4 = source.out_4
        copy.UsedOut1 = source.UsedOut1
        copy.UsedOut2 = source.UsedOut2
        copy.UsedOut3 = source.UsedOut3
        copy.UsedOut4 = source.UsedOut4
        copy.Oid = source.Oid
        copy.Notes = source.Notes
        Return copy
    End Function

    ''' <summary>
    ''' Writes the notes into meMIU only; nothing reaches the project until SaveState.
    ''' </summary>
    Private Sub SaveNoteState(notes As String)
        meMIU.Notes = notes
    End Sub

End Class

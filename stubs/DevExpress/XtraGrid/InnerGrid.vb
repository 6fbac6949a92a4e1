' Shared by the TreeList and GridControl stand-ins: the DataGridView that shows their rows, the cell
' chosen for a repository item, and the in-place editor shown over a cell.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraGrid

    ''' <summary>Read-only display grid: rows are filled by the owner, editing goes through editors.</summary>
    Friend Class InnerGrid
        Inherits DataGridView

        Public Sub New()
            DoubleBuffered = True
            Dock = DockStyle.Fill
            [ReadOnly] = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            AutoGenerateColumns = False
            RowHeadersVisible = False
            MultiSelect = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            BackgroundColor = SystemColors.Window
            BorderStyle = BorderStyle.None
            StandardTab = True
        End Sub

        ''' <summary>Rows are never data-bound; Mono would move the current cell to the first row here.</summary>
        Protected Overrides Sub OnBindingContextChanged(e As EventArgs)
        End Sub

        ''' <summary>
        ''' Shows one text column per tag (rebuilt only when the tags change). With autoWidth the
        ''' tagged columns share the client width in proportion to their widths (the untagged
        ''' selection column, a tree's first column and a tree's FixedWidth column keep their own);
        ''' without it all keep their widths and the grid scrolls. Else the first column is never
        ''' narrower than indent (the tree's node indent) and 20 pixels. No column is narrower than
        ''' its MinWidth.
        ''' </summary>
        Public Sub SetColumns(captions As IList(Of String), widths As IList(Of Integer), tags As IList(Of Object), autoWidth As Boolean, Optional indent As Integer = 0)
            If Not tags.SequenceEqual(Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Tag)) Then
                Rows.Clear()
                Columns.Clear()
                For Each t In tags
                    Columns.Add(New DataGridViewColumn(New DataGridViewTextBoxCell) With {.Tag = t, .SortMode = DataGridViewColumnSortMode.NotSortable})
                Next
            End If
            For i = 0 To tags.Count - 1
                Columns(i).HeaderText = captions(i)
                Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                Dim column = TryCast(tags(i), DevExpress.XtraTreeList.Columns.TreeListColumn)
                Dim ownWidth = autoWidth AndAlso ((i = 0 AndAlso indent > 0) OrElse (column IsNot Nothing AndAlso column.OptionsColumn.FixedWidth))
                Columns(i).MinimumWidth = Math.Max(If(ownWidth, widths(i), If(i > 0, 20, indent + 20)), If(TryCast(tags(i), DevExpress.Utils.ColumnBase)?.MinWidth, 0))
                Columns(i).Width = Math.Max(widths(i), Columns(i).MinimumWidth)
                Columns(i).FillWeight = Columns(i).Width
                If autoWidth AndAlso tags(i) IsNot Nothing AndAlso Not ownWidth Then Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Next
        End Sub

        ''' <summary>The display cell for value shown by item.</summary>
        Public Shared Function CellFor(item As RepositoryItem, value As Object) As DataGridViewCell
            Dim cell As DataGridViewCell
            If TypeOf value Is DBNull Then value = Nothing
            If TypeOf item Is RepositoryItemCheckEdit OrElse (item Is Nothing AndAlso TypeOf value Is Boolean) Then
                cell = New DataGridViewCheckBoxCell
                value = TypeOf value Is Boolean AndAlso CBool(value)
            ElseIf TypeOf value Is Image Then
                cell = New DataGridViewImageCell With {.ImageLayout = DataGridViewImageCellLayout.Zoom}
            ElseIf TypeOf item Is RepositoryItemButtonEdit AndAlso Not TypeOf item Is RepositoryItemPopupBase AndAlso
                    DirectCast(item, RepositoryItemButtonEdit).TextEditStyle <> TextEditStyles.Standard Then
                cell = New DataGridViewButtonCell
                value = If(value Is Nothing OrElse value.ToString() = "", "…", value.ToString())
            Else
                cell = New DataGridViewTextBoxCell
                Dim te = TryCast(item, RepositoryItemTextEdit)
                If value IsNot Nothing AndAlso te IsNot Nothing AndAlso te.PasswordChar <> ChrW(0) Then value = New String(te.PasswordChar, value.ToString().Length)
            End If
            cell.Value = value
            Return cell
        End Function

        ''' <summary>Creates item's editor holding value (no value events) over bounds in host.</summary>
        Public Shared Function OpenEditor(item As RepositoryItem, value As Object, host As Control, bounds As Rectangle) As BaseEdit
            Dim ed = item.CreateEditor()
            ed.BeginInit()
            ed.EditValue = value
            ed.EndInit()
            ed.Bounds = bounds
            host.Controls.Add(ed)
            ed.BringToFront()
            ed.Focus()
            Return ed
        End Function

        ''' <summary>Removes an editor; it is disposed later since it may be inside its own event.</summary>
        Public Shared Sub DropEditor(ed As BaseEdit, host As Control)
            host.Controls.Remove(ed)
            If host.IsHandleCreated Then host.BeginInvoke(New MethodInvoker(AddressOf ed.Dispose)) Else ed.Dispose()
        End Sub

        Public Shared Function IsPopupOpen(ed As BaseEdit) As Boolean
            Return TypeOf ed Is PopupBaseEdit AndAlso DirectCast(ed, PopupBaseEdit).IsPopupOpen
        End Function

        ''' <summary>Acts on the click that opened an editor: opens a list editor, presses a button editor.</summary>
        Public Shared Sub ClickEditor(ed As BaseEdit)
            Dim popup = TryCast(ed, PopupBaseEdit)
            If popup IsNot Nothing Then
                If popup.Properties.TextEditStyle <> TextEditStyles.Standard AndAlso Not popup.IsPopupOpen Then popup.ShowPopup()
                Return
            End If
            Dim be = TryCast(ed, ButtonEdit)
            If be IsNot Nothing AndAlso be.Properties.TextEditStyle <> TextEditStyles.Standard Then
                Dim b = be.Properties.Buttons.Cast(Of EditorButton).FirstOrDefault(Function(x) x.Visible AndAlso x.Enabled)
                If b Is Nothing Then Return
                Dim e As New ButtonPressedEventArgs(b)
                be.Properties.RaiseButtonPressed(ed, e)
                be.Properties.RaiseButtonClick(ed, e)
            End If
        End Sub

    End Class

End Namespace

' Stand-in for the columns, options and event arguments of DevExpress.XtraGrid.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base

Namespace DevExpress.XtraGrid

    Public Class ViewRepositoryCollection
        Inherits ObjectModel.Collection(Of BaseView)

        Public Sub AddRange(views As BaseView())
            For Each v In views
                Add(v)
            Next
        End Sub
    End Class

    Public Class ControlNavigator
        Public Property Margin As Padding
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property [ReadOnly] As Boolean
    End Class

    Public Class GridColumn
        Inherits ColumnBase

        Friend View As ColumnView
        Public Property ShowButtonMode As ShowButtonModeEnum
        Public Property UnboundType As DevExpress.Data.UnboundColumnType
        Public ReadOnly Property DisplayFormat As New FormatInfo
        Public ReadOnly Property OptionsColumn As New OptionsColumn

        ''' <summary>The stand-in shows no group rows: grouping keeps the row order.</summary>
        Public Sub Group()
        End Sub

        Friend Overrides Function VisibleCount() As Integer
            Return If(View Is Nothing, 0, View.Columns.Where(Function(c) c.Visible).Count())
        End Function

        Friend Overrides Sub Changed()
            View?.InvalidateView()
        End Sub
    End Class

    Public Class GridColumnCollection
        Inherits ObjectModel.Collection(Of GridColumn)

        Private ReadOnly _view As ColumnView

        Friend Sub New(view As ColumnView)
            _view = view
        End Sub

        ''' <summary>The column bound to fieldName, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return ColumnByFieldName(fieldName)
            End Get
        End Property

        Public Function ColumnByFieldName(fieldName As String) As GridColumn
            Return Me.FirstOrDefault(Function(c) c.FieldName = fieldName)
        End Function

        Public Sub AddRange(columns As GridColumn())
            For Each c In columns
                Add(c)
            Next
        End Sub

        Public Function AddVisible(fieldName As String, caption As String) As GridColumn
            Dim c As New GridColumn With {.FieldName = fieldName, .Caption = caption}
            Add(c)
            c.Visible = True
            Return c
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            MyBase.InsertItem(index, item)
            item.View = _view
            _view.InvalidateView()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).View = Nothing
            MyBase.RemoveItem(index)
            _view.InvalidateView()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each c In Me
                c.View = Nothing
            Next
            MyBase.ClearItems()
            _view.InvalidateView()
        End Sub
    End Class

    ''' <summary>A column filter; FilterString uses the DataView.RowFilter syntax.</summary>
    Public Class ColumnFilterInfo
        ''' <summary>
        ''' DevExpress parses a column filter string as its own criteria language, whereas this stub
        ''' keeps the string as given and filters with DataView.RowFilter syntax, so a criteria-only
        ''' filter string may not work here.
        ''' </summary>
        Public Sub New(filterString As String, displayText As String)
            Me.FilterString = filterString
            Me.DisplayText = displayText
        End Sub

        Public ReadOnly Property FilterString As String
        Public ReadOnly Property DisplayText As String
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public Enum ShowButtonModeEnum
        [Default]
        ShowAlways
        ShowForFocusedRow
        ShowForFocusedCell
        ShowOnlyInEditor
    End Enum

    Public Enum ShowFilterPanelMode
        [Default]
        ShowAlways
        Never
    End Enum

    ''' <summary>The view's column filters; changing them filters the rows again.</summary>
    Public Class ViewFilter
        Private ReadOnly _view As ColumnView
        Friend ReadOnly Items As New List(Of KeyValuePair(Of DevExpress.XtraGrid.Columns.GridColumn, DevExpress.XtraGrid.Columns.ColumnFilterInfo))

        Friend Sub New(view As ColumnView)
            _view = view
        End Sub

        Public Sub Add(column As DevExpress.XtraGrid.Columns.GridColumn, info As DevExpress.XtraGrid.Columns.ColumnFilterInfo)
            Items.RemoveAll(Function(p) p.Key Is column)
            Items.Add(New KeyValuePair(Of DevExpress.XtraGrid.Columns.GridColumn, DevExpress.XtraGrid.Columns.ColumnFilterInfo)(column, info))
            _view.RefreshData()
        End Sub

        Public Sub Clear()
            Items.Clear()
            _view.RefreshData()
        End Sub

        ''' <summary>All filter strings joined with AND ("" when none).</summary>
        Friend ReadOnly Property Expression As String
            Get
                Return String.Join(" AND ", Items.Where(Function(p) Not String.IsNullOrEmpty(p.Value.FilterString)).Select(Function(p) "(" & p.Value.FilterString & ")"))
            End Get
        End Property
    End Class

    Public Class CellValueChangedEventArgs
        Inherits EventArgs

        Public Sub New(rowHandle As Integer, column As DevExpress.XtraGrid.Columns.GridColumn, value As Object)
            Me.RowHandle = rowHandle
            Me.Column = column
            Me.Value = value
        End Sub

        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As DevExpress.XtraGrid.Columns.GridColumn
        Public ReadOnly Property Value As Object
    End Class

    ''' <summary>Visible starts as the column filter result and counts only when Handled is set.</summary>
    Public Class RowFilterEventArgs
        Inherits EventArgs

        Public Sub New(listSourceRow As Integer, visible As Boolean)
            Me.ListSourceRow = listSourceRow
            Me.Visible = visible
        End Sub

        Public ReadOnly Property ListSourceRow As Integer
        Public Property Visible As Boolean
        Public Property Handled As Boolean
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Enum GridMultiSelectMode
        RowSelect
        CellSelect
        CheckBoxRowSelect
    End Enum

    Public Class GridViewAppearances
        Public ReadOnly Property FocusedRow As New AppearanceObject
        Public ReadOnly Property SelectedRow As New AppearanceObject
        Public ReadOnly Property HeaderPanel As New AppearanceObject
    End Class

    Public Class GridOptionsBehavior
        Public Property Editable As Boolean = True
        Public Property AllowAddRows As DefaultBoolean = DefaultBoolean.Default
    End Class

    Public Class GridOptionsCustomization
        Public Property AllowFilter As Boolean = True
        Public Property AllowSort As Boolean = True
        Public Property AllowGroup As Boolean = True
    End Class

    Public Class GridOptionsFind
        Public Property AllowFindPanel As Boolean = True
        Public Property ShowSearchNavButtons As Boolean = True
    End Class

    ''' <summary>MultiSelect with CheckBoxRowSelect adds a check box column that selects rows.</summary>
    Public Class GridOptionsSelection
        Friend View As DevExpress.XtraGrid.Views.Base.ColumnView
        Private _multiSelect As Boolean
        Private _mode As GridMultiSelectMode

        Public Property MultiSelect As Boolean
            Get
                Return _multiSelect
            End Get
            Set(value As Boolean)
                _multiSelect = value
                View?.InvalidateView()
            End Set
        End Property

        Public Property MultiSelectMode As GridMultiSelectMode
            Get
                Return _mode
            End Get
            Set(value As GridMultiSelectMode)
                _mode = value
                View?.InvalidateView()
            End Set
        End Property
    End Class

    Public Class GridOptionsView
        ''' <summary>The columns fill the view's width, in proportion to their widths.</summary>
        Public Property ColumnAutoWidth As Boolean = True
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowIndicator As Boolean = True
        Public Property ShowFilterPanelMode As DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode
    End Class

End Namespace

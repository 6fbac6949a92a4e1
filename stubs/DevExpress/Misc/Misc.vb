' Stand-in for the small DevExpress namespaces: Data, Data.Mask, LookAndFeel, Skins, Office,
' XtraEditors.ButtonPanel / ButtonsPanelControl (group header buttons), two XtraBars.Docking2010 types,
' and the column settings that the grid and the tree share.

Namespace DevExpress.Data

    Public Enum UnboundColumnType
        Bound
        [Integer]
        [Decimal]
        DateTime
        [String]
        [Boolean]
        [Object]
    End Enum

    Public Class SelectionChangedEventArgs
        Inherits EventArgs
        Public Sub New()
            Me.New(-1)
        End Sub
        Public Sub New(controllerRow As Integer)
            Me.ControllerRow = controllerRow
        End Sub
        Public Property ControllerRow As Integer
    End Class

End Namespace

Namespace DevExpress.Data.Mask

    ''' <summary>Marker type naming regular-expression masks in MaskSettings.</summary>
    Public Class RegExpMaskManager
    End Class

End Namespace

Namespace DevExpress.LookAndFeel

    Public Class UserLookAndFeel
        Public Property SkinName As String = "DevExpress Style"
        Public Property UseDefaultLookAndFeel As Boolean = True
        Public Shared ReadOnly Property [Default] As New UserLookAndFeel
    End Class

End Namespace

Namespace DevExpress.Skins

    Public Class SkinManager
        Private ReadOnly _assemblies As New List(Of System.Reflection.Assembly)
        Public Shared ReadOnly Property [Default] As New SkinManager

        ''' <summary>Skins are appearance only: the assembly is only remembered.</summary>
        Public Sub RegisterAssembly(asm As System.Reflection.Assembly)
            If Not _assemblies.Contains(asm) Then _assemblies.Add(asm)
        End Sub
    End Class

End Namespace

Namespace DevExpress.Office

    Public Enum DocumentUnit
        Document
        Inch
        Millimeter
        Centimeter
        Point
    End Enum

End Namespace

Namespace DevExpress.XtraEditors.ButtonPanel

    Public Interface IButtonProperties
        Property Checked As Boolean
        Property VisibleIndex As Integer
        ReadOnly Property ImageOptions As DevExpress.Utils.ImageCollectionImageOptions
    End Interface

    Public Interface IBaseButton
        ReadOnly Property Properties As IButtonProperties
    End Interface

End Namespace

Namespace DevExpress.XtraEditors.ButtonsPanelControl

    Public Class ButtonImageOptions
        Inherits DevExpress.Utils.ImageCollectionImageOptions
    End Class

    ''' <summary>Header button of a layout group; the group toggles Checked and raises its events.</summary>
    Public Class GroupBoxButton
        Implements DevExpress.XtraEditors.ButtonPanel.IBaseButton, DevExpress.XtraEditors.ButtonPanel.IButtonProperties

        Private ReadOnly _imageOptions As New ButtonImageOptions

        Public Sub New()
        End Sub

        Public Sub New(caption As String, useCaption As Boolean, imageOptions As ButtonImageOptions)
            Me.Caption = caption
            Me.UseCaption = useCaption
            If imageOptions IsNot Nothing Then _imageOptions = imageOptions
        End Sub

        ''' <summary>
        ''' Only caption, useCaption, imageOptions, style, enabled, visible, isChecked and tag are
        ''' kept; toolTip, width, superTip, useImage and groupIndex are ignored in this stub,
        ''' whereas DevExpress stores them on the button.
        ''' </summary>
        Public Sub New(caption As String, useCaption As Boolean, imageOptions As ButtonImageOptions, style As DevExpress.XtraBars.Docking2010.ButtonStyle,
                       toolTip As String, width As Integer, enabled As Boolean, superTip As DevExpress.Utils.SuperToolTip, visible As Boolean,
                       isChecked As Boolean, useImage As Boolean, tag As Object, groupIndex As Integer)
            Me.New(caption, useCaption, imageOptions)
            Me.Style = style
            Me.Enabled = enabled
            Me.Visible = visible
            Me.Checked = isChecked
            Me.Tag = tag
        End Sub

        Public Property Caption As String
        Public Property UseCaption As Boolean
        Public Property Checked As Boolean Implements DevExpress.XtraEditors.ButtonPanel.IButtonProperties.Checked
        Public Property Visible As Boolean = True
        Public Property VisibleIndex As Integer Implements DevExpress.XtraEditors.ButtonPanel.IButtonProperties.VisibleIndex
        Public Property Style As DevExpress.XtraBars.Docking2010.ButtonStyle
        Public Property Tag As Object
        Public Property Enabled As Boolean = True

        Public ReadOnly Property ImageOptions As ButtonImageOptions
            Get
                Return _imageOptions
            End Get
        End Property

        Private ReadOnly Property IButtonProperties_ImageOptions As DevExpress.Utils.ImageCollectionImageOptions Implements DevExpress.XtraEditors.ButtonPanel.IButtonProperties.ImageOptions
            Get
                Return _imageOptions
            End Get
        End Property

        Public ReadOnly Property Properties As DevExpress.XtraEditors.ButtonPanel.IButtonProperties Implements DevExpress.XtraEditors.ButtonPanel.IBaseButton.Properties
            Get
                Return Me
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraBars.Docking2010

    Public Enum ButtonStyle
        PushButton
        CheckButton
        Separator
    End Enum

    Public Class BaseButtonEventArgs
        Inherits EventArgs
        Public Sub New(button As DevExpress.XtraEditors.ButtonPanel.IBaseButton)
            Me.Button = button
        End Sub
        Public ReadOnly Property Button As DevExpress.XtraEditors.ButtonPanel.IBaseButton
    End Class

End Namespace

Namespace DevExpress.Utils

    ''' <summary>
    ''' What the grid's and the tree's columns share. Visible and VisibleIndex are one setting:
    ''' VisibleIndex -1 means hidden.
    ''' </summary>
    Public MustInherit Class ColumnBase
        Inherits System.ComponentModel.Component

        Private _caption As String = ""
        Private _fieldName As String = ""
        Private _visibleIndex As Integer = -1
        Private _width As Integer = 75
        Private _columnEdit As DevExpress.XtraEditors.Repository.RepositoryItem

        Public Property Name As String
        Public Property MinWidth As Integer
        Public ReadOnly Property AppearanceHeader As New AppearanceObject

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "")
                Changed()
            End Set
        End Property

        Public Property FieldName As String
            Get
                Return _fieldName
            End Get
            Set(value As String)
                _fieldName = If(value, "")
                Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visibleIndex >= 0
            End Get
            Set(value As Boolean)
                If value = Visible Then Return
                VisibleIndex = If(value, VisibleCount(), -1)
            End Set
        End Property

        Public Property VisibleIndex As Integer
            Get
                Return _visibleIndex
            End Get
            Set(value As Integer)
                ' Only this column's own index changes here and the other columns keep theirs,
                ' unlike a DevExpress grid or tree column, where setting VisibleIndex moves the
                ' column and renumbers the other shown columns around it.
                _visibleIndex = Math.Max(value, -1)
                Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                Changed()
            End Set
        End Property

        Public Property ColumnEdit As DevExpress.XtraEditors.Repository.RepositoryItem
            Get
                Return _columnEdit
            End Get
            Set(value As DevExpress.XtraEditors.Repository.RepositoryItem)
                If _columnEdit IsNot Nothing Then RemoveHandler _columnEdit.PropertiesChanged, AddressOf ColumnEditChanged
                _columnEdit = value
                If value IsNot Nothing Then AddHandler value.PropertiesChanged, AddressOf ColumnEditChanged
                Changed()
            End Set
        End Property

        ''' <summary>A change of the editor's settings redraws the cells that use it.</summary>
        Private Sub ColumnEditChanged(sender As Object, e As EventArgs)
            Changed()
        End Sub

        ''' <summary>How many columns of the owner are shown.</summary>
        Friend MustOverride Function VisibleCount() As Integer
        ''' <summary>Redraws the owner after a column setting changed.</summary>
        Friend MustOverride Sub Changed()
    End Class
End Namespace

Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TORVEREX.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Finestre_CM6Z_SA_CMD_SA() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Finestre_CM6Z_SA_CMD_SA", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        Friend ReadOnly Property HTML_TABLE() As String
            Get
                Return ResourceManager.GetString("HTML_TABLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HTML_TABLE_ELEMENT() As String
            Get
                Return ResourceManager.GetString("HTML_TABLE_ELEMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HTML_TABLE_TITLE() As String
            Get
                Return ResourceManager.GetString("HTML_TABLE_TITLE", resourceCulture)
            End Get
        End Property
    End Module
End Namespace

Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SELROVIO.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property _49BMC101() As DevExpress.Utils.Svg.SvgImage
            Get
                Dim obj As Object = ResourceManager.GetObject("49BMC101", resourceCulture)
                Return CType(obj,DevExpress.Utils.Svg.SvgImage)
            End Get
        End Property
        
        Friend ReadOnly Property _49BMC1011() As DevExpress.Utils.Svg.SvgImage
            Get
                Dim obj As Object = ResourceManager.GetObject("49BMC1011", resourceCulture)
                Return CType(obj,DevExpress.Utils.Svg.SvgImage)
            End Get
        End Property
        
        Friend ReadOnly Property _49BMC107() As DevExpress.Utils.Svg.SvgImage
            Get
                Dim obj As Object = ResourceManager.GetObject("49BMC107", resourceCulture)
                Return CType(obj,DevExpress.Utils.Svg.SvgImage)
            End Get
        End Property
        
        Friend ReadOnly Property _49BMD110() As DevExpress.Utils.Svg.SvgImage
            Get
                Dim obj As Object = ResourceManager.GetObject("49BMD110", resourceCulture)
                Return CType(obj,DevExpress.Utils.Svg.SvgImage)
            End Get
        End Property
        
        Friend ReadOnly Property _49BME101() As DevExpress.Utils.Svg.SvgImage
            Get
                Dim obj As Object = ResourceManager.GetObject("49BME101", resourceCulture)
                Return CType(obj,DevExpress.Utils.Svg.SvgImage)
            End Get
        End Property
        
        Friend ReadOnly Property _49BME107() As DevExpress.Utils.Svg.SvgImage
            Get
                Dim obj As Object = ResourceManager.GetObject("49BME107", resourceCulture)
                Return CType(obj,DevExpress.Utils.Svg.SvgImage)
            End Get
        End Property
        
        Friend ReadOnly Property _49MVF101() As DevExpress.Utils.Svg.SvgImage
            Get
                Dim obj As Object = ResourceManager.GetObject("49MVF101", resourceCulture)
                Return CType(obj,DevExpress.Utils.Svg.SvgImage)
            End Get
        End Property
        
        Friend ReadOnly Property _49PMS101() As DevExpress.Utils.Svg.SvgImage
            Get
                Dim obj As Object = ResourceManager.GetObject("49PMS101", resourceCulture)
                Return CType(obj,DevExpress.Utils.Svg.SvgImage)
            End Get
        End Property
        
        Friend ReadOnly Property _stop() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_stop", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property AUX_IN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AUX_IN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnComp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnComp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnDIAL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnDIAL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnDialer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnDialer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnGRP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnGRP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnINFO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnINFO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnNew() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnNew", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnOpen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnOpen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnSave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnSave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnTALKTOALL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnTALKTOALL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnTool() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnTool", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnUsb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnUsb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property btnUsbProgr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnUsbProgr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_ALM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_ALM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_COMMANDS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_COMMANDS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_dis() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_dis", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_DN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_DN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_EMPT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_EMPT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_ETH() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_ETH", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_FILE_ETH() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_FILE_ETH", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_GRP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_GRP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_MIC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_MIC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_UP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_UP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BUT_WAV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BUT_WAV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GPI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GPI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property KB1_BK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KB1_BK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property KBD_BK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KBD_BK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property KBD6_BK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KBD6_BK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property KBVVF_BK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KBVVF_BK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property KBVVFP_BK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KBVVFP_BK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property logoridimensionato() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logoridimensionato", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property mid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MIU() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MIU", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MML() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MML", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MVL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MVL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property password() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("password", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property plant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PLANT_MASTER() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PLANT_MASTER", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PLANT_SLAVE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PLANT_SLAVE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property play() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("play", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property SA1000() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SA1000", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SAC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SAC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property securaudio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("securaudio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property selrovio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("selrovio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SLOT_VUOTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SLOT_VUOTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SLU_C() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SLU_C", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SLU_L() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SLU_L", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SLU_R() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SLU_R", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ZAC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZAC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ZAC_AB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZAC_AB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property zacREPO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zacREPO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Torlavo.Dictionnaire.Img.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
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
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_127() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_127", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_271() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_271", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_272() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_272", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_273() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_273", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_274() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_274", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_275() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_275", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_276() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_276", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_277() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_277", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_278() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_278", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_279() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_279", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_280() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_280", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_281() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_281", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_282() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_282", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_283() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_283", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_284() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_284", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_285() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_285", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_286() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_286", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_287() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_287", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_288() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_288", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_289() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_289", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_290() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_290", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_291() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_291", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_292() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_292", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_293() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_293", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_294() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_294", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_295() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_295", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_296() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_296", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_297() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_297", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_298() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_298", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_299() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_299", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_301() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_301", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_303() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_303", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_304() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_304", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_305() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_305", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_306() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_306", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_307() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_307", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_309() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_309", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_311() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_311", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_312() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_312", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_313() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_313", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_315() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_315", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_316() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_316", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_318() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_318", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_319() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_319", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_320() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_320", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_321() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_321", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_322() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_322", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_323() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_323", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_324() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_324", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_325() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_325", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_327() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_327", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_328() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_328", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_329() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_329", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_330() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_330", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_337() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_337", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_338() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_338", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_339() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_339", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_341() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_341", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_342() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_342", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_343() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_343", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_344() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_344", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_345() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_345", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_346() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_346", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_347() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_347", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_348() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_348", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_349() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_349", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_350() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_350", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_351() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_351", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_352() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_352", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_353() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_353", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_354() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_354", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_355() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_355", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_356() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_356", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_357() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_357", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_358() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_358", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_359() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_359", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_360() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_360", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_361() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_361", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_362() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_362", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_363() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_363", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_364() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_364", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_365() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_365", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_366() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_366", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_367() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_367", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_369() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_369", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_370() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_370", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_371() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_371", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_381() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_381", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_384() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_384", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_385() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_385", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_386() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_386", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_387() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_387", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_388() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_388", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_389() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_389", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_391() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_391", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_392() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_392", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Amiante_NF_393() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Amiante_NF_393", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

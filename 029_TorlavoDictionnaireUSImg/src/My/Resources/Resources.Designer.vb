Option Strict On
Option Explicit On
Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Torlavo.Dictionnaire_US.Img.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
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
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_384() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_384", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_395() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_395", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_396() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_396", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_397() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_397", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_398() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_398", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_399() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_399", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_400() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_400", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_401() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_401", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_402() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_402", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_404() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_404", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_405() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_405", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_406() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_406", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_407() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_407", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_409() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_409", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_410() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_410", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_411() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_411", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_420() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_420", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_421() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_421", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_422() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_422", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_423() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_423", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_429() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_429", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_431() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_431", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_432() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_432", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_433() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_433", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_435() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_435", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_437() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_437", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_438() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_438", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_439() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_439", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_441() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_441", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_443() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_443", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_444() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_444", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_445() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_445", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_446() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_446", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_447() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_447", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_448() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_448", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_450() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_450", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_451() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_451", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_452() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_452", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_453() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_453", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_454() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_454", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_455() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_455", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_456() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_456", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_459() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_459", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_460() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_460", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_461() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_461", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_462() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_462", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_463() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_463", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_469() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_469", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_470() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_470", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_471() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_471", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_474() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_474", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_475() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_475", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_476() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_476", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_477() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_477", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_478() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_478", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_479() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_479", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_480() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_480", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_481() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_481", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_482() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_482", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_486() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_486", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_489() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_489", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_491() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_491", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_493() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_493", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_496() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_496", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_497() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_497", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_498() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_498", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_499() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_499", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_501() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_501", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_502() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_502", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_503() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_503", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_504() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_504", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_505() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_505", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_506() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_506", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_507() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_507", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_508() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_508", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_510() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_510", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_511() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_511", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_512() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_512", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_513() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_513", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_514() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_514", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_515() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_515", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_516() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_516", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_517() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_517", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_518() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_518", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_519() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_519", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_520() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_520", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_521() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_521", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_522() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_522", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_523() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_523", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_524() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_524", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_525() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_525", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_526() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_526", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_527() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_527", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_528() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_528", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_529() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_529", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_530() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_530", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_531() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_531", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_532() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_532", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_533() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_533", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_534() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_534", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_535() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_535", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_536() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_536", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_538() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_538", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_539() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_539", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_540() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_540", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_541() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_541", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_542() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_542", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_543() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_543", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_544() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_544", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_545() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_545", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_546() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_546", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_547() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_547", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_548() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_548", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_549() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_549", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_550() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_550", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_551() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_551", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_552() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_552", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_553() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_553", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_554() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_554", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_555() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_555", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_556() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_556", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_557() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_557", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_558() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_558", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_559() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_559", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_560() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_560", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_561() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_561", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_562() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_562", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_563() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_563", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_564() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_564", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_565() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_565", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_566() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_566", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_567() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_567", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_568() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_568", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_569() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_569", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_570() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_570", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_573() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_573", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_575() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_575", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_576() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_576", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_578() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_578", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_579() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_579", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_580() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_580", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_581() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_581", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_582() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_582", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_583() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_583", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_584() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_584", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_585() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_585", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_586() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_586", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_587() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_587", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_588() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_588", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_589() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_589", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_590() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_590", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_591() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_591", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_593() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_593", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_594() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_594", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_595() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_595", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_596() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_596", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_598() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_598", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_600() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_600", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_601() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_601", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_602() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_602", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_603() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_603", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_604() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_604", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_606() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_606", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_607() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_607", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_608() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_608", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_609() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_609", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_636() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_636", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_645() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_645", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_647() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_647", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_648() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_648", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_649() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_649", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_650() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_650", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_651() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_651", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_659() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_659", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_667() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_667", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_668() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_668", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_669() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_669", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_670() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_670", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_671() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_671", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_672() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_672", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_674() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_674", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_675() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_675", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_676() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_676", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_677() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_677", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_679() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_679", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_681() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_681", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_683() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_683", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_684() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_684", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_685() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_685", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_686() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_686", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_688() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_688", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_689() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_689", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_690() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_690", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_691() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_691", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_692() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_692", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_693() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_693", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_694() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_694", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_695() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_695", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_696() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_696", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_698() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_698", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_700() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_700", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_701() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_701", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_704() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_704", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_706() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_706", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_709() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_709", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_710() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_710", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_711() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_711", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_712() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_712", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_714() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_714", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_715() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_715", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_716() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_716", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_717() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_717", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_720() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_720", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_721() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_721", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_722() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_722", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_723() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_723", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_724() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_724", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_725() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_725", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_726() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_726", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_727() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_727", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_728() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_728", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_730() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_730", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_731() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_731", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_732() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_732", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_733() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_733", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_734() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_734", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_736() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_736", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_737() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_737", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_738() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_738", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_739() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_739", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_740() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_740", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_741() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_741", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_742() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_742", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_743() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_743", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_744() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_744", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_745() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_745", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_746() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_746", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_747() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_747", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_748() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_748", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_749() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_749", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_750() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_750", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_751() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_751", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_752() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_752", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_754() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_754", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_755() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_755", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_756() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_756", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_757() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_757", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_758() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_758", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_759() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_759", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_760() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_760", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_761() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_761", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_762() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_762", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_763() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_763", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_764() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_764", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_765() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_765", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_768() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_768", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_770() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_770", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_772() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_772", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_773() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_773", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_774() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_774", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_775() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_775", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_776() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_776", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_777() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_777", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_778() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_778", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_779() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_779", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_780() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_780", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_781() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_781", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_783() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_783", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_784() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_784", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_785() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_785", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_786() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_786", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_787() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_787", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_788() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_788", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dico_789() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dico_789", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

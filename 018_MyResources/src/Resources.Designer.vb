Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Torlavo.Ressources.Imp.Resources", GetType(Resources).Assembly)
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
        Public Property Culture() As Global.System.Globalization.CultureInfo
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
        Public ReadOnly Property C_I() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_I", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_NP_F_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_NP_F_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_NP_F_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_NP_F_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_NP_F_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_NP_F_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_NP_FA_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_NP_FA_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_NP_FA_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_NP_FA_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_NP_FA_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_NP_FA_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_NP_M_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_NP_M_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_NP_M_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_NP_M_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_NP_M_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_NP_M_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_P_F_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_P_F_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_P_F_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_P_F_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_P_F_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_P_F_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_P_FA_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_P_FA_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_P_FA_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_P_FA_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_P_FA_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_P_FA_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_P_M_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_P_M_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_P_M_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_P_M_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_II_P_M_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_II_P_M_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_NP_F_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_NP_F_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_NP_F_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_NP_F_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_NP_F_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_NP_F_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_NP_FA_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_NP_FA_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_NP_FA_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_NP_FA_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_NP_FA_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_NP_FA_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_NP_M_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_NP_M_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_NP_M_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_NP_M_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_NP_M_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_NP_M_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_P_F_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_P_F_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_P_F_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_P_F_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_P_F_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_P_F_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_P_FA_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_P_FA_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_P_FA_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_P_FA_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_P_FA_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_P_FA_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_P_M_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_P_M_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_P_M_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_P_M_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_III_P_M_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_III_P_M_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property C_PE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_PE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_I() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_I", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_IB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_IB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_NP_F_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_NP_F_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_NP_F_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_NP_F_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_NP_F_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_NP_F_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_NP_FA_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_NP_FA_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_NP_FA_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_NP_FA_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_NP_FA_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_NP_FA_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_NP_M_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_NP_M_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_NP_M_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_NP_M_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_NP_M_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_NP_M_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_P_F_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_P_F_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_P_F_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_P_F_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_P_F_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_P_F_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_P_FA_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_P_FA_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_P_FA_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_P_FA_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_P_FA_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_P_FA_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_P_M_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_P_M_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_P_M_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_P_M_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_II_P_M_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_II_P_M_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_NP_F_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_NP_F_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_NP_F_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_NP_F_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_NP_F_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_NP_F_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_NP_FA_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_NP_FA_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_NP_FA_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_NP_FA_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_NP_FA_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_NP_FA_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_NP_M_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_NP_M_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_NP_M_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_NP_M_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_NP_M_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_NP_M_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_P_F_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_P_F_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_P_F_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_P_F_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_P_F_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_P_F_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_P_FA_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_P_FA_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_P_FA_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_P_FA_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_P_FA_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_P_FA_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_P_M_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_P_M_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_P_M_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_P_M_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_III_P_M_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_III_P_M_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_IV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_IV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_PE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_PE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property F_V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("F_V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_I() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_I", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_II_F_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_II_F_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_II_F_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_II_F_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_II_F_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_II_F_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_II_FA_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_II_FA_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_II_FA_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_II_FA_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_II_FA_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_II_FA_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_II_M_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_II_M_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_II_M_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_II_M_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_II_M_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_II_M_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_III_F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_III_F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_III_FA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_III_FA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_III_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_III_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FP_PE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_PE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Z_I() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Z_I", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Z_II_RF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Z_II_RF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Z_II_RM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Z_II_RM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Z_II_RR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Z_II_RR", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Z_III_RF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Z_III_RF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Z_III_RR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Z_III_RR", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Z_PE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Z_PE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

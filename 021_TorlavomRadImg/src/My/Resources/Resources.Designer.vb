Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Torlavo.mRad.Img.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept01_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept01_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept01_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept01_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept02_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept02_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept02_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept02_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept03_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept03_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept03_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept03_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept04_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept04_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept04_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept04_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept05_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept05_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept05_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept05_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept06_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept06_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept06_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept06_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept07_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept07_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept07_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept07_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept08_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept08_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept08_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept08_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept09_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept09_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept09_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept09_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept10_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept10_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept10_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept10_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept11_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept11_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept11_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept11_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept12_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept12_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept12_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept12_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept13_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept13_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept13_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept13_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept14_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept14_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept14_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept14_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept15_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept15_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept15_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept15_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept16_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept16_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept16_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept16_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept17_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept17_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept17_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept17_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept18_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept18_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept18_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept18_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept19_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept19_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept19_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept19_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept21_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept21_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept21_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept21_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept22_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept22_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept22_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept22_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept23_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept23_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept23_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept23_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept24_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept24_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept24_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept24_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept25_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept25_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept25_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept25_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept26_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept26_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept26_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept26_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept27_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept27_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept27_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept27_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept28_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept28_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept28_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept28_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept29_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept29_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept29_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept29_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept2A_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept2A_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept2A_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept2A_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept2B_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept2B_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept2B_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept2B_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept30_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept30_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept30_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept30_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept31_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept31_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept31_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept31_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept32_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept32_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept32_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept32_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept33_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept33_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept33_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept33_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept34_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept34_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept34_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept34_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept35_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept35_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept35_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept35_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept36_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept36_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept36_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept36_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept37_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept37_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept37_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept37_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept38_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept38_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept38_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept38_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept39_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept39_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept39_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept39_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept40_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept40_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept40_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept40_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept41_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept41_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept41_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept41_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept42_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept42_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept42_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept42_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept43_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept43_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept43_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept43_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept44_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept44_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept44_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept44_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept45_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept45_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept45_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept45_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept46_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept46_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept46_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept46_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept47_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept47_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept47_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept47_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept48_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept48_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept48_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept48_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept49_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept49_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept49_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept49_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept50_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept50_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept50_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept50_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept51_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept51_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept51_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept51_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept52_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept52_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept52_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept52_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept53_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept53_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept53_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept53_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept54_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept54_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept54_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept54_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept55_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept55_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept55_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept55_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept56_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept56_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept56_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept56_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept57_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept57_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept57_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept57_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept58_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept58_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept58_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept58_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept59_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept59_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept59_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept59_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept60_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept60_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept60_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept60_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept61_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept61_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept61_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept61_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept62_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept62_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept62_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept62_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept63_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept63_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept63_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept63_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept64_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept64_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept64_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept64_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept65_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept65_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept65_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept65_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept66_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept66_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept66_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept66_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept67_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept67_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept67_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept67_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept68_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept68_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept68_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept68_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept69_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept69_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept69_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept69_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept70_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept70_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept70_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept70_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept71_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept71_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept71_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept71_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept72_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept72_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept72_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept72_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept73_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept73_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept73_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept73_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept74_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept74_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept74_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept74_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept75_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept75_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept75_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept75_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept76_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept76_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept76_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept76_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept77_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept77_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept77_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept77_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept78_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept78_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept78_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept78_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept79_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept79_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept79_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept79_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept80_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept80_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept80_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept80_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept81_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept81_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept81_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept81_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept82_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept82_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept82_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept82_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept83_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept83_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept83_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept83_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept84_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept84_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept84_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept84_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept85_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept85_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept85_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept85_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept86_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept86_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept86_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept86_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept87_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept87_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept87_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept87_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept88_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept88_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept88_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept88_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept89_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept89_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept89_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept89_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept90_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept90_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept90_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept90_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept91_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept91_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept91_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept91_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept92_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept92_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept92_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept92_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept93_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept93_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept93_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept93_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept94_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept94_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept94_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept94_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept95_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept95_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dept95_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dept95_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property image_btn_origine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image_btn_origine", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property image_btn_propagation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image_btn_propagation", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property image_btn_reduire() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image_btn_reduire", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property image_btn_risque() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image_btn_risque", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property image_btn_variation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image_btn_variation", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property image_generalites1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image_generalites1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

' Each class keeps one process-wide List in a Private Shared field and exposes it through Shared
' properties, so all callers read and replace the same list instance. Only Liste_General_CP has a
' Shared constructor, and it creates an empty list before first use. In every other class the
' field stays Nothing until a caller assigns it. Where a _SansCreation property exists, it reads
' and writes the same field as the plain property, so a value set through one is seen through the
' other.
Namespace Virtualisation
Class Liste_General_CP
    ''' <summary>
    ''' This is the single list instance behind General_CP for the whole process.
    ''' </summary>
    Private Shared _General_CP As List(Of C_General_CP)
    ''' <summary>
    ''' The runtime runs this once, before any Shared member of the class is first used, so
    ''' General_CP starts as an empty list rather than Nothing.
    ''' </summary>
    Shared Sub New()
        Creer_General_CP()
    End Sub

    Public Shared Property General_CP As List(Of C_General_CP)
        Get
            Return _General_CP
        End Get
        Set(ByVal Value As List(Of C_General_CP))
            _General_CP = Value
        End Set
    End Property

    ''' <summary>
    ''' A list is created only when none exists, so repeated calls keep existing entries. For
    ''' example, a list holding 3 towns still holds those 3 afterwards.
    ''' </summary>
    Shared Sub Creer_General_CP()
        If _General_CP Is Nothing Then _General_CP = New List(Of C_General_CP)
    End Sub
    Shared Sub Sauver_Base_Ville_Specifique(ByVal __General_CP As List(Of C_General_CP))

    End Sub
    ''' <summary>
    ''' The list parameter is ByRef, so the caller's variable itself can be pointed at a different
    ''' list object, not only have its contents changed.
    ''' </summary>
    Friend Shared Sub LoadFichierVille(ByVal _fichier_xml As String, ByVal _fichier_ville_defaut As String, ByRef ___General_CP As List(Of C_General_CP))
    End Sub
    Friend Shared Sub SauverFichierVille(ByVal ___General_CP As List(Of C_General_CP), ByVal nom_bdd_cp As String)

    End Sub

End Class

Class Liste_General_Acces_clefs
    
    ''' <summary>
    ''' This field is Nothing until one of the two properties below assigns it, so readers must test
    ''' for Nothing before use.
    ''' </summary>
    Private Shared _General_Acces_clefs As List(Of C_General_Acces_clefs)
    Public Shared Sub Creer_Liste_General_Acces_clefs()
    End Sub
    Public Shared Property General_Acces_clefs As List(Of C_General_Acces_clefs)
        Get
            Return _General_Acces_clefs
        End Get
        Set(ByVal Value As List(Of C_General_Acces_clefs))
            _General_Acces_clefs = Value
        End Set
    End Property
    ''' <summary>
    ''' This property reads and writes _General_Acces_clefs, the same field as General_Acces_clefs,
    ''' with no separate copy.
    ''' </summary>
    Public Shared Property General_Acces_clefs_SansCreation As List(Of C_General_Acces_clefs)
        Get

            Return _General_Acces_clefs
        End Get
        Set(ByVal Value As List(Of C_General_Acces_clefs))
            _General_Acces_clefs = Value
        End Set
    End Property

End Class

Class Liste_General_Conclusions
    
    ''' <summary>
    ''' This field starts as Nothing. Either General_Conclusions property may set it, and the last
    ''' assignment wins for all callers.
    ''' </summary>
    Private Shared _General_Conclusions As List(Of C_General_Conclusions)

    Public Shared Sub Creer_General_Conclusions()
    End Sub

    Public Shared Property General_Conclusions As List(Of C_General_Conclusions)
        Get

            Return _General_Conclusions
        End Get
        Set(ByVal Value As List(Of C_General_Conclusions))
            _General_Conclusions = Value
        End Set
    End Property

    ''' <summary>
    ''' This property is another route to _General_Conclusions, so replacing the list here also
    ''' replaces what General_Conclusions returns.
    ''' </summary>
    Public Shared Property General_Conclusions_SansCreation As List(Of C_General_Conclusions)
        Get

            Return _General_Conclusions
        End Get
        Set(ByVal Value As List(Of C_General_Conclusions))
            _General_Conclusions = Value
        End Set
    End Property
End Class

Class Liste_General_annee_construction
    ''' <summary>
    ''' This field holds Nothing until assigned, and both properties expose this single reference.
    ''' </summary>
    Private Shared _General_annee_construction As List(Of C_General_annee_construction)
    Public Shared Sub Creer_Liste_General_annee_construction()
    End Sub
    Public Shared Property General_annee_construction As List(Of C_General_annee_construction)
        Get
            Return _General_annee_construction
        End Get
        Set(ByVal Value As List(Of C_General_annee_construction))
            _General_annee_construction = Value
        End Set
    End Property
    ''' <summary>
    ''' This property reads and writes the same field as General_annee_construction.
    ''' </summary>
    Public Shared Property General_annee_construction_SansCreation As List(Of C_General_annee_construction)
        Get
            Return _General_annee_construction
        End Get
        Set(ByVal Value As List(Of C_General_annee_construction))
            _General_annee_construction = Value
        End Set
    End Property
End Class
Class Liste_General_Bouton_Acces_rapide
    ''' <summary>
    ''' This field is shared by every caller and stays Nothing until a list is assigned through
    ''' either property.
    ''' </summary>
    Private Shared _General_Bouton_Acces_rapide As List(Of C_General_Bouton_Acces_rapide)
    Public Shared Sub Creer_Liste_General_Bouton_Acces_rapide()
    End Sub
    Public Shared Property General_Bouton_Acces_rapide As List(Of C_General_Bouton_Acces_rapide)
        Get
            Return _General_Bouton_Acces_rapide
        End Get
        Set(ByVal Value As List(Of C_General_Bouton_Acces_rapide))
            _General_Bouton_Acces_rapide = Value
        End Set
    End Property
    ''' <summary>
    ''' This property reads and writes _General_Bouton_Acces_rapide, the same field as
    ''' General_Bouton_Acces_rapide.
    ''' </summary>
    Public Shared Property General_Bouton_Acces_rapide_SansCreation As List(Of C_General_Bouton_Acces_rapide)
        Get

            Return _General_Bouton_Acces_rapide
        End Get
        Set(ByVal Value As List(Of C_General_Bouton_Acces_rapide))
            _General_Bouton_Acces_rapide = Value
        End Set
    End Property
End Class
Class Liste_Etat_Lieux_volume_annexe
    ''' <summary>
    ''' This field is Nothing until assigned, and the plain and _SansCreation properties both point
    ''' at it.
    ''' </summary>
    Private Shared _Etat_Lieux_volume_annexe As List(Of C_Etat_Lieux_volume_annexe)
    Public Shared Sub Creer_Etat_Lieux_volume_annexe()
    End Sub
    Public Shared Property Etat_Lieux_volume_annexe As List(Of C_Etat_Lieux_volume_annexe)
        Get
            Return _Etat_Lieux_volume_annexe
        End Get
        Set(ByVal Value As List(Of C_Etat_Lieux_volume_annexe))
            _Etat_Lieux_volume_annexe = Value
        End Set
    End Property
    ''' <summary>
    ''' This property reads and writes the same field as Etat_Lieux_volume_annexe.
    ''' </summary>
    Public Shared Property Etat_Lieux_volume_annexe_SansCreation As List(Of C_Etat_Lieux_volume_annexe)
        Get

            Return _Etat_Lieux_volume_annexe
        End Get
        Set(ByVal Value As List(Of C_Etat_Lieux_volume_annexe))
            _Etat_Lieux_volume_annexe = Value
        End Set
    End Property

End Class

Class Liste_GAZ_distrib
    ''' <summary>
    ''' This field holds a single shared list, and its value is Nothing until a caller sets it.
    ''' </summary>
    Private Shared _GAZ_distrib As List(Of C_GAZ_distrib)
    Public Shared Sub Creer_Liste_GAZ_distrib()
    End Sub
    Public Shared Property GAZ_distrib As List(Of C_GAZ_distrib)
        Get
            Return _GAZ_distrib
        End Get
        Set(ByVal Value As List(Of C_GAZ_distrib))
            _GAZ_distrib = Value
        End Set
    End Property
    ''' <summary>
    ''' This property reads and writes _GAZ_distrib, the same field as GAZ_distrib.
    ''' </summary>
    Public Shared Property GAZ_distrib_SansCreation As List(Of C_GAZ_distrib)
        Get

            Return _GAZ_distrib
        End Get
        Set(ByVal Value As List(Of C_GAZ_distrib))
            _GAZ_distrib = Value
        End Set
    End Property

End Class

Class Liste_Gaz_Base_Recomandation
    ''' <summary>
    ''' The elements here are C_FrameElecGaz_Reperage instances. This class has no _SansCreation
    ''' twin, so Gaz_Base_Recomandation is the only way to reach this field.
    ''' </summary>
    Private Shared _Gaz_Base_Recomandation As List(Of C_FrameElecGaz_Reperage)
    Public Shared Sub Creer_Liste_Gaz_Base_Recomandation()
    End Sub
    Public Shared Property Gaz_Base_Recomandation As List(Of C_FrameElecGaz_Reperage)
        Get
            Return _Gaz_Base_Recomandation
        End Get
        Set(ByVal Value As List(Of C_FrameElecGaz_Reperage))
            _Gaz_Base_Recomandation = Value
        End Set
    End Property
End Class
Class Liste_Gaz_commentaires_choix
    ''' <summary>
    ''' This field is Nothing until assigned through either of the two properties that share it.
    ''' </summary>
    Private Shared _Gaz_commentaires_choix As List(Of C_Gaz_commentaires_choix)
    Public Shared Sub Creer_Liste_Gaz_commentaires_choix()
    End Sub
    Public Shared Property Gaz_commentaires_choix As List(Of C_Gaz_commentaires_choix)
        Get
            Return _Gaz_commentaires_choix
        End Get
        Set(ByVal Value As List(Of C_Gaz_commentaires_choix))
            _Gaz_commentaires_choix = Value
        End Set
    End Property
    ''' <summary>
    ''' This property reads and writes the same field as Gaz_commentaires_choix, so a list assigned
    ''' here is returned there as well.
    ''' </summary>
    Public Shared Property Gaz_commentaires_choix_SansCreation As List(Of C_Gaz_commentaires_choix)
        Get

            Return _Gaz_commentaires_choix
        End Get
        Set(ByVal Value As List(Of C_Gaz_commentaires_choix))
            _Gaz_commentaires_choix = Value
        End Set
    End Property
End Class

End Namespace

' Holds one photo entry as string properties with plain getters and setters, plus two shared
' sorting helpers and one display method. Both sorting helpers take the list ByRef and put a newly
' built sorted list into the caller's variable. Any other reference to the old list keeps the old
' order. Ouvrage_Affichage is the only member that reads state outside the instance. It looks up
' the matching photo category in the shared category list, then builds display text from that
' category, Photo and Ouvrage.
Namespace Virtualisation
Friend Class C_General_Photo
    Private _id_classement_champs As String 'Recupérer a la main pour le nom des pieces 
    Private _ClefComposant As String 'Clef CS du champ de la photo
    Private _Photo As String
    Private _Num_pour_affectation As String 'Pour la gestion de la deuxieme colone de photo !!!
    Private _Txt_manuel As String
    Private _Txt_manuel_str As String ' Si _Txt_manuel commece par * alors mise en triff if picture en mettant outer ressize cuter.
    Private _Txt_manuel_NP_ajouter_num_photo As String ' Si _Txt_manuel_NP_ajouter_num_photo afficher on arete l'affichage automatique et on utilise la saisie ultrieur.
    Private _Localistion As String 'Zone de planification ! 
    Private _Prestation As String 'Prestation si on est sur un cas simple ! 
    Private _Ouvrage As String
    Private _Ouvrage_txt_complet As String
    Private _Partie As String
    Private _Description As String
    Private _Indentif_plan As String
    Private _Chemin_acces As String
    Private _Acces_relatif As String

    ''' <summary>
    ''' Sort key used by Trier_id_classement_champs when alphabetical ordering is switched on.
    ''' </summary>
    Property id_classement_champs As String
        Get
            Return _id_classement_champs
        End Get
        Set(ByVal value As String)
            _id_classement_champs = value
        End Set
    End Property


    ''' <summary>
    ''' When I_Classement_alphabet() is True, sorts on id_classement_champs with the default string
    ''' comparer, which puts Nothing keys first. OrderBy is stable, so entries with equal keys keep
    ''' their input order. When the switch is False, or _liste is Nothing, the list is left
    ''' untouched and keeps its entry order.
    ''' </summary>
    Public Shared Sub Trier_id_classement_champs(ByRef _liste As List(Of C_General_Photo))

        If I_Classement_alphabet() = True Then

            '###########################################################################################################################################
            '################## TRI PAR ALPHABETIQUE ###################################################################################################
            '###########################################################################################################################################
            If _liste IsNot Nothing Then

                ' ToList builds a new list and the ByRef parameter is reassigned, so the caller
                ' sees a sorted copy rather than an in-place sort.
                _liste = _liste.OrderBy(Function(x) x.id_classement_champs).ToList

            End If

        Else
            '###########################################################################################################################################
            '################## TRI PAR ORDRE D'ENSAISSEMENT ###########################################################################################
            '###########################################################################################################################################

        End If

    End Sub

    Public Sub New()
        '#################################### Initialisation des listes 


    End Sub
    Public Sub New(ByVal __Photo As C_General_Photo, ByVal Renouvelle_clef As Boolean)
        '#################################### Initialisation des listes 


    End Sub

    Property ClefComposant As String
        Get
            Return _ClefComposant
        End Get
        Set(ByVal value As String)
            _ClefComposant = value
        End Set
    End Property

    ''' <summary>
    ''' Passed to the category's Ecriture_Photo in Ouvrage_Affichage, and used as the last sort key
    ''' in Trier_Prestation_Photo_Ouvrage.
    ''' </summary>
    Property Photo As String
        Get
            Return _Photo
        End Get
        Set(ByVal value As String)
            _Photo = value
        End Set
    End Property

    Property Localistion As String
        Get
            Return _Localistion
        End Get
        Set(ByVal value As String)
            _Localistion = value
        End Set
    End Property

    ''' <summary>
    ''' First sort key of Trier_Prestation_Photo_Ouvrage.
    ''' </summary>
    Property Prestation As String
        Get
            Return _Prestation
        End Get
        Set(ByVal value As String)
            _Prestation = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True for every instance without reading any field, so any caller's test on it always
    ''' succeeds.
    ''' </summary>
    Function Affichage_Automatique() As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Depends on shared state: the category list and DossierPapaRacine_Sans_Underscore must
    ''' already be set up. At most one category may match, since SingleOrDefault throws when two or
    ''' more do.
    ''' </summary>
    Public Function Ouvrage_Affichage() As String
        Dim retour As String = ""

        ' Picks the category whose Nom_Dossier_Racine equals DossierPapaRacine_Sans_Underscore.
        Dim Categorie_photo As C_General_Categorie_Photo = Torlavo.Virtualisation.Liste_General_Categorie_Photo.General_Categorie_Photo_List.Where(Function(x) x.Nom_Dossier_Racine = DossierPapaRacine_Sans_Underscore).SingleOrDefault

        ' Underscores become dots before the markers are filled, so any underscores in the text
        ' later inserted for the Ouvrage marker are kept. Example: "12_3 #Ouvrage_Affichage#"
        ' becomes "12.3 #Ouvrage_Affichage#" at this step.
        retour = Categorie_photo.Ecriture_Photo(Photo, False, True).Replace("_", ".")

        ' Swaps the "#Ouvrage_Affichage#" marker for Num_10 of the trimmed Ouvrage, then deletes
        ' every "#Num_10()#" marker and every "###" run. Ouvrage must not be Nothing, because Trim
        ' is called on it even when the marker is absent.
        retour = retour.Replace("#Ouvrage_Affichage#", Num_10(Ouvrage.Trim)).Replace("#Num_10()#", "").Replace("###", "")

        Return retour

    End Function

    ''' <summary>
    ''' Trimmed and passed through Num_10 in Ouvrage_Affichage, and second sort key in
    ''' Trier_Prestation_Photo_Ouvrage.
    ''' </summary>
    Property Ouvrage As String
        Get
            Return _Ouvrage
        End Get
        Set(ByVal value As String)
            _Ouvrage = value
        End Set
    End Property

    Property Ouvrage_txt_complet As String
        Get
            Return _Ouvrage_txt_complet
        End Get
        Set(ByVal value As String)
            _Ouvrage_txt_complet = value
        End Set
    End Property

    Property Partie As String
        Get
            Return _Partie
        End Get
        Set(ByVal value As String)
            _Partie = value
        End Set
    End Property

    Property Description As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

    Property Indentif_plan As String
        Get
            Return _Indentif_plan
        End Get
        Set(ByVal value As String)
            _Indentif_plan = value
        End Set
    End Property

    Property Chemin_acces As String
        Get
            Return _Chemin_acces
        End Get
        Set(ByVal value As String)
            _Chemin_acces = value
        End Set
    End Property


    Property Acces_relatif As String
        Get
            Return _Acces_relatif
        End Get
        Set(ByVal value As String)
            _Acces_relatif = value
        End Set
    End Property

    Property Num_pour_affectation As String
        Get
            Return _Num_pour_affectation
        End Get
        Set(ByVal value As String)
            _Num_pour_affectation = value
        End Set
    End Property

    Property Txt_manuel As String
        Get
            Return _Txt_manuel
        End Get
        Set(ByVal value As String)
            _Txt_manuel = value
        End Set
    End Property

    Property Txt_manuel_str As String
        Get
            Return _Txt_manuel_str
        End Get
        Set(ByVal value As String)
            _Txt_manuel_str = value
        End Set
    End Property

    Property Txt_manuel_NP_ajouter_num_photo As String
        Get
            Return _Txt_manuel_NP_ajouter_num_photo
        End Get
        Set(ByVal value As String)
            _Txt_manuel_NP_ajouter_num_photo = value
        End Set
    End Property


    ''' <summary>
    ''' Sorts on Prestation, then Ouvrage, then Photo, each with the default string comparer
    ''' (Nothing first), and hands the caller the sorted copy. Unlike Trier_id_classement_champs,
    ''' there is no Nothing check and no ordering switch. The sort always happens, and _liste must
    ''' not be Nothing, since OrderBy throws ArgumentNullException on it.
    ''' </summary>
    Public Shared Sub Trier_Prestation_Photo_Ouvrage(ByRef _liste As List(Of C_General_Photo))

        '###########################################################################################################################################
        '################## TRI DE LA LISTE ########################################################################################################
        '###########################################################################################################################################

        _liste = _liste.OrderBy(Function(x) x.Prestation).ThenBy(Function(x) x.Ouvrage).ThenBy(Function(x) x.Photo).ToList

        '###########################################################################################################################################
        '################## FIN TRI DE LA LISTE ###################################################################################################
        '###########################################################################################################################################


    End Sub

End Class
End Namespace

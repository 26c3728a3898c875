' Holds one record's values as a plain data object: each property is a read/write wrapper over its
' own private field, with no validation, conversion or change notification. Nothing in the class
' links one property to another. Paired values, such as a date and its Integer form or the _avant
' and _apres fields, agree only if the caller sets both. The two Integer properties start at 0,
' and every other value is a String that starts as Nothing until assigned.
Namespace Virtualisation
''' <summary>
''' Declared without an access modifier, so it is Friend and usable only inside this assembly;
''' instances come from the implicit parameterless constructor and are filled property by property.
''' </summary>
Class C_DPE_Analyse_Regeneration_DPE


    ''' <summary>
    ''' Like every String field here it starts as Nothing, and the property returns exactly what was
    ''' last assigned, with no trimming or checks.
    ''' </summary>
    Private _num_dossier As String
    Public Property num_dossier() As String
        Get
            Return _num_dossier
        End Get
        Set(value As String)
            _num_dossier = value
        End Set
    End Property


    Private _adresse As String
    Public Property adresse() As String
        Get
            Return _adresse
        End Get
        Set(value As String)
            _adresse = value
        End Set
    End Property


    Private _telephone As String
    Public Property telephone() As String
        Get
            Return _telephone
        End Get
        Set(value As String)
            _telephone = value
        End Set
    End Property

    ''' <summary>
    ''' A single String; the class neither splits nor checks its content, so any separator
    ''' convention belongs to the code that fills it.
    ''' </summary>
    Private _emails As String
    Public Property emails() As String
        Get
            Return _emails
        End Get
        Set(value As String)
            _emails = value
        End Set
    End Property
    Private _NomOperateur As String
    Public Property NomOperateur() As String
        Get
            Return _NomOperateur
        End Get
        Set(value As String)
            _NomOperateur = value
        End Set
    End Property

    ''' <summary>
    ''' Held as text, independent of date_visite_int; assigning one never updates the other, so both
    ''' must be set for them to agree.
    ''' </summary>
    Private _date_visite As String
    Public Property date_visite() As String
        Get
            Return _date_visite
        End Get
        Set(value As String)
            _date_visite = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the String fields, an unset value reads as 0 rather than Nothing, which cannot be
    ''' told apart from an explicitly stored 0.
    ''' </summary>
    Private _date_visite_int As Integer
    Public Property date_visite_int() As Integer
        Get
            Return _date_visite_int
        End Get
        Set(value As Integer)
            _date_visite_int = value
        End Set
    End Property

    ''' <summary>
    ''' Same pairing as the visit date: this text and date_edition_int are stored separately and
    ''' never synchronised here.
    ''' </summary>
    Private _date_edition As String
    Public Property date_edition() As String
        Get
            Return _date_edition
        End Get
        Set(value As String)
            _date_edition = value
        End Set
    End Property


    Private _date_edition_int As Integer
    Public Property date_edition_int() As Integer
        Get
            Return _date_edition_int
        End Get
        Set(value As Integer)
            _date_edition_int = value
        End Set
    End Property

    Private _Habitation As String
    Public Property Habitation() As String
        Get
            Return _Habitation
        End Get
        Set(value As String)
            _Habitation = value
        End Set
    End Property


    ''' <summary>
    ''' annee and annee_enum are both plain Strings with no link between them; neither is checked
    ''' against the other.
    ''' </summary>
    Private _annee As String
    Public Property annee() As String
        Get
            Return _annee
        End Get
        Set(value As String)
            _annee = value
        End Set
    End Property

    Private _annee_enum As String
    Public Property annee_enum() As String
        Get
            Return _annee_enum
        End Get
        Set(value As String)
            _annee_enum = value
        End Set
    End Property


    Private _date_apres As String
    Public Property date_apres() As String
        Get
            Return _date_apres
        End Get
        Set(value As String)
            _date_apres = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text, so comparing the before and after values numerically needs parsing by the
    ''' caller, and a non-numeric value is kept as given.
    ''' </summary>
    Private _conso_avant As String
    Public Property conso_avant() As String
        Get
            Return _conso_avant
        End Get
        Set(value As String)
            _conso_avant = value
        End Set
    End Property

    Private _conso_apres As String
    Public Property conso_apres() As String
        Get
            Return _conso_apres
        End Get
        Set(value As String)
            _conso_apres = value
        End Set
    End Property
    ''' <summary>
    ''' The letter fields accept any String, not just one character, since nothing here restricts
    ''' length or content.
    ''' </summary>
    Private _consoLettre_avant As String
    Public Property consoLettre_avant() As String
        Get
            Return _consoLettre_avant
        End Get
        Set(value As String)
            _consoLettre_avant = value
        End Set
    End Property

    Private _consoLettre_apres As String
    Public Property consoLettre_apres() As String
        Get
            Return _consoLettre_apres
        End Get
        Set(value As String)
            _consoLettre_apres = value
        End Set
    End Property

    ''' <summary>
    ''' Same before/after pattern as the consumption fields: two independent Strings, with no rule
    ''' tying the after value to the before value.
    ''' </summary>
    Private _co2_avant As String
    Public Property co2_avant() As String
        Get
            Return _co2_avant
        End Get
        Set(value As String)
            _co2_avant = value
        End Set
    End Property


    Private _co2_apres As String
    Public Property co2_apres() As String
        Get
            Return _co2_apres
        End Get
        Set(value As String)
            _co2_apres = value
        End Set
    End Property
    Private _co2Lettre_avant As String
    Public Property co2Lettre_avant() As String
        Get
            Return _co2Lettre_avant
        End Get
        Set(value As String)
            _co2Lettre_avant = value
        End Set
    End Property


    Private _co2Lettre_apres As String
    Public Property co2Lettre_apres() As String
        Get
            Return _co2Lettre_apres
        End Get
        Set(value As String)
            _co2Lettre_apres = value
        End Set
    End Property

    ''' <summary>
    ''' Three separate identifier slots; num_ADEME_historique is one String like the others, with no
    ''' list or format imposed by the class.
    ''' </summary>
    Private _num_ADEME_avant As String
    Public Property num_ADEME_avant() As String
        Get
            Return _num_ADEME_avant
        End Get
        Set(value As String)
            _num_ADEME_avant = value
        End Set
    End Property


    Private _num_ADEME_apres As String
    Public Property num_ADEME_apres() As String
        Get
            Return _num_ADEME_apres
        End Get
        Set(value As String)
            _num_ADEME_apres = value
        End Set
    End Property

    Private _num_ADEME_historique As String
    Public Property num_ADEME_historique() As String
        Get
            Return _num_ADEME_historique
        End Get
        Set(value As String)
            _num_ADEME_historique = value
        End Set
    End Property

    ''' <summary>
    ''' a_faire, a_traiter and regenere are Strings rather than Booleans, so any text is accepted
    ''' and what counts as set is decided outside this class.
    ''' </summary>
    Private _a_faire As String
    Public Property a_faire() As String
        Get
            Return _a_faire
        End Get
        Set(value As String)
            _a_faire = value
        End Set
    End Property

    Private _a_traiter As String
    Public Property a_traiter() As String
        Get
            Return _a_traiter
        End Get
        Set(value As String)
            _a_traiter = value
        End Set
    End Property
    Private _etat_avancement As String
    Public Property etat_avancement() As String
        Get
            Return _etat_avancement
        End Get
        Set(value As String)
            _etat_avancement = value
        End Set
    End Property

    Private _regenere As String
    Public Property regenere() As String
        Get
            Return _regenere
        End Get
        Set(value As String)
            _regenere = value
        End Set
    End Property


    ''' <summary>
    ''' Kept apart from num_dossier; the class neither requires either one to be set nor keeps them
    ''' consistent.
    ''' </summary>
    Private _id_dossier As String
    Public Property id_dossier() As String
        Get
            Return _id_dossier
        End Get
        Set(value As String)
            _id_dossier = value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as assigned, with no check that it is an existing or well-formed path.
    ''' </summary>
    Private _repertoire As String
    Public Property repertoire() As String
        Get
            Return _repertoire
        End Get
        Set(value As String)
            _repertoire = value
        End Set
    End Property


    ''' <summary>
    ''' commentaires and commentaires_dossier are two distinct fields; writing one never affects the
    ''' other.
    ''' </summary>
    Private _commentaires As String
    Public Property commentaires() As String
        Get
            Return _commentaires
        End Get
        Set(value As String)
            _commentaires = value
        End Set
    End Property


    Private _commentaires_dossier As String
    Public Property commentaires_dossier() As String
        Get
            Return _commentaires_dossier
        End Get
        Set(value As String)
            _commentaires_dossier = value
        End Set
    End Property

End Class
End Namespace

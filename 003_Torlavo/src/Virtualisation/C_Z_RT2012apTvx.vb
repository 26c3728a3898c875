' Holds one record of free-text values, each kept in a private String field and exposed through
' exactly one public property that reads or writes it with no checks, conversion or side effects.
' No value is linked to any other: setting one property never changes another. There is no
' constructor, so every value starts as Nothing until a caller assigns it. Callers may fill and
' read the record in any order. Parsing of dates, numbers and yes/no style flags is left entirely
' to the code that uses the record.
Namespace Virtualisation
''' <summary>
''' Friend limits the class to its own assembly. The class holds only state and has no methods
''' beyond its property accessors.
''' </summary>
Friend Class C_Z_RT2012apTvx

    ''' <summary>
    ''' Every backing field is a String, including those named for dates, surfaces, counts and
    ''' measured values. A String field defaults to Nothing, so a property read before its setter
    ''' has run returns Nothing rather than an empty string. Callers that concatenate the result or
    ''' call methods on it must allow for that.
    ''' </summary>
    Private _Commentaires As String
    Private _organismecontroletech As String
    Private _architecte As String
    Private _diagnostiqueur As String
    Private _organismeperf As String
    Private _nom As String
    Private _prenom As String
    Private _societe As String
    Private _ville As String
    Private _codepostal As String
    Private _adresse As String
    Private _nombien As String
    ''' <summary>
    ''' Kept apart from _adresse: the two address values are stored in separate fields, and writing
    ''' one leaves the other untouched.
    ''' </summary>
    Private _Adressebien As String
    Private _refpc As String
    ''' <summary>
    ''' The three date-like fields hold text in whatever format the caller supplied. Ordering them
    ''' as strings is not chronological: "10/01/2020" sorts before "9/01/2020" because the character
    ''' '1' is less than '9'. They must be parsed before any date comparison.
    ''' </summary>
    Private _datevisite As String
    Private _datedepotpc As String
    Private _datepc As String
    Private _constat As String
    ''' <summary>
    ''' Surface values are text, so arithmetic needs a parse first. The decimal separator accepted
    ''' by that parse depends on the culture used, not on anything in this class.
    ''' </summary>
    Private _surfacehorsoeuvre As String
    Private _surfacehabitable As String
    Private _ouirecapthermique As String
    ''' <summary>
    ''' bbio, bbiomax and bbioinf are three independent strings. The class never compares bbio with
    ''' bbiomax and never derives bbioinf, so bbioinf holds whatever the caller set, even when it
    ''' disagrees with the other two.
    ''' </summary>
    Private _bbio As String
    Private _bbiomax As String
    Private _bbioinf As String
    ''' <summary>
    ''' Like the bbio group, cep, cepmax and cepinf are stored separately, with no computed relation
    ''' between them.
    ''' </summary>
    Private _cep As String
    Private _cepmax As String
    Private _cepinf As String
    Private _ouiticinf As String
    Private _mesures As String
    Private _ouirapportmesure As String
    Private _ouimesureurautorise As String
    Private _demarchequalite As String
    Private _ouipresentationagrement As String
    Private _ouiannexevii As String
    Private _ouicoherenceair As String
    Private _ouicoherencecapteurthermiquesmaison As String
    Private _ouicoherencereseauchaleurmaison As String
    ''' <summary>
    ''' _contributionsuperieur and _contribsup are two distinct fields behind two distinct
    ''' properties. Assigning one does not copy to or clear the other, so code that reads one after
    ''' writing the other sees the older value.
    ''' </summary>
    Private _contributionsuperieur As String
    Private _contribsup As String
    Private _ouicoherencecontributionsuperieur As String
    Private _ouicoherenceappareilelectrique As String
    Private _ouicoherenceproductionchauffage As String
    ''' <summary>
    ''' Counts are stored as text. Any numeric use, such as comparing nombreisolants to zero, needs
    ''' a conversion that can fail on empty or non-numeric input.
    ''' </summary>
    Private _nombreisolants As String
    Private _isolantsuperieur80 As String
    Private _nombregenerateurs As String
    ''' <summary>
    ''' The four ventilation values are separate strings with nothing enforcing that only one is
    ''' set. _ventilationautrepreciser is kept whether or not _ventilationautre is set.
    ''' </summary>
    Private _ventilationsimpleflux As String
    Private _ventilationdoubleflux As String
    Private _ventilationnaturelle As String
    Private _ventilationautre As String
    Private _ventilationautrepreciser As String
    Private _ouicoherenceventilation As String
    Private _ouicoherencecapteursthermiquesautre As String
    ''' <summary>
    ''' These three field names contain an accented é while their properties use unaccented names.
    ''' VB identifiers accept such letters, but a text search for the property spelling will not
    ''' find the field.
    ''' </summary>
    Private _ouicohérenceboisenergieautre As String
    Private _ouicohérencepanneauxsolairesautre As String
    Private _ouicohérencereseauchaleurautre As String
    Private _ouicoherenceprotectionssolairesautre As String
    Private _ouititrevoperation As String
    Private _systemedemandetitrevoperation As String
    Private _ouicoherencetitrevoperation As String
    Private _ouicoherencetitrevreseauchaleur As String
    Private _ouititrevsysteme As String
    Private _precisersysteme As String
    Private _ouicoherencetitrevsysteme As String
    Private _ouibatsanschauffage As String
    Private _ouiextensionbat As String

    ''' <summary>
    ''' Each property below is a plain pass-through: the getter returns its field and the setter
    ''' stores Value unchanged. Assigning Nothing, an empty string or any other text is kept exactly
    ''' as given, and no event or validation runs.
    ''' </summary>
    Public Property OrganismeControleTech As String
        Get
            Return _organismecontroletech
        End Get
        Set(ByVal Value As String)
            _organismecontroletech = Value
        End Set
    End Property

    ''' <summary>
    ''' VB resolves names case-insensitively, so VB callers may write architecte or Architecte for
    ''' the same member. Reflection or name-based binding that compares case-sensitively must use
    ''' the exact casing declared here, which varies from one property to the next.
    ''' </summary>
    Public Property architecte As String
        Get
            Return _architecte
        End Get
        Set(ByVal Value As String)
            _architecte = Value
        End Set
    End Property

    Public Property diagnostiqueur As String
        Get
            Return _diagnostiqueur
        End Get
        Set(ByVal Value As String)
            _diagnostiqueur = Value
        End Set
    End Property

    Public Property organismeperf As String
        Get
            Return _organismeperf
        End Get
        Set(ByVal Value As String)
            _organismeperf = Value
        End Set
    End Property

    Public Property nom As String
        Get
            Return _nom
        End Get
        Set(ByVal Value As String)
            _nom = Value
        End Set
    End Property

    Public Property prenom As String
        Get
            Return _prenom
        End Get
        Set(ByVal Value As String)
            _prenom = Value
        End Set
    End Property

    Public Property societe As String
        Get
            Return _societe
        End Get
        Set(ByVal Value As String)
            _societe = Value
        End Set
    End Property

    Public Property ville As String
        Get
            Return _ville
        End Get
        Set(ByVal Value As String)
            _ville = Value
        End Set
    End Property

    Public Property codepostal As String
        Get
            Return _codepostal
        End Get
        Set(ByVal Value As String)
            _codepostal = Value
        End Set
    End Property

    Public Property adresse As String
        Get
            Return _adresse
        End Get
        Set(ByVal Value As String)
            _adresse = Value
        End Set
    End Property

    Public Property nombien As String
        Get
            Return _nombien
        End Get
        Set(ByVal Value As String)
            _nombien = Value
        End Set
    End Property

    ''' <summary>
    ''' Distinct from adresse: both exist side by side, each backed by its own field.
    ''' </summary>
    Public Property Adressebien As String
        Get
            Return _Adressebien
        End Get
        Set(ByVal Value As String)
            _Adressebien = Value
        End Set
    End Property

    Public Property refpc As String
        Get
            Return _refpc
        End Get
        Set(ByVal Value As String)
            _refpc = Value
        End Set
    End Property

    Public Property datevisite As String
        Get
            Return _datevisite
        End Get
        Set(ByVal Value As String)
            _datevisite = Value
        End Set
    End Property

    Public Property datedepotpc As String
        Get
            Return _datedepotpc
        End Get
        Set(ByVal Value As String)
            _datedepotpc = Value
        End Set
    End Property

    ''' <summary>
    ''' The datepc, datedepotpc and datevisite properties apply no ordering rule: a visit date
    ''' earlier than the deposit date is stored without complaint.
    ''' </summary>
    Public Property datepc As String
        Get
            Return _datepc
        End Get
        Set(ByVal Value As String)
            _datepc = Value
        End Set
    End Property

    Public Property constat As String
        Get
            Return _constat
        End Get
        Set(ByVal Value As String)
            _constat = Value
        End Set
    End Property

    Public Property surfacehorsoeuvre As String
        Get
            Return _surfacehorsoeuvre
        End Get
        Set(ByVal Value As String)
            _surfacehorsoeuvre = Value
        End Set
    End Property

    Public Property surfacehabitable As String
        Get
            Return _surfacehabitable
        End Get
        Set(ByVal Value As String)
            _surfacehabitable = Value
        End Set
    End Property

    Public Property ouirecapthermique As String
        Get
            Return _ouirecapthermique
        End Get
        Set(ByVal Value As String)
            _ouirecapthermique = Value
        End Set
    End Property

    ''' <summary>
    ''' The getters return only stored text. Nothing here calculates bbio or checks it against
    ''' bbiomax, so any pass or fail result must be worked out by the caller.
    ''' </summary>
    Public Property bbio As String
        Get
            Return _bbio
        End Get
        Set(ByVal Value As String)
            _bbio = Value
        End Set
    End Property


    Public Property bbiomax As String
        Get
            Return _bbiomax
        End Get
        Set(ByVal Value As String)
            _bbiomax = Value
        End Set
    End Property


    Public Property bbioinf As String
        Get
            Return _bbioinf
        End Get
        Set(ByVal Value As String)
            _bbioinf = Value
        End Set
    End Property

    Public Property cep As String
        Get
            Return _cep
        End Get
        Set(ByVal Value As String)
            _cep = Value
        End Set
    End Property


    Public Property cepmax As String
        Get
            Return _cepmax
        End Get
        Set(ByVal Value As String)
            _cepmax = Value
        End Set
    End Property


    Public Property cepinf As String
        Get
            Return _cepinf
        End Get
        Set(ByVal Value As String)
            _cepinf = Value
        End Set
    End Property

    Public Property ouiticinf As String
        Get
            Return _ouiticinf
        End Get
        Set(ByVal Value As String)
            _ouiticinf = Value
        End Set
    End Property

    Public Property mesures As String
        Get
            Return _mesures
        End Get
        Set(ByVal Value As String)
            _mesures = Value
        End Set
    End Property

    ''' <summary>
    ''' The field and property differ only by the leading underscore and letter case. Because VB
    ''' ignores case, the underscore is what keeps the two names from clashing; dropping it would
    ''' make the declarations collide.
    ''' </summary>
    Public Property OuiRapportMesure As String
        Get
            Return _ouirapportmesure
        End Get
        Set(ByVal Value As String)
            _ouirapportmesure = Value
        End Set
    End Property

    Public Property OuiMesureurAutorise As String
        Get
            Return _ouimesureurautorise
        End Get
        Set(ByVal Value As String)
            _ouimesureurautorise = Value
        End Set
    End Property

    Public Property demarchequalite As String
        Get
            Return _demarchequalite
        End Get
        Set(ByVal Value As String)
            _demarchequalite = Value
        End Set
    End Property

    Public Property OuiPresentationAgrement As String
        Get
            Return _ouipresentationagrement
        End Get
        Set(ByVal Value As String)
            _ouipresentationagrement = Value
        End Set
    End Property
    Public Property OuiAnnexevii As String
        Get
            Return _ouiannexevii
        End Get
        Set(ByVal Value As String)
            _ouiannexevii = Value
        End Set
    End Property

    Public Property OuiCoherenceAir As String
        Get
            Return _ouicoherenceair
        End Get
        Set(ByVal Value As String)
            _ouicoherenceair = Value
        End Set
    End Property
    ''' <summary>
    ''' The property name uses Capteurs, plural, but its field is
    ''' _ouicoherencecapteurthermiquesmaison, singular. A rename or search must account for both
    ''' spellings.
    ''' </summary>
    Public Property OuiCoherenceCapteursThermiquesMaison As String
        Get
            Return _ouicoherencecapteurthermiquesmaison
        End Get
        Set(ByVal Value As String)
            _ouicoherencecapteurthermiquesmaison = Value
        End Set
    End Property


    Public Property OuiCoherenceReseauChaleurMaison As String
        Get
            Return _ouicoherencereseauchaleurmaison
        End Get
        Set(ByVal Value As String)
            _ouicoherencereseauchaleurmaison = Value
        End Set
    End Property


    ''' <summary>
    ''' ContributionSuperieur writes only _contributionsuperieur. Its neighbour contribsup below has
    ''' its own field, and neither setter touches the other.
    ''' </summary>
    Public Property ContributionSuperieur As String
        Get
            Return _contributionsuperieur
        End Get
        Set(ByVal Value As String)
            _contributionsuperieur = Value
        End Set
    End Property


    Public Property contribsup As String
        Get
            Return _contribsup
        End Get
        Set(ByVal Value As String)
            _contribsup = Value
        End Set
    End Property


    Public Property OuiCoherenceContributionSuperieur As String
        Get
            Return _ouicoherencecontributionsuperieur
        End Get
        Set(ByVal Value As String)
            _ouicoherencecontributionsuperieur = Value
        End Set
    End Property

    Public Property OuiCoherenceAppareilElectrique As String
        Get
            Return _ouicoherenceappareilelectrique
        End Get
        Set(ByVal Value As String)
            _ouicoherenceappareilelectrique = Value
        End Set
    End Property

    Public Property OuiCoherenceProductionChauffage As String
        Get
            Return _ouicoherenceproductionchauffage
        End Get
        Set(ByVal Value As String)
            _ouicoherenceproductionchauffage = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored text as is, for example "3" or an empty string. Callers wanting a number
    ''' must convert it and handle input that is not numeric.
    ''' </summary>
    Public Property nombreisolants As String
        Get
            Return _nombreisolants
        End Get
        Set(ByVal Value As String)
            _nombreisolants = Value
        End Set
    End Property

    Public Property isolantsuperieur80 As String
        Get
            Return _isolantsuperieur80
        End Get
        Set(ByVal Value As String)
            _isolantsuperieur80 = Value
        End Set
    End Property

    Public Property nombregenerateurs As String
        Get
            Return _nombregenerateurs
        End Get
        Set(ByVal Value As String)
            _nombregenerateurs = Value
        End Set
    End Property

    Public Property VentilationSimpleFlux As String
        Get
            Return _ventilationsimpleflux
        End Get
        Set(ByVal Value As String)
            _ventilationsimpleflux = Value
        End Set
    End Property

    Public Property VentilationDoubleFlux As String
        Get
            Return _ventilationdoubleflux
        End Get
        Set(ByVal Value As String)
            _ventilationdoubleflux = Value
        End Set
    End Property

    Public Property VentilationNaturelle As String
        Get
            Return _ventilationnaturelle
        End Get
        Set(ByVal Value As String)
            _ventilationnaturelle = Value
        End Set
    End Property

    Public Property VentilationAutre As String
        Get
            Return _ventilationautre
        End Get
        Set(ByVal Value As String)
            _ventilationautre = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored even when VentilationAutre is empty or Nothing, so callers that show this text only
    ''' for the "other" case must check VentilationAutre themselves.
    ''' </summary>
    Public Property VentilationAutrePreciser As String
        Get
            Return _ventilationautrepreciser
        End Get
        Set(ByVal Value As String)
            _ventilationautrepreciser = Value
        End Set
    End Property

    Public Property OuiCoherenceVentilation As String
        Get
            Return _ouicoherenceventilation
        End Get
        Set(ByVal Value As String)
            _ouicoherenceventilation = Value
        End Set
    End Property

    Public Property OuiCoherenceCapteursThermiquesAutre As String
        Get
            Return _ouicoherencecapteursthermiquesautre
        End Get
        Set(ByVal Value As String)
            _ouicoherencecapteursthermiquesautre = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the accented field _ouicohérenceboisenergieautre, as are the next two properties
    ''' with their own accented fields.
    ''' </summary>
    Public Property OuiCoherenceBoisEnergieAutre As String
        Get
            Return _ouicohérenceboisenergieautre
        End Get
        Set(ByVal Value As String)
            _ouicohérenceboisenergieautre = Value
        End Set
    End Property

    Public Property OuiCoherencePanneauxSolairesAutre As String
        Get
            Return _ouicohérencepanneauxsolairesautre
        End Get
        Set(ByVal Value As String)
            _ouicohérencepanneauxsolairesautre = Value
        End Set
    End Property

    Public Property OuiCoherenceReseauChaleurAutre As String
        Get
            Return _ouicohérencereseauchaleurautre
        End Get
        Set(ByVal Value As String)
            _ouicohérencereseauchaleurautre = Value
        End Set
    End Property

    Public Property OuiCoherenceProtectionsSolairesAutre As String
        Get
            Return _ouicoherenceprotectionssolairesautre
        End Get
        Set(ByVal Value As String)
            _ouicoherenceprotectionssolairesautre = Value
        End Set
    End Property

    Public Property OuiTitreVOperation As String
        Get
            Return _ouititrevoperation
        End Get
        Set(ByVal Value As String)
            _ouititrevoperation = Value
        End Set
    End Property

    ''' <summary>
    ''' Free text kept alongside the OuiTitreVOperation flag. Nothing ties the two together, so
    ''' either can be set without the other.
    ''' </summary>
    Public Property SystemeDemandeTitreVOperation As String
        Get
            Return _systemedemandetitrevoperation
        End Get
        Set(ByVal Value As String)
            _systemedemandetitrevoperation = Value
        End Set
    End Property

    Public Property OuiCoherenceTitreVOperation As String
        Get
            Return _ouicoherencetitrevoperation
        End Get
        Set(ByVal Value As String)
            _ouicoherencetitrevoperation = Value
        End Set
    End Property

    Public Property OuiCoherenceTitreVReseauChaleur As String
        Get
            Return _ouicoherencetitrevreseauchaleur
        End Get
        Set(ByVal Value As String)
            _ouicoherencetitrevreseauchaleur = Value
        End Set
    End Property

    Public Property OuiTitreVSysteme As String
        Get
            Return _ouititrevsysteme
        End Get
        Set(ByVal Value As String)
            _ouititrevsysteme = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the detail text for OuiTitreVSysteme independently. Clearing the flag does not clear
    ''' this value.
    ''' </summary>
    Public Property PreciserSysteme As String
        Get
            Return _precisersysteme
        End Get
        Set(ByVal Value As String)
            _precisersysteme = Value
        End Set
    End Property

    Public Property OuiCoherenceTitreVSysteme As String
        Get
            Return _ouicoherencetitrevsysteme
        End Get
        Set(ByVal Value As String)
            _ouicoherencetitrevsysteme = Value
        End Set
    End Property

    Public Property OuiBatSansChauffage As String
        Get
            Return _ouibatsanschauffage
        End Get
        Set(ByVal Value As String)
            _ouibatsanschauffage = Value
        End Set
    End Property


    Public Property OuiExtensionBat As String
        Get
            Return _ouiextensionbat
        End Get
        Set(ByVal Value As String)
            _ouiextensionbat = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by _Commentaires, the first field declared. Declaration order has no effect on
    ''' behaviour, so the field and its property may sit far apart.
    ''' </summary>
    Public Property Commentaires As String
        Get
            Return _Commentaires
        End Get
        Set(ByVal Value As String)
            _Commentaires = Value
        End Set
    End Property
End Class

End Namespace

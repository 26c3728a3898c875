' Carries the results of one improvement entry as text: every value, including ones that read as
' amounts, letters or percentages, is a String field behind a read/write property with no
' validation, conversion or link between properties. Neither constructor sets a field, so every
' property returns Nothing until it is assigned. Any parsing, formatting or consistency between
' related values, such as Nouvelle_conso and Gain_pourcent, is left to the code that fills and
' reads the object.
Option Explicit On
Namespace Virtualisation
Friend Class C_Z_DPE_Amelioration


    ''' <summary>
    ''' Amounts such as Investissement, Economies and Retour_sur_Invest are stored as strings, so
    ''' comparing or summing them needs parsing first.
    ''' </summary>
    Private _Resume, _Description, _Nouvelle_conso, _Investissement, _Economies, _Retour_sur_Invest, _Credit_impot, _Recommandation As String

    ''' <summary>
    ''' Index is a String, so ordering entries by it with ordinary string comparison puts "10"
    ''' before "9".
    ''' </summary>
    Private _Commentaires, _Index, _Conso_CO2, _Clef_groupe_composant, _XML, _DTGV_resultats As String
    Private _LettreEnergie, _LettreCo2 As String

    Private _Reco_a_detailler, _XML_Sauvagarde, _Gain_pourcent As String

    Public Sub New()


    End Sub


    Public Sub New(_C_Z_DPE_Amelioration As C_Z_DPE_Amelioration)

    End Sub


    ''' <summary>
    ''' Resumer reads and writes _Resume; the property and field names differ.
    ''' </summary>
    Public Property Resumer As String
        Get
            Return _Resume
        End Get
        Set(value As String)
            _Resume = value
        End Set
    End Property
    Public Property Description As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property
    Public Property Nouvelle_conso As String
        Get
            Return _Nouvelle_conso
        End Get
        Set(value As String)
            _Nouvelle_conso = value
        End Set
    End Property
    Public Property Investissement As String
        Get
            Return _Investissement
        End Get
        Set(value As String)
            _Investissement = value
        End Set
    End Property
    Public Property Economies As String
        Get
            Return _Economies
        End Get
        Set(value As String)
            _Economies = value
        End Set
    End Property
    Public Property Retour_sur_Invest As String
        Get
            Return _Retour_sur_Invest
        End Get
        Set(value As String)
            _Retour_sur_Invest = value
        End Set
    End Property
    Public Property Credit_impot As String
        Get
            Return _Credit_impot
        End Get
        Set(value As String)
            _Credit_impot = value
        End Set
    End Property
    Public Property Recommandation As String
        Get
            Return _Recommandation
        End Get
        Set(value As String)
            _Recommandation = value
        End Set
    End Property
    Public Property Commentaires As String
        Get
            Return _Commentaires
        End Get
        Set(value As String)
            _Commentaires = value
        End Set
    End Property
    Public Property Index As String
        Get
            Return _Index
        End Get
        Set(value As String)
            _Index = value
        End Set
    End Property
    Public Property Conso_CO2 As String
        Get
            Return _Conso_CO2
        End Get
        Set(value As String)
            _Conso_CO2 = value
        End Set
    End Property
    Public Property Clef_groupe_composant As String
        Get
            Return _Clef_groupe_composant
        End Get
        Set(value As String)
            _Clef_groupe_composant = value
        End Set
    End Property



    ''' <summary>
    ''' XML and XML_Sauvagarde use separate fields, so setting one never changes the other.
    ''' </summary>
    Public Property XML As String
        Get
            Return _XML
        End Get
        Set(value As String)
            _XML = value
        End Set
    End Property
    ''' <summary>
    ''' DTGV_resultats holds whatever string the caller stores; the class neither reads nor builds
    ''' it.
    ''' </summary>
    Public Property DTGV_resultats As String
        Get
            Return _DTGV_resultats
        End Get
        Set(value As String)
            _DTGV_resultats = value
        End Set
    End Property

    ''' <summary>
    ''' LettreEnergie and LettreCo2 are stored as given and are not derived from Nouvelle_conso or
    ''' Conso_CO2.
    ''' </summary>
    Public Property LettreEnergie As String
        Get
            Return _LettreEnergie
        End Get
        Set(value As String)
            _LettreEnergie = value
        End Set
    End Property
    Public Property LettreCo2 As String
        Get
            Return _LettreCo2
        End Get
        Set(value As String)
            _LettreCo2 = value
        End Set
    End Property

    Public Property Reco_a_detailler As String
        Get
            Return _Reco_a_detailler
        End Get
        Set(value As String)
            _Reco_a_detailler = value
        End Set
    End Property

    Public Property XML_Sauvagarde As String
        Get
            Return _XML_Sauvagarde
        End Get
        Set(value As String)
            _XML_Sauvagarde = value
        End Set
    End Property
    ''' <summary>
    ''' Gain_pourcent is kept as supplied text; nothing here computes it from Economies or
    ''' Nouvelle_conso.
    ''' </summary>
    Public Property Gain_pourcent As String
        Get
            Return _Gain_pourcent
        End Get
        Set(value As String)
            _Gain_pourcent = value
        End Set
    End Property
End Class
End Namespace

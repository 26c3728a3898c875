' Holds one criterion row as eighteen fields, sixteen strings and two Longs, each reachable
' through a property that reads or writes its backing field with no check or conversion. A row is
' built empty with the parameterless constructor and filled property by property. Clone gives a
' copy that can be edited without changing the source, and Liste_Hotels_M_Criteres keeps a shared
' list of these rows.
Namespace Virtualisation
Friend Class C_Hotels_M_Criteres : Implements ICloneable
#Region "Propriétés"

    ''' <summary>
    ''' Within the class only the properties and Clone touch these fields; until a setter runs, the
    ''' strings hold Nothing and the two Longs hold 0.
    ''' </summary>
    Private _ref As Long
    Private _Chapitre As String
    Private _N_crietere_doublon As String
    Private _N_crietere As String
    Private _Criteres As String
    Private _Status As String
    ''' <summary>
    ''' Points is kept as text, so any arithmetic on it needs the caller to parse it first, and a
    ''' non-numeric value is stored as readily as a number.
    ''' </summary>
    Private _Points As String
    ''' <summary>
    ''' Hotel_1 to Hotel_5 are five separate fields rather than an array, so code that visits each
    ''' of them has to name all five.
    ''' </summary>
    Private _Hotel_1 As String
    Private _Hotel_2 As String
    Private _Hotel_3 As String
    Private _Hotel_4 As String
    Private _Hotel_5 As String
    Private _Precisions As String
    ''' <summary>
    ''' Being a Long like ref, numero can never be Nothing; an unset row reads back 0.
    ''' </summary>
    Private _numero As Long
    Private _Details As String
    Private _Decalage As String
    Private _visite_mystere As String
    Private _chambre As String

#End Region

#Region "New"

    ''' <summary>
    ''' Leaves every field at its default, so a caller creating a row this way fills it through the
    ''' properties afterwards.
    ''' </summary>
    Public Sub New()


    End Sub

    Public Sub New(ByVal __ref As Long,
                   ByVal __Chapitre As String,
                   ByVal __N_crietere_doublon As String,
                   ByVal __N_crietere As String,
                   ByVal __Criteres As String,
                   ByVal __Status As String,
                   ByVal __Points As String,
                   ByVal __Hotel_1 As String,
                   ByVal __Hotel_2 As String,
                   ByVal __Hotel_3 As String,
                   ByVal __Hotel_4 As String,
                   ByVal __Hotel_5 As String,
                   ByVal __Précisions As String,
                   ByVal __numero As Long,
                   ByVal __Details As String,
                   ByVal __Decalage As String,
                   ByVal __visite_mystere As String,
                   ByVal __chambre As String)


    End Sub

#End Region

#Region "Get/Set"

    ''' <summary>
    ''' Each property in this region is a plain pass-through: the getter returns the backing field
    ''' and the setter stores the value exactly as given, so Nothing, empty or repeated values are
    ''' kept as they are.
    ''' </summary>
    Public Property ref As Long
        Get
            Return _ref
        End Get
        Set(value As Long)
            _ref = value
        End Set
    End Property

    Public Property Chapitre As String
        Get
            Return _Chapitre
        End Get
        Set(value As String)
            _Chapitre = value
        End Set
    End Property

    Public Property N_crietere_doublon As String
        Get
            Return _N_crietere_doublon
        End Get
        Set(value As String)
            _N_crietere_doublon = value
        End Set
    End Property

    Public Property N_crietere As String
        Get
            Return _N_crietere
        End Get
        Set(value As String)
            _N_crietere = value
        End Set
    End Property

    Public Property Criteres As String
        Get
            Return _Criteres
        End Get
        Set(value As String)
            _Criteres = value
        End Set
    End Property

    Public Property Status As String
        Get
            Return _Status
        End Get
        Set(value As String)
            _Status = value
        End Set
    End Property

    Public Property Points As String
        Get
            Return _Points
        End Get
        Set(value As String)
            _Points = value
        End Set
    End Property

    Public Property Hotel_1 As String
        Get
            Return _Hotel_1
        End Get
        Set(value As String)
            _Hotel_1 = value
        End Set
    End Property

    Public Property Hotel_2 As String
        Get
            Return _Hotel_2
        End Get
        Set(value As String)
            _Hotel_2 = value
        End Set
    End Property

    Public Property Hotel_3 As String
        Get
            Return _Hotel_3
        End Get
        Set(value As String)
            _Hotel_3 = value
        End Set
    End Property

    Public Property Hotel_4 As String
        Get
            Return _Hotel_4
        End Get
        Set(value As String)
            _Hotel_4 = value
        End Set
    End Property

    Public Property Hotel_5 As String
        Get
            Return _Hotel_5
        End Get
        Set(value As String)
            _Hotel_5 = value
        End Set
    End Property

    Public Property Precisions As String
        Get
            Return _Precisions
        End Get
        Set(value As String)
            _Precisions = value
        End Set
    End Property

    Public Property numero As Long
        Get
            Return _numero
        End Get
        Set(value As Long)
            _numero = value
        End Set
    End Property

    Public Property Details As String
        Get
            Return _Details
        End Get
        Set(value As String)
            _Details = value
        End Set
    End Property

    Public Property Decalage As String
        Get
            Return _Decalage
        End Get
        Set(value As String)
            _Decalage = value
        End Set
    End Property

    Public Property visite_mystere As String
        Get
            Return _visite_mystere
        End Get
        Set(value As String)
            _visite_mystere = value
        End Set
    End Property

    Public Property chambre As String
        Get
            Return _chambre
        End Get
        Set(value As String)
            _chambre = value
        End Set
    End Property

#End Region

#Region "Clone"

    ''' <summary>
    ''' MemberwiseClone makes a shallow copy, which is enough here because every field is a String
    ''' or a Long and strings are immutable, so setting a property on the copy never changes the
    ''' original. The result is typed Object and must be cast back to C_Hotels_M_Criteres.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function
#End Region

End Class
End Namespace

Namespace Virtualisation
''' <summary>
''' Holds a pair of strings, refPieces and Nom, with no checks on either value.
''' </summary>
Friend Class C_General_Type_Autres

    ''' <summary>
    ''' Leaves refPieces and Nom as Nothing until they are assigned.
    ''' </summary>
    Public Sub New()
        '#################################### Initialisation des listes 
    End Sub

    ''' <summary>
    ''' Assigns through the properties, so any logic later added to the setters also runs here.
    ''' </summary>
    Public Sub New(ByVal __refPieces As String, ByVal __Nom As String)
        refPieces = __refPieces
        Nom = __Nom

    End Sub


    Private _refPieces As String
    Public Property refPieces() As String
        Get
            Return _refPieces
        End Get
        Set(ByVal value As String)
            _refPieces = value
        End Set
    End Property

    Private _Nom As String
    Public Property Nom() As String
        Get
            Return _Nom
        End Get
        Set(ByVal value As String)
            _Nom = value
        End Set
    End Property


End Class
End Namespace

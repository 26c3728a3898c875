' Pairs a reference, kept in a property named refPieces, with a name in Nom. The two-argument
' constructor sets both, and the parameterless one leaves them Nothing. Its shape matches
' C_General_Pieces apart from the name property.
Namespace Virtualisation
Friend Class C_General_Type_Charpente

    Public Sub New()
        '#################################### Initialisation des listes 
    End Sub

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

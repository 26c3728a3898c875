' Pairs a piece reference with a piece name as two string properties. The two-argument constructor
' sets both, while the parameterless one leaves both Nothing to be set afterwards. Instances are
' what Liste_General_Pieces keeps in its shared list.
Namespace Virtualisation
Friend Class C_General_Pieces

    Public Sub New()
        '#################################### Initialisation des listes 
    End Sub

    Public Sub New(ByVal __refPieces As String, ByVal __NomPieces As String)
        refPieces = __refPieces
        NomPieces = __NomPieces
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

    Private _NomPieces As String
    Public Property NomPieces() As String
        Get
            Return _NomPieces
        End Get
        Set(ByVal value As String)
            _NomPieces = value
        End Set
    End Property


End Class
End Namespace

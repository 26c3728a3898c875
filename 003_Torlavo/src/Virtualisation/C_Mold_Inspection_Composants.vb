' Pairs a Composants string with a Commentaires string, each held in a private field and exposed
' by a read/write property that stores whatever value it receives, Nothing included.
Namespace Virtualisation
Class C_Mold_Inspection_Composants

    Private _Composants As String
    Private _Commentaires As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal _composant As C_Mold_Inspection_Composants)

    End Sub

    Public Property Composants() As String
        Get
            Return Me._Composants
        End Get
        Set(ByVal value As String)
            Me._Composants = value
        End Set
    End Property

    Public Property Commentaires() As String
        Get
            Return Me._Commentaires
        End Get
        Set(ByVal value As String)
            Me._Commentaires = value
        End Set
    End Property

End Class
End Namespace

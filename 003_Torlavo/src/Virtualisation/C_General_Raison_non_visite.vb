' Pairs a reference code, RefLieux, with a reason text, NomRaion, and the two-argument constructor
' sets both. Liste_General_Raison_non_visite builds its default entries through that constructor,
' passing the reference first and the text second.
Namespace Virtualisation
Friend Class C_General_Raison_non_visite

    Public Sub New()
        '#################################### Initialisation des listes 


    End Sub

    Public Sub New(ByVal __RefLieux As String, ByVal __NomRaion As String)
        RefLieux = __RefLieux
        NomRaion = __NomRaion
    End Sub


    Private _RefLieux As String
    Public Property RefLieux() As String
        Get
            Return _RefLieux
        End Get
        Set(ByVal value As String)
            _RefLieux = value
        End Set
    End Property

    Private _NomRaion As String
    Public Property NomRaion() As String
        Get
            Return _NomRaion
        End Get
        Set(ByVal value As String)
            _NomRaion = value
        End Set
    End Property


End Class
End Namespace

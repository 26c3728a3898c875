' Holds a reference and a name for one entry of the list built by
' Liste_Infiltrometrie_ES_Commentaire; with no declared constructor, both start as Nothing and are
' set afterwards.
Namespace Virtualisation
Class C_Infiltrometrie_ES_Commentaire
    Private _ref_parties As String
    Private _NomParties As String
    Public Property ref_parties As String
        Get
            Return _ref_parties
        End Get
        Set(value As String)
            _ref_parties = value
        End Set
    End Property

    Public Property NomParties As String
        Get
            Return _NomParties
        End Get
        Set(value As String)
            _NomParties = value
        End Set
    End Property
End Class
End Namespace

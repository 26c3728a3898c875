' Holds a reference, a Type and a name for one entry of the list built by
' Liste_Infiltrometrie_FC_Commentaire.
Namespace Virtualisation
Class C_Infiltrometrie_FC_Commentaire
    Private _ref_parties As String
    Private _Type As String
    Private _NomParties As String
    Public Property ref_parties As String
        Get
            Return _ref_parties
        End Get
        Set(value As String)
            _ref_parties = value
        End Set
    End Property
    ''' <summary>
    ''' Liste_Infiltrometrie_FC_Commentaire fills only ref_parties and NomParties, so Type stays
    ''' Nothing on the entries it builds unless a caller assigns it.
    ''' </summary>
    Public Property Type As String
        Get
            Return _Type
        End Get
        Set(value As String)
            _Type = value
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

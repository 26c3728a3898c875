' Keeps a reference string and a name string for one entry, given through the constructor or the
' properties and returned exactly as stored.
Namespace Virtualisation
Friend Class C_Etat_Lieux_serrure_annexe

    Private _ref_parties As String
    Private _NomParties As String

    Public Property ref_parties() As String
        Get
            Return _ref_parties
        End Get
        Set(ByVal value As String)
            _ref_parties = value
        End Set
    End Property

    Public Property NomParties() As String
        Get
            Return _NomParties
        End Get
        Set(ByVal value As String)
            _NomParties = value
        End Set
    End Property

    Sub New()

    End Sub

    ''' <summary>
    ''' Assigns both arguments directly, so Nothing or duplicate values are accepted without
    ''' complaint.
    ''' </summary>
    Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
        _ref_parties = __ref_parties
        _NomParties = __NomParties
    End Sub

End Class

End Namespace

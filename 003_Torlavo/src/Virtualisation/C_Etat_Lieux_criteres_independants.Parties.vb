' Carries a reference string and a name string behind two read-write properties. No constructor is
' declared, so Visual Basic supplies a parameterless one and both fields start as Nothing.
Namespace Virtualisation
Friend Class C_Etat_Lieux_criteres_independants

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

End Class

End Namespace

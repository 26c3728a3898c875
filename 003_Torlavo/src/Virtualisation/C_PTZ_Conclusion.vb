' Stores a reference text, ref_parties, with a name text, NomParties. The two-argument constructor
' sets both through the property setters, so any logic later added to a setter also runs at
' construction.
Namespace Virtualisation
Friend Class C_PTZ_Conclusion
    Private _ref_parties As String
    Private _NomParties As String

    Sub New()

    End Sub
    Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
        ref_parties = __ref_parties
        NomParties = __NomParties
    End Sub

    Property ref_parties() As String
        Get
            Return _ref_parties
        End Get
        Set(ByVal value As String)
            _ref_parties = value
        End Set
    End Property
    Property NomParties() As String
        Get
            Return _NomParties
        End Get
        Set(ByVal value As String)
            _NomParties = value
        End Set
    End Property


End Class
End Namespace

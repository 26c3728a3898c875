' Holds a reference string and a name string as a mutable record stored in the shared list of
' Liste_Ctrl_Gaz_criteres.
Namespace Virtualisation

Class C_Ctrl_Gaz_criteres

    Private _ref_parties As String
    Private _NomParties As String

    Sub New()

    End Sub
    ''' <summary>
    ''' Copies both arguments as given, with no check, so Nothing or empty strings are stored
    ''' unchanged.
    ''' </summary>
    Sub New(__ref_parties As String,
                    __NomParties As String)
        _ref_parties = __ref_parties
        _NomParties = __NomParties
    End Sub

    Public Property ref_parties As String
        Get
            Return _ref_parties
        End Get
        Set(ByVal value As String)
            _ref_parties = value
        End Set
    End Property
    Public Property NomParties As String
        Get
            Return _NomParties
        End Get
        Set(ByVal value As String)
            _NomParties = value
        End Set
    End Property
End Class
End Namespace

' Holds a reference string and a name string as a mutable record; values are stored exactly as
' given.
Namespace Virtualisation

''' <summary>
''' Declared Public, whereas the other records here default to Friend, so this type can be used from
''' outside its assembly.
''' </summary>
Public Class C_EDL_observations_nom_commun
    Private _ref_parties As String
    Private _NomParties As String

    Sub New()
    End Sub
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

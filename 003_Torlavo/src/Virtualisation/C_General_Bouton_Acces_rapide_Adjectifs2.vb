' Holds a reference and a name for one entry of the shared list that
' Liste_General_Bouton_Acces_rapide_Adjectifs2 fills from its source collection.
Namespace Virtualisation
Class C_General_Bouton_Acces_rapide_Adjectifs2
    Private _ref_parties As String
    Private _NomParties As String
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Assigns through the properties, so both fields take the passed strings as given, Nothing
    ''' included, with no checks.
    ''' </summary>
    Public Sub New(__ref_parties As String, __NomParties As String)
        Me.ref_parties = __ref_parties
        Me.NomParties = __NomParties
    End Sub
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

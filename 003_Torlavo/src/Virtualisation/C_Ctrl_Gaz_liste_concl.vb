' Defines a plain pair of strings, a reference and a name, and this file has no list holder for
' it. The two-argument constructor fills both values at once, while the parameterless one leaves
' them Nothing.
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
Class C_Ctrl_Gaz_liste_concl
    'Classe contenant les informations d'un type de conclusion lié au logiciel
    'Déclarations
    Sub New()

    End Sub
    ''' <summary>
    ''' Writes the arguments straight into the backing fields rather than going through the property
    ''' setters.
    ''' </summary>
    Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
        _ref_parties = __ref_parties
        _NomParties = __NomParties
    End Sub

    Public Property ref_parties() As String
        Get
            Return _ref_parties
        End Get
        Set(value As String)
            _ref_parties = value
        End Set
    End Property
    Private _ref_parties As String
    Public Property NomParties() As String
        Get
            Return _NomParties
        End Get
        Set(value As String)
            _NomParties = value
        End Set
    End Property
    Private _NomParties As String
End Class
End Namespace

' Pairs a reference string with a name string in C_SRU_Nature and keeps one shared list in
' Liste_SRU_Nature. The two shared list properties read and write one static field, so they are
' interchangeable views of the same list, which is Nothing until assigned. Info_Composants_BDD and
' Liste_String_DATA_Visible both return Nothing.
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
Class C_SRU_Nature
    'Classe contenant les informations d'un type de Nature lié au logiciel
    'Déclarations
    Sub New()

    End Sub
    ''' <summary>
    ''' Neither argument reaches the backing fields, so both properties stay Nothing until they are
    ''' assigned.
    ''' </summary>
    Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)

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
Class Liste_SRU_Nature
    'Classe contenant une liste d'objet C_SRU_Nature
    'Déclarations
    Public Shared Function Info_Composants_BDD() As C_Classe_MenuDeroulant

        ' Returns Nothing, so callers need a Nothing check before they dereference the result.
        Return Nothing
    End Function

    Public Shared Function Liste_String_DATA_Visible() As List(Of String)

        ' Returns Nothing rather than an empty list, so a For Each over the result throws without
        ' a prior check.
        Return Nothing
    End Function

    Public Shared Sub Creer_SRU_Nature()

    End Sub

    Public Shared Property SRU_Nature() As List(Of C_SRU_Nature)
        Get
            Return _SRU_Nature
        End Get
        Set(value As List(Of C_SRU_Nature))
            _SRU_Nature = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the same live reference as SRU_Nature, and an assignment here replaces it for both
    ''' names.
    ''' </summary>
    Public Shared Property SRU_Nature_SansCreation() As List(Of C_SRU_Nature)
        Get
            Return _SRU_Nature
        End Get
        Set(value As List(Of C_SRU_Nature))
            _SRU_Nature = value
        End Set
    End Property


    Private Shared _SRU_Nature As List(Of C_SRU_Nature)

End Class
End Namespace

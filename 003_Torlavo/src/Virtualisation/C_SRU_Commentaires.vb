' Pairs a reference string with a name string in C_SRU_Commentaires and keeps one shared list of
' them in Liste_SRU_Commentaires. SRU_Commentaires and SRU_Commentaires_SansCreation both expose a
' single static field, so they always return the same list, which is Nothing until assigned. The
' two shared functions return Nothing.
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
Class C_SRU_Commentaires
    'Classe contenant les informations d'un type de Commentaires lié au logiciel
    'Déclarations
    Sub New()

    End Sub
    ''' <summary>
    ''' The arguments are not stored, so ref_parties and NomParties stay Nothing until they are set
    ''' through their properties.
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
Class Liste_SRU_Commentaires
    'Classe contenant une liste d'objet C_SRU_Commentaires
    'Déclarations
    Public Shared Function Info_Composants_BDD() As C_Classe_MenuDeroulant

        ' Callers receive Nothing here and must test for it before using the result.
        Return Nothing
    End Function

    Public Shared Function Liste_String_DATA_Visible() As List(Of String)

        ' The result is Nothing rather than an empty list, so iterating it without a check throws
        ' a NullReferenceException.
        Return Nothing
    End Function

    Public Shared Sub Creer_SRU_Commentaires()

    End Sub

    Public Shared Property SRU_Commentaires() As List(Of C_SRU_Commentaires)
        Get
            Return _SRU_Commentaires
        End Get
        Set(value As List(Of C_SRU_Commentaires))
            _SRU_Commentaires = value
        End Set
    End Property


    ''' <summary>
    ''' Shares its backing field with SRU_Commentaires, so assigning here replaces the list seen
    ''' through both names.
    ''' </summary>
    Public Shared Property SRU_Commentaires_SansCreation() As List(Of C_SRU_Commentaires)
        Get
            Return _SRU_Commentaires
        End Get
        Set(value As List(Of C_SRU_Commentaires))
            _SRU_Commentaires = value
        End Set
    End Property


    Private Shared _SRU_Commentaires As List(Of C_SRU_Commentaires)

End Class
End Namespace

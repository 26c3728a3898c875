' Groups twelve independent Boolean switches in one object with no behaviour of its own.
Namespace Param
Friend Class C_Parametres_Importation
    ''' <summary>
    ''' Every switch defaults to True, so a new instance selects everything and callers clear only
    ''' the ones to leave out.
    ''' </summary>
    Public Property menu_deroulants As Boolean = True
    Public Property parametres_reseau As Boolean = True
    Public Property modeles_de_rapport As Boolean = True
    Public Property menu_societe As Boolean = True
    Public Property contact As Boolean = True
    Public Property produits As Boolean = True
    Public Property logo As Boolean = True
    Public Property operateurs As Boolean = True
    Public Property parametres_logiciel As Boolean = True
    Public Property utilisateur_PC As Boolean = True
    Public Property Identifiant_LICIELWEB As Boolean = True
    Public Property prefixe_numerotation As Boolean = True

End Class
End Namespace

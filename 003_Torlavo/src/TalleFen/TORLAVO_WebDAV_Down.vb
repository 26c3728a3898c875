Imports Torlavo
Imports Torlavo.Fonction_Communes

Namespace Global.TalleFen
Module TORLAVO_WebDAV_Down
    ''' <summary>
    ''' This list lives as long as the module, so titles stay recorded between timer checks.
    ''' </summary>
    Private _liste_fichier_vue As New List(Of String) ' liste des titres de fichiers déjà vues pour ne pas les charges 2 fois


    Friend Sub Ajouter_Fichier_A_traiter_en_WebDAV(ByVal LigneDeCommande As String)

    End Sub

    'Vérifier les nouveaux fichiers :
    Friend Function VerifierNouveauFichiers() As Boolean

        Return True
    End Function

    Friend Sub OuvertureNouveauFichier(ByVal _commandeFichier As String)

    End Sub
End Module
End Namespace

Imports Torlavo
#Region "References"
'References Sytèmes
Imports Torlavo.Fonction_Communes
#End Region

Namespace Global.TalleFen
Module TORLAVO_WebDAV_Up

    ''' <summary>
    ''' The caller looks for new files only when this returns True.
    ''' </summary>
    Friend Function VerifierMAJFichiers() As Boolean

        Return True
    End Function

    Private Function Analyser_MAJ_Fichier(ByVal _C_Fichier_WebDav As C_Fichier_WebDav) As Boolean

        Return True
    End Function

    Private Function Envoyer_Fichier(ByVal _C_Fichier_WebDav As C_Fichier_WebDav) As C_Internet_upload_Resultat

    End Function
End Module
End Namespace

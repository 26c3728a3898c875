' Shared loaders and savers for a client file before and after works, plus insulation and
' generator criteria. Loaders take a database path and a database name. Three savers take a
' directory and a file name instead. Every function returns True and every procedure body is
' empty.
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Namespace Virtualisation

    Friend Class Mdl_RT2012_Chargement_Sauvegarde


        Public Shared Sub Charger__ApTvx_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Public Shared Sub Chargement_dossier_client_RT2012avTvx(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        '---------------------------------------------------------------------------------------
        Public Shared Function Sauvegarder_dossier_client_RT2012avTvx(chemin_base_de_donnee As String, base_de_donnee As String) As Boolean

            ' The result is True for any arguments, so success is reported without any write.
            Return True

        End Function
        Public Shared Sub Chargement_criteres_isolation(chemin_base_de_donnee As String, base_de_donnee As String)

        End Sub
        Public Shared Sub Chargement_criteres_generateurs(chemin_base_de_donnee As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' This saver and the two after it take Repertoire and nomFichier rather than a database
        ''' path and name, so callers must pass a directory and a file name. Each returns True
        ''' unconditionally.
        ''' </summary>
        Public Shared Function Sauvegarder_dossier_client_RT2012apTvx(Repertoire As String, nomFichier As String) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' True is returned even if Repertoire or nomFichier is empty or Nothing.
        ''' </summary>
        Public Shared Function Sauvegarder_criteres_isolation(Repertoire As String, nomFichier As String) As Boolean
            Return True
        End Function

        Public Shared Function Sauvegarder_criteres_generateurs(Repertoire As String, nomFichier As String) As Boolean
            Return True
        End Function


    End Class
End Namespace

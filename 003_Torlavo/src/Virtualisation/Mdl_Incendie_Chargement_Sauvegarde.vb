' Load and save pairs for a general section, a location section and a list section, each taking a
' database path and a database name. The list loader is a function returning True. The other
' procedures have empty bodies, so nothing is read from or written to either argument.
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Virtualisation

    Friend Class Mdl_Incendie_Chargement_Sauvegarde

        Public Shared Sub Charger_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarde_General(chemin_base_donnees As String, base_de_donnees As String)

        End Sub

        Public Shared Sub Charger_Reperage(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarde_Reperage(chemin_base_donnees As String, base_de_donnees As String)

        End Sub

        Public Shared Function Charger_Liste_DAAF(chemin_base_donnees As String, base_de_donnee As String) As Boolean

            ' True comes back whatever the path or name, so a check on this result never reports
            ' failure.
            Return True

        End Function

        Public Shared Sub Sauvegarde_Liste_DAAF(chemin_base_donnees As String, base_de_donnees As String)

        End Sub


    End Class

End Namespace

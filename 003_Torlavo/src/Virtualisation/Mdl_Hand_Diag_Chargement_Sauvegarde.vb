' Shared procedures that pair a load with a save for a general section and a details section. Each
' takes a database path and a database name. Every body is empty, so each call returns at once and
' reads or changes nothing.
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Virtualisation

    Friend Class Mdl_Hand_Diag_Chargement_Sauvegarde

        Public Shared Sub Charger_Hand_General(ByVal chemin_base_donnees As String, ByVal base_de_donnee As String)

        End Sub


        Public Shared Sub Sauvegarde_Hand_General(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

        End Sub

        Public Shared Sub Charger_Hand_Details(ByVal chemin_base_donnees As String, ByVal base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' The save routines name their second parameter base_de_donnees while the load routines
        ''' use base_de_donnee; callers passing arguments by name must match each spelling.
        ''' </summary>
        Public Shared Sub Sauvegarde_Hand_Details(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


        End Sub

    End Class
End Namespace

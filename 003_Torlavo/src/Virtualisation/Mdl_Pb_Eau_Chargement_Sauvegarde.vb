' Load and save pairs for a general section, plan image lists, report lists and a location
' section. All are shared and take a path plus a database or folder name. Every body is empty, so
' any call order leaves state as it was.
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Virtualisation

    Friend Class Mdl_Pb_Eau_Chargement_Sauvegarde

        Public Shared Sub Charger_General(ByVal chemin_base_donnees As String, ByVal base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarde_General(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


        End Sub

        ''' <summary>
        ''' Forcer_Reinitialisation is optional with a default of False, so callers can omit it. The
        ''' body never reads it, and passing True has the same effect as False.
        ''' </summary>
        Public Shared Sub Charger_Plan_ListesImages(chemin_base_de_donnee As String, base_de_donnee_dossier As String, Optional Forcer_Reinitialisation As Boolean = False)

        End Sub

        ''' <summary>
        ''' The parameter names here differ from the general routines (chemin_base_de_donnee,
        ''' base_de_donnee_dossier); named-argument calls must use these exact spellings.
        ''' </summary>
        Public Shared Sub Sauvegarder_Plan_ListesImages(chemin_base_de_donnee As String, base_de_donnee_dossier As String)

        End Sub

        Public Shared Sub Charger_PbEau_Listes_PV(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_PbEau_Listes_PV(chemin_base_donnees As String, base_de_donnees As String)
        End Sub


        Public Shared Sub Charger_Reperage(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarde_Reperage(chemin_base_donnees As String, base_de_donnees As String)


        End Sub
    End Class

End Namespace

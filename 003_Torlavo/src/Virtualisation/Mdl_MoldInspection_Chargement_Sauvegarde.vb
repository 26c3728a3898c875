' Groups Shared load and save routines in pairs for the General, DetailZone, Reperage, Appareils
' and Annexes data, so callers use them without creating an instance. Each routine takes a
' database folder path and a database name.
Imports System.Windows.Forms.DataVisualization.Charting
Imports Newtonsoft.Json
Imports Torlavo.Virtualisation.General_Reperage
Imports Torlavo.Virtualisation.Mdl_Image_Transformation

Namespace Virtualisation
Friend Class Mdl_MoldInspection_Chargement_Sauvegarde
#Region "Sauvegarde et chargement Reperage"
    Public Shared Sub Charger_General(chemin_base_donnees As String, base_de_donnee As String)
    End Sub
    Public Shared Sub Sauvegarde_General(chemin_base_donnees As String, base_de_donnees As String)
    End Sub
    ''' <summary>
    ''' Returns True on every call, so a caller that tests the result never sees a failed load.
    ''' </summary>
    Public Shared Function Charger_DetailZone(chemin_base_donnees As String, base_de_donnee As String) As Boolean
        Return True
    End Function
    Public Shared Sub Sauvegarde_DetailZone(chemin_base_donnees As String, base_de_donnees As String)
    End Sub
    ''' <summary>
    ''' Like Charger_DetailZone, returns True unconditionally.
    ''' </summary>
    Public Shared Function Charger_Reperage(chemin_base_donnees As String, base_de_donnee As String) As Boolean
        Return True
    End Function
    Public Shared Sub Sauvegarde_Reperage(chemin_base_donnees As String, base_de_donnees As String)
    End Sub
    ''' <summary>
    ''' Also returns True unconditionally.
    ''' </summary>
    Public Shared Function Charger_Appareils(chemin_base_donnees As String, base_de_donnee As String) As Boolean
        Return True
    End Function

    Public Shared Sub Sauvegarde_Appareils(chemin_base_donnees As String, base_de_donnees As String)
    End Sub

    ''' <summary>
    ''' Like Charger_General, returns no status, and its save partner is named Sauvegarder_ rather
    ''' than Sauvegarde_.
    ''' </summary>
    Public Shared Sub Charger_Annexes(chemin_base_donnees As String, base_de_donnee As String)
    End Sub
    Public Shared Sub Sauvegarder_Annexes(chemin_base_donnees As String, base_de_donnee As String)
    End Sub

#End Region

End Class
End Namespace

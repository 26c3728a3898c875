Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Virtualisation

    ''' <summary>
    ''' Load and save routines for the lifting inspection report, covering general data, equipment
    ''' and the equipment's PTC data.
    ''' </summary>
    Friend Class Mdl_CtrlLevage_Charger_Sauvegarder

        ''' <summary>
        ''' Every save and load routine in this class takes the same two strings and returns without
        ''' reading either.
        ''' </summary>
        Public Shared Sub Sauvegarder_CtrlLevage_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Public Shared Sub Sauvegarder_CtrlLevage_Appareils(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlLevage_Appareils_PTC(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Calling this after a save restores nothing, because the body is empty and the class
        ''' keeps no fields between calls.
        ''' </summary>
        Public Shared Sub Charger_CtrlLevage_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Charger_CtrlLevage_Appareils(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Both arguments are ignored, so a null or missing database path does not change the
        ''' outcome.
        ''' </summary>
        Public Shared Sub Charger_CtrlLevage_Appareils_PTC(chemin_base_donnees As String, base_de_donnee As String)

        End Sub


    End Class
End Namespace

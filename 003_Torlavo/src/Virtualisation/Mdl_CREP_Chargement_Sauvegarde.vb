' Gathers the load and save entry points for the CREP sections: pièces non mesurées, étalonnage,
' repérage, récap UD, travaux, éléments non vus and annexes. Each one takes a database file path
' and a database name. Every method returns without reading its arguments or touching any store,
' so the order of calls has no effect. Charger_Z_CREP_General is the only one with a result, and
' that result is always True, so any test on it succeeds.
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient

Namespace Virtualisation
''' <summary>
''' Holds no state: every member is Shared and there are no fields, so nothing carries over from one
''' call to the next.
''' </summary>
Friend Class Mdl_CREP_Chargement_Sauvegarde

    '===========================
    '   CREP_Pieces_Non_Mesurees
    '===========================

    Public Shared Sub Charger_CREP_Pieces_Non_Mesurees(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)
    End Sub

    '=======================
    '   CREP_Etalonnage
    '=======================

    Public Shared Sub Charger_CREP_Etalonnage(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

    End Sub

    '=======================
    '   CREP_Reperage_Laboratoire
    '=======================

    Public Shared Sub Charger_CREP_Reperage_Laboratoire(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

    End Sub
    '=======================
    '   CREP_Reperage
    '=======================

    Public Shared Sub Charger_CREP_Reperage(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

    End Sub

    '===================
    '   CREP_General
    '===================

    Public Shared Function Charger_Z_CREP_General(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String) As Boolean
        ' The result depends on neither argument, so an empty path or an unknown database name
        ' still yields True.
        Return True
    End Function

    '=================================
    '   CREP_recap_UD
    '=================================

    Public Shared Sub Charger_CREP_recap_UD(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)
    End Sub

    ''' <summary>
    ''' As with every loader here, a null or empty path or name raises no error, because the body
    ''' runs no statements.
    ''' </summary>
    Public Shared Sub Charger_CREP_recap_UD_piece(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)
    End Sub

    Public Shared Sub Charger_Crep_Liste_Travaux(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

    End Sub

    Public Shared Sub Charger_CREP_Liste_Elements_Non_Vus(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

    End Sub

    Public Shared Sub Charger_Annexes(ByVal chemin_base_donnees As String, ByVal base_de_donnee As String)

    End Sub

    '-------------------------------------------
    ' ---- Sauvegarde du module Diagnostic
    '-------------------------------------------

    Shared Sub Sauvegarder_CREP_General(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

    End Sub

    ''' <summary>
    ''' Each save method also returns without writing, so saving a section and then loading it
    ''' leaves both sides unchanged.
    ''' </summary>
    Shared Sub Sauvegarder_CREP_Reperage_laboratoire(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


    End Sub

    Shared Sub Sauvegarder_CREP_Reperage(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


    End Sub

    Shared Sub Sauvegarder_CREP_Pieces_non_mesurees(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


    End Sub

    Shared Sub Sauvegarder_CREP_Etalonage(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

    End Sub

    Shared Sub Sauvegarder_CREP_recap_UD(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


    End Sub
    Shared Sub Sauvegarder_CREP_recap_UD_piece(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

    End Sub

    Shared Sub Sauvegarder_Crep_Liste_Travaux(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


    End Sub

    Shared Sub Sauvegarde_Annexes(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


    End Sub

End Class
End Namespace

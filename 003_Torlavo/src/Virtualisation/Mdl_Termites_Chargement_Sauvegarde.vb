' Gathers the load and save entry points for the parasite sections (repérage, annexes, general,
' non vus), each taking a database path and a database name. It also holds a lookup from a photo
' index to a C_Z_Parasitaire_Module. No method keeps or shares state: the loaders and savers
' return without effect, and the lookup yields Nothing for every index.
Imports System.Data.SQLite
Namespace Virtualisation
Friend Class Mdl_Termites_Chargement_Sauvegarde

    Public Shared Sub Charger_Parasitaires_Reperage(ByVal chemin_base_donnees As String, ByVal base_de_donnee As String)

    End Sub

    Public Shared Sub Charger_Parasitaires_Annexes(ByVal chemin_base_donnees As String, ByVal base_de_donnee As String)

    End Sub

    Public Shared Sub Charger_Parasitaires_General(ByVal chemin_base_donnees As String, ByVal base_de_donnee As String)

    End Sub


    Public Shared Sub Charger_Parasitaires_non_vu(ByVal chemin_base_donnees As String, ByVal base_de_donnee As String)

    End Sub


    '--------------------------
    ' Sauvegarde du module Termites
    '--------------------------

    Public Shared Sub Sauvegarde_Parasitaires_Liste_Reperage(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


    End Sub

    Public Shared Sub Sauvegarde_Parasitaires_Annexes(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


    End Sub

    Public Shared Sub Sauvegarde_Parasitaires_General(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)

    End Sub

    Public Shared Sub Sauvegarde_Parasitaires_Non_Vus(ByVal chemin_base_donnees As String, ByVal base_de_donnees As String)


    End Sub

    ''' <summary>
    ''' For any index, zero or negative included, the result is Nothing and the ByRef _Croquis keeps
    ''' the caller's value, so callers must handle a Nothing result.
    ''' </summary>
    Public Shared Function Trouver_corelation_Photo_Composant(ByVal index_photo As Integer, ByRef _Croquis As String) As C_Z_Parasitaire_Module
        Return Nothing
    End Function


End Class
End Namespace

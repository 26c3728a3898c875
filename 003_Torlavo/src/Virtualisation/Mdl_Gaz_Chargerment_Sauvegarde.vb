' Gathers the save and load entry points for the gas sections (repérage, appareil, general), each
' taking a database path and a database name. None of them reads its arguments or any store. The
' Subs return at once, and Charger_Gaz_General and Charger_Gaz_General2 both return True, so there
' is no shared state and no required call order.
Imports System.Data.SQLite
Namespace Virtualisation
Friend Class Mdl_Gaz_Chargerment_Sauvegarde

    '==============================
    '   Gaz_Reperage
    '==============================

    Public Shared Sub Sauvegarder_Gaz_Reperage(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String)

    End Sub
    ''' <summary>
    ''' Nothing, an empty list or a filled list all give the same outcome, since the body runs no
    ''' statements.
    ''' </summary>
    Public Shared Sub Sauvegarder_Gaz_Reperage_Bkup(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String, _C_Z_Gaz_Reperage As List(Of C_Z_Gaz_Reperage))
    End Sub

    '==============================
    '   Gaz_Appareil
    '==============================
    Public Shared Sub Sauvegarder_Gaz_Appareil(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String)

    End Sub

    '============================
    '   Gaz_General
    '============================
    Public Shared Sub Sauvegarder_Gaz_General(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String)

    End Sub

    '==============================
    '   Gaz_Reperage
    '==============================

    Public Shared Sub Charger_Gaz_Reperage(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String)

    End Sub

    '============================
    '   Gaz_General2
    '============================
    Public Shared Function Charger_Gaz_General2(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String) As Boolean
        ' Gives True for any arguments, including null or empty ones.
        Return True
    End Function


    '============================
    '   Gaz_General
    '============================
    Public Shared Function Charger_Gaz_General(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String) As Boolean
        ' Returns the same constant as Charger_Gaz_General2, so their results cannot tell the two
        ' apart.
        Return True
    End Function

    '==============================
    '   Gaz_Appareil
    '==============================
    Public Shared Sub Charger_Gaz_Appareil(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String)

    End Sub

End Class
End Namespace

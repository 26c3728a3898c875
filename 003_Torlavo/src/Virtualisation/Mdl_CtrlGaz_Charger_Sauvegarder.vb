' Load and save routines, all shared and each taking a database path and a database name. The one
' function returns True unconditionally and the three procedures have empty bodies, so calls can
' come in any order and change no state.
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Virtualisation

    Friend Class Mdl_CtrlGaz_Charger_Sauvegarder

        Public Shared Function Charger_CtrlGaz_General(chemin_base_donnees As String, base_de_donnees As String) As Boolean

            ' The result is True for every input, including empty or Nothing arguments, so a
            ' caller that branches on it always takes the success path.
            Return True

        End Function

        Public Shared Sub Charger_CtrlGaz_Conformites(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Public Shared Sub Sauvegarder_CtrlGaz_Conformites(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlGaz_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

    End Class
End Namespace

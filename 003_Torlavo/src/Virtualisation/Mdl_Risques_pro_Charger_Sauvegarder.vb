' Shared loaders and savers for an establishment, lists, units, risks, a running log and three
' arduousness staff tables, plus a sorting procedure. Each takes a database path and a database
' name. The five loaders declared as functions all return True. Every procedure, the other loaders
' included, has an empty body. Because no routine reads or writes shared state, the order of load,
' sort and save calls has no effect on results.
Imports System.Data.SQLite
Imports System.Net.Sockets
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Virtualisation

    Friend Class Mdl_Risques_pro_Charger_Sauvegarder

        ''' <summary>
        ''' True is returned for any path and name, so a caller's failure branch on this result is
        ''' never reached.
        ''' </summary>
        Public Shared Function Charger_RisquesPro_Etablissement(chemin_base_donnees As String, base_de_donnees As String) As Boolean

            Return True

        End Function

        ''' <summary>
        ''' The body is empty, like the unit and risk loaders that follow, so none of them touches
        ''' the database or any field.
        ''' </summary>
        Public Shared Sub Charger_RisquesPros_Listes(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Charger_RisquesPros_Unites(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Charger_RisquesPros_Risques(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' As with the establishment loader, the result is a constant True regardless of the
        ''' arguments.
        ''' </summary>
        Public Shared Function Charger_RisquesPro_MainCourante(chemin_base_donnees As String, base_de_donnees As String) As Boolean

            Return True

        End Function

        ''' <summary>
        ''' This loader and the two sheet loaders that follow each return True unconditionally; an
        ''' exposure loader (suffix _E) pairs with the
        ''' Sauvegarder_Penibilite_PersonnelFiche_Exposition saver by naming only.
        ''' </summary>
        Public Shared Function Charger_RisquesPro_Penibilite_Personnel(chemin_base_donnees As String, base_de_donnees As String) As Boolean

            Return True

        End Function

        Public Shared Function Charger_RisquesPro_Penibilite_PersonnelFiche(chemin_base_donnees As String, base_de_donnees As String) As Boolean

            Return True

        End Function

        Public Shared Function Charger_RisquesPro_Penibilite_PersonnelFiche_E(chemin_base_donnees As String, base_de_donnees As String) As Boolean

            Return True

        End Function

        Public Shared Sub Sauvegarder_Etablissement(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_Listes(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_Unite(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' The sort procedure has an empty body, so calling it before or after any save leaves
        ''' tables as they were; its first parameter is ByVal, which for a String is the Visual
        ''' Basic default anyway.
        ''' </summary>
        Public Shared Sub Trier_Risques_pro_Tables(ByVal chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_Risques(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_MainCourante(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_Penibilite_Personnel(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_Penibilite_PersonnelFiche(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_Penibilite_PersonnelFiche_Exposition(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

    End Class
End Namespace

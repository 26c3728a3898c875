' Shared routines for a general tab, annexes, coefficients, results and lot lists, with an
' XML-to-list converter. Loaders and result savers declared as functions return True. The XML
' converter returns Nothing. Every procedure body, the coefficient check included, is empty, so no
' state is shared between calls.
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Virtualisation

    Friend Class Mdl_Tantiemes_Chargement_Sauvegarde

        '----------------------------Onglet Tantiemes------------------------------

        Public Shared Function Charger_Tantiemes_General(chemin_base_donnees As String, base_de_donnee As String) As Boolean

            ' The general load reports success as True for any path and name.
            Return True

        End Function

        Public Shared Sub Sauver_Tantiemes_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Charger_Annexes(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarde_Annexes(chemin_base_donnees As String, base_de_donnees As String)

        End Sub


        Public Shared Sub Sauver_Tantiemes_Coefficients(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Function Charger_Tantiemes_Coefficients(chemin_base_donnees As String, base_de_donnee As String) As Boolean

            Return True

        End Function

        ''' <summary>
        ''' Takes no arguments and has an empty body, so a call from anywhere is a no-op with
        ''' nothing to verify against.
        ''' </summary>
        Public Shared Sub Verification_Tantiemes_Coefficients()

        End Sub



        'TAB Resultats Tantiemes
        Public Shared Function Charger_Tantiemes_Resultat(chemin_base_donnees As String, base_de_donnee As String) As Boolean

            Return True

        End Function

        ''' <summary>
        ''' The result saver returns True without writing, so a caller cannot tell from the result
        ''' whether data reached the database.
        ''' </summary>
        Public Shared Function Sauverer_Tantiemes_Resultat(chemin_base_donnees As String, base_de_donnee As String) As Boolean

            Return True

        End Function

        Public Shared Sub Charger_Tantiemes_Listes_Lots(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Always returns Nothing for any _xml input. A caller that iterates the result or reads
        ''' Count without a Nothing check raises a NullReferenceException.
        ''' </summary>
        Public Shared Function Charger_CollectionClasseFromXMl(_xml As String) As List(Of C_Z_Tantiemes_CriteresLot)
            Return Nothing
        End Function


        ''' <summary>
        ''' Like the lot-list loader above, this save procedure has an empty body, so the two can be
        ''' called in either order.
        ''' </summary>
        Public Shared Sub Sauver_Tantiemes_Listes_Lots(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

    End Class

End Namespace

' Takes a field name and a search value and returns Nothing for every input.
Imports RalsaLin.DAO

Namespace Torlavo.lib.gestion_co
Module Gestion_Requetes


    Public Function Creation_Requete_Recherche_Filtre_sur_champs(Nom_champs As String, variable_recherche As String) As String

        Return Nothing

    End Function


End Module
End Namespace

' Offers one shared lookup by table and field name that returns Nothing whatever the arguments.
Imports System.Data.OleDb
Imports Torlavo.Fonction_Communes

Namespace Fonction_Communes
Class C_Bases_de_Donnees_Type_par_defaut

	Public Shared Function Champs_tables_Base_de_Donnee(ByVal Nom_Table As String, ByVal Nom_Champs As String, ByVal _infoIndex As Boolean) As String
		Return Nothing
	End Function

End Class
End Namespace

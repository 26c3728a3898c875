' Holds shared database-name strings, each starting empty, and shared functions for a client
' database name, passwords and image codes. Those functions return Nothing, except
' Fichier_Base_Client_exist, which returns True for any folder.
Namespace Fonction_Communes
Class C_Bases_de_Donnees

	''' <summary>
	''' Shared fields have one copy per application domain, so assigning a name anywhere changes it
	''' for every reader.
	''' </summary>
	Public Shared Nom_Base_Amiante As String = ""
	Public Shared Nom_Base_DPE_2013 As String = ""
	Public Shared Nom_Base_DPE_2020 As String = ""
	Public Shared Nom_Base_Termites As String = ""
	Public Shared Nom_Base_General As String = ""
	Public Shared Nom_Base_Plomb As String = ""
	Public Shared Nom_Base_Gaz As String = ""
	Public Shared Nom_Base_Autres As String = ""
	Public Shared Nom_Base_DICO As String = ""
	Public Shared Nom_Base_VILLE As String = ""
	Public Shared Nom_Base_Controles As String = ""
	Public Shared Nom_Base_Hotel As String = ""

	Public Shared Function Nom_Base_donnes_client() As String
		Return Nothing
	End Function

	''' <summary>
	''' Ignores its argument: any path, including Nothing, gives True.
	''' </summary>
	Public Shared Function Fichier_Base_Client_exist(ByVal _reperoire_acces As String) As Boolean
		Return True
	End Function

	Public Shared Function MDP_Bases() As String
		Return Nothing
	End Function
	Public Shared Function MDP_Bases2021() As String
		Return Nothing
	End Function
	Public Shared Function MDP_Bases_TORLAVO_Cloud() As String
		Return Nothing
	End Function
	Public Shared Function Code_images() As String
		Return Nothing
	End Function

	Public Shared Function Code_images2() As String
		Return Nothing
	End Function
End Class
End Namespace

Imports Torlavo
Imports System.Security.Cryptography
Imports Torlavo.Fonction_Communes

Namespace Global.TalleFen
Module TORLAVO_WebDAV

	Friend Formulaire As Frm_TORLAVO_WebDAV
	''' <summary>
	''' Created when the module loads, so items can be added without a null check.
	''' </summary>
	Friend _liste_fichier_Fichier_WebDav As New List(Of C_Fichier_WebDav)

#Region "Interface Frm_TORLAVO_WebDAV"

#Region "Automatisation"

	Private Actualiser_DTGV_Gestion_Dossiers_en_cours As Boolean = False
	Friend Sub Actualiser_DTGV_Gestion_Dossiers_FromThread()

	End Sub
	''' <summary>
	''' Does nothing, and the selection flag is ignored.
	''' </summary>
	Friend Sub Actualiser_DTGV_Gestion_Dossiers(_np_selectionner_la_ligne_en_cours As Boolean)

	End Sub

#End Region

#End Region

End Module

#Region "Threading"

#End Region

End Namespace

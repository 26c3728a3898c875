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
		If Formulaire Is Nothing OrElse Not Formulaire.IsHandleCreated Then Exit Sub
		Formulaire.BeginInvoke(New MethodInvoker(Sub() Actualiser_DTGV_Gestion_Dossiers(False)))
	End Sub
	''' <summary>
	''' Lists the files in edition in the grid, one row each; the current row stays selected
	''' unless the flag says not to.
	''' </summary>
	Friend Sub Actualiser_DTGV_Gestion_Dossiers(_np_selectionner_la_ligne_en_cours As Boolean)
		If Actualiser_DTGV_Gestion_Dossiers_en_cours Then Exit Sub
		Actualiser_DTGV_Gestion_Dossiers_en_cours = True
		Dim DTGV As DataGridView = Formulaire.DTGV_Dossiers
		Dim ligne_en_cours As Integer = If(DTGV.CurrentRow Is Nothing, -1, DTGV.CurrentRow.Index)
		DTGV.Rows.Clear()
		SyncLock _liste_fichier_Fichier_WebDav
			For Each _C_Fichier_WebDav As C_Fichier_WebDav In _liste_fichier_Fichier_WebDav
				DTGV.Rows.Add(_C_Fichier_WebDav.Fichier_WebDAV, _C_Fichier_WebDav.Date_modification.ToString, _C_Fichier_WebDav.Titre_Fichier, _C_Fichier_WebDav.Taille)
			Next
		End SyncLock
		If Not _np_selectionner_la_ligne_en_cours AndAlso ligne_en_cours >= 0 AndAlso ligne_en_cours < DTGV.Rows.Count Then
			DTGV.CurrentCell = DTGV.Rows(ligne_en_cours).Cells(0)
		End If
		Actualiser_DTGV_Gestion_Dossiers_en_cours = False
	End Sub

#End Region

#End Region

	''' <summary>
	''' Ends the program once its window is closed ("Quitter"): every message loop stops.
	''' </summary>
	Friend Sub C_Fermer_Application()
		Application.Exit()
	End Sub

End Module

#Region "Threading"

#End Region

End Namespace

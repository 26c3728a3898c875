' Holds the module-wide state that the room-description screens share: the open FrameDescription,
' the substrate and coating arrays, the two temporary description lists and three refresh flags.
' The routines read and write these fields directly instead of taking them as arguments, so one
' routine's changes are seen by the next. Charger_General_Description reloads the dossier's
' description parts through C_Base_Dossier.Charger. It uses the same Parties_Descriptions array
' that Sauvegarde_description writes with, so loading and saving cover the same parts.
Imports Torlavo.Virtualisation

Module Mdl_Chargement_Descriptions
	'---------------------------------------------------------------------------------------------
	' Version: 3.1
	' Date: 23/09/2011
	' Tâche: Gestion de la description des pieces 

	'---------------------------------------------------------------------------------------------

	Friend FrameDescription_CrepMesure_Location As System.Drawing.Point
	''' <summary>
	''' Stays Nothing until some code assigns a form to it; any member access before then throws.
	''' </summary>
	Friend Formulaire As FrameDescription
	''' <summary>
	''' A VB array bound of 20 gives 21 slots, indices 0 to 20, and each slot is Nothing until
	''' filled.
	''' </summary>
	Friend M2_SrtSubstrat(20) As C_SrtSubstrat_Revetement
	''' <summary>
	''' A bound of 4 gives 5 slots, indices 0 to 4.
	''' </summary>
	Friend M2_SrtRevetement(4) As C_SrtSubstrat_Revetement
	Friend CREP_M4_valeur_temp1 As String
	Friend CREP_M4_valeur_temp2 As String
	''' <summary>
	''' Created empty when the module loads, as is the M4 list below, so items can be added without
	''' a Nothing check.
	''' </summary>
	Friend Liste_General_Desciption_Pieces_temp_M2 As New List(Of C_General_Desciption_Pieces)
    Friend Liste_General_Desciption_Pieces_temp_M4 As New List(Of C_General_Desciption_Pieces)
    ''' <summary>
    ''' Declared without New, so it is Nothing until a list is assigned, unlike the two lists above.
    ''' </summary>
    Friend Tbl_Composants_Methode4 As List(Of C_Cmb_Composant_Methode_4)
    Friend Tbl_CmbRepere_Composants_F_V_P_Rad() As String = Nothing
    ''' <summary>
    ''' These three flags start False and are Friend, so any code in the project can set or read
    ''' them.
    ''' </summary>
    Friend ActualiserListePiecesVisites_a_faire As Boolean = False
    Friend Actualiser_DTGV_Liste_description_Pieces_M_5_a_faire As Boolean = False
    Friend Actualiser_DTGV_Liste_description_Pieces_M_3_a_faire As Boolean = False

#Region "chargement et sauvegarde des differents elements (général inclus) des 2 modes de description des pieces"

    Friend Sub CreerListe_CmbRepere_Composants_F_V_P_Rad()
    End Sub

    Friend Sub Remplir_ComboBox_description()
    End Sub

    Friend Sub RemplirCombo_Avec_Base_General()
    End Sub

    Friend Sub Remplir_Combo_Images()
    End Sub

#Region "ChargementBatiments"

    Public Sub Afficher_DTGV_BatiementsDecrits()
    End Sub

#End Region

    Friend Sub ActualiserListePiecesVisites()
    End Sub

    ''' <summary>
    ''' When the argument is omitted, the flag is False.
    ''' </summary>
    Friend Sub Actualiser_Liste_Pieces_Visites_Mettre_En_Rouge_Pieces_Visitees(Optional ByVal _np_selectionner_la_ligne_en_cours As Boolean = False)
    End Sub

    Friend Sub Actualiser_DTGV_Liste_description_Pieces_M_2()
    End Sub

    Friend Sub Actualiser_DTGV_Liste_description_Pieces_M_3()
    End Sub

    Friend Sub Actualiser_DTGV_Liste_description_Pieces_M_4()
    End Sub

    Friend Sub Charger_General_Description_General()
    End Sub

    ''' <summary>Reads the dossier's descriptions (its rooms' and its CREP lines) from its base, in its folder.</summary>
    Friend Sub Charger_General_Description()
        ' Passes the client dossier object, its absolute folder path, its base and then
        ' Parties_Descriptions, which limits the load to the room descriptions and the CREP lines.
        ' Sauvegarde_description passes the same array, so a part added to it is both loaded and
        ' saved.
        C_Base_Dossier.Charger(Mdl_000_Virtualiser_Dossier_Client.VDossier_Client, Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif.Admin.Rep_Absolu_dossier_client,
                               Mdl_000_Virtualiser_Dossier_Client.Base_Dossier_Client, Parties_Descriptions)
    End Sub

    Friend Sub Charger_Liste_description_Pieces_M_3()
    End Sub

    Friend Sub MiseEnFormeM3()
    End Sub

    Friend Sub ChargerListePiecesVisites()
    End Sub

    Friend Sub Supprimer_Description_de_la_piece(ByVal _piece_a_supprimer As String, ByVal Pas_de_question As Boolean, ByVal actualser_dtgv As Boolean)
    End Sub

    Friend Function Verifier_Description_de_la_piece_presente(ByVal _piece_a_tester As String) As Boolean
        ' Returns True for any piece name, Nothing included, so a caller that branches on the
        ' result always takes the True path.
        Return True
    End Function

    Friend Sub Copier_Description_depuis(ByVal _piece_destination As String)
    End Sub

    Friend Sub Copier_Description_vers(ByVal _piece_source As String)
    End Sub

    Friend Sub Chargement_Modele_Description(ByVal Dtgv As DataGridView, ByVal localisation As String)
    End Sub

    Friend Sub Sauvegarde_Modele_Description(ByVal Dtgv As DataGridView, ByVal localisation As String)
    End Sub

    Friend Sub Chargement_Modele_DescriptionM2(ByVal Dtgv As DataGridView, ByVal localisation As String)
    End Sub

    Friend Sub Sauvegarde_Modele_DescriptionM2(ByVal Dtgv As DataGridView, ByVal localisation As String)
    End Sub

    ''' <summary>
    ''' With no Return statement, VB gives back the default of the result type, which is Nothing and
    ''' not an empty list.
    ''' </summary>
    Friend Function Creer_descriptif_piece_Description_M1(ByVal piece_en_cours As String) As List(Of C_General_Desciption_Pieces)
    End Function

    Friend Sub Effacer_Champs_M1(ByVal Effacter_lise_cases_egalement As Boolean)
    End Sub

    Friend Sub Plus_composant_Descriptioon_M2(ByVal index_remplacement As Integer)
    End Sub

    Friend Sub PlusAutreInfoM2()
    End Sub

    Friend Sub PlusAutreInfoM4()
    End Sub

    Friend Sub Classement_description()
    End Sub

    Friend Sub Classement_description_M5()
    End Sub

    Friend Sub Generer_Photo(ByVal LocalisationEnCours As String)
    End Sub

#End Region

End Module

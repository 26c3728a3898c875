' Declares the shared CREP state as module fields: the prefix letter, the list of
' C_CREP_bouton_Methode5 entries, the window and door counts, the current piece and a replace
' flag. These fields sit next to the routines that fill the CREP combo, save and load button
' descriptions, refresh the CREP grid, renumber measures and pick random values. Because the state
' lives at module level, these routines share it implicitly rather than through parameters. Of the
' routines shown, only the two Desactiver_ functions hold statements, and both return True.
Imports Torlavo.Virtualisation

Module Mdl_Description_CREP
    '---------------------------------------------------------------------------------------------
    ' Nom: Mdl_Description_CREP 
    ' Version: 4.0
    ' Date: 12/09/2011
    ' Tâche: Variable global 

    '---------------------------------------------------------------------------------------------
    ' Description:  - Gestion des variables élements du CREP
    '               - Mise en forme du DTGV associé
    '               - Classement des élements du CREP
    '               - Aléatoire sur les élements

#Region "Variables gloables"


    Friend Lettre_Prefixe As String = ""
    ''' <summary>
    ''' Created empty at module load, so entries can be appended before anything is loaded.
    ''' </summary>
    Friend Tableau_de_description As New List(Of C_CREP_bouton_Methode5)
    ''' <summary>
    ''' This count and the door count below both start at 0 until assigned.
    ''' </summary>
    Friend CREP_nb_fenetre As Integer
    Friend CREP_nb_portes As Integer
    ''' <summary>
    ''' Private, so only this module can read or change the current piece, and it is Nothing until
    ''' set.
    ''' </summary>
    Private _la_piece_en_cours As String
    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Friend Remplacer_directement As Boolean


#End Region
#Region "Cbm_Element description"

    Friend Sub Remplir_CMB_CREP()
    End Sub

    Friend Sub Creer_TblMesure_Crep()
    End Sub

    Friend Sub Mode_Aleatoire(ByVal __Mode_Aleatoire As Boolean)
    End Sub

    Friend Function Conversion_DegradationBatis(ByVal champ As String, ByVal champs_court As Boolean) As String
    End Function

    Friend Sub Initialiser_description_bouton(ByVal remettre_a_l_initial As Boolean)
    End Sub

    Public Sub Initialiser_description_bouton_compteur()
    End Sub

    Friend Function Sauver_description_bouton_valeur(ByVal _valeur As String) As String
    End Function

    Friend Sub Sauver_description_bouton(ByVal nom_du_composant As String)
    End Sub

    ''' <summary>
    ''' The field, the array and the position are all ByRef, so the routine can rewrite the caller's
    ''' own variables, for example by advancing the position.
    ''' </summary>
    Private Sub Traitement_Charger_description_bouton_tr(ByRef _champ_formulaire As String, ByRef tableau_variable() As String, ByRef position As Integer, ByVal chargement As Boolean)
    End Sub

    ''' <summary>
    ''' The entry is passed ByRef, so assigning a new object inside replaces the caller's reference
    ''' too.
    ''' </summary>
    Private Sub Traitement_Charger_description_bouton(ByRef _Tableau_de_description As C_CREP_bouton_Methode5, ByVal chargement As Boolean)
    End Sub

    Friend Sub Charger_description_bouton(ByVal nom_du_composant As String)
    End Sub

    Friend Sub Couleur_bouton_termites()
    End Sub

    Friend Sub Couleur_bouton_termites_tr(ByRef _boutontermietes As Button)
    End Sub

    Friend Sub Actualiser_DTGV_CREP(ByVal pas_de_selection_de_ligne As Boolean)
    End Sub

    Friend Sub MiseEnFormeCREP()
    End Sub

    Friend Function Desactiver_fonction_si_Dripp_travaux() As Boolean
        ' Always True whatever the state, so any caller testing it always takes the True branch.
        Return True
    End Function

    Friend Function Desactiver_fonction_si_Travaux() As Boolean
        ' Like the function above, this one also returns True unconditionally.
        Return True
    End Function

    Friend Sub Ajouter_Description_CREP()
    End Sub

    Private Function Get_Nom_Composant(ByVal _sender As Button) As String
    End Function

    Friend Sub Actualisation_complete_Tableau_CREP_et_Calcul(ByVal pas_de_selection_de_ligne As Boolean)
    End Sub

    Friend Sub Re_numerotte_les_mesures_et_UD_Classement_ligne(ByVal Index As Integer)
    End Sub

    Private Sub Supprime_les_innutiles(ByVal supprimer_sol_possible As Boolean, ByVal Gestion_des_3emes_mesures_possible As Boolean)
    End Sub

    Private Function Selectionner_les_Mesure_De_l_UD(ByVal _index As Integer) As List(Of C_Z_CREP_index)
    End Function

    ''' <summary>
    ''' With no Return statement, this function and the two below it give the Integer default, 0.
    ''' </summary>
    Private Function Valeur_Max_No_Mesure() As Integer
    End Function

    Private Function Valeur_Max_No_UD() As Integer
    End Function

    Private Function Valeur_Max_ID() As Integer
    End Function

    ''' <summary>
    ''' Both bounds are Long, and as written the result is the Long default, 0, for any pair of
    ''' bounds.
    ''' </summary>
    Private Function Aleatoire(ByVal AMini As Long, ByVal AMaxi As Long) As Long
    End Function

    Friend Sub AfficherDescription_CREP()
    End Sub

#End Region
End Module

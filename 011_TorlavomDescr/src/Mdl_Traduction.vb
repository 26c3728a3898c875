''' <summary>
''' Groups one Sub per description form, each taking its form ByRef, with many parameterless
''' Functions that return a String. A few of those Functions take a piece name, a localisation or an
''' Int32 measure count as input. Because the forms are passed ByRef, a Sub could replace the
''' caller's form reference, not only change its controls. As written, none of these bodies holds a
''' statement. Each Sub therefore leaves its form unchanged, and each Function returns Nothing
''' rather than an empty String.
''' </summary>
Module Mdl_Traduction
#Region "Traduction"

    ''' <summary> Traduction du formualire Frame Description </summary>
    ''' <remarks> - Créé le 21/04/2010 </remarks>
    Friend Sub Traduction_FrameDescription(ByRef _Frm As FrameDescription)
    End Sub

#End Region
    ''' <summary> Traduction du formualire Frame Description </summary>
    ''' <remarks> - Créé le 21/04/2010 </remarks>
    Friend Sub Traduction_FrameDescription_Crep(ByRef _Frm As FrameDescription_Crep)
    End Sub

    ''' <summary> Traduction du formualire Modification </summary>
    ''' <remarks> - Créé le 21/04/2010 </remarks>
    Friend Sub Traduction_FrameDescription_Modifications(ByRef _Frm As FrameDescription_Modifications)
    End Sub

    ''' <summary> Traduction du formualire Batiments </summary>
    ''' <remarks> - Créé le 21/04/2010 </remarks>
    Friend Sub Traduction_FrameDescription_Batiments(ByRef _Frm As FrameDescription_Batiments)
    End Sub

    ''' <summary> Traduction du formualire Description Etat </summary>
    ''' <remarks> - Créé le 21/04/2010 </remarks>
    Friend Sub Traduction_FrameDescription_CrepMesure(ByRef _Frm As FrameDescription_CrepMesure)
    End Sub

    Friend Sub Traduction_Frm_Modification_CREP(ByRef _Frm As Frm_Modification_CREP)
    End Sub
    ''' <summary> Traduction du formualire Autre Crep </summary>
    ''' <remarks> - Créé le 21/04/2010 </remarks>
    Friend Sub Traduction_FrameDescription_Crep_Autres(ByRef _Frm As FrameDescription_Crep_Autres)
    End Sub


    ''' <summary> Traduction du formualire OPH </summary>
    Friend Sub Traduction_FrameOPH(ByRef _Frm As FrameOPH)
    End Sub

    Friend Function Traduction_Vous_devez_sélectionner_une_plusieurs_lignes() As String
    End Function

    Friend Function Traduction_Dupprimer_desription_orpheline() As String
    End Function

    Friend Function Traduction_Selectionner_piece_servant_modele() As String
    End Function

    Friend Function Traduction_Piece() As String
    End Function

    Friend Function Traduction_Neuf() As String
    End Function

    Friend Function Traduction_Confirmation_Suppression() As String
    End Function

    Friend Function Traduction_Confirmation_Selection_piece() As String
    End Function

    Friend Function Traduction_Confirmation_Supp_Piece_deja_decrite() As String
    End Function

    Friend Function Traduction_Mot_Clef_Remarque_Toiture_Constituee_de() As String
    End Function

    Friend Function Traduction_Mot_Clef_Remarque_Presence_meuble_non_deplacable() As String
    End Function

    Friend Function Traduction_Mot_Clef_Remarque_Presence_Murs_doubles() As String
    End Function

    Friend Function Traduction_Mot_Clef_Remarque_Sol_Colle() As String
    End Function

    Friend Function Traduction_Mot_Clef_Remarque() As String
    End Function

    Friend Function Traduction_Confirmation_Suppression__erreur_selection() As String
    End Function

    Friend Function Traduction_Confirmation_Duplication__erreur_selection() As String
    End Function

    Friend Function Traduction_Confirmation_Suppression__plusieurs_lignes() As String
    End Function

    Friend Function Traduction_Confirmation_Suppression__reperage() As String
    End Function

    Friend Function Traduction_Confirmation_Suppression__reperagecrep_ter() As String
    End Function

    Friend Function Traduction_Confirmation_Suppression__elts_description() As String
    End Function

    Friend Function Traduction_Confirmation_Suppression__elts_CREP() As String
    End Function


    Friend Function Traduction_A_definir() As String
    End Function

    Friend Function Traduction_Import_Excel() As String
    End Function

    Friend Function Traduction_Export_Excel() As String
    End Function

    Friend Function Traduction_Description_Pieces() As String
    End Function

    Friend Function Traduction_Description() As String
    End Function

    Friend Function Traduction_Tooltip_Copier_vers() As String
    End Function

    Friend Function Traduction_Confirmation_remplacement_pieces() As String
    End Function

    Friend Function Traduction_Confirmation_supprission_pieces(ByVal _piece_a_supprimer As String) As String
    End Function

    Friend Function Traduction_Titre_Confirmation_remplacement_pieces(ByVal _piece_source As String) As String
    End Function

    Friend Function Traduction_Titre_Confirmation_importation_pieces(ByVal localisation As String) As String
    End Function

    Friend Function Traduction_Titre_Confirmation_sauvegarde_pieces(ByVal localisation As String, ByVal nb_mesures As Int32) As String
    End Function

    Friend Function Traduction_Mot_a_rechercher() As String
    End Function

    Friend Function Traduction_Tooltip_Ajouter() As String
    End Function

    Friend Function Traduction_Tooltip_Remplacer() As String
    End Function

    Friend Function Traduction_Et() As String
    End Function

    Friend Function Traduction_Sol() As String
    End Function

    Friend Function Traduction_Mur() As String
    End Function

    Friend Function Traduction_Plafond() As String
    End Function

    Friend Function Traduction_Fenetre() As String
    End Function

    Friend Function Traduction_Porte() As String
    End Function

    Friend Function Traduction_Plinthe() As String
    End Function

    Friend Function Traduction_Autre() As String
    End Function

    Friend Function Traduction_Mesures() As String
    End Function

    Friend Function Traduction_Mesure() As String
    End Function

    Friend Function Traduction_Precision() As String
    End Function

    Friend Function Traduction_Pas_ajout_ligne() As String
    End Function

    Friend Function Traduction_Description_des_pieces() As String
    End Function

    Friend Function Traduction_Blanc() As String
    End Function

    Friend Function Traduction_Beige() As String
    End Function

    Friend Function Traduction_Bleu() As String
    End Function

    Friend Function Traduction_Gris() As String
    End Function

End Module

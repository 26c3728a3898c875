' Provides one empty sub per settings form or frame and one parameterless or argument-taking
' string function per message, menu label or list title, grouped by name prefix such as Menu_,
' Parametres_, Generalite_, Amiante_, CREP_, Termites_, Etat_des_lieux_ and Classement_Hotelier_.
' No state is shared and no call order is required: each member is self-contained, no member calls
' another, and each function returns a constant. Exactly four functions return a French literal:
' the parameterless import-decompression overload, the laboratory and device deletion questions,
' and the select-a-line prompt. Every other function hands back Nothing, so a caller's display
' path must cope with a null string. A message is chosen by calling the function whose name
' matches it; there is no key, table or lookup to extend.
Namespace Param
''' <summary>
''' The module has no access modifier, so it is Friend: every member, including those marked Public,
''' can only be reached from this assembly. Module members are implicitly Shared, so code in
''' Torlavo.Param can call them without qualifying the name. No function here reads culture,
''' settings or its arguments; the functions return Nothing, but for the French texts of the
''' messages that the settings window shows.
''' </summary>
Module Mdl_Traduction

    ''' <summary>
    ''' The body is empty, so _Frm is never read or assigned. Although the parameter is ByRef, the
    ''' caller's variable still refers to the same form afterwards, and every control keeps the text
    ''' it already had. Because no state is touched, the call gives the same result before or after
    ''' the form is shown, and when repeated.
    ''' </summary>
    Friend Sub Traduction_Frm_Operateur_Edition(ByRef _Frm As Frm_Operateur_Edition)

    End Sub

    ''' <summary>
    ''' This sub has the same no-op shape as the operator-edition sub. A FrameNumerotation passed in
    ''' comes back unread and unchanged, so any caption on that frame has to come from other code.
    ''' </summary>
    Friend Sub Traduction_FrameNumerotation(ByRef _Frm As FrameNumerotation)

    End Sub

    ''' <summary>
    ''' Passing Nothing for _Frm raises no error here, because the parameter is never dereferenced.
    ''' </summary>
    Friend Sub Traduction_FrameParam_LaboAmiante(ByRef _Frm As FrameParam_LaboAmiante)

    End Sub

    ''' <summary>
    ''' A call must supply a FrameParam_Appareil_Plomb, since that is the declared parameter type,
    ''' even though the sub's name ends in App_CREP. The body does nothing with the frame.
    ''' </summary>
    Friend Sub Traduction_FrameParam_App_CREP(ByRef _Frm As FrameParam_Appareil_Plomb)

    End Sub

    ''' <summary>
    ''' ByRef would let the sub replace the caller's FrameParam_Parametres_Ville reference, but with
    ''' an empty body that never happens.
    ''' </summary>
    Friend Sub Traduction_FrameParam_Parametres_Ville(ByRef _Frm As FrameParam_Parametres_Ville)

    End Sub

    Friend Sub Traduction_FrameParam_LaboCREP(ByRef _Frm As FrameParam_LaboCREP)

    End Sub

    Friend Sub Traduction_FrameParam_Parametres_InfoNum(ByRef _Frm As FrameParam_Parametres_InfoNum)

    End Sub

    Friend Sub Traduction_FrameParam_MoveDossiers(ByRef _Frm As FrameParam_MoveDossiers)

    End Sub

    ''' <summary>
    ''' The two Modif_ subs and the legend sub share no helper with each other. Adding code to one
    ''' of them leaves the others as empty as before.
    ''' </summary>
    Friend Sub Traduction_FrameParam_Modif_Produits(ByRef _Frm As FrameParam_Modif_Produits)

    End Sub

    Friend Sub Traduction_FrameParam_Modif_Composant(ByRef _Frm As FrameParam_Modif_Composant)

    End Sub

    Friend Sub Traduction_FrameParam_Modif_AmianteLegende(ByRef _Frm As FrameParam_Modif_AmianteLegende)

    End Sub

    ''' <summary>
    ''' Even the sub for the main FrameParam_Parametres frame is empty, so no frame or form passed
    ''' to this group gets any text from the module.
    ''' </summary>
    Friend Sub Traduction_FrameParam_Parametres(ByRef _Frm As FrameParam_Parametres)

    End Sub

    ''' <summary>
    ''' This is the last of the form subs. Like the others it returns nothing and has no side
    ''' effect, so where it sits in a form's load sequence makes no difference.
    ''' </summary>
    Friend Sub Traduction_Frm_Type_Importation_Parametres(ByRef _Frm As Frm_Type_Importation_Parametres)

    End Sub

    ''' <summary>
    ''' Each call returns Nothing. VB's &amp; operator treats that as a zero-length string, so
    ''' "Largeur : " &amp; Traduction_Largeur_de_l_onglet() gives "Largeur : ", and Len() of the
    ''' result is 0. Calling .Length, .Trim or .Replace on the result instead throws
    ''' NullReferenceException.
    ''' </summary>
    Friend Function Traduction_Largeur_de_l_onglet() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' titre_explicite plays no part in the result. Traduction_colonne_deja_selectionnee("Date")
    ''' and Traduction_colonne_deja_selectionnee(Nothing) both return Nothing, so no column title
    ''' can reach the message through this function.
    ''' </summary>
    Friend Function Traduction_colonne_deja_selectionnee(ByVal titre_explicite As String) As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The operator title and every operator validation message in this run return Nothing,
    ''' whichever field failed. A caller therefore cannot tell the failures apart by the string it
    ''' receives.
    ''' </summary>
    Friend Function Traduction_Operateur() As String

        Return Nothing

    End Function

    Friend Function Traduction_Operateur_incorrect() As String

        Return Nothing

    End Function

    Friend Function Traduction_Operateur_signature_incorrecte() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The function decides and records nothing. Whether a signature is actually removed rests
    ''' entirely on the caller's own check of the user's answer.
    ''' </summary>
    Friend Function Traduction_Operateur_signature_supression_confirmation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Operateur_photo_incorrecte() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The photo and attestation suppression confirmations return the same Nothing as the signature
    ''' one. Three different removal prompts therefore yield identical wording.
    ''' </summary>
    Friend Function Traduction_Operateur_photo_suppression_confirmation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Operateur_attestation_incorrecte() As String

        Return Nothing

    End Function

    Friend Function Traduction_Operateur_attestation_suppression_confirmation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Operateur_prest_incorrecte() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The _remplacer variant returns the same Nothing as Traduction_Operateur_prest_incorrecte, so
    ''' switching a call between the two changes no visible output.
    ''' </summary>
    Friend Function Traduction_Operateur_prest_incorrecte_remplacer() As String

        Return Nothing

    End Function

    Friend Function Traduction_Operateur_nom_incorrecte() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The import title is independent of the two decompression overloads that follow. This one
    ''' returning Nothing does not affect the French sentence returned by the parameterless
    ''' overload.
    ''' </summary>
    Friend Function Traduction_Importation() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This name has two overloads, and VB picks one by the number of arguments.
    ''' </summary>
    Friend Function Traduction_Importation_echouee_decompression() As String

        ' This French sentence says the import cannot proceed because the settings file cannot be
        ' decompressed. It is a fixed literal, so it carries no file name or error detail; a
        ' caller wanting those must append them itself.
        Return "Importation impossible : le fichier de paramètres ne peut être décompressé."

    End Function

    ''' <summary>
    ''' Both arguments are ignored and Nothing comes back.
    ''' Traduction_Importation_echouee_decompression("type", "valeur") yields no text, while the
    ''' parameterless call yields the full sentence. Adding or dropping arguments at a call site
    ''' therefore switches between a message and an empty one.
    ''' </summary>
    Friend Function Traduction_Importation_echouee_decompression(type_import_parametres_txt As String, variable_inseree As String) As String

        Return Nothing

    End Function

    Friend Function Traduction_Pack_securite() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' _date_dernier_envoie is ignored, so the last-send date never reaches the text. If a caller
    ''' uses the result as a composite format, as in
    ''' String.Format(Traduction_Pack_securite_lancer(d), d), the Nothing format makes String.Format
    ''' throw ArgumentNullException.
    ''' </summary>
    Friend Function Traduction_Pack_securite_lancer(_date_dernier_envoie As String) As String

        Return Nothing

    End Function

    Friend Function Traduction_Pack_securite_lancer_maintenant() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The DEMO notice and the update-required notice return Nothing whatever edition or version is
    ''' running. No licence or version state is checked here, so any gating has to happen in the
    ''' caller.
    ''' </summary>
    Friend Function Traduction_Option_non_dispo_en_DEMO() As String

        Return Nothing

    End Function

    Friend Function Traduction_Option_necessite_MAJ() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Both option warnings return Nothing. A warning built as a fixed prefix &amp; this result
    ''' shows only the prefix.
    ''' </summary>
    Friend Function Traduction_Option_avertissement_remplacement() As String

        Return Nothing

    End Function

    Friend Function Traduction_Option_avertissement_MAJ_Info_Parametres_a_faire() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The function performs no web or backup check, so its Nothing result cannot indicate whether
    ''' a web save exists.
    ''' </summary>
    Friend Function Traduction_Pas_sauvegarde_sur_le_web() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Calling this deletes no file and reports no outcome. The Nothing result says nothing about
    ''' which temporary files remain.
    ''' </summary>
    Friend Function Traduction_Erreur_suppr_fichier_temporaires() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' type_import_parametres_txt is not used, so analysing any kind of configuration file yields
    ''' the same Nothing. The import type named by the caller never appears in the result.
    ''' </summary>
    Friend Function Traduction_Analyse_fichier_config(ByVal type_import_parametres_txt As String) As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The four numbering-mode labels (Web, Local, Distant, Centralisee) all return Nothing, so a
    ''' list built from them holds four equal entries. List(Of String).IndexOf(Nothing) finds index
    ''' 0 for each of them, and adding one to a WinForms ComboBox.Items throws
    ''' ArgumentNullException.
    ''' </summary>
    Friend Function Traduction_Numerotation_Web() As String

        Return Nothing

    End Function

    Friend Function Traduction_Numerotation_Local() As String

        Return Nothing

    End Function

    Friend Function Traduction_Numerotation_Distant() As String

        Return Nothing

    End Function

    Friend Function Traduction_Numerotation_Centralisee() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns Nothing without reading any stored RIB or IBAN setting.
    ''' </summary>
    Friend Function Traduction_Comptabilite_RIB_IBAN_DEFAUT() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The three Menu_Avantement labels return Nothing. A menu item meant to carry one of these
    ''' captions gets no text from here.
    ''' </summary>
    Friend Function Traduction_Menu_Avantement_Amiante() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Avantement_Termites() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Avantement_CREP() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Names in this group contain é and è. VB compares names without regard to case, but accented
    ''' and plain letters are different characters. A call written Traduction_Menu_Generalite()
    ''' therefore does not bind here, and the Traduction_Generalite_ functions further down form a
    ''' separate set.
    ''' </summary>
    Friend Function Traduction_Menu_Généralité() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_Civilités() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_AccèsClef() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_Accompagnateur() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_Typelogements() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_TypeHabitation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_TypeERP() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The labels from IntervenantDefaut through Type_Revision take no argument and return Nothing.
    ''' Their order in the module has no effect on any menu order, which the caller decides.
    ''' </summary>
    Friend Function Traduction_Menu_IntervenantDefaut() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_InfoMeteo() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_General_Bien_Vide_occupe() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_Typedossiers() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_Anneeconstruction() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_Surface() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Généralité_Type_Revision() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Conclusions and ListePieces menu labels return Nothing. The ListePieces sublabels
    ''' (batiments, pieces, bouton_acces_rapide, Non_Visite) mirror the Liste_des_pieces_ titles
    ''' further on, and both sets return Nothing.
    ''' </summary>
    Friend Function Traduction_Menu_Conclusions() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Conclusions_exemptions() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_ListePieces() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_ListePieces_batiments() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_ListePieces_pieces() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_ListePieces_bouton_acces_rapide() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_ListePieces_Non_Visite() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Description() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Generalite_ titles parallel the Menu_Généralité_ labels but are separate functions.
    ''' Putting text into one set leaves the other still returning Nothing.
    ''' </summary>
    Friend Function Traduction_Generalite_Civilites() As String

        Return Nothing

    End Function

    Friend Function Traduction_Generalite_Acces_Clef_lors_de_la_mission() As String

        Return Nothing

    End Function

    Friend Function Traduction_Generalite_Accompagnateur() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The trailing underscore is part of the name Traduction_Generalite_Type_de_logements_T1_F1_,
    ''' so a call must include it to bind.
    ''' </summary>
    Friend Function Traduction_Generalite_Type_de_logements_T1_F1_() As String

        Return Nothing

    End Function

    Friend Function Traduction_Generalite_Type_de_dossiers() As String

        Return Nothing

    End Function

    Friend Function Traduction_Generalite_Annees_de_construction() As String

        Return Nothing

    End Function

    Friend Function Traduction_Generalite_Surface_et_commentaires() As String

        Return Nothing

    End Function

    Friend Function Traduction_Conclusions_Conclusions_exemptions() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The four Liste_des_pieces_ titles return Nothing, so String.IsNullOrEmpty is True for each
    ''' result.
    ''' </summary>
    Friend Function Traduction_Liste_des_pieces_Type_de_batiments_et_lieux_dans_la_saisie_des_pieces() As String

        Return Nothing

    End Function

    Friend Function Traduction_Liste_des_pieces_Type_de_pieces_dans_la_saisie_des_pieces() As String

        Return Nothing

    End Function

    Friend Function Traduction_Liste_des_pieces_Nom_des_boutons_d_acces_rapide() As String

        Return Nothing

    End Function

    Friend Function Traduction_Liste_des_pieces_Raison_de_la_non_visite() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Description titles for the numbered methods return Nothing. The digits in these names
    ''' belong to the identifiers only and are never read as values.
    ''' </summary>
    Friend Function Traduction_Description_Methode_2_3_4_5_et_CREP_Type_d_elements_affiches_par_defaut_Bouton_et_Menus() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_2_3_4_5_et_CREP_Menu_deroulant_des_composants() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_4_et_CREP_Termites_Menu_deroulant_des_Composants_CREP_Termites() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_4_et_CREP_Termites_Menu_deroulant_des_revetements_Methode_4_et_CREP_Termites() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_4_et_CREP_Termites_Menu_deroulant_des_substrats_Methode_4_et_CREP_Termites() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The seven Methode_1 drop-down titles, fenetres through toitures, each return Nothing. No
    ''' list contents are built or loaded here.
    ''' </summary>
    Friend Function Traduction_Description_Methode_1_Menu_deroulant_des_fenetres() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_1_Menu_deroulant_des_plinthes() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_1_Menu_deroulant_des_portes() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_1_Menu_deroulant_des_murs() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_1_Menu_deroulant_des_plafonds() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_1_Menu_deroulant_des_planchers() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Methode_1_Menu_deroulant_des_toitures() As String
        Return Nothing

    End Function

    ''' <summary>
    ''' The Batiment_ drop-down titles (isolants, charpentes, murs_porteurs, planchers) return
    ''' Nothing. The Batiment_ planchers title and the Methode_1 planchers title are distinct
    ''' functions that happen to return the same value.
    ''' </summary>
    Friend Function Traduction_Description_Batiment_Menu_deroulant_des_isolants() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Batiment_Menu_deroulant_des_charpentes() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Batiment_Menu_deroulant_des_murs_porteurs() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Batiment_Menu_deroulant_des_planchers() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' No colour is computed here, so no colour value can be derived from the Nothing result.
    ''' </summary>
    Friend Function Traduction_Description_Couleurs_des_elements() As String

        Return Nothing

    End Function

    Friend Function Traduction_Description_Autres_informations_Divers() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The four Photo_ titles return Nothing independently. None calls another, so changing one
    ''' affects only its own callers.
    ''' </summary>
    Friend Function Traduction_Photo_Types_d_ouvrages_dans_la_partie_photo() As String

        Return Nothing

    End Function

    Friend Function Traduction_Photo_Parties_d_ouvrage_dans_la_partie_photo() As String

        Return Nothing

    End Function

    Friend Function Traduction_Photo_Type_de_descriptions_dans_la_partie_photo() As String

        Return Nothing

    End Function

    Friend Function Traduction_Photo_Descriptions_dans_la_partie_photo() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Both Croquis titles return Nothing. Traduction_Croquis_point_prefixe near the end is a
    ''' separate member with the same empty result.
    ''' </summary>
    Friend Function Traduction_Croquis_Textes_pre_enregistres() As String

        Return Nothing

    End Function

    Friend Function Traduction_Croquis_Titre_des_croquis() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Amiante titles run to ten argument-free functions, ending at Amiante_HAP_Analyses, and
    ''' each returns Nothing.
    ''' </summary>
    Friend Function Traduction_Amiante_Justification_des_conclusions() As String

        Return Nothing

    End Function

    Friend Function Traduction_Amiante_Autres_informations_complementaires_et_remarques() As String

        Return Nothing

    End Function

    Friend Function Traduction_Amiante_Descriptions_pre_enregistrees() As String

        Return Nothing

    End Function

    Friend Function Traduction_Amiante_Liste_des_documents_demandes() As String

        Return Nothing

    End Function

    Friend Function Traduction_Amiante_Composants_non_visites() As String

        Return Nothing

    End Function

    Friend Function Traduction_Amiante_Liste_Travaux() As String

        Return Nothing

    End Function

    Friend Function Traduction_Amiante_Liste_densite() As String

        Return Nothing

    End Function

    Friend Function Traduction_Amiante_Liste_zone() As String

        Return Nothing

    End Function

    Friend Function Traduction_Amiante_APTVX_Composants() As String

        Return Nothing

    End Function

    Friend Function Traduction_Amiante_Amiante_HAP_Analyses() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Empoussierement titles are split into Statique_ and Operateur_ names, but the split does
    ''' not change the result: all return Nothing. This includes the two ObjectifMesureLibelle
    ''' variants, which differ only by that word.
    ''' </summary>
    Friend Function Traduction_Empoussierement_Statique_ObjectifMesureLibelle() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Operateur_ObjectifMesureLibelle() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Statique_Materiaux() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Statique_EtatConservation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Statique_Emplacement() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Statique_Occupation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Statique_Usage() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Statique_PeriodeOccup() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Operateur_Vestimentaire() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Operateur_Respiratoire() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Operateur_NomEvenement() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Operateur_OutilsManu() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Operateur_OutilsMeca() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Justification and Designations close the Empoussierement group. Like the rest, they return
    ''' Nothing whatever measurement context the caller is in.
    ''' </summary>
    Friend Function Traduction_Empoussierement_Justification() As String

        Return Nothing

    End Function

    Friend Function Traduction_Empoussierement_Designations() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This is the only CARREZ title, and it returns Nothing.
    ''' </summary>
    Friend Function Traduction_CARREZ_Carrez_Justification_non_comptabilisation() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Six DPE titles follow. Traduction_DPE_Liste_Photo_Buttons, placed later among the
    ''' Home_Inspection members, behaves the same way.
    ''' </summary>
    Friend Function Traduction_DPE_Libelle_des_composants() As String

        Return Nothing

    End Function

    Friend Function Traduction_DPE_Titre_des_composants() As String

        Return Nothing

    End Function

    Friend Function Traduction_DPE_Liste_Donnant_sur() As String

        Return Nothing

    End Function

    Friend Function Traduction_DPE_Liste_justification_absence_de_factures() As String

        Return Nothing

    End Function

    Friend Function Traduction_DPE_Liste_Reco_Chiffrage() As String

        Return Nothing

    End Function

    Friend Function Traduction_DPE_Liste_Reco_Aides() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Termites titles run through Composants_non_visites. None takes an argument, so no
    ''' infestation level or parasite name can be passed in or reflected.
    ''' </summary>
    Friend Function Traduction_Termites_Commentaires_generaux() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Degre_d_infestation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Indices_de_presence_des_parasites() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The PAR and CHAMP variants return the same Nothing as the unsuffixed
    ''' Indices_de_presence_des_parasites, so choosing among the three has no visible effect. The
    ''' same holds for the Nom_des_parasites trio below.
    ''' </summary>
    Friend Function Traduction_Termites_Indices_de_presence_des_parasitesPAR() As String

        Return Nothing

    End Function
    Friend Function Traduction_Termites_Indices_de_presence_des_parasitesCHAMP() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Nom_des_parasites() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Nom_des_parasitesPAR() As String

        Return Nothing

    End Function
    Friend Function Traduction_Termites_Nom_des_parasitesCHAMP() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Parties_a_sonder and Sous_parties_a_sonder are separate members that both return Nothing.
    ''' </summary>
    Friend Function Traduction_Termites_Parties_a_sonder() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Sous_parties_a_sonder() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Materiaux_du_composant_a_sonder() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Justification_d_un_sondage_normalise_non_effectue() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Constatations_diverses() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Conclusions_specifiques_parasitaires() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Objets_de_l_inspection_normalisee() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Types_de_Sondages() As String

        Return Nothing

    End Function

    Friend Function Traduction_Termites_Composants_non_visites() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The CREP titles run through Titulaire_du_PCR. Each is argument-free and returns Nothing, so
    ''' no device, UD or measurement data influences them.
    ''' </summary>
    Friend Function Traduction_CREP_Nom_des_appareils() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Type_de_sources() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Justification_de_la_non_mesure() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Liste_des_Travaux() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The result is a String set to Nothing, not a height value; this function computes no
    ''' measurement.
    ''' </summary>
    Friend Function Traduction_CREP_Hauteur_de_la_mesure() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Mesures() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Nom_des_UD() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Reperes_definis_sur_les_plans() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Type_de_revetements() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Type_de_substrats() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Parties_mesurees() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Constatations_diverses() As String

        Return Nothing

    End Function

    Friend Function Traduction_CREP_Titulaire_du_PCR() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Gaz titles run from Menu_deroulant through Recommandation. The AppareilMarque,
    ''' AppareilModele and AppareilPuissance labels return Nothing rather than any appliance data.
    ''' </summary>
    Friend Function Traduction_Gaz_Menu_deroulant() As String

        Return Nothing

    End Function

    Friend Function Traduction_Gaz_Distributeur() As String

        Return Nothing

    End Function

    Friend Function Traduction_Gaz_AppareilMarque() As String

        Return Nothing

    End Function

    Friend Function Traduction_Gaz_AppareilModele() As String

        Return Nothing

    End Function

    Friend Function Traduction_Gaz_AppareilPuissance() As String

        Return Nothing

    End Function

    Friend Function Traduction_Gaz_Recommandation() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The three Electricite titles return Nothing. The order of Distributeur after Recommandation
    ''' has no effect.
    ''' </summary>
    Friend Function Traduction_Electricite_Menu_deroulant() As String

        Return Nothing

    End Function

    Friend Function Traduction_Electricite_Recommandation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Electricite_Distributeur() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This is the first Etat_des_lieux title. The rest of that family (Criteres_Independants, the
    ''' Clavier_virtuel lists, and the meter, key and annex titles) comes after the Home_Inspection
    ''' block and also returns Nothing.
    ''' </summary>
    Friend Function Traduction_Etat_des_lieux_Criteres() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Home_Inspection has criteres and criteres_technical as separate functions, and both return
    ''' Nothing.
    ''' </summary>
    Friend Function Traduction_Home_Inspection_criteres() As String

        Return Nothing

    End Function

    Friend Function Traduction_Home_Inspection_criteres_technical() As String

        Return Nothing

    End Function
    Friend Function Traduction_Home_Inspection_commentaires() As String

        Return Nothing

    End Function

    Friend Function Traduction_Home_Inspection_Chiffrage() As String

        Return Nothing

    End Function

    Friend Function Traduction_Home_Inspection_description() As String

        Return Nothing

    End Function

    Friend Function Traduction_Home_Inspection_limitations() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Photo_Buttons suffixes WindMit, 4PT and Hin are kept as written. Each returns Nothing,
    ''' so a button captioned from one of them gets no text from here.
    ''' </summary>
    Friend Function Traduction_Home_Inspection_Photo_Buttons_WindMit() As String

        Return Nothing

    End Function

    Friend Function Traduction_Home_Inspection_Photo_Buttons_4PT() As String

        Return Nothing

    End Function

    Friend Function Traduction_Home_Inspection_Photo_Buttons_Hin() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This DPE member sits among the Home_Inspection members. Its position in the module has no
    ''' bearing on how calls bind to it.
    ''' </summary>
    Friend Function Traduction_DPE_Liste_Photo_Buttons() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The MdlDevInterne labels return Nothing. They are separate from Traduction_Menu_Dev_interne,
    ''' which takes a module name.
    ''' </summary>
    Friend Function Traduction_MdlDevInterne_Photo() As String

        Return Nothing

    End Function

    Friend Function Traduction_MdlDevInterne_description() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Home_Inspection_introduction is placed apart from the rest of its group but returns Nothing
    ''' like them.
    ''' </summary>
    Friend Function Traduction_Home_Inspection_introduction() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Criteres_Independants() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The six Clavier_virtuel lists split Descriptifs and Observations into Position, Noms and
    ''' Adjectifs. All six return Nothing, so the two keyboards get identical empty titles.
    ''' </summary>
    Friend Function Traduction_Etat_des_lieux_Clavier_virtuel_Descriptifs_Position() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Clavier_virtuel_Descriptifs_Noms() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Clavier_virtuel_Descriptifs_Adjectifs() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Clavier_virtuel_Observations_Position() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Clavier_virtuel_Observations_Noms() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Clavier_virtuel_Observations_Adjectifs() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The meter, key and annex titles for Etat_des_lieux return Nothing. Annexes_Nb_de_clefs is a
    ''' text, not a count, and carries no number.
    ''' </summary>
    Friend Function Traduction_Etat_des_lieux_Types_de_releves_de_compteurs() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Types_d_unites_de_releve_de_compteurs() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Types_de_clefs() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Annexes_Types() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Annexes_Etat_portes() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Annexes_Etat_serrures() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Annexes_Volumes() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat_des_lieux_Annexes_Nb_de_clefs() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns Nothing and does not list or enumerate any refusal types.
    ''' </summary>
    Friend Function Traduction_Etat_des_lieux_Type_de_refus_du_proprietaire() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Assainissement, Climatisation, Handicape, Logement_Decent, Piscine and PTZ titles each
    ''' return Nothing. Doubled words, as in Assainissement_Assainissement_criteres, are part of the
    ''' identifiers.
    ''' </summary>
    Friend Function Traduction_Assainissement_Assainissement_criteres() As String

        Return Nothing

    End Function

    Friend Function Traduction_Assainissement_Assainissement_Observations() As String

        Return Nothing

    End Function

    Friend Function Traduction_Climatisation_Verification_documentaire() As String

        Return Nothing

    End Function

    Friend Function Traduction_Climatisation_Evaluation_du_rendement() As String

        Return Nothing

    End Function

    Friend Function Traduction_Climatisation_Recommandations() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' BHCN, ERPN and MIN are kept as written. The three criteria titles return the same Nothing.
    ''' </summary>
    Friend Function Traduction_Handicape_Handicape_criteres_BHCN() As String

        Return Nothing

    End Function

    Friend Function Traduction_Handicape_Handicape_criteres_ERPN() As String

        Return Nothing

    End Function

    Friend Function Traduction_Handicape_Handicape_criteres_MIN() As String

        Return Nothing

    End Function

    Friend Function Traduction_Handicape_expertise_Chiffrage() As String

        Return Nothing

    End Function

    Friend Function Traduction_Handicape_expertise_Recommandations() As String

        Return Nothing

    End Function

    Friend Function Traduction_Logement_Decent_Grille() As String

        Return Nothing

    End Function

    Friend Function Traduction_Logement_Decent_Commentaire() As String

        Return Nothing

    End Function

    Friend Function Traduction_Piscine_Piscine_criteres() As String

        Return Nothing

    End Function

    Friend Function Traduction_PTZ_PTZ_Criteres() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This title supplies no bank entries, only Nothing.
    ''' </summary>
    Friend Function Traduction_PTZ_Liste_des_Banques_pour_PTZ() As String

        Return Nothing

    End Function

    Friend Function Traduction_PTZ_Liste_des_conclusions_PTZ() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Risques_Pro and CertifHabilitabilite titles return Nothing.
    ''' </summary>
    Friend Function Traduction_Risques_Pro_Risques_Pro_criteres() As String

        Return Nothing

    End Function

    Friend Function Traduction_CertifHabilitabilite_Robien_criteres() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The SRU titles number seven, ending at Liste_des_conclusions_SRU. Each is argument-free and
    ''' returns Nothing.
    ''' </summary>
    Friend Function Traduction_SRU_SRU_Criteres() As String

        Return Nothing

    End Function

    Friend Function Traduction_SRU_SRU_Nature() As String

        Return Nothing

    End Function

    Friend Function Traduction_SRU_SRU_Composants_divers() As String

        Return Nothing

    End Function

    Friend Function Traduction_SRU_SRU_Chiffrage() As String

        Return Nothing

    End Function

    Friend Function Traduction_SRU_SRU_Commentaires() As String

        Return Nothing

    End Function

    Friend Function Traduction_SRU_SRU_Criteres_independants() As String

        Return Nothing

    End Function

    Friend Function Traduction_SRU_Liste_des_conclusions_SRU() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Classement_Hotelier titles come in etat and proprete pairs: one unsuffixed pair, plus
    ''' pairs with the suffixes RT, RL, C, VRT, M and VV kept as written. All fourteen return
    ''' Nothing, so the two kinds of criteria cannot be told apart by their text.
    ''' </summary>
    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_d_etat_du_module_Hotel() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_de_proprete_du_module_Hotel() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_de_proprete_du_module_Hotel_RT() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_d_etat_du_module_Hotel_RT() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_de_proprete_du_module_Hotel_RL() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_d_etat_du_module_Hotel_RL() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_d_etat_du_module_Hotel_C() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_de_proprete_du_module_Hotel_C() As String

        Return Nothing

    End Function
    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_d_etat_du_module_Hotel_VRT() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_de_proprete_du_module_Hotel_VRT() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_d_etat_du_module_Hotel_M() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_de_proprete_du_module_Hotel_M() As String

        Return Nothing

    End Function
    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_d_etat_du_module_Hotel_VV() As String

        Return Nothing

    End Function

    Friend Function Traduction_Classement_Hotelier_Liste_des_criteres_de_proprete_du_module_Hotel_VV() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Controle_Elec titles run from App_Designation through Conclusion: sixteen argument-free
    ''' functions, each returning Nothing.
    ''' </summary>
    Friend Function Traduction_Controle_Elec_App_Designation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Arm_Designation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_TypeEclairageSecu() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Armoires_Observations() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Reperage_Articles() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Reperage_Anomalies() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Reperage_Creation_Zone() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' ERP_1_a_4 and ERP_5 are two names for the same empty result. The digits are part of the
    ''' names, and no category number is computed.
    ''' </summary>
    Friend Function Traduction_Controle_Elec_Reperage_ERP_1_a_4() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Reperage_ERP_5() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Reperage_Preconisations() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Armoires_Type() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Armoires_Calibre() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Appareils_Protections() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Appareils_Type() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Appareils_Marque() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_Elec_Conclusion() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This is the only Controle_Levage title, and it returns Nothing.
    ''' </summary>
    Friend Function Traduction_Controle_Levage_Point_controle() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The five Controle_gaz titles use a lower-case gaz. VB names ignore case, so a call written
    ''' Traduction_Controle_Gaz_Conclusions also binds to these members.
    ''' </summary>
    Friend Function Traduction_Controle_gaz_Types_de_verification() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_gaz_Registres_de_securite() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_gaz_Materiels() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_gaz_Descriptions_des_installations() As String

        Return Nothing

    End Function

    Friend Function Traduction_Controle_gaz_Conclusions() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The module menu labels from Photo through CtrlGaz follow, and each returns Nothing. The two
    ''' Infiltrometrie comment titles inside this run behave the same way.
    ''' </summary>
    Friend Function Traduction_Menu_Photo() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Amiante() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_AmianteCtrlPeriodique() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_AmianteAPTVX() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_AmianteHAP() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_AmianteEmpoussierement() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_CARREZ() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_DPE() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Infiltrometrie() As String

        Return Nothing

    End Function

    Friend Function Traduction_Infiltrometrie_FC_Commentaire() As String

        Return Nothing

    End Function

    Friend Function Traduction_Infiltrometrie_ES_Commentaire() As String

        Return Nothing

    End Function
    Friend Function Traduction_Menu_Termites() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_CREP() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Gaz() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Traduction_Menu_Electricité and Traduction_Menu_Handicapé must be called with the accent.
    ''' Traduction_Menu_Handicape_expertise has none, as written.
    ''' </summary>
    Friend Function Traduction_Menu_Electricité() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_EDL() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Assainissement() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Climatisation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Handicapé() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Handicape_expertise() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Logement_Decent() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Piscine() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_PTZ() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_RisquePRO() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_CertifHabilitabilite() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_SRU() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Classement_Hotelier() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_CtrlElec() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_CtrlLevage() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_CtrlGaz() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The HomeInspection and MoldInspection menu labels return Nothing. So do the Mold_Inspection_
    ''' titles after them, including MaterielBrandn and TypeAnalyse.
    ''' </summary>
    Friend Function Traduction_Menu_HomeInspection() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_MoldInspection() As String

        Return Nothing

    End Function

    Friend Function Traduction_Mold_Inspection_DB_Liste() As String

        Return Nothing

    End Function

    Friend Function Traduction_Mold_Inspection_Composants() As String

        Return Nothing

    End Function

    Friend Function Traduction_Mold_Inspection_Materiel() As String

        Return Nothing

    End Function
    Friend Function Traduction_Mold_Inspection_MaterielBrandn() As String

        Return Nothing

    End Function

    Friend Function Traduction_Mold_Inspection_MaterielType() As String

        Return Nothing

    End Function

    Friend Function Traduction_Mold_Inspection_Photo() As String

        Return Nothing

    End Function

    Friend Function Traduction_Mold_Inspection_TypeAnalyse() As String

        Return Nothing

    End Function
    ''' <summary>
    ''' Nom_module is never read, so Traduction_Menu_Dev_interne("A") and
    ''' Traduction_Menu_Dev_interne("B") give the same Nothing. A menu built for each module cannot
    ''' carry the module's name through this result.
    ''' </summary>
    Friend Function Traduction_Menu_Dev_interne(ByVal Nom_module As String) As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Statistique menu labels and the payment-type label return Nothing, and no statistics are
    ''' read.
    ''' </summary>
    Friend Function Traduction_Menu_Statistique() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Statistique_Presta_suppl() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Statistique_Type_DOrdre() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Statistique_AppAffaires() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Statistique_BackOffices() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_Donnees_type_paiements() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Excel import and export labels, including the en_cumulant_les_donnes variant, return
    ''' Nothing. Calling them performs no import or export.
    ''' </summary>
    Friend Function Traduction_Import_Excel() As String

        Return Nothing

    End Function

    Friend Function Traduction_Import_Excel_en_cumulant_les_donnes() As String

        Return Nothing

    End Function

    Friend Function Traduction_Export_Excel() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns Nothing and does not touch the clipboard.
    ''' </summary>
    Friend Function Traduction_Export_Copier_Colle_Windows() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The general labels from Produit_Services through Date_Fin each return Nothing. A form cannot
    ''' take column headers or field captions from them.
    ''' </summary>
    Friend Function Traduction_Produit_Services() As String

        Return Nothing

    End Function

    Friend Function Traduction_Liste_et_Operateurs() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This reflects no loading state; every call gives the same Nothing.
    ''' </summary>
    Friend Function Traduction_Chargement_en_cours() As String

        Return Nothing

    End Function

    Friend Function Traduction_Telephone() As String

        Return Nothing

    End Function

    Friend Function Traduction_Signature() As String

        Return Nothing

    End Function

    Friend Function Traduction_Photo() As String

        Return Nothing

    End Function

    Friend Function Traduction_Numero() As String

        Return Nothing

    End Function

    Friend Function Traduction_Date_Debut() As String

        Return Nothing

    End Function

    Friend Function Traduction_Date_Fin() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns Nothing and saves nothing.
    ''' </summary>
    Friend Function Traduction_Enregistrer_les_modifications() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Parametres_ section titles start here. The Fenetre_ titles and the CREP mode titles
    ''' later belong to the same family and also return Nothing.
    ''' </summary>
    Friend Function Traduction_Parametres_logiciel() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_entreprise() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_informatique() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_applicatif_metier() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_base_de_donnee() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_gestion_sauvegarde() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Coord_utilisateur() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Logo_Pied_Page() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Operateur_Attestation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Compta_IBAN() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Numérotation() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Tarifs() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Appareils() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Sav_Logiciel() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Sav_Terrain() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Généralités() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Apparence() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' There are nineteen Fenetre_ titles, and each returns Nothing. A tab strip or tree labelled
    ''' from them would show nodes with identical text.
    ''' </summary>
    Friend Function Traduction_Parametres_Fenetre_ODM() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Description() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_PlanPhoto() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Mesurage() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_DPE() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_CREP() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Electricité() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Gaz() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Termites() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Autres() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Amiante() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Reseau() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_ServicesWeb() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_images() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Impression() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Email() As String

        Return Nothing

    End Function
    Friend Function Traduction_Parametres_Fenetre_MenuSociete() As String

        Return Nothing

    End Function
    Friend Function Traduction_Parametres_Fenetre_Villes() As String

        Return Nothing

    End Function

    Friend Function Traduction_Parametres_Fenetre_Laboratoires() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Adjectifs1 and Adjectifs2 are separate ListePieces members, and both return Nothing.
    ''' </summary>
    Friend Function Traduction_Menu_ListePieces_Adjectifs1() As String

        Return Nothing

    End Function

    Friend Function Traduction_Menu_ListePieces_Adjectifs2() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns Nothing, so a new module gets no default title from here.
    ''' </summary>
    Friend Function Traduction_Nouveau_Module() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns Nothing, and no entered element is checked here.
    ''' </summary>
    Friend Function Traduction_Entrez_Element_a_ajouter() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Six mail-type labels follow, one per mail type named in them. All return Nothing, so the six
    ''' choices cannot be told apart by text, and none reflects any mail client on the machine.
    ''' </summary>
    Friend Function Traduction_Type_Mail_MAPI() As String

        Return Nothing

    End Function

    Friend Function Traduction_Type_Mail_Outlook() As String

        Return Nothing

    End Function
    Friend Function Traduction_Type_Mail_GMail() As String

        Return Nothing

    End Function

    Friend Function Traduction_Type_Mail_Yahoo() As String

        Return Nothing

    End Function

    Friend Function Traduction_Type_Mail_Hotmail() As String

        Return Nothing

    End Function

    Friend Function Traduction_Type_Mail_AOL() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Entrez_la_valeur and Modifier_la_valeur both return Nothing.
    ''' </summary>
    Friend Function Traduction_Entrez_la_valeur() As String

        Return Nothing

    End Function

    Friend Function Traduction_Modifier_la_valeur() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The deletion, reset and unsaved-work confirmations through annulation_enregistrement return
    ''' Nothing. Unlike the laboratory and device prompts below, they carry no question text.
    ''' </summary>
    Friend Function Traduction_Confirmation_suppression_entree() As String

        Return Nothing

    End Function

    Friend Function Traduction_Confirmation_suppression_fichiers_du_module() As String

        Return Nothing

    End Function

    Friend Function Traduction_Confirmation_reinitialisation_entree() As String

        Return Nothing

    End Function

    Friend Function Traduction_Confirmation_oubli_enregistrement() As String

        Return Nothing

    End Function

    Friend Function Traduction_Confirmation_annulation_enregistrement() As String

        Return Nothing

    End Function

    Friend Function Traduction_Entrez_CP_Ville() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns Nothing and performs no search, so it does not depend on any word being found.
    ''' </summary>
    Friend Function Traduction_Mot_non_trouve() As String

        Return Nothing

    End Function

    Friend Function Traduction_Confirmation_supp_Labo() As String

        ' This asks, in French, whether to delete this laboratory. The literal is 26 characters
        ' long and ends in " ?", with a space before the question mark. It names no particular
        ' laboratory, so the prompt does not identify the caller's selection.
        Return "Supprimer ce laboratoire ?"

    End Function

    Friend Function Traduction_Confirmation_supp_Appareil() As String

        ' This asks, in French, whether to delete this device. The literal is 24 characters long
        ' with the same " ?" ending, and like the laboratory prompt it names no particular item.
        Return "Supprimer cet appareil ?"

    End Function

    Friend Function Traduction_Ligne_a_selectionner() As String

        ' This asks the user, in French, to select a line first. The literal is 31 characters long
        ' and is the same whatever list or grid the caller has.
        Return "Sélectionnez d'abord une ligne."

    End Function

    ''' <summary>
    ''' This returns Nothing, so the generic save confirmation has no text, unlike the three prompts
    ''' just above.
    ''' </summary>
    Friend Function Traduction_Confirmation_enregistrement() As String

        Return Nothing

    End Function

    Friend Function Traduction_Saisir_le_code() As String

        Return Nothing

    End Function

    Friend Function Traduction_Operation_realisee() As String

        Return Nothing

    End Function

    Friend Function Traduction_Selectionner_operateur() As String

        Return Nothing

    End Function

    Friend Function Traduction_Activation_non_dispo() As String

        Return Nothing

    End Function

    Friend Function Traduction_Redirection_sur_internet() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This is a label, not a password. It returns Nothing and reads no stored credential.
    ''' </summary>
    Friend Function Traduction_Mot_de_passe() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Charger_logo_avant and Charger_filigrane_avant return Nothing. They do not check whether a
    ''' logo or watermark is loaded.
    ''' </summary>
    Friend Function Traduction_Charger_logo_avant() As String

        Return Nothing

    End Function

    Friend Function Traduction_Charger_filigrane_avant() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' From here on, most members are declared Public rather than Friend. If the module itself were
    ''' made Public, these would become visible outside the assembly, while Friend ones such as
    ''' Traduction_Identificants_identiques would stay hidden.
    ''' </summary>
    Public Function Traduction_Confirmation_RAZ() As String

        Return Nothing

    End Function

    Public Function Traduction_Legende_materiaux() As String

        Return Nothing

    End Function

    Public Function Traduction_Legende_prelevement() As String

        Return Nothing

    End Function

    Public Function Traduction_Operation_non_dispo_partie_terrain() As String

        Return Nothing

    End Function

    Public Function Traduction_TORLAVO_CLOUD_non_disponible() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Zone is never read, so Traduction_Changer_MDP_ZONE_Selectionnee("X") returns Nothing for any
    ''' zone. The selected zone never appears in the resulting text.
    ''' </summary>
    Public Function Traduction_Changer_MDP_ZONE_Selectionnee(ByVal Zone As String) As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The old, new and confirm password prompts return Nothing. No password is read, compared or
    ''' stored here.
    ''' </summary>
    Public Function Traduction_Entrez_ancien_MDP() As String

        Return Nothing

    End Function

    Public Function Traduction_Entrez_nouveau_MDP() As String

        Return Nothing

    End Function

    Public Function Traduction_Confirmez_nouveau_MDP() As String

        Return Nothing

    End Function

    Public Function Traduction_Confirmation_nouveau_MDP() As String

        Return Nothing

    End Function

    Public Function Traduction_Modif_non_disponible() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Identificants_Faux is Public, and Identificants_identiques right after it is Friend. Both
    ''' return Nothing, and the difference matters only if the module's own access level changes.
    ''' </summary>
    Public Function Traduction_Identificants_Faux() As String

        Return Nothing

    End Function

    Friend Function Traduction_Identificants_identiques() As String

        Return Nothing

    End Function

    Friend Function Traduction_Pas_zone_licielweb() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Dimension labels return Nothing, and no length, width or pixel value is computed.
    ''' </summary>
    Public Function Traduction_Dimension_Longueur_largeur() As String

        Return Nothing

    End Function

    Public Function Traduction_Dimension__pixes() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The export and import result messages return Nothing for success and error alike. A caller
    ''' showing the result cannot distinguish the outcome by its text.
    ''' </summary>
    Public Function Traduction_Exportation_terminee() As String

        Return Nothing

    End Function

    Public Function Traduction_Envoyer_le_message_prepare() As String

        Return Nothing

    End Function

    Public Function Traduction_Exportation_erreur() As String

        Return Nothing

    End Function

    Public Function Traduction_Importation_terminee() As String

        Return Nothing

    End Function

    Public Function Traduction_Importation_erreur() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Reinitialisation_ messages and Operation_faite return Nothing. Calling them performs no
    ''' reset.
    ''' </summary>
    Public Function Traduction_Reinitialisation_complete() As String

        Return Nothing

    End Function

    Public Function Traduction_Operation_faite() As String

        Return Nothing

    End Function

    Public Function Traduction_Reinitialisation_complete_deroulants() As String

        Return Nothing

    End Function

    Public Function Traduction_Reinitialisation_complete_modele() As String

        Return Nothing

    End Function

    Public Function Traduction_Reinitialisation_attestation() As String

        Return Nothing

    End Function

    Public Function Traduction_Reinitialisation_operateur() As String

        Return Nothing

    End Function

    Public Function Traduction_modele_non_telecharges() As String

        Return Nothing

    End Function

    Public Function Traduction_optin_non_dispo_en_savor_plus() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Enregistrer_operateur and Enregistrer_modification return Nothing and save nothing.
    ''' </summary>
    Public Function Traduction_Enregistrer_operateur() As String

        Return Nothing

    End Function

    Public Function Traduction_Enregistrer_modification() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns Nothing and processes no PDF.
    ''' </summary>
    Public Function Traduction_Retraiter_Attetsteion_PDF() As String

        Return Nothing

    End Function

    Public Function Traduction_SIAmiante() As String

        Return Nothing

    End Function

    Public Function Traduction_Confirmation_Supp_Missions() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Prestation_ messages return Nothing. They count no domains and check no dates, so the
    ''' Obtension and Echeance texts carry no date.
    ''' </summary>
    Public Function Traduction_Prestation_dans_au_moins_un_dosmaine() As String

        Return Nothing

    End Function

    Public Function Traduction_Prestation_au_moins_general() As String

        Return Nothing

    End Function

    Public Function Traduction_Prestation_Societe() As String

        Return Nothing

    End Function

    Public Function Traduction_Prestation_Obtension() As String

        Return Nothing

    End Function

    Public Function Traduction_Prestation_Echeance() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The five CREP mode labels (Complet, Simplifie, Simplifie2, Normalise, Complet_parametrable)
    ''' return Nothing. A list built from them has five equal entries, so choosing one by its text
    ''' is impossible.
    ''' </summary>
    Public Function Traduction_Parametres_CREP_Complet() As String

        Return Nothing

    End Function

    Public Function Traduction_Parametres_CREP_Simplifie() As String

        Return Nothing

    End Function

    Public Function Traduction_Parametres_CREP_Simplifie2() As String

        Return Nothing

    End Function

    Public Function Traduction_Parametres_CREP_Normalise() As String

        Return Nothing

    End Function

    Public Function Traduction_Parametres_CREP_Complet_parametrable() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The three M_CREP titles return Nothing.
    ''' </summary>
    Public Function Traduction_Etat_de_conservation_M_CREP() As String

        Return Nothing

    End Function

    Public Function Traduction_Nature_de_la_degradation_M_CREP() As String

        Return Nothing

    End Function

    Public Function Traduction_Type_de_degradation_M_CREP() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The P_AMIANTE and A_AMIANTE families share seven name stems, from jugement_de_operateur
    ''' through connaissance_operateur. All fourteen return Nothing, so a P entry and its A
    ''' counterpart have the same text.
    ''' </summary>
    Public Function Traduction_sur_jugement_de_operateur_P_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_jugement_personnel_P_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_justificatif_date_P_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_marquage_du_materiaux_P_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_suivant_documentation_consulte_P_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_anciennes_analyses_P_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_connaissance_operateur_P_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_jugement_de_operateur_A_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_jugement_personnel_A_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_justificatif_date_A_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_marquage_du_materiaux_A_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_suivant_documentation_consulte_A_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_anciennes_analyses_A_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_sur_connaissance_operateur_A_AMIANTE() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This returns Nothing, and no path is checked or built.
    ''' </summary>
    Public Function Traduction_Texte_pour_chemin_libre_office() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' This is the only A_AMIANTE entry without a P counterpart, and it returns Nothing.
    ''' </summary>
    Public Function Traduction_materiau_par_nature_sans_amiante_A_AMIANTE() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The four NP_AMIANTE reasons return Nothing.
    ''' </summary>
    Public Function Traduction_Refus_proprietaire_NP_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_Materiaux_inaccessibles_NP_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_Prelevement_destructif_NP_AMIANTE() As String

        Return Nothing

    End Function

    Public Function Traduction_pas_alterer_sa_fonction_NP_AMIANTE() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Appareil_CREP, Labo_Plomb and Labo_Amiante return Nothing.
    ''' </summary>
    Public Function Traduction_Appareil_CREP() As String

        Return Nothing

    End Function

    Public Function Traduction_Labo_Plomb() As String

        Return Nothing

    End Function

    Public Function Traduction_Labo_Amiante() As String

        Return Nothing

    End Function
    ''' <summary>
    ''' This returns Nothing, so a phrase built as this result &amp; a parasite name yields just the
    ''' name.
    ''' </summary>
    Public Function Traduction_Indices_infestation_de() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The six _prefixe functions return Nothing, so a reference built as prefix &amp; number
    ''' carries only the digits. Traduction_Photos_prefixe() &amp; CStr(12) gives "12", and
    ''' Traduction_Prelevements_prefixe() &amp; CStr(12) gives the same "12".
    ''' </summary>
    Friend Function Traduction_Croquis_point_prefixe() As String

        Return Nothing

    End Function

    Friend Function Traduction_Prelevements_prefixe() As String

        Return Nothing

    End Function

    Friend Function Traduction_LaboPrelevements_prefixe() As String

        Return Nothing

    End Function

    Friend Function Traduction_Photos_prefixe() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' mpsca and zpso are kept as written, and both prefixes return Nothing.
    ''' </summary>
    Friend Function Traduction_mpsca_prefixe() As String

        Return Nothing

    End Function

    Friend Function Traduction_zpso_prefixe() As String

        Return Nothing

    End Function

    Friend Function Traduction_AA() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The Colonne and Boutons labels return Nothing.
    ''' </summary>
    Friend Function Traduction_Colonne() As String

        Return Nothing

    End Function

    Friend Function Traduction_Boutons() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Company_Certificates and Certificates are separate members with the same Nothing result.
    ''' </summary>
    Friend Function Traduction_Company_Certificates() As String

        Return Nothing

    End Function

    Friend Function Traduction_Certificates() As String

        Return Nothing

    End Function
    ''' <summary>
    ''' This is the last function. It returns Nothing and performs no web lookup, so this label is
    ''' as empty as Traduction_Numerotation_Web.
    ''' </summary>
    Friend Function Traduction_Analyse_Numerotation_Web() As String

        Return Nothing

    End Function

End Module
End Namespace

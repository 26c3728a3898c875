' Holds the general data of one 2012 DPE record as a flat bag of auto-implemented properties, with
' no logic that ties one value to another. Every property except pas_de_calcul_ch is a String, so
' numbers, flags, indexes, XML and picture data all travel as text. Callers do any parsing and
' checking. The shared table-name field is a single value for the whole application rather than
' per instance. Neither function reads any state, and no call order is required.
Imports VB = Microsoft.VisualBasic

Namespace Torlavo.Virtualisation

    ''' <summary>
    ''' Property values start as Nothing for String and False for Boolean until a caller assigns
    ''' them; the class has no constructor that fills them.
    ''' </summary>
    Class C_Z_DPE_2012_General


#Region "Attributes"
        ''' <summary>
        ''' Shared, so one assignment changes the value seen through every instance. It is
        ''' initialised when the type loads, so a read before any assignment yields a String rather
        ''' than Nothing.
        ''' </summary>
        Public Shared Table_Z_DPE_General_2012 As String = ""

        ''' <summary>
        ''' Always returns Nothing whatever the object holds, so a caller must test for Nothing
        ''' before using a C_DPE_Habitation member. The Cmb_Type_Batiment_* string properties below
        ''' are separate storage and are not derived from this.
        ''' </summary>
        Public Function Cmb_Type_Batiment() As C_DPE_Habitation
            Return Nothing
        End Function

        ''' <summary>
        ''' Like Cmb_Type_Batiment, this returns Nothing on every call and is independent of
        ''' Cmb_Type_Transaction_index and Cmb_Type_Transaction_nom_donnee.
        ''' </summary>
        Public Function Cmb_Type_transaction() As C_DPE_Type_transaction
            Return Nothing
        End Function


        Public Property erreur_sur_le_dpe As String


        ''' <summary>
        ''' The only Boolean property. It defaults to False, while the chk_ and Chk_ flags below are
        ''' text whose true and false spellings are left to the code that reads them.
        ''' </summary>
        Public Property pas_de_calcul_ch As Boolean


        Public Property Cmb_Activite As String


        Public Property Cmb_Activite_ADEME As String


        ''' <summary>
        ''' An index kept as text, with nothing checking that it parses as a number or stays in
        ''' range. A caller reading "3" must convert it and handle empty or non-numeric values
        ''' itself.
        ''' </summary>
        Public Property Cmb_Type_Batiment_SelectedIndex As String


        Public Property Cmb_Type_Batiment_detail As String


        ''' <summary>
        ''' Measurements are stored unvalidated as text, so a caller converting them to numbers must
        ''' cope with Nothing, empty or badly formatted input.
        ''' </summary>
        Public Property TxtSurfaceHabitable As String


        Public Property TxtHauteurMoyenSousPlafond As String


        Public Property CmbDepartement_index As String


        Public Property CmbAltitude As String


        Public Property Cmb_annee_construction_nom_donnee As String


        Public Property TXT_annee_construction As String


        Public Property chk_presence_cheminee As String


        Public Property Cmb_Ventillation_id_donnee As String


        Public Property Cmb_Nb_niveau As String


        Public Property Cmb_DPE_Config_ECS_txt As String


        Public Property Cmb_DPE_Config_CH_txt As String


        Public Property Cmb_inertie_txt As String


        ''' <summary>
        ''' This index and Cmb_Type_Transaction_nom_donnee are separate properties. Nothing here
        ''' keeps them consistent, so a caller changing one must update the other.
        ''' </summary>
        Public Property Cmb_Type_Transaction_index As String


        Public Property chk_methode_Facture As String


        Public Property chk_methode_Facture_chauffage As String


        Public Property chk_methode_Facture_ecs As String


        Public Property chk_methode_Facture_clim As String


        Public Property cbLogementRepresentatif As String


        Public Property chk_Facture_non_valides As String


        Public Property cmbFactureRaison As String


        ''' <summary>
        ''' Result values and their letters are set independently, and nothing recomputes
        ''' txtLettreEnergie from txtValEnergie. A writer must assign both together.
        ''' </summary>
        Public Property txtValEnergie As String


        Public Property txtValCout_Total As String


        Public Property txtValCout_Total_ERE As String


        Public Property txtValCo2 As String


        Public Property txtmodele_DPE As String


        Public Property methode_calcul As String


        Public Property txtLettreCo2 As String


        Public Property txtLettreEnergie As String


        ''' <summary>
        ''' The _ERE properties mirror the plain result set. Each pair is stored separately, with no
        ''' link between them.
        ''' </summary>
        Public Property txtValEnergie_ERE As String


        Public Property txtValCo2_ERE As String


        Public Property txtLettreCo2_ERE As String


        Public Property txtLettreEnergie_ERE As String


        Public Property Chk_tertiaire_batiment_entier As String


        Public Property Chk_tertiaire_batiment_partie As String


        Public Property Txt_tertiaire_batiment_partie As String


        Public Property Txt_tertiaire_S_Utile As String


        Public Property Chk_tertiaire_facture_energie As String


        Public Property Radio_Picture_Perfo_Maison_Schema As String


        Public Property CmbAltitude_valeur As String


        Public Property Cmb_entretien As String


        Public Property TxtConstatations_diverses As String


        Public Property Cmb_Nb_appartement As String


        Public Property Chk_chemin_sans_trappe As String


        Public Property Cmb_DPE_Config_Clim_nom_donnee As String


        Public Property Cmb_Type_Batiment_nom_donnee As String


        Public Property Cmb_Type_Batiment_type As String


        Public Property Cmb_Type_Transaction_nom_donnee As String


        Public Property Cmb_Ventillation_nom_donnee As String


        Public Property Annees_tarif_des_energies As String


        Public Property DPE_Quantite_energier_renouvellable As String


        Public Property DPE_Quantite_energier_renouvellable_indeterminee As String


        Public Property CmbDepartement_nom_donnee As String


        Public Property chk_non_chauffe As String


        ''' <summary>
        ''' The tariff amounts are plain text like the other numbers. The individual and _ERE
        ''' variants are separate values that no code here derives from each other.
        ''' </summary>
        Public Property Tarif_Cout_abonnement As String


        Public Property Tarif_Cout_abonnement_individuel As String


        Public Property Tarif_Cout_abonnement_ERE As String


        Public Property Tarif_Cout_abonnement_individuel_ERE As String


        Public Property Tarif_Cout_abonnement_reel As String


        Public Property Tarif_Cout_abonnement_reel_individuel As String


        Public Property Annees_des_factures_constatees As String


        ''' <summary>
        ''' An opaque string that this class neither encodes nor decodes. It is returned exactly as
        ''' assigned.
        ''' </summary>
        Public Property Tableau_resultat_codee As String


        Public Property Check_mode_DPE_plus_actif As String


        Public Property Check_mode_DPE_plus_3CLModifiee As String


        Public Property Cmb_jours_absence_ete As String


        Public Property Cmb_jours_absence_hivers As String


        Public Property Cmb_Chauffage_dpe_plus As String


        Public Property Cmb_ECS_dpe_plus As String


        Public Property Cmb_Clim_dpe_plus As String


        Public Property Cmb_T_confort As String


        Public Property Cmb_T_reduit As String


        Public Property Cmb_nb_heure_reduit As String


        Public Property Cmb_Nb_occupant As String


        Public Property Cmb_equipement_ecs As String


        Public Property Cmb_exposition_bien_clim As String


        Public Property Txt_Constatations_conso_reelle_pr_3cl As String


        Public Property TxtConstatations_diverses2 As String


        Public Property Txt_num_ademe As String


        Public Property Txt_num_ademe2 As String


        ''' <summary>
        ''' The XML, PDF and history contents are held whole as strings, so large payloads live in
        ''' memory for as long as the instance does.
        ''' </summary>
        Public Property Txt_XML_envoye As String


        Public Property Txt_XML_envoye_tag As String


        Public Property Txt_PDF_Envoye As String


        Public Property Txt_historique_ADEME_XML As String


        Public Property Txt_historique_ADEME_envoie_XML As String


        Public Property Txt_historique_ADEME_envoie_PDF As String


        Public Property Txt_historique_ADEME_details As String


        Public Property commentaires_Ouvtrants As String


        Public Property commentaires_Ponts As String


        Public Property commentaires_Planchers As String


        Public Property commentaires_Plafonds As String


        Public Property commentaires_Murs As String


        Public Property commentaires_ENRs As String


        Public Property commentaires_ECSs As String


        Public Property commentaires_Clims As String


        Public Property commentaires_Chauffages As String


        Public Property Txt_commentaires_environnement As String


        ''' <summary>
        ''' The picture properties are strings rather than image objects. Any conversion to and from
        ''' image data is done outside this class.
        ''' </summary>
        Public Property PictureFacade_NO As String


        Public Property PictureFacade_SE As String


        Public Property PictureFacade_NE As String


        Public Property PictureFacade_SO As String


        Public Property PictureEnv_NO As String


        Public Property PictureEnv_SE As String


        Public Property PictureEnv_NE As String


        Public Property PictureEnv_SO As String


        Public Property Cmb_T_clim As String


        Public Property Cmb_facade_orientation_NO As String


        Public Property Cmb_facade_orientation_NE As String


        Public Property Cmb_facade_orientation_SE As String


        Public Property Cmb_facade_orientation_SO As String


        Public Property Cmb_env_orientation_NO As String


        Public Property Cmb_env_orientation_NE As String


        Public Property Cmb_env_orientation_SE As String


        Public Property Cmb_env_orientation_SO As String


        Public Property ventillation_Descriptions_fiche_technique As String


        Public Property ventillation_XML As String


        Public Property Version_logiciel As String


        Public Property dpe_vierge As String


        Public Property Ville_XML As String


        Public Property XML_Sauvagarde_stat As String


        Public Property XML_Sauvagarde_stat_ERE As String


        Public Property Txt_Cmb_Chauffage_dpe_plus As String


        Public Property Txt_Cmb_ECS_dpe_plus As String


        Public Property Txt_Cmb_Clim_dpe_plus As String


        Public Property Txt_surface_chauffee_logement As String


        Public Property Chk_Logement_chauffe_non_uniforme As String


        Public Property Chk_DPE_Mention As String


        Public Property Txt_Numero_Affaire As String


        ''' <summary>
        ''' A count kept as text. Callers must parse it before doing arithmetic or looping over
        ''' recommendations.
        ''' </summary>
        Public Property Nb_Recommandations As String


#End Region

    End Class

End Namespace

/*
 * Holds the general settings and results of a DPE record as public string properties with setters:
 * building type and location, construction year, ventilation, invoice-method choices, energy, cost
 * and CO2 values with their letters in plain and ERE forms, tertiary options, tariffs, ADEME
 * submission records, comment texts and pictures. Nothing is computed, no property depends on
 * another, and both methods return null. Only the table name is static, so it alone is shared by
 * all instances.
 */
using System.Configuration.Assemblies;
using VIBlend.WinForms.DataGridView;
using VIBlend.Utilities;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Has no explicit constructor, so each new instance starts with every string property null and
	/// pas_de_calcul_ch true.
	/// </summary>
	internal class C_Z_DPE_2012_General
	{
		/// <summary>
		/// Static and not readonly, so one value is shared by every instance and any code in the
		/// assembly can replace it at run time.
		/// </summary>
		public static string Table_Z_DPE_General_2012 = "TABLE_Z_DPE_GENERAL_2012_PLACEHOLDER" ;

		
		////données statiques
		private bool _pas_de_calcul_ch ;

		
		#region "Propriétés"

		public string erreur_sur_le_dpe { get; set; }
		public bool pas_de_calcul_ch { get; set; } = true;
		
		/// <summary>
		/// Selections, entries and checkbox states are all kept as strings, including indexes and
		/// numbers, and no setter validates or converts them, so code reading them as numbers or
		/// booleans must handle null and unparsable text.
		/// </summary>
		public string Cmb_Activite { get; set; }
		public string Cmb_Activite_ADEME { get; set; }
		public string Cmb_Type_Batiment_SelectedIndex { get; set; }
		public string Cmb_Type_Batiment_detail { get; set; }
		public string TxtSurfaceHabitable { get; set; }
		public string TxtHauteurMoyenSousPlafond { get; set; }
		
		public string CmbDepartement_index { get; set; }
		public string CmbAltitude { get; set; }
		public string Cmb_annee_construction_nom_donnee { get; set; }
		public string TXT_annee_construction { get; set; }
		public string chk_presence_cheminee { get; set; }
		public string Cmb_Ventillation_id_donnee { get; set; }
		public string Cmb_Nb_niveau { get; set; }
		public string Cmb_DPE_Config_ECS_txt { get; set; }
		public string Cmb_DPE_Config_CH_txt { get; set; }
		public string Cmb_inertie_txt { get; set; }
		
		public string Cmb_Type_Transaction_index { get; set; }
		
		/// <summary>
		/// One overall flag plus one each for chauffage, ecs and clim; nothing here keeps the four
		/// consistent with each other.
		/// </summary>
		public string chk_methode_Facture { get; set; }
		public string chk_methode_Facture_chauffage { get; set; }
		public string chk_methode_Facture_ecs { get; set; }
		public string chk_methode_Facture_clim { get; set; }
		public string cbLogementRepresentatif { get; set; }
		public string chk_Facture_non_valides { get; set; }
		public string cmbFactureRaison { get; set; }
		/// <summary>
		/// Each value and letter here has a matching property with the _ERE suffix below; the two
		/// sets are stored independently.
		/// </summary>
		public string txtValEnergie { get; set; }
		public string txtValCout_Total { get; set; }
		public string txtValCo2 { get; set; }
		public string txtmodele_DPE { get; set; }
		public string methode_calcul { get; set; }
		public string txtLettreCo2 { get; set; }
		public string txtLettreEnergie { get; set; }
		public string txtValCout_Total_ERE { get; set; }
		public string txtValEnergie_ERE { get; set; }
		public string txtValCo2_ERE { get; set; }
		public string txtLettreCo2_ERE { get; set; }
		public string txtLettreEnergie_ERE { get; set; }
		
		/// <summary>
		/// Entier and partie are separate flags, so both can be set at once; nothing here makes
		/// them exclusive.
		/// </summary>
		public string Chk_tertiaire_batiment_entier { get; set; }
		public string Chk_tertiaire_batiment_partie { get; set; }
		public string Txt_tertiaire_batiment_partie { get; set; }
		public string Txt_tertiaire_S_Utile { get; set; }
		public string Chk_tertiaire_facture_energie { get; set; }
		
		public string Radio_Picture_Perfo_Maison_Schema { get; set; }
		public string CmbAltitude_valeur { get; set; }
		public string Cmb_entretien { get; set; }
		public string TxtConstatations_diverses { get; set; }
		public string Cmb_Nb_appartement { get; set; }
		public string Chk_chemin_sans_trappe { get; set; }
		public string Cmb_DPE_Config_Clim_nom_donnee { get; set; }
		public string Cmb_Type_Batiment_nom_donnee { get; set; }
		public string Cmb_Type_Batiment_type { get; set; }
		public string Cmb_Type_Transaction_nom_donnee { get; set; }
		public string Cmb_Ventillation_nom_donnee { get; set; }
		public string Annees_tarif_des_energies { get; set; }
		public string DPE_Quantite_energier_renouvellable { get; set; }
		public string DPE_Quantite_energier_renouvellable_indeterminee { get; set; }
		public string CmbDepartement_nom_donnee { get; set; }
		public string chk_non_chauffe { get; set; }
		/// <summary>
		/// Subscription costs sit in six separate strings (collective and individual, in plain, ERE
		/// and reel forms); no total is derived from them.
		/// </summary>
		public string Tarif_Cout_abonnement { get; set; }
		public string Tarif_Cout_abonnement_individuel { get; set; }
		public string Tarif_Cout_abonnement_ERE { get; set; }
		public string Tarif_Cout_abonnement_individuel_ERE { get; set; }
		public string Tarif_Cout_abonnement_reel { get; set; }
		public string Tarif_Cout_abonnement_reel_individuel { get; set; }
		public string Annees_des_factures_constatees { get; set; }
		public string Tableau_resultat_codee { get; set; }
		public string Check_mode_DPE_plus_actif { get; set; }
		public string Check_mode_DPE_plus_3CLModifiee { get; set; }
		public string Cmb_jours_absence_ete { get; set; }
		public string Cmb_jours_absence_hivers { get; set; }
		public string Cmb_Chauffage_dpe_plus { get; set; }
		public string Cmb_ECS_dpe_plus { get; set; }
		public string Cmb_Clim_dpe_plus { get; set; }
		public string Cmb_T_confort { get; set; }
		public string Cmb_T_reduit { get; set; }
		public string Cmb_nb_heure_reduit { get; set; }
		public string Cmb_Nb_occupant { get; set; }
		public string Cmb_equipement_ecs { get; set; }
		public string Cmb_exposition_bien_clim { get; set; }
		public string Txt_Constatations_conso_reelle_pr_3cl { get; set; }
		public string TxtConstatations_diverses2 { get; set; }
		public string Txt_num_ademe { get; set; }
		public string Txt_num_ademe2 { get; set; }
		public string Txt_XML_envoye { get; set; }
		public string Txt_XML_envoye_tag { get; set; }
		public string Txt_PDF_Envoye { get; set; }
		
		public string Txt_historique_ADEME_XML { get; set; }
		public string Txt_historique_ADEME_envoie_XML { get; set; }
		public string Txt_historique_ADEME_envoie_PDF { get; set; }
		public string Txt_historique_ADEME_details { get; set; }
		
		////commentaires documentaires
		public string commentaires_Ouvtrants { get; set; }
		/// <summary>
		/// One free-text comment per envelope or equipment group, independent of the others.
		/// </summary>
		public string commentaires_Ponts { get; set; }
		public string commentaires_Planchers { get; set; }
		public string commentaires_Plafonds { get; set; }
		public string commentaires_Murs { get; set; }
		public string commentaires_ENRs { get; set; }
		public string commentaires_ECSs { get; set; }
		public string commentaires_Clims { get; set; }
		public string commentaires_Chauffages { get; set; }
		public string Txt_commentaires_environnement { get; set; }
		
		////textes des boutons contenant les chemins des images
		public string PictureFacade_NO { get; set; }
		/// <summary>
		/// Picture paths for the four diagonal directions, for both façade and environment.
		/// </summary>
		public string PictureFacade_SE { get; set; }
		public string PictureFacade_NE { get; set; }
		public string PictureFacade_SO { get; set; }
		public string PictureEnv_NO { get; set; }
		public string PictureEnv_SE { get; set; }
		public string PictureEnv_NE { get; set; }
		public string PictureEnv_SO { get; set; }
		
		
		////Orientation généré selon les captures d'apres etude de l angle
		public string Cmb_T_clim { get; set; }
		/// <summary>
		/// Each picture property above has an orientation property for the same direction here, but
		/// they are not linked: changing a path leaves its orientation as it was.
		/// </summary>
		public string Cmb_facade_orientation_NO { get; set; }
		public string Cmb_facade_orientation_NE { get; set; }
		public string Cmb_facade_orientation_SE { get; set; }
		public string Cmb_facade_orientation_SO { get; set; }
		public string Cmb_env_orientation_NO { get; set; }
		public string Cmb_env_orientation_NE { get; set; }
		public string Cmb_env_orientation_SE { get; set; }
		public string Cmb_env_orientation_SO { get; set; }
		public string ventillation_Descriptions_fiche_technique { get; set; }
		public string ventillation_XML { get; set; }
		public string Version_logiciel { get; set; }
		public string dpe_vierge { get; set; }
		public string Ville_XML { get; set; }
		public string XML_Sauvagarde_stat { get; set; }
		public string XML_Sauvagarde_stat_ERE { get; set; }
		public string Txt_Cmb_Chauffage_dpe_plus { get; set; }
		public string Txt_Cmb_ECS_dpe_plus { get; set; }
		public string Txt_Cmb_Clim_dpe_plus { get; set; }
		public string Txt_surface_chauffee_logement { get; set; }
		public string Chk_Logement_chauffe_non_uniforme { get; set; }
		public string Chk_DPE_Mention { get; set; }
		public string Txt_Numero_Affaire { get; set; }
		public string Nb_Recommandations { get; set; }
		
		#endregion

		#region "Méthodes"

		/// <summary>
		/// Returns null in every case without reading any property, so callers must check for null
		/// before using the result.
		/// </summary>
		public C_DPE_Habitation Cmb_Type_Batiment ( )
		{
			return  null ;
		}

		/// <summary>
		/// Likewise returns null whatever the object's state, so a null check is needed at each
		/// call.
		/// </summary>
		public C_DPE_Type_transaction Cmb_Type_transaction ( )
		{
			return  null ;
		}
		#endregion
	}
}

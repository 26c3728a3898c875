/*
 * Holds the inputs and results of one diagnostic record as public auto-properties with no
 * behaviour of their own: nothing here validates, converts or cross-checks a value. Each property
 * keeps whatever a caller last assigned and starts as null, except the one bool, which starts as
 * false. Counts, surfaces, indices and flags all travel as text and are interpreted by the code
 * that reads them. The single static member is computed once for the type and shared by every
 * instance.
 */
using System.Reflection.Emit;
namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2012_General
    {

        /// <summary>
        /// Filled by a lookup call with a fixed numeric key, run once per type no later than the
        /// first access; as a public static field that is not readonly, any assignment changes it
        /// for every instance and every later reader.
        /// </summary>
        public static string Table_Z_DPE_General_2012 = Torlavo_langages.torlavo_langues.L3hoFlcqP6(364708);

        /// <summary>
        /// Only callers set this, so null means nothing was recorded, not that the record has no
        /// error.
        /// </summary>
        public string erreur_sur_le_dpe { get; set; }
        /// <summary>
        /// The only bool property, so it defaults to false on a new instance while every string
        /// property defaults to null.
        /// </summary>
        public bool pas_de_calcul_ch { get; set; }
        public string Cmb_Activite { get; set; }
        public string Cmb_Activite_ADEME { get; set; }
        public C_DPE_Habitation Cmb_Type_Batiment() { return null; }
        public C_DPE_Type_transaction Cmb_Type_transaction() { return null; }
        /// <summary>
        /// Separate from the object Cmb_Type_Batiment returns; nothing keeps this text index in
        /// step with the _detail, _nom_donnee or _type properties further down.
        /// </summary>
        public string Cmb_Type_Batiment_SelectedIndex { get; set; }
        public string Cmb_Type_Batiment_detail { get; set; }
        /// <summary>
        /// Quantities like this are stored as text, e.g. "85.5"; parsing, including the decimal
        /// separator, happens wherever the value is read.
        /// </summary>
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
        /// Four independent strings; setting the general one leaves the chauffage, ecs and clim
        /// ones unchanged.
        /// </summary>
        public string chk_methode_Facture { get; set; }
        public string chk_methode_Facture_chauffage { get; set; }
        public string chk_methode_Facture_ecs { get; set; }
        public string chk_methode_Facture_clim { get; set; }

        public string cbLogementRepresentatif { get; set; }
        public string chk_Facture_non_valides { get; set; }
        public string cmbFactureRaison { get; set; }


        /// <summary>
        /// A value and its letter below are independent; the class never derives a letter from a
        /// number, so the computing code must assign both.
        /// </summary>
        public string txtValEnergie { get; set; }
        public string txtValCout_Total { get; set; }
        public string txtValCout_Total_ERE { get; set; }
        public string txtValCo2 { get; set; }
        public string txtmodele_DPE { get; set; }
        public string methode_calcul { get; set; }
        public string txtLettreCo2 { get; set; }
        public string txtLettreEnergie { get; set; }
        /// <summary>
        /// The _ERE properties form a parallel set, each assigned on its own, with no fallback to
        /// the non-_ERE value when left null.
        /// </summary>
        public string txtValEnergie_ERE { get; set; }
        public string txtValCo2_ERE { get; set; }
        public string txtLettreCo2_ERE { get; set; }
        public string txtLettreEnergie_ERE { get; set; }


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
        /// <summary>
        /// The six subscription amounts, split into _individuel, _ERE and _reel variants, are
        /// separate text fields; no total or relation between them is computed here.
        /// </summary>
        public string Tarif_Cout_abonnement { get; set; }
        public string Tarif_Cout_abonnement_individuel { get; set; }
        public string Tarif_Cout_abonnement_ERE { get; set; }
        public string Tarif_Cout_abonnement_individuel_ERE { get; set; }
        public string Tarif_Cout_abonnement_reel { get; set; }
        public string Tarif_Cout_abonnement_reel_individuel { get; set; }
        public string Annees_des_factures_constatees { get; set; }
        public string CmbDepartement_nom_donnee { get; set; }
        public string chk_non_chauffe { get; set; }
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
        /// <summary>
        /// The send and history fields are independent strings, so keeping the _tag, PDF and
        /// history entries consistent is left to callers.
        /// </summary>
        public string Txt_XML_envoye { get; set; }
        public string Txt_XML_envoye_tag { get; set; }
        public string Txt_PDF_Envoye { get; set; }
        public string Txt_historique_ADEME_XML { get; set; }
        public string Txt_historique_ADEME_envoie_XML { get; set; }
        public string Txt_historique_ADEME_envoie_PDF { get; set; }
        public string Txt_historique_ADEME_details { get; set; }
        public string commentaires_Ouvtrants { get; set; }
        public string commentaires_Ponts { get; set; }
        public string commentaires_Planchers { get; set; }
        public string commentaires_Plafonds { get; set; }
        public string commentaires_Murs { get; set; }
        public string commentaires_ENRs { get; set; }
        public string commentaires_ECSs { get; set; }
        public string commentaires_Clims { get; set; }
        public string commentaires_Chauffages { get; set; }


        public string Txt_commentaires_environnement { get; set; }
        /// <summary>
        /// The eight picture fields and the eight orientation fields below use NO, SE, NE and SO
        /// suffixes; no field is tied to another in code, so each must be set by name.
        /// </summary>
        public string PictureFacade_NO { get; set; }
        public string PictureFacade_SE { get; set; }
        public string PictureFacade_NE { get; set; }
        public string PictureFacade_SO { get; set; }
        public string PictureEnv_NO { get; set; }
        public string PictureEnv_SE { get; set; }
        public string PictureEnv_NE { get; set; }
        public string PictureEnv_SO { get; set; }
        public string Cmb_T_clim { get; set; }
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
        public string XML_Sauvagarde_stat { get; set; }
        public string Ville_XML { get; set; }
        public string XML_Sauvagarde_stat_ERE { get; set; }
        public string Txt_Cmb_Chauffage_dpe_plus { get; set; }
        public string Txt_Cmb_ECS_dpe_plus { get; set; }
        public string Txt_Cmb_Clim_dpe_plus { get; set; }
        public string Txt_surface_chauffee_logement { get; set; }
        public string Chk_Logement_chauffe_non_uniforme { get; set; }
        public string Chk_DPE_Mention { get; set; }
        public string Txt_Numero_Affaire { get; set; }
        /// <summary>
        /// A count held as text like the other quantities, so a reader must parse it and handle
        /// null when it was never assigned.
        /// </summary>
        public string Nb_Recommandations { get; set; }




    }
}

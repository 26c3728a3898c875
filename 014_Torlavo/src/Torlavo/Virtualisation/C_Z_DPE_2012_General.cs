/*
 * Holds the general zone of a DPE record, from the form's choices and entries to its results,
 * history, comments, photo references and saved XML, as settable properties with no logic of their
 * own. Every property except pas_de_calcul_ch is a string, so any parsing, checking or conversion
 * is left to the code that reads or writes them. A static constructor runs once, before the type
 * is first used, and fills the shared Table_Z_DPE_General_2012 text. Each instance keeps its own
 * property values, and the regions group them by the form's block codes.
 */
using BibliothequeCG;
using Torlavo.Toolbox;
using System;

namespace Torlavo.Virtualisation
{
    class C_Z_DPE_2012_General
    {
        #region Généralités
        /// <summary>
        /// C# runs this once per application domain, before the first access to a static member or
        /// the first instance. If anything in it throws, every later use of the class fails with a
        /// TypeInitializationException, not only the first one.
        /// </summary>
        static C_Z_DPE_2012_General()
        {
            // Runs ahead of the text lookup below, which goes through Main_GCL.Z_Fnt_General. Keep
            // this order if the constructor is changed.
            lcl_Main_Cg_3D.Instanciate_transaction_et_exploitation__objet_Z_Fnt_General();
            // The numeric argument is passed through as it stands, and the returned text becomes
            // the shared value for every instance.
            Table_Z_DPE_General_2012 = Main_GCL.Z_Fnt_General.langue_texte(159466); // Consultation des tables

        }


        /// <summary>
        /// Static field initialisers run before the static constructor body, so this null is
        /// replaced by the lookup result before any outside code can read the field. It is public
        /// and not readonly, so any caller can still overwrite it for all instances.
        /// </summary>
        public static string Table_Z_DPE_General_2012 = null;


        /// <summary>
        /// The return type is a building-type class, while the Cmb_Type_Batiment_* string
        /// properties below hold the choice itself as text.
        /// </summary>
        public C_DPE_Habitation Cmb_Type_Batiment()
        {
            return null;
        }


        public C_DPE_Type_transaction Cmb_Type_transaction()
        {
            return null;
        }

        #endregion Généralités

        #region Zone_Général

        #region Tous  
        /// <summary>
        /// Starts as null; nothing in this class fills it or clears it.
        /// </summary>
        public string erreur_sur_le_dpe { get; set; }
        /// <summary>
        /// The only non-string property, and the only one that starts with a value other than null:
        /// true until a caller sets it.
        /// </summary>
        public bool pas_de_calcul_ch { get; set; } = true;
        #endregion Tous  

        #region Général  BC10 - Catastrophe - Activité BC11 - Type montré à l'acheteur/locataire BC12 - Type de DPE (Individuel Green Value)
        /// <summary>
        /// Two separate activity values are kept side by side, and nothing here keeps them in step.
        /// </summary>
        public string Cmb_Activite { get; set; }
        public string Cmb_Activite_ADEME { get; set; }
        #endregion

        #region 'Général BC13'  Estimation des conso. fumigation imperméabilisant
        #endregion Général BC13 - Estimation des conso. fumigation imperméabilisant

        #region : 'Généralite BC18 - Type de bâtiment montré BC27 - Type de DPE (Collectif ADEME)
        /// <summary>
        /// Although named as an index, it is kept as a string, so a caller must convert it before
        /// using it as a list position.
        /// </summary>
        public string Cmb_Type_Batiment_SelectedIndex { get; set; }
        public string Cmb_Type_Batiment_detail { get; set; }
        #endregion Généralite

        #region : 'Généralite BC19 - 
        /// <summary>
        /// Surface and ceiling height are stored as text, and any parsing and its number format
        /// belong to the reader.
        /// </summary>
        public string TxtSurfaceHabitable { get; set; }
        public string TxtHauteurMoyenSousPlafond { get; set; }
        #endregion Généralite BC19 - TxtSurfaceHabitable, TxtHauteurMoyenSousPlafond

        #region : 'Généralite BC20'         'CmbDepartement_1.ItemsSource'
        /// <summary>
        /// Department index, with the matching department name kept in CmbDepartement_nom_donnee
        /// further down. The class does not tie the two together.
        /// </summary>
        public string CmbDepartement_index { get; set; }

        /// <summary>
        /// Kept alongside CmbAltitude_valeur further down, and setting one leaves the other
        /// unchanged.
        /// </summary>
        public string CmbAltitude { get; set; }
        #endregion Généralite BC20

        #region : 'Généralite BC21 des généralités
        /// <summary>
        /// The year is held both as a data name and as free text, with no check that they agree.
        /// </summary>
        public string Cmb_annee_construction_nom_donnee { get; set; }
        public string TXT_annee_construction { get; set; }

        #endregion             

        #region : 'Généralite BC22  - Logement présente une cheminée présence chk_presence_cheminee
        /// <summary>
        /// A checkbox state stored as a string, like the other chk_ and Chk_ properties, so its
        /// text form is a contract with the callers.
        /// </summary>
        public string chk_presence_cheminee { get; set; }
        #endregion

        #region : 'Généralite BC23 - Ventillation 'Cmb_Ventillation.ItemsSource'
        public string Cmb_Ventillation_id_donnee { get; set; }
        #endregion Généralite BC23


        #region : 'Généralite BC24 - Config logement
        /// <summary>
        /// Level count and the hot-water, heating and inertia configurations are kept as display
        /// text, not as codes.
        /// </summary>
        public string Cmb_Nb_niveau { get; set; }
        public string Cmb_DPE_Config_ECS_txt { get; set; }
        public string Cmb_DPE_Config_CH_txt { get; set; }
        public string Cmb_inertie_txt { get; set; }
        #endregion Généralite BC24

        #region  'Généralite BC25' Mode de Transaction
        /// <summary>
        /// The transaction choice is also kept as a name in Cmb_Type_Transaction_nom_donnee, and
        /// the two are set independently.
        /// </summary>
        public string Cmb_Type_Transaction_index { get; set; }
        #endregion

        #region  'Généralite BC26 

        //  chk_methode_Facture
        public string chk_methode_Facture { get; set; }
        //  chk_methode_Facture_chauffage
        public string chk_methode_Facture_chauffage { get; set; }
        // chk_methode_Facture_ecs
        public string chk_methode_Facture_ecs { get; set; }
        //   chk_methode_Facture_clim
        public string chk_methode_Facture_clim { get; set; }

        // cbLogementRepresentatif            
        public string cbLogementRepresentatif { get; set; }

        //  chk_Facture_non_valides
        public string chk_Facture_non_valides { get; set; }

        //  cmbFactureRaison
        public string cmbFactureRaison { get; set; }

        #endregion

        #region    'Généralite BC45 - valeur de dpe txtValEnergie, txtValCout_Total, txtValCo2
        /// <summary>
        /// Result values stay strings, so rounding and units follow whatever text the caller
        /// writes.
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
        /// The _ERE properties repeat the energy, CO2 and letter results as a second set that is
        /// stored separately from the plain ones.
        /// </summary>
        public string txtValEnergie_ERE { get; set; }
        public string txtValCo2_ERE { get; set; }
        public string txtLettreCo2_ERE { get; set; }
        public string txtLettreEnergie_ERE { get; set; }



        #endregion         


        #region  'Généralité BC51 -
        /// <summary>
        /// The whole-building and part-of-building flags are separate strings, so nothing here
        /// stops both from being set at once.
        /// </summary>
        public string Chk_tertiaire_batiment_entier { get; set; }
        public string Chk_tertiaire_batiment_partie { get; set; }
        public string Txt_tertiaire_batiment_partie { get; set; }
        public string Txt_tertiaire_S_Utile { get; set; }
        public string Chk_tertiaire_facture_energie { get; set; }
        #endregion Généralité BC51

        #region : 'Généralite BC52      'Radio_Picture_Perfo_Maison_Schema
        /// <summary>
        /// The whole schema choice fits in this single string.
        /// </summary>
        public string Radio_Picture_Perfo_Maison_Schema { get; set; }
        #endregion Généralite BC52


        public string CmbAltitude_valeur { get; set; }

        #endregion : 'Général BC27', BC28, 'Généralite BC29, 'Généralite BC30', 


        #region Zone_Activite BC32 - Collectif BC33 - Individuel

        //'Activité et généralité

        #endregion


        #region Zone_ventillation BC34  Modes Options de calcul

        //'Options de calcul


        public string Cmb_entretien { get; set; }
        /// <summary>
        /// TxtConstatations_diverses2 further down is a second, separate notes field.
        /// </summary>
        public string TxtConstatations_diverses { get; set; }

        #endregion

        #region Zone_Programmation BC35 - Batiment collectif BC36 - Copro nouvelle config BC37 - Copro ancienne config
        //'Options de calcul

        public string Cmb_Nb_appartement { get; set; }
        /// <summary>
        /// Per its comment, this holds a checkbox's IsChecked state written out as text.
        /// </summary>
        public string Chk_chemin_sans_trappe { get; set; }  // IsChecked
        public string Cmb_DPE_Config_Clim_nom_donnee { get; set; }
        public string Cmb_Type_Batiment_nom_donnee { get; set; }
        /// <summary>
        /// Per its comment, this holds the control's Tag, while the name is in
        /// Cmb_Type_Batiment_nom_donnee.
        /// </summary>
        public string Cmb_Type_Batiment_type { get; set; }  // Tag
        public string Cmb_Type_Transaction_nom_donnee { get; set; }



        public string Cmb_Ventillation_nom_donnee { get; set; }
        public string Annees_tarif_des_energies { get; set; }
        public string DPE_Quantite_energier_renouvellable { get; set; }
        public string DPE_Quantite_energier_renouvellable_indeterminee { get; set; }
        public string CmbDepartement_nom_donnee { get; set; }
        public string chk_non_chauffe { get; set; }
        /// <summary>
        /// Six subscription-cost strings cover the collective, individual, ERE and real cases, and
        /// each one is set on its own.
        /// </summary>
        public string Tarif_Cout_abonnement { get; set; }
        public string Tarif_Cout_abonnement_individuel { get; set; }
        public string Tarif_Cout_abonnement_ERE { get; set; }
        public string Tarif_Cout_abonnement_individuel_ERE { get; set; }
        public string Tarif_Cout_abonnement_reel { get; set; }
        public string Tarif_Cout_abonnement_reel_individuel { get; set; }

        public string Annees_des_factures_constatees { get; set; }

        /// <summary>
        /// Holds the encoded result table as one opaque string, and the class neither encodes it
        /// nor decodes it.
        /// </summary>
        public string Tableau_resultat_codee { get; set; }

        /// <summary>
        /// Two separate mode flags, each stored as text, and they are not made to exclude each
        /// other.
        /// </summary>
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

        #endregion


        #region Zone_Historique BC38
        //  Historique
        public string Txt_num_ademe { get; set; }
        /// <summary>
        /// A second number is kept beside Txt_num_ademe, and neither one is validated here.
        /// </summary>
        public string Txt_num_ademe2 { get; set; }

        /// <summary>
        /// The sent XML and its tag are stored as two strings that can drift apart.
        /// </summary>
        public string Txt_XML_envoye { get; set; }

        public string Txt_XML_envoye_tag { get; set; }

        public string Txt_PDF_Envoye { get; set; }

        public string Txt_historique_ADEME_XML { get; set; }

        public string Txt_historique_ADEME_envoie_XML { get; set; }
        public string Txt_historique_ADEME_envoie_PDF { get; set; }
        public string Txt_historique_ADEME_details { get; set; }
        #endregion

        #region Zone_Commentaire BC39

        //  Commentaire
        public string commentaires_Ouvtrants { get; set; }
        /// <summary>
        /// One free-text comment per building part, each null until a caller sets it.
        /// </summary>
        public string commentaires_Ponts { get; set; }
        public string commentaires_Planchers { get; set; }
        public string commentaires_Plafonds { get; set; }
        public string commentaires_Murs { get; set; }
        public string commentaires_ENRs { get; set; }
        public string commentaires_ECSs { get; set; }
        public string commentaires_Clims { get; set; }
        public string commentaires_Chauffages { get; set; }

        //  Commentaire maison environnement
        public string Txt_commentaires_environnement { get; set; }

        // Photo maison environnement
        public string PictureFacade_NO { get; set; }
        /// <summary>
        /// The façade and environment photo references are held per compass direction as strings,
        /// in the same directions as the orientation combos below.
        /// </summary>
        public string PictureFacade_SE { get; set; }
        public string PictureFacade_NE { get; set; }
        public string PictureFacade_SO { get; set; }

        public string PictureEnv_NO { get; set; }
        public string PictureEnv_SE { get; set; }
        public string PictureEnv_NE { get; set; }
        public string PictureEnv_SO { get; set; }

        public string Cmb_T_clim { get; set; }

        // Orientation maison environnement
        public string Cmb_facade_orientation_NO { get; set; }
        /// <summary>
        /// Each direction has its own orientation value, and nothing links it to the matching photo
        /// property.
        /// </summary>
        public string Cmb_facade_orientation_NE { get; set; }
        public string Cmb_facade_orientation_SE { get; set; }
        public string Cmb_facade_orientation_SO { get; set; }
        public string Cmb_env_orientation_NO { get; set; }
        public string Cmb_env_orientation_NE { get; set; }
        public string Cmb_env_orientation_SE { get; set; }
        public string Cmb_env_orientation_SO { get; set; }


        #endregion

        #region : Zone_Ventillation BC40
        /// <summary>
        /// Ventilation data kept both as a description and as XML.
        /// </summary>
        public string ventillation_Descriptions_fiche_technique { get; set; }
        public string ventillation_XML { get; set; }
        public string Version_logiciel { get; set; }
        public string dpe_vierge { get; set; }

        /// <summary>
        /// The plain and ERE XML saves are kept in two strings that are written independently.
        /// </summary>
        public string XML_Sauvagarde_stat { get; set; }

        public string Ville_XML { get; set; }

        public string XML_Sauvagarde_stat_ERE { get; set; }

        /// <summary>
        /// Text forms of the three DPE+ combos, stored apart from Cmb_Chauffage_dpe_plus and its
        /// siblings.
        /// </summary>
        public string Txt_Cmb_Chauffage_dpe_plus { get; set; }
        public string Txt_Cmb_ECS_dpe_plus { get; set; }
        public string Txt_Cmb_Clim_dpe_plus { get; set; }
        public string Txt_surface_chauffee_logement { get; set; }
        public string Chk_Logement_chauffe_non_uniforme { get; set; }
        public string Chk_DPE_Mention { get; set; }
        public string Txt_Numero_Affaire { get; set; }
        /// <summary>
        /// The recommendation count is a string, so a caller must parse it before doing any
        /// arithmetic with it.
        /// </summary>
        public string Nb_Recommandations { get; set; }



        #endregion
    }

}

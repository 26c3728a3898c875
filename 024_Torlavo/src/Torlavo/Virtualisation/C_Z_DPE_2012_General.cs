/*
 * Holds the general DPE form data as plain fields: one static string shared process-wide, one
 * bool, and many private strings. Each string is exposed by a public property whose getter returns
 * its field and whose setter writes that field only when the new value differs. No member reads,
 * parses, validates or converts any value, so text such as a surface, an index or a checkbox state
 * is kept exactly as the caller gives it, and any meaning is applied by the callers. Setting one
 * property never changes another and raises no event. The two methods that return C_DPE_Habitation
 * and C_DPE_Type_transaction return null on every call.
 */
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using Torlavo.Virtualisation;
using VIBlend.WinForms.Controls;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// No constructor or field initializer assigns anything, so a new instance reads null from
    /// every string property and false from pas_de_calcul_ch. Code that formats, parses or
    /// concatenates these values right after construction must be ready for null.
    /// </summary>
    internal class C_Z_DPE_2012_General
    {
        /// <summary>
        /// Because it is static, there is one value for the whole process rather than one per
        /// instance. It starts null, any code that can see this internal class can overwrite it,
        /// and every reader sees the last value written.
        /// </summary>
        public static string Table_Z_DPE_General_2012;

        /// <summary>
        /// Reads no field and builds nothing; the result is null on every call. Dereferencing the
        /// returned C_DPE_Habitation without a null check throws NullReferenceException.
        /// </summary>
        public C_DPE_Habitation Cmb_Type_Batiment()
        {
            return null;
        }

        /// <summary>
        /// Like Cmb_Type_Batiment, this ignores the instance state and returns null. The stored
        /// transaction values Cmb_Type_Transaction_index and Cmb_Type_Transaction_nom_donnee are
        /// not used to produce an object here.
        /// </summary>
        public C_DPE_Type_transaction Cmb_Type_transaction()
        {
            return null;
        }

        /// <summary>
        /// This is the only bool backing field, so it defaults to false instead of null. Every
        /// other field below is a string that starts null.
        /// </summary>
        private bool _pas_de_calcul_ch;
        /// <summary>
        /// Each string field below backs exactly one public property of the same name without the
        /// leading underscore. Nothing else in the class touches these fields, so their values
        /// change only through those setters.
        /// </summary>
        private string _Cmb_Activite;
        private string _Cmb_Activite_ADEME;
        private string _erreur_sur_le_dpe;
        /// <summary>
        /// Holds an index as text, for example "2" rather than 2. Any arithmetic or list lookup
        /// needs a parse by the caller, and "" or null passes through unchanged.
        /// </summary>
        private string _Cmb_Type_Batiment_SelectedIndex;
        private string _Cmb_Type_Batiment_detail;
        private string _TxtSurfaceHabitable;
        private string _TxtHauteurMoyenSousPlafond;
        private string _CmbDepartement_index;
        private string _CmbAltitude;
        private string _Cmb_annee_construction_nom_donnee;
        private string _TXT_annee_construction;
        /// <summary>
        /// Stored as a string even though the name starts with chk. "True", "1" or any other text
        /// is kept as given, and no value has a special meaning inside this class.
        /// </summary>
        private string _chk_presence_cheminee;
        private string _Cmb_Ventillation_id_donnee;
        private string _Cmb_Nb_niveau;
        private string _Cmb_DPE_Config_ECS_txt;
        private string _Cmb_DPE_Config_CH_txt;
        private string _Cmb_inertie_txt;
        private string _Cmb_Type_Transaction_index;
        private string _chk_methode_Facture;
        private string _chk_methode_Facture_chauffage;
        private string _chk_methode_Facture_ecs;
        private string _chk_methode_Facture_clim;
        private string _cbLogementRepresentatif;
        private string _chk_Facture_non_valides;
        private string _cmbFactureRaison;
        /// <summary>
        /// The numeric results and the letters held in _txtLettreCo2 and _txtLettreEnergie are
        /// separate fields. Writing a value does not recompute or clear its letter, so the two
        /// match only if the caller sets both.
        /// </summary>
        private string _txtValEnergie;
        private string _txtValCout_Total;
        private string _txtValCo2;
        private string _txtmodele_DPE;
        private string _methode_calcul;
        private string _txtLettreCo2;
        private string _txtLettreEnergie;
        /// <summary>
        /// The _ERE fields are distinct from the fields with the same base name. No code here
        /// copies between the two sets, so _txtValEnergie and _txtValEnergie_ERE can hold unrelated
        /// text.
        /// </summary>
        private string _txtValCout_Total_ERE;
        private string _txtValEnergie_ERE;
        private string _txtValCo2_ERE;
        private string _txtLettreCo2_ERE;
        private string _txtLettreEnergie_ERE;
        private string _Chk_tertiaire_batiment_entier;
        private string _Chk_tertiaire_batiment_partie;
        private string _Txt_tertiaire_batiment_partie;
        private string _Txt_tertiaire_S_Utile;
        private string _Chk_tertiaire_facture_energie;
        private string _Radio_Picture_Perfo_Maison_Schema;
        private string _CmbAltitude_valeur;
        private string _Cmb_entretien;
        private string _TxtConstatations_diverses;
        private string _Cmb_Nb_appartement;
        private string _Chk_chemin_sans_trappe;
        private string _Cmb_DPE_Config_Clim_nom_donnee;
        private string _Cmb_Type_Batiment_nom_donnee;
        private string _Cmb_Type_Batiment_type;
        private string _Cmb_Type_Transaction_nom_donnee;
        private string _Cmb_Ventillation_nom_donnee;
        private string _Annees_tarif_des_energies;
        private string _DPE_Quantite_energier_renouvellable;
        private string _DPE_Quantite_energier_renouvellable_indeterminee;
        private string _CmbDepartement_nom_donnee;
        private string _chk_non_chauffe;
        /// <summary>
        /// Six tariff strings, covering the base, individuel, ERE and reel variants, are kept
        /// apart. Setting Tarif_Cout_abonnement leaves the individuel, ERE and reel fields as they
        /// were.
        /// </summary>
        private string _Tarif_Cout_abonnement;
        private string _Tarif_Cout_abonnement_individuel;
        private string _Tarif_Cout_abonnement_ERE;
        private string _Tarif_Cout_abonnement_individuel_ERE;
        private string _Tarif_Cout_abonnement_reel;
        private string _Tarif_Cout_abonnement_reel_individuel;
        private string _Annees_des_factures_constatees;
        /// <summary>
        /// Kept as an opaque string. This class neither encodes nor decodes it, so its format is
        /// defined entirely by whatever code writes and reads it.
        /// </summary>
        private string _Tableau_resultat_codee;
        private string _Check_mode_DPE_plus_actif;
        private string _Check_mode_DPE_plus_3CLModifiee;
        private string _Cmb_jours_absence_ete;
        private string _Cmb_jours_absence_hivers;
        private string _Cmb_Chauffage_dpe_plus;
        private string _Cmb_ECS_dpe_plus;
        private string _Cmb_Clim_dpe_plus;
        private string _Cmb_T_confort;
        private string _Cmb_T_reduit;
        private string _Cmb_nb_heure_reduit;
        private string _Cmb_Nb_occupant;
        private string _Cmb_equipement_ecs;
        private string _Cmb_exposition_bien_clim;
        private string _Txt_Constatations_conso_reelle_pr_3cl;
        private string _TxtConstatations_diverses2;
        private string _Txt_num_ademe;
        private string _Txt_num_ademe2;
        /// <summary>
        /// The XML, PDF and history fields can hold text of any length. The setters impose no limit
        /// and no format check, so an empty string, null or a full document are all stored the same
        /// way.
        /// </summary>
        private string _Txt_XML_envoye;
        private string _Txt_XML_envoye_tag;
        private string _Txt_PDF_Envoye;
        private string _Txt_historique_ADEME_XML;
        private string _Txt_historique_ADEME_envoie_XML;
        private string _Txt_historique_ADEME_envoie_PDF;
        private string _Txt_historique_ADEME_details;
        private string _commentaires_Ouvtrants;
        private string _commentaires_Ponts;
        private string _commentaires_Planchers;
        private string _commentaires_Plafonds;
        private string _commentaires_Murs;
        private string _commentaires_ENRs;
        private string _commentaires_ECSs;
        private string _commentaires_Clims;
        private string _commentaires_Chauffages;
        private string _Txt_commentaires_environnement;
        /// <summary>
        /// Each orientation suffix (NO, SE, NE, SO) has its own field for facade pictures and for
        /// env pictures, eight fields in all. A value set under NO never shows up under NE or any
        /// other suffix.
        /// </summary>
        private string _PictureFacade_NO;
        private string _PictureFacade_SE;
        private string _PictureFacade_NE;
        private string _PictureFacade_SO;
        private string _PictureEnv_NO;
        private string _PictureEnv_SE;
        private string _PictureEnv_NE;
        private string _PictureEnv_SO;
        private string _Cmb_T_clim;
        /// <summary>
        /// The orientation combo values use the same four suffixes as the picture fields, but they
        /// are separate fields. Changing PictureFacade_NO does not touch
        /// _Cmb_facade_orientation_NO, and the reverse holds too.
        /// </summary>
        private string _Cmb_facade_orientation_NO;
        private string _Cmb_facade_orientation_NE;
        private string _Cmb_facade_orientation_SE;
        private string _Cmb_facade_orientation_SO;
        private string _Cmb_env_orientation_NO;
        private string _Cmb_env_orientation_NE;
        private string _Cmb_env_orientation_SE;
        private string _Cmb_env_orientation_SO;
        private string _ventillation_Descriptions_fiche_technique;
        private string _ventillation_XML;
        private string _Version_logiciel;
        private string _dpe_vierge;
        private string _XML_Sauvagarde_stat;
        private string _Ville_XML;
        private string _XML_Sauvagarde_stat_ERE;
        private string _Txt_Cmb_Chauffage_dpe_plus;
        private string _Txt_Cmb_ECS_dpe_plus;
        private string _Txt_Cmb_Clim_dpe_plus;
        private string _Txt_surface_chauffee_logement;
        private string _Chk_Logement_chauffe_non_uniforme;
        private string _Chk_DPE_Mention;
        private string _Txt_Numero_Affaire;
        /// <summary>
        /// Even with Nb in the name, this is a string, so a count of 4 is held as "4". Any numeric
        /// comparison or loop bound built from it needs a parse by the caller.
        /// </summary>
        private string _Nb_Recommandations;

        /// <summary>
        /// The getter hands back whatever string was last stored, or null if nothing has been set.
        /// No default message is substituted.
        /// </summary>
        public string erreur_sur_le_dpe
        {
            get
            {
                return _erreur_sur_le_dpe;
            }
            set
            {
                // For strings, != compares content ordinally and with case, so "Erreur" replaces
                // "erreur", while an equal string from another instance leaves the old reference
                // in place. Null equals only null: null over null does nothing, and null over "x"
                // stores null.
                if (_erreur_sur_le_dpe != value)
                    _erreur_sur_le_dpe = value;

            }
        }
        /// <summary>
        /// Unlike its neighbours, this is a bool property. On a new instance, setting false is
        /// skipped because the field already holds false, and setting true writes it.
        /// </summary>
        public bool pas_de_calcul_ch
        {
            get
            {
                return _pas_de_calcul_ch;
            }
            set
            {
                // This is a value comparison of two bools. Skipping the write changes nothing
                // observable, since the field would have received the same value anyway.
                if (value != _pas_de_calcul_ch)
                    _pas_de_calcul_ch = value;
            }
        }
        /// <summary>
        /// Stores the text as given. No lookup links it to Cmb_Activite_ADEME, so the two can
        /// disagree unless the caller sets both.
        /// </summary>
        public string Cmb_Activite
        {
            get
            {
                return _Cmb_Activite;
            }
            set
            {
                if (_Cmb_Activite != value)
                    _Cmb_Activite = value;
            }
        }
        /// <summary>
        /// Independent of Cmb_Activite. Setting this one to "" leaves Cmb_Activite with its
        /// previous text, and the reverse holds too.
        /// </summary>
        public string Cmb_Activite_ADEME
        {
            get
            {
                return _Cmb_Activite_ADEME;
            }
            set
            {
                if (_Cmb_Activite_ADEME != value)
                    _Cmb_Activite_ADEME = value;
            }
        }
        /// <summary>
        /// The index is kept as text, so 2 round-trips as "2". Nothing checks that it agrees with
        /// Cmb_Type_Batiment_detail, Cmb_Type_Batiment_nom_donnee or Cmb_Type_Batiment_type.
        /// </summary>
        public string Cmb_Type_Batiment_SelectedIndex
        {
            get
            {
                return _Cmb_Type_Batiment_SelectedIndex;
            }
            set
            {
                // The inequality check only avoids storing an identical string again. Setting "02"
                // over "2" still writes, because the comparison is on characters, not on the
                // number they spell.
                if (_Cmb_Type_Batiment_SelectedIndex != value)
                    _Cmb_Type_Batiment_SelectedIndex = value;
            }
        }
        /// <summary>
        /// Free text stored verbatim, with no trimming. " T3" and "T3" are different values, and
        /// writing either over the other replaces the field.
        /// </summary>
        public string Cmb_Type_Batiment_detail
        {
            get
            {
                return _Cmb_Type_Batiment_detail;
            }
            set
            {
                if (_Cmb_Type_Batiment_detail != value)
                    _Cmb_Type_Batiment_detail = value;
            }
        }

        /// <summary>
        /// No numeric parsing happens here, so "85,5" and "85.5" are both stored as typed. Which
        /// separator works later depends on the culture used wherever the text is converted.
        /// </summary>
        public string TxtSurfaceHabitable
        {
            get
            {
                return _TxtSurfaceHabitable;
            }
            set
            {
                if (_TxtSurfaceHabitable != value)
                    _TxtSurfaceHabitable = value;
            }
        }
        /// <summary>
        /// This setter applies no range check, so "-1" and "abc" are stored just like "2.5". Any
        /// validation has to happen in the code that consumes the value.
        /// </summary>
        public string TxtHauteurMoyenSousPlafond
        {
            get
            {
                return _TxtHauteurMoyenSousPlafond;
            }
            set
            {
                if (_TxtHauteurMoyenSousPlafond != value)
                    _TxtHauteurMoyenSousPlafond = value;
            }
        }
        /// <summary>
        /// Stored separately from CmbDepartement_nom_donnee. Changing the index here does not
        /// update the name, so a caller that changes one should set the other too if both are read
        /// later.
        /// </summary>
        public string CmbDepartement_index
        {
            get
            {
                return _CmbDepartement_index;
            }
            set
            {
                if (_CmbDepartement_index != value)
                    _CmbDepartement_index = value;
            }
        }
        /// <summary>
        /// Kept apart from CmbAltitude_valeur. The two strings are never derived from each other
        /// inside this class.
        /// </summary>
        public string CmbAltitude
        {
            get
            {
                return _CmbAltitude;
            }
            set
            {
                if (_CmbAltitude != value)
                    _CmbAltitude = value;
            }
        }
        /// <summary>
        /// Holds a name string, while TXT_annee_construction holds free text. Setting one never
        /// fills in the other.
        /// </summary>
        public string Cmb_annee_construction_nom_donnee
        {
            get
            {
                return _Cmb_annee_construction_nom_donnee;
            }
            set
            {
                if (_Cmb_annee_construction_nom_donnee != value)
                    _Cmb_annee_construction_nom_donnee = value;
            }
        }
        /// <summary>
        /// A year entered as "1975" stays a string. Comparisons such as "1975" &lt; "2001" done as
        /// strings would be ordinal, so numeric logic needs a parse first.
        /// </summary>
        public string TXT_annee_construction
        {
            get
            {
                return _TXT_annee_construction;
            }
            set
            {
                if (_TXT_annee_construction != value)
                    _TXT_annee_construction = value;
            }
        }
        /// <summary>
        /// The checkbox state is held as text. A caller reading "False" versus null must decide
        /// which one means unchecked, because this property treats both as ordinary values.
        /// </summary>
        public string chk_presence_cheminee
        {
            get
            {
                return _chk_presence_cheminee;
            }
            set
            {
                if (_chk_presence_cheminee != value)
                    _chk_presence_cheminee = value;
            }
        }
        /// <summary>
        /// Stored independently of Cmb_Ventillation_nom_donnee, ventillation_XML and
        /// ventillation_Descriptions_fiche_technique. None of those is refreshed when this value
        /// changes.
        /// </summary>
        public string Cmb_Ventillation_id_donnee
        {
            get
            {
                return _Cmb_Ventillation_id_donnee;
            }
            set
            {
                if (_Cmb_Ventillation_id_donnee != value)
                    _Cmb_Ventillation_id_donnee = value;
            }
        }
        /// <summary>
        /// Kept as text, for example "2". Values that are not whole numbers, such as "2.5" or
        /// "deux", are accepted without complaint.
        /// </summary>
        public string Cmb_Nb_niveau
        {
            get
            {
                return _Cmb_Nb_niveau;
            }
            set
            {
                if (_Cmb_Nb_niveau != value)
                    _Cmb_Nb_niveau = value;
            }
        }
        /// <summary>
        /// Free text for the configuration line. It has no link to Cmb_DPE_Config_CH_txt or
        /// Cmb_DPE_Config_Clim_nom_donnee.
        /// </summary>
        public string Cmb_DPE_Config_ECS_txt
        {
            get
            {
                return _Cmb_DPE_Config_ECS_txt;
            }
            set
            {
                if (_Cmb_DPE_Config_ECS_txt != value)
                    _Cmb_DPE_Config_ECS_txt = value;
            }
        }
        public string Cmb_DPE_Config_CH_txt
        {
            get
            {
                return _Cmb_DPE_Config_CH_txt;
            }
            set
            {
                if (_Cmb_DPE_Config_CH_txt != value)
                    _Cmb_DPE_Config_CH_txt = value;
            }
        }
        /// <summary>
        /// Stored verbatim. Any mapping from this text to a calculation parameter lies outside this
        /// class.
        /// </summary>
        public string Cmb_inertie_txt
        {
            get
            {
                return _Cmb_inertie_txt;
            }
            set
            {
                if (_Cmb_inertie_txt != value)
                    _Cmb_inertie_txt = value;
            }
        }

        /// <summary>
        /// Parallel to Cmb_Type_Transaction_nom_donnee but not synchronised with it.
        /// Cmb_Type_transaction() also ignores both values and returns null.
        /// </summary>
        public string Cmb_Type_Transaction_index
        {
            get
            {
                return _Cmb_Type_Transaction_index;
            }
            set
            {
                if (_Cmb_Type_Transaction_index != value)
                    _Cmb_Type_Transaction_index = value;
            }
        }
        /// <summary>
        /// The four chk_methode_Facture properties are separate fields. Setting this general one
        /// does not cascade to the chauffage, ecs or clim variants.
        /// </summary>
        public string chk_methode_Facture
        {
            get
            {
                return _chk_methode_Facture;
            }
            set
            {
                if (_chk_methode_Facture != value)
                    _chk_methode_Facture = value;
            }
        }
        /// <summary>
        /// Written on its own. Turning this to "True" leaves chk_methode_Facture and the ecs and
        /// clim variants exactly as they were.
        /// </summary>
        public string chk_methode_Facture_chauffage
        {
            get
            {
                return _chk_methode_Facture_chauffage;
            }
            set
            {
                if (_chk_methode_Facture_chauffage != value)
                    _chk_methode_Facture_chauffage = value;
            }
        }
        public string chk_methode_Facture_ecs
        {
            get
            {
                return _chk_methode_Facture_ecs;
            }
            set
            {
                if (_chk_methode_Facture_ecs != value)
                    _chk_methode_Facture_ecs = value;
            }
        }
        public string chk_methode_Facture_clim
        {
            get
            {
                return _chk_methode_Facture_clim;
            }
            set
            {
                if (_chk_methode_Facture_clim != value)
                    _chk_methode_Facture_clim = value;
            }
        }
        public string cbLogementRepresentatif
        {
            get
            {
                return _cbLogementRepresentatif;
            }
            set
            {
                if (_cbLogementRepresentatif != value)
                    _cbLogementRepresentatif = value;
            }
        }
        /// <summary>
        /// Independent of cmbFactureRaison. Storing a reason does not imply anything about this
        /// flag, and clearing the flag does not clear the reason.
        /// </summary>
        public string chk_Facture_non_valides
        {
            get
            {
                return _chk_Facture_non_valides;
            }
            set
            {
                if (_chk_Facture_non_valides != value)
                    _chk_Facture_non_valides = value;
            }
        }
        public string cmbFactureRaison
        {
            get
            {
                return _cmbFactureRaison;
            }
            set
            {
                if (_cmbFactureRaison != value)
                    _cmbFactureRaison = value;
            }
        }
        /// <summary>
        /// The value is stored as text, so "250" and "250.0" count as different values. Writing one
        /// over the other replaces the field even though the numbers are equal.
        /// </summary>
        public string txtValEnergie
        {
            get
            {
                return _txtValEnergie;
            }
            set
            {
                if (_txtValEnergie != value)
                    _txtValEnergie = value;
            }
        }
        /// <summary>
        /// The total cost text is kept separate from txtValCout_Total_ERE and from every
        /// Tarif_Cout_abonnement field. It is not computed from them here.
        /// </summary>
        public string txtValCout_Total
        {
            get
            {
                return _txtValCout_Total;
            }
            set
            {
                if (_txtValCout_Total != value)
                    _txtValCout_Total = value;
            }
        }
        public string txtValCout_Total_ERE
        {
            get
            {
                return _txtValCout_Total_ERE;
            }
            set
            {
                if (_txtValCout_Total_ERE != value)
                    _txtValCout_Total_ERE = value;
            }
        }

        /// <summary>
        /// Held independently of txtLettreCo2. Writing "12" here does not derive or refresh a
        /// letter.
        /// </summary>
        public string txtValCo2
        {
            get
            {
                return _txtValCo2;
            }
            set
            {
                if (_txtValCo2 != value)
                    _txtValCo2 = value;
            }
        }
        public string txtmodele_DPE
        {
            get
            {
                return _txtmodele_DPE;
            }
            set
            {
                if (_txtmodele_DPE != value)
                    _txtmodele_DPE = value;
            }
        }
        /// <summary>
        /// Stored as any text. No member of this class branches on it, so it affects behaviour only
        /// in callers that read it.
        /// </summary>
        public string methode_calcul
        {
            get
            {
                return _methode_calcul;
            }
            set
            {
                if (_methode_calcul != value)
                    _methode_calcul = value;
            }
        }
        /// <summary>
        /// The guard is case-sensitive, so writing "d" over "D" replaces the field. Callers that
        /// compare letters should normalise case themselves.
        /// </summary>
        public string txtLettreCo2
        {
            get
            {
                return _txtLettreCo2;
            }
            set
            {
                if (_txtLettreCo2 != value)
                    _txtLettreCo2 = value;
            }
        }
        public string txtLettreEnergie
        {
            get
            {
                return _txtLettreEnergie;
            }
            set
            {
                if (_txtLettreEnergie != value)
                    _txtLettreEnergie = value;
            }
        }

        /// <summary>
        /// Mirrors txtValEnergie in shape but has its own field. A change here leaves txtValEnergie
        /// untouched.
        /// </summary>
        public string txtValEnergie_ERE
        {
            get
            {
                return _txtValEnergie_ERE;
            }
            set
            {
                if (_txtValEnergie_ERE != value)
                    _txtValEnergie_ERE = value;
            }
        }

        public string txtValCo2_ERE
        {
            get
            {
                return _txtValCo2_ERE;
            }
            set
            {
                if (_txtValCo2_ERE != value)
                    _txtValCo2_ERE = value;
            }
        }

        public string txtLettreCo2_ERE
        {
            get
            {
                return _txtLettreCo2_ERE;
            }
            set
            {
                if (_txtLettreCo2_ERE != value)
                    _txtLettreCo2_ERE = value;
            }
        }

        /// <summary>
        /// Separate from txtLettreEnergie. The ERE letter and the plain letter may differ or be
        /// null independently of each other.
        /// </summary>
        public string txtLettreEnergie_ERE
        {
            get
            {
                return _txtLettreEnergie_ERE;
            }
            set
            {
                if (_txtLettreEnergie_ERE != value)
                    _txtLettreEnergie_ERE = value;
            }
        }


        /// <summary>
        /// The entier and partie flags are distinct strings. Nothing prevents both from holding a
        /// checked state at once, since no setter looks at the other field.
        /// </summary>
        public string Chk_tertiaire_batiment_entier
        {
            get
            {
                return _Chk_tertiaire_batiment_entier;
            }
            set
            {
                if (_Chk_tertiaire_batiment_entier != value)
                    _Chk_tertiaire_batiment_entier = value;
            }
        }
        public string Chk_tertiaire_batiment_partie
        {
            get
            {
                return _Chk_tertiaire_batiment_partie;
            }
            set
            {
                if (_Chk_tertiaire_batiment_partie != value)
                    _Chk_tertiaire_batiment_partie = value;
            }
        }
        /// <summary>
        /// Free text that this class never relates to Txt_tertiaire_S_Utile. Changing one leaves
        /// the other as it was.
        /// </summary>
        public string Txt_tertiaire_batiment_partie
        {
            get
            {
                return _Txt_tertiaire_batiment_partie;
            }
            set
            {
                if (_Txt_tertiaire_batiment_partie != value)
                    _Txt_tertiaire_batiment_partie = value;
            }
        }
        public string Txt_tertiaire_S_Utile
        {
            get
            {
                return _Txt_tertiaire_S_Utile;
            }
            set
            {
                if (_Txt_tertiaire_S_Utile != value)
                    _Txt_tertiaire_S_Utile = value;
            }
        }
        public string Chk_tertiaire_facture_energie
        {
            get
            {
                return _Chk_tertiaire_facture_energie;
            }
            set
            {
                if (_Chk_tertiaire_facture_energie != value)
                    _Chk_tertiaire_facture_energie = value;
            }
        }
        /// <summary>
        /// Stores whichever text the caller supplies for the radio choice. Any text is accepted,
        /// with no list of allowed options.
        /// </summary>
        public string Radio_Picture_Perfo_Maison_Schema
        {
            get
            {
                return _Radio_Picture_Perfo_Maison_Schema;
            }
            set
            {
                if (_Radio_Picture_Perfo_Maison_Schema != value)
                    _Radio_Picture_Perfo_Maison_Schema = value;
            }
        }
        public string CmbAltitude_valeur
        {
            get
            {
                return _CmbAltitude_valeur;
            }
            set
            {
                if (_CmbAltitude_valeur != value)
                    _CmbAltitude_valeur = value;
            }
        }
        public string Cmb_entretien
        {
            get
            {
                return _Cmb_entretien;
            }
            set
            {
                if (_Cmb_entretien != value)
                    _Cmb_entretien = value;
            }
        }
        /// <summary>
        /// Independent of TxtConstatations_diverses2 and Txt_Constatations_conso_reelle_pr_3cl. The
        /// three observation texts never overwrite each other.
        /// </summary>
        public string TxtConstatations_diverses
        {
            get
            {
                return _TxtConstatations_diverses;
            }
            set
            {
                if (_TxtConstatations_diverses != value)
                    _TxtConstatations_diverses = value;
            }
        }
        public string Cmb_Nb_appartement
        {
            get
            {
                return _Cmb_Nb_appartement;
            }
            set
            {
                if (_Cmb_Nb_appartement != value)
                    _Cmb_Nb_appartement = value;
            }
        }

        /// <summary>
        /// Held as a string like the other chk properties. The setter accepts any text and never
        /// looks at other fields.
        /// </summary>
        public string Chk_chemin_sans_trappe
        {
            get
            {
                return _Chk_chemin_sans_trappe;
            }
            set
            {
                if (_Chk_chemin_sans_trappe != value)
                    _Chk_chemin_sans_trappe = value;
            }
        }
        public string Cmb_DPE_Config_Clim_nom_donnee
        {
            get
            {
                return _Cmb_DPE_Config_Clim_nom_donnee;
            }
            set
            {
                if (_Cmb_DPE_Config_Clim_nom_donnee != value)
                    _Cmb_DPE_Config_Clim_nom_donnee = value;
            }
        }
        /// <summary>
        /// One of four Cmb_Type_Batiment properties, each with its own field. Setting this name
        /// does not adjust the index, the detail or the type.
        /// </summary>
        public string Cmb_Type_Batiment_nom_donnee
        {
            get
            {
                return _Cmb_Type_Batiment_nom_donnee;
            }
            set
            {
                if (_Cmb_Type_Batiment_nom_donnee != value)
                    _Cmb_Type_Batiment_nom_donnee = value;

            }
        }
        public string Cmb_Type_Batiment_type
        {
            get
            {
                return _Cmb_Type_Batiment_type;
            }
            set
            {
                if (_Cmb_Type_Batiment_type != value)
                    _Cmb_Type_Batiment_type = value;
            }
        }
        public string Cmb_Type_Transaction_nom_donnee
        {
            get
            {
                return _Cmb_Type_Transaction_nom_donnee;
            }
            set
            {
                if (_Cmb_Type_Transaction_nom_donnee != value)
                    _Cmb_Type_Transaction_nom_donnee = value;

            }
        }
        public string Cmb_Ventillation_nom_donnee
        {
            get
            {
                return _Cmb_Ventillation_nom_donnee;
            }
            set
            {
                if (_Cmb_Ventillation_nom_donnee != value)
                    _Cmb_Ventillation_nom_donnee = value;
            }
        }

        /// <summary>
        /// Years are stored as one string, so a value such as "2021;2022" is kept whole. Splitting
        /// it into separate years is left to the callers.
        /// </summary>
        public string Annees_tarif_des_energies
        {
            get
            {
                return _Annees_tarif_des_energies;
            }
            set
            {
                if (_Annees_tarif_des_energies != value)
                    _Annees_tarif_des_energies = value;
            }
        }

        /// <summary>
        /// Kept separate from DPE_Quantite_energier_renouvellable_indeterminee. Setting a quantity
        /// does not clear the indeterminee flag, so both can be non-null at once.
        /// </summary>
        public string DPE_Quantite_energier_renouvellable
        {
            get
            {
                return _DPE_Quantite_energier_renouvellable;
            }
            set
            {
                if (_DPE_Quantite_energier_renouvellable != value)
                    _DPE_Quantite_energier_renouvellable = value;
            }
        }
        public string DPE_Quantite_energier_renouvellable_indeterminee
        {
            get
            {
                return _DPE_Quantite_energier_renouvellable_indeterminee;
            }
            set
            {
                if (_DPE_Quantite_energier_renouvellable_indeterminee != value)
                    _DPE_Quantite_energier_renouvellable_indeterminee = value;

            }
        }


        public string CmbDepartement_nom_donnee
        {
            get
            {
                return _CmbDepartement_nom_donnee;
            }
            set
            {
                if (_CmbDepartement_nom_donnee != value)
                    _CmbDepartement_nom_donnee = value;
            }
        }
        /// <summary>
        /// Stored on its own. A checked state here does not clear any heating value such as
        /// Cmb_DPE_Config_CH_txt or Cmb_Chauffage_dpe_plus.
        /// </summary>
        public string chk_non_chauffe
        {
            get
            {
                return _chk_non_chauffe;
            }
            set
            {
                if (_chk_non_chauffe != value)
                    _chk_non_chauffe = value;
            }
        }

        public string Tarif_Cout_abonnement
        {
            get
            {
                return _Tarif_Cout_abonnement;
            }
            set
            {
                if (_Tarif_Cout_abonnement != value)
                    _Tarif_Cout_abonnement = value;
            }
        }
        public string Tarif_Cout_abonnement_individuel
        {
            get
            {
                return _Tarif_Cout_abonnement_individuel;
            }
            set
            {
                if (_Tarif_Cout_abonnement_individuel != value)
                    _Tarif_Cout_abonnement_individuel = value;
            }
        }
        public string Tarif_Cout_abonnement_ERE
        {
            get
            {
                return _Tarif_Cout_abonnement_ERE;
            }
            set
            {
                if (_Tarif_Cout_abonnement_ERE != value)
                    _Tarif_Cout_abonnement_ERE = value;
            }
        }
        public string Tarif_Cout_abonnement_individuel_ERE
        {
            get
            {
                return _Tarif_Cout_abonnement_individuel_ERE;
            }
            set
            {
                if (_Tarif_Cout_abonnement_individuel_ERE != value)
                    _Tarif_Cout_abonnement_individuel_ERE = value;
            }
        }

        /// <summary>
        /// The reel variants sit beside the estimated ones in Tarif_Cout_abonnement and
        /// Tarif_Cout_abonnement_individuel. No value flows between them.
        /// </summary>
        public string Tarif_Cout_abonnement_reel
        {
            get
            {
                return _Tarif_Cout_abonnement_reel;
            }
            set
            {
                if (_Tarif_Cout_abonnement_reel != value)
                    _Tarif_Cout_abonnement_reel = value;
            }
        }
        public string Tarif_Cout_abonnement_reel_individuel
        {
            get
            {
                return _Tarif_Cout_abonnement_reel_individuel;
            }
            set
            {
                if (_Tarif_Cout_abonnement_reel_individuel != value)
                    _Tarif_Cout_abonnement_reel_individuel = value;

            }
        }

        public string Annees_des_factures_constatees
        {
            get
            {
                return _Annees_des_factures_constatees;
            }
            set
            {
                if (_Annees_des_factures_constatees != value)
                    _Annees_des_factures_constatees = value;
            }
        }

        /// <summary>
        /// The getter returns the encoded text exactly as stored. Decoding is left to callers, and
        /// null comes back if it was never set.
        /// </summary>
        public string Tableau_resultat_codee
        {
            get
            {
                return _Tableau_resultat_codee;
            }
            set
            {
                if (_Tableau_resultat_codee != value)
                    _Tableau_resultat_codee = value;
            }
        }

        /// <summary>
        /// Kept as text, and not tied to Check_mode_DPE_plus_3CLModifiee or to any dpe_plus combo.
        /// Each keeps its own value regardless of this one.
        /// </summary>
        public string Check_mode_DPE_plus_actif
        {
            get
            {
                return _Check_mode_DPE_plus_actif;
            }
            set
            {
                if (_Check_mode_DPE_plus_actif != value)
                    _Check_mode_DPE_plus_actif = value;
            }
        }
        public string Check_mode_DPE_plus_3CLModifiee
        {
            get
            {
                return _Check_mode_DPE_plus_3CLModifiee;
            }
            set
            {
                if (_Check_mode_DPE_plus_3CLModifiee != value)
                    _Check_mode_DPE_plus_3CLModifiee = value;
            }
        }
        /// <summary>
        /// The summer and winter absence values are separate strings. A caller that needs a total
        /// of days must parse both, for example "14" and "7" giving 21.
        /// </summary>
        public string Cmb_jours_absence_ete
        {
            get
            {
                return _Cmb_jours_absence_ete;
            }
            set
            {
                if (_Cmb_jours_absence_ete != value)
                    _Cmb_jours_absence_ete = value;
            }
        }
        public string Cmb_jours_absence_hivers
        {
            get
            {
                return _Cmb_jours_absence_hivers;
            }
            set
            {
                if (_Cmb_jours_absence_hivers != value)
                    _Cmb_jours_absence_hivers = value;
            }
        }
        /// <summary>
        /// Distinct from Txt_Cmb_Chauffage_dpe_plus. The combo value and its text may differ, since
        /// nothing here keeps them in step.
        /// </summary>
        public string Cmb_Chauffage_dpe_plus
        {
            get
            {
                return _Cmb_Chauffage_dpe_plus;
            }
            set
            {
                if (_Cmb_Chauffage_dpe_plus != value)
                    _Cmb_Chauffage_dpe_plus = value;
            }
        }
        public string Cmb_ECS_dpe_plus
        {
            get
            {
                return _Cmb_ECS_dpe_plus;
            }
            set
            {
                if (_Cmb_ECS_dpe_plus != value)
                    _Cmb_ECS_dpe_plus = value;
            }
        }
        public string Cmb_Clim_dpe_plus
        {
            get
            {
                return _Cmb_Clim_dpe_plus;
            }
            set
            {
                if (_Cmb_Clim_dpe_plus != value)
                    _Cmb_Clim_dpe_plus = value;
            }
        }
        /// <summary>
        /// Temperatures are kept as text such as "19". Nothing here checks that Cmb_T_reduit stays
        /// below this value, so "16" over "20" and the reverse are both accepted.
        /// </summary>
        public string Cmb_T_confort
        {
            get
            {
                return _Cmb_T_confort;
            }
            set
            {
                if (_Cmb_T_confort != value)
                    _Cmb_T_confort = value;
            }
        }
        public string Cmb_T_reduit
        {
            get
            {
                return _Cmb_T_reduit;
            }
            set
            {
                if (_Cmb_T_reduit != value)
                    _Cmb_T_reduit = value;
            }
        }
        /// <summary>
        /// Any string is accepted, including "25" or "" even though a day has 24 hours. Range
        /// checks are left to callers.
        /// </summary>
        public string Cmb_nb_heure_reduit
        {
            get
            {
                return _Cmb_nb_heure_reduit;
            }
            set
            {
                if (_Cmb_nb_heure_reduit != value)
                    _Cmb_nb_heure_reduit = value;

            }
        }
        /// <summary>
        /// Held as text, so "3" and "03" are different values. Writing one over the other replaces
        /// the field.
        /// </summary>
        public string Cmb_Nb_occupant
        {
            get
            {
                return _Cmb_Nb_occupant;
            }
            set
            {
                if (_Cmb_Nb_occupant != value)
                    _Cmb_Nb_occupant = value;

            }
        }
        public string Cmb_equipement_ecs
        {
            get
            {
                return _Cmb_equipement_ecs;
            }
            set
            {
                if (_Cmb_equipement_ecs != value)
                    _Cmb_equipement_ecs = value;

            }
        }

        public string Cmb_exposition_bien_clim
        {
            get
            {
                return _Cmb_exposition_bien_clim;
            }
            set
            {
                if (_Cmb_exposition_bien_clim != value)
                    _Cmb_exposition_bien_clim = value;

            }
        }

        public string Txt_Constatations_conso_reelle_pr_3cl
        {
            get
            {
                return _Txt_Constatations_conso_reelle_pr_3cl;
            }
            set
            {
                if (_Txt_Constatations_conso_reelle_pr_3cl != value)
                    _Txt_Constatations_conso_reelle_pr_3cl = value;
            }
        }

        public string TxtConstatations_diverses2
        {
            get
            {
                return _TxtConstatations_diverses2;
            }
            set
            {
                if (_TxtConstatations_diverses2 != value)
                    _TxtConstatations_diverses2 = value;
            }
        }

        /// <summary>
        /// Txt_num_ademe and Txt_num_ademe2 have separate fields. Setting one never copies into the
        /// other.
        /// </summary>
        public string Txt_num_ademe
        {
            get
            {
                return _Txt_num_ademe;
            }
            set
            {
                if (_Txt_num_ademe != value)
                    _Txt_num_ademe = value;
            }
        }
        public string Txt_num_ademe2
        {
            get
            {
                return _Txt_num_ademe2;
            }
            set
            {
                if (_Txt_num_ademe2 != value)
                    _Txt_num_ademe2 = value;

            }
        }



        /// <summary>
        /// Can hold a large XML text. The != guard compares the full content, so repeatedly setting
        /// a long unchanged string costs a full comparison on every call.
        /// </summary>
        public string Txt_XML_envoye
        {
            get
            {
                return _Txt_XML_envoye;
            }
            set
            {
                if (_Txt_XML_envoye != value)
                    _Txt_XML_envoye = value;

            }
        }

        /// <summary>
        /// The tag text lives apart from Txt_XML_envoye itself. Updating the XML does not update
        /// this tag.
        /// </summary>
        public string Txt_XML_envoye_tag
        {
            get
            {
                return _Txt_XML_envoye_tag;
            }
            set
            {
                if (_Txt_XML_envoye_tag != value)
                    _Txt_XML_envoye_tag = value;

            }
        }

        public string Txt_PDF_Envoye
        {
            get
            {
                return _Txt_PDF_Envoye;
            }
            set
            {
                if (_Txt_PDF_Envoye != value)
                    _Txt_PDF_Envoye = value;

            }
        }

        /// <summary>
        /// The four history properties are independent. Appending to one means reading it, building
        /// the new string and setting it back, since the setter replaces the field rather than
        /// adding to it.
        /// </summary>
        public string Txt_historique_ADEME_XML
        {
            get
            {
                return _Txt_historique_ADEME_XML;
            }
            set
            {
                if (_Txt_historique_ADEME_XML != value)
                    _Txt_historique_ADEME_XML = value;

            }
        }
        public string Txt_historique_ADEME_envoie_XML
        {
            get
            {
                return _Txt_historique_ADEME_envoie_XML;
            }
            set
            {
                if (_Txt_historique_ADEME_envoie_XML != value)
                    _Txt_historique_ADEME_envoie_XML = value;

            }
        }
        public string Txt_historique_ADEME_envoie_PDF
        {
            get
            {
                return _Txt_historique_ADEME_envoie_PDF;
            }
            set
            {
                if (_Txt_historique_ADEME_envoie_PDF != value)
                    _Txt_historique_ADEME_envoie_PDF = value;

            }
        }
        public string Txt_historique_ADEME_details
        {
            get
            {
                return _Txt_historique_ADEME_details;
            }
            set
            {
                if (_Txt_historique_ADEME_details != value)
                    _Txt_historique_ADEME_details = value;

            }
        }

        /// <summary>
        /// Each building element has its own comment string: Ouvtrants, Ponts, Planchers, Plafonds,
        /// Murs, ENRs, ECSs, Clims and Chauffages. The names are used exactly as spelled.
        /// </summary>
        public string commentaires_Ouvtrants
        {
            get
            {
                return _commentaires_Ouvtrants;
            }
            set
            {
                if (_commentaires_Ouvtrants != value)
                    _commentaires_Ouvtrants = value;

            }
        }
        public string commentaires_Ponts
        {
            get
            {
                return _commentaires_Ponts;
            }
            set
            {
                if (_commentaires_Ponts != value)
                    _commentaires_Ponts = value;

            }
        }
        public string commentaires_Planchers
        {
            get
            {
                return _commentaires_Planchers;
            }
            set
            {
                if (_commentaires_Planchers != value)
                    _commentaires_Planchers = value;

            }
        }
        public string commentaires_Plafonds
        {
            get
            {
                return _commentaires_Plafonds;
            }
            set
            {
                if (_commentaires_Plafonds != value)
                    _commentaires_Plafonds = value;

            }
        }
        /// <summary>
        /// Replaced wholesale on each differing write. Setting "" clears the comment, and setting
        /// null makes the getter return null.
        /// </summary>
        public string commentaires_Murs
        {
            get
            {
                return _commentaires_Murs;
            }
            set
            {
                if (_commentaires_Murs != value)
                    _commentaires_Murs = value;

            }
        }
        public string commentaires_ENRs
        {
            get
            {
                return _commentaires_ENRs;
            }
            set
            {
                if (_commentaires_ENRs != value)
                    _commentaires_ENRs = value;

            }
        }
        public string commentaires_ECSs
        {
            get
            {
                return _commentaires_ECSs;
            }
            set
            {
                if (_commentaires_ECSs != value)
                    _commentaires_ECSs = value;

            }
        }
        public string commentaires_Clims
        {
            get
            {
                return _commentaires_Clims;
            }
            set
            {
                if (_commentaires_Clims != value)
                    _commentaires_Clims = value;

            }
        }
        public string commentaires_Chauffages
        {
            get
            {
                return _commentaires_Chauffages;
            }
            set
            {
                if (_commentaires_Chauffages != value)
                    _commentaires_Chauffages = value;

            }
        }
        /// <summary>
        /// Separate from the element comments and from TxtConstatations_diverses. None of them is
        /// built from this text.
        /// </summary>
        public string Txt_commentaires_environnement
        {
            get
            {
                return _Txt_commentaires_environnement;
            }
            set
            {
                if (_Txt_commentaires_environnement != value)
                    _Txt_commentaires_environnement = value;

            }
        }

        /// <summary>
        /// Holds whatever string the caller uses for the NO facade picture. This class neither
        /// loads nor checks any image, so an invalid value is stored as readily as a valid one.
        /// </summary>
        public string PictureFacade_NO
        {
            get
            {
                return _PictureFacade_NO;
            }
            set
            {
                if (_PictureFacade_NO != value)
                    _PictureFacade_NO = value;

            }
        }
        public string PictureFacade_SE
        {
            get
            {
                return _PictureFacade_SE;
            }
            set
            {
                if (_PictureFacade_SE != value)
                    _PictureFacade_SE = value;

            }
        }
        public string PictureFacade_NE
        {
            get
            {
                return _PictureFacade_NE;
            }
            set
            {
                if (_PictureFacade_NE != value)
                    _PictureFacade_NE = value;

            }
        }
        public string PictureFacade_SO
        {
            get
            {
                return _PictureFacade_SO;
            }
            set
            {
                if (_PictureFacade_SO != value)
                    _PictureFacade_SO = value;

            }
        }



        /// <summary>
        /// The env pictures are a second set of four, distinct from PictureFacade_*. Setting
        /// PictureEnv_NO does not alter PictureFacade_NO.
        /// </summary>
        public string PictureEnv_NO
        {
            get
            {
                return _PictureEnv_NO;
            }
            set
            {
                if (_PictureEnv_NO != value)
                    _PictureEnv_NO = value;

            }
        }

        public string PictureEnv_SE
        {
            get
            {
                return _PictureEnv_SE;
            }
            set
            {
                if (_PictureEnv_SE != value)
                    _PictureEnv_SE = value;

            }
        }

        public string PictureEnv_NE
        {
            get
            {
                return _PictureEnv_NE;
            }
            set
            {
                if (_PictureEnv_NE != value)
                    _PictureEnv_NE = value;

            }
        }

        public string PictureEnv_SO
        {
            get
            {
                return _PictureEnv_SO;
            }
            set
            {
                if (_PictureEnv_SO != value)
                    _PictureEnv_SO = value;

            }
        }

        /// <summary>
        /// Kept as text next to Cmb_T_confort and Cmb_T_reduit. It is not compared with either.
        /// </summary>
        public string Cmb_T_clim
        {
            get
            {
                return _Cmb_T_clim;
            }
            set
            {
                if (_Cmb_T_clim != value)
                    _Cmb_T_clim = value;

            }
        }

    
        /// <summary>
        /// Pairs by suffix with PictureFacade_NO but has its own field. Callers must set each of
        /// the two if both are meant to change.
        /// </summary>
        public string Cmb_facade_orientation_NO
        {
            get
            {
                return _Cmb_facade_orientation_NO;
            }
            set
            {
                if (_Cmb_facade_orientation_NO != value)
                    _Cmb_facade_orientation_NO = value;

            }
        }
        public string Cmb_facade_orientation_NE
        {
            get
            {
                return _Cmb_facade_orientation_NE;
            }
            set
            {
                if (_Cmb_facade_orientation_NE != value)
                    _Cmb_facade_orientation_NE = value;

            }
        }

        public string Cmb_facade_orientation_SE
        {
            get
            {
                return _Cmb_facade_orientation_SE;
            }
            set
            {
                if (_Cmb_facade_orientation_SE != value)
                    _Cmb_facade_orientation_SE = value;

            }
        }

        public string Cmb_facade_orientation_SO
        {
            get
            {
                return _Cmb_facade_orientation_SO;
            }
            set
            {
                if (_Cmb_facade_orientation_SO != value)
                    _Cmb_facade_orientation_SO = value;

            }
        }




        /// <summary>
        /// The env orientations mirror the facade orientations in naming only. Their four fields
        /// are never synchronised with the facade ones.
        /// </summary>
        public string Cmb_env_orientation_NO
        {
            get
            {
                return _Cmb_env_orientation_NO;
            }
            set
            {
                if (_Cmb_env_orientation_NO != value)
                    _Cmb_env_orientation_NO = value;

            }
        }
        public string Cmb_env_orientation_NE
        {
            get
            {
                return _Cmb_env_orientation_NE;
            }
            set
            {
                if (_Cmb_env_orientation_NE != value)
                    _Cmb_env_orientation_NE = value;

            }
        }

        public string Cmb_env_orientation_SE
        {
            get
            {
                return _Cmb_env_orientation_SE;
            }
            set
            {
                if (_Cmb_env_orientation_SE != value)
                    _Cmb_env_orientation_SE = value;

            }
        }

        public string Cmb_env_orientation_SO
        {
            get
            {
                return _Cmb_env_orientation_SO;
            }
            set
            {
                if (_Cmb_env_orientation_SO != value)
                    _Cmb_env_orientation_SO = value;

            }
        }

        public string ventillation_Descriptions_fiche_technique
        {
            get
            {
                return _ventillation_Descriptions_fiche_technique;
            }
            set
            {
                if (_ventillation_Descriptions_fiche_technique != value)
                    _ventillation_Descriptions_fiche_technique = value;

            }
        }
        /// <summary>
        /// Stored as plain text, with no XML parsing or well-formedness check. Malformed markup is
        /// accepted like any other string.
        /// </summary>
        public string ventillation_XML
        {
            get
            {
                return _ventillation_XML;
            }
            set
            {
                if (_ventillation_XML != value)
                    _ventillation_XML = value;

            }
        }
        /// <summary>
        /// Whatever text the caller assigns is returned later. This class does not fill it in from
        /// the running assembly.
        /// </summary>
        public string Version_logiciel
        {
            get
            {
                return _Version_logiciel;
            }
            set
            {
                if (_Version_logiciel != value)
                    _Version_logiciel = value;

            }
        }
        /// <summary>
        /// Held as an ordinary string. No member here clears or resets other fields based on it.
        /// </summary>
        public string dpe_vierge
        {
            get
            {
                return _dpe_vierge;
            }
            set
            {
                if (_dpe_vierge != value)
                    _dpe_vierge = value;

            }
        }
        public string Ville_XML
        {
            get
            {
                return _Ville_XML;
            }
            set
            {
                if (_Ville_XML != value)
                    _Ville_XML = value;

            }
        }
        /// <summary>
        /// XML_Sauvagarde_stat and XML_Sauvagarde_stat_ERE are separate fields. Saving into one
        /// leaves the other unchanged.
        /// </summary>
        public string XML_Sauvagarde_stat
        {
            get
            {
                return _XML_Sauvagarde_stat;
            }
            set
            {
                if (_XML_Sauvagarde_stat != value)
                    _XML_Sauvagarde_stat = value;

            }
        }

        public string XML_Sauvagarde_stat_ERE
        {
            get
            {
                return _XML_Sauvagarde_stat_ERE;
            }
            set
            {
                if (_XML_Sauvagarde_stat_ERE != value)
                    _XML_Sauvagarde_stat_ERE = value;

            }
        }

        /// <summary>
        /// Carries the text beside Cmb_Chauffage_dpe_plus. Updating either leaves the other as it
        /// was.
        /// </summary>
        public string Txt_Cmb_Chauffage_dpe_plus
        {
            get
            {
                return _Txt_Cmb_Chauffage_dpe_plus;
            }
            set
            {
                if (_Txt_Cmb_Chauffage_dpe_plus != value)
                    _Txt_Cmb_Chauffage_dpe_plus = value;

            }
        }
        public string Txt_Cmb_ECS_dpe_plus
        {
            get
            {
                return _Txt_Cmb_ECS_dpe_plus;
            }
            set
            {
                if (_Txt_Cmb_ECS_dpe_plus != value)
                    _Txt_Cmb_ECS_dpe_plus = value;

            }
        }

        /// <summary>
        /// The last of the three Txt_Cmb_*_dpe_plus texts, with the same independence from
        /// Cmb_Clim_dpe_plus.
        /// </summary>
        public string Txt_Cmb_Clim_dpe_plus
        {
            get
            {
                return _Txt_Cmb_Clim_dpe_plus;
            }
            set
            {
                if (_Txt_Cmb_Clim_dpe_plus != value)
                    _Txt_Cmb_Clim_dpe_plus = value;
            }
        }

        /// <summary>
        /// Ajouter pour gerer les logements chauffés non uniformement
        /// </summary>

        public string Txt_surface_chauffee_logement
        {
            // Returns the heated surface text, which is separate from TxtSurfaceHabitable. A
            // non-uniform case can therefore carry two different surfaces, such as "60" heated out
            // of "85" habitable.
            get
            {
                return _Txt_surface_chauffee_logement;
            }
            // The setter does not consult Chk_Logement_chauffe_non_uniforme. The surface is stored
            // even when that flag is null or unchecked.
            set
            {
                if (_Txt_surface_chauffee_logement != value)
                    _Txt_surface_chauffee_logement = value;

            }
        }

        /// <summary>
        /// Stored as text. Setting it does not fill in or clear Txt_surface_chauffee_logement.
        /// </summary>
        public string Chk_Logement_chauffe_non_uniforme
        {
            get
            {
                return _Chk_Logement_chauffe_non_uniforme;
            }
            set
            {
                if (_Chk_Logement_chauffe_non_uniforme != value)
                    _Chk_Logement_chauffe_non_uniforme = value;

            }
        }


        /// <summary>
        /// Ajouter pour permettre les mentions d'affaire
        /// </summary>

        public string Chk_DPE_Mention
        {
            // Independent of Txt_Numero_Affaire. Setting a checked state here does not require a
            // number, and a number can be stored while this is null.
            get
            {
                return _Chk_DPE_Mention;
            }
            set
            {
                if (_Chk_DPE_Mention != value)
                    _Chk_DPE_Mention = value;

            }
        }
        /// <summary>
        /// The number is kept as text, so leading zeros such as "007" survive. Writing "7" over
        /// "007" replaces the field.
        /// </summary>
        public string Txt_Numero_Affaire
        {
            get
            {
                return _Txt_Numero_Affaire;
            }
            set
            {
                if (_Txt_Numero_Affaire != value)
                    _Txt_Numero_Affaire = value;
            }
        }

        /// <summary>
        /// Ajouter pour permettre les recommandations
        /// </summary>

        public string Nb_Recommandations
        {
            // Returns the stored count text, or null on a fresh instance. A caller converting it
            // should handle null and non-numeric text.
            get
            {
                return _Nb_Recommandations;
            }
            set
            {
                // The guard writes only when the text differs. Setting "3" over "3" leaves the
                // field untouched, while " 3" over "3" still writes.
                if (_Nb_Recommandations != value)
                    _Nb_Recommandations = value;
            }
        }
    }

}

/*
 * Holds one record's general settings as a flat set of get/set properties that other code fills
 * and reads directly; no member calls another, and properties can be assigned in any order. Nearly
 * every property passes a string straight through to its own private field, so dates, counts,
 * answers and free text stay exactly as the caller wrote them and read back as null until set. The
 * two Bloquer_ properties are the exception, reducing any input to the text "0" or "1" on the way
 * in and out. The threshold region holds the only typed values, one int and two doubles, which
 * default to zero rather than null.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Declares no constructor, so the default one leaves every string property null,
    /// NoSeuilPlombUr at 0 and both threshold doubles at 0.0; callers that read before assigning
    /// get those defaults back.
    /// </summary>
    public class C_Z_CREP_General
    {
        /// <summary>
        /// Kept apart from CREP_info_sup and CREP_PHabitees: each has its own field, so assigning
        /// one never updates the others, and a caller wanting them aligned must set each one.
        /// </summary>
        public string CREP_info_sup_habitee
        {
            set
            {
                _CREP_info_sup_habitee = value;
            }
            get
            {
                return _CREP_info_sup_habitee;
            }
        }
        private string _CREP_info_sup_habitee;

        /// <summary>
        /// Like most properties here, the setter stores the reference as given, so null, an empty
        /// string and surrounding spaces all survive a round trip unchanged.
        /// </summary>
        public string Doc_Remis
        {
            set
            {
                _Doc_Remis = value;
            }
            get
            {
                return _Doc_Remis;
            }
        }
        private string _Doc_Remis;

        public string habite_visite
        {
            set
            {
                _habite_visite = value;
            }
            get
            {
                return _habite_visite;
            }
        }
        private string _habite_visite;

        /// <summary>
        /// The presence answers are free text with no normalisation, unlike the two Bloquer_ flags
        /// below; values such as "1", "oui" or "true" are stored and returned exactly as written.
        /// </summary>
        public string presence_mineur
        {
            set
            {
                _presence_mineur = value;
            }
            get
            {
                return _presence_mineur;
            }
        }
        private string _presence_mineur;

        public string presence_enfant_moins_6
        {
            set
            {
                _presence_enfant_moins_6 = value;
            }
            get
            {
                return _presence_enfant_moins_6;
            }
        }
        private string _presence_enfant_moins_6;

        public string presence_manque_info
        {
            set
            {
                _presence_manque_info = value;
            }
            get
            {
                return _presence_manque_info;
            }
        }
        private string _presence_manque_info;

        /// <summary>
        /// The public name descriptionManque and the field _description_manque do not follow the
        /// naming pattern of the other pairs, so a search by field name must use the underscore
        /// form.
        /// </summary>
        public string descriptionManque
        {
            set
            {
                _description_manque = value;
            }
            get
            {
                return _description_manque;
            }
        }
        private string _description_manque;

        public string CREP_info_sup
        {
            set
            {
                _CREP_info_sup = value;
            }
            get
            {
                return _CREP_info_sup;
            }
        }
        private string _CREP_info_sup;

        /// <summary>
        /// appareil_crep sits outside the Appareil region and has its own field; it is not derived
        /// from appareil_nom, appareil_model or any other device property.
        /// </summary>
        public string appareil_crep
        {
            set
            {
                _appareil_crep = value;
            }
            get
            {
                return _appareil_crep;
            }
        }
        private string _appareil_crep;

        public string CREP_location
        {
            set
            {
                _CREP_location = value;
            }
            get
            {
                return _CREP_location;
            }
        }
        private string _CREP_location;

        public string CREP_vente
        {
            set
            {
                _CREP_vente = value;
            }
            get
            {
                return _CREP_vente;
            }
        }
        private string _CREP_vente;

        public string CREP_travaux
        {
            set
            {
                _CREP_travaux = value;
            }
            get
            {
                return _CREP_travaux;
            }
        }
        private string _CREP_travaux;

        /// <summary>
        /// Acts as a two-state flag kept as text: the setter folds every input into "0" or "1" and
        /// the getter never returns anything else, so callers can compare against those two strings
        /// without trimming or null checks.
        /// </summary>
        public string Bloquer_raffraichissementUD
        {
            set
            {
                // Only the exact string "0" or null count as off; any other text, including "",
                // "false", "00" or " 0", is stored as "1". For example, setting "2" stores "1" and
                // reads back "1".
                if (value == "0" || value == null)
                    _Bloquer_raffraichissementUD = "0";
                else
                    _Bloquer_raffraichissementUD = "1";
            }
            get
            {
                // Before any assignment the field is null, and this check turns that into "0", so
                // a fresh instance reports the flag as off.
                if (_Bloquer_raffraichissementUD == "1") return "1"; else return "0";
            }
        }
        private string _Bloquer_raffraichissementUD;

        /// <summary>
        /// Follows the same folding rule as Bloquer_raffraichissementUD but keeps its own field, so
        /// the two flags change independently of each other.
        /// </summary>
        public string Bloquer_gestions_auto_mesures
        {
            set
            {
                if (value == "0" || value == null)
                    _Bloquer_gestions_auto_mesures = "0";
                else
                    _Bloquer_gestions_auto_mesures = "1";
            }
            get
            {
                // Returns "0" both for a stored "0" and for a field never assigned.
                if (_Bloquer_gestions_auto_mesures == "1") return "1"; else return "0";
            }
        }
        private string _Bloquer_gestions_auto_mesures;

        public string CREP_PC
        {
            set
            {
                _CREP_PC = value;
            }
            get
            {
                return _CREP_PC;
            }
        }
        private string _CREP_PC;

        /// <summary>
        /// The entry and exit values are separate strings; nothing here compares them or requires
        /// both to be set together.
        /// </summary>
        public string etalonnage_entree
        {
            set
            {
                _etalonnage_entree = value;
            }
            get
            {
                return _etalonnage_entree;
            }
        }
        private string _etalonnage_entree;

        public string etalonnage_sortie
        {
            set
            {
                _etalonnage_sortie = value;
            }
            get
            {
                return _etalonnage_sortie;
            }
        }
        private string _etalonnage_sortie;

        public string Constat_divers
        {
            set
            {
                _Constat_divers = value;
            }
            get
            {
                return _Constat_divers;
            }
        }
        private string _Constat_divers;
        /// <summary>
        /// The three degradation values are independent strings with no shared total or cross-check
        /// between them.
        /// </summary>
        public string degradation_TMHu
        {
            set
            {
                _degradation_TMHu = value;
            }
            get
            {
                return _degradation_TMHu;
            }
        }
        private string _degradation_TMHu;
        public string degradation_TCRu
        {
            set
            {
                _degradation_TCRu = value;
            }
            get
            {
                return _degradation_TCRu;
            }
        }
        private string _degradation_TCRu;
        public string degradation_PMEf
        {
            set
            {
                _degradation_PMEf = value;
            }
            get
            {
                return _degradation_PMEf;
            }
        }
        private string _degradation_PMEf;
        public string CREP_PP
        {
            set
            {
                _CREP_PP = value;
            }
            get
            {
                return _CREP_PP;
            }
        }
        private string _CREP_PP;
        /// <summary>
        /// Laboratory dates are held as text with no parsing, so the order of reception and sending
        /// is not checked here, and a string comparison would sort by characters, not by date.
        /// </summary>
        public string Labo_date_reception
        {
            set
            {
                _Labo_date_reception = value;
            }
            get
            {
                return _Labo_date_reception;
            }
        }
        private string _Labo_date_reception;
        public string Labo_date_envoie
        {
            set
            {
                _Labo_date_envoie = value;
            }
            get
            {
                return _Labo_date_envoie;
            }
        }
        private string _Labo_date_envoie;
        /// <summary>
        /// Laboratory address, contact and name are plain text fields; setting one leaves the
        /// others as they were.
        /// </summary>
        public string Labo_Adresse
        {
            set
            {
                _Labo_Adresse = value;
            }
            get
            {
                return _Labo_Adresse;
            }
        }
        private string _Labo_Adresse;
        public string Labo_contact
        {
            set
            {
                _Labo_contact = value;
            }
            get
            {
                return _Labo_contact;
            }
        }
        private string _Labo_contact;
        public string Labo_nom
        {
            set
            {
                _Labo_nom = value;
            }
            get
            {
                return _Labo_nom;
            }
        }
        private string _Labo_nom;

        #region Appareil
        /// <summary>
        /// Properties in this region are text only; date fields such as appareil_dateASN,
        /// appareil_fin_ASN and appareil_date_achat accept any string, and no end date is compared
        /// with a start date.
        /// </summary>
        public string Titulaire_PCR
        {
            set
            {
                _Titulaire_PCR = value;
            }
            get
            {
                return _Titulaire_PCR;
            }
        }
        private string _Titulaire_PCR;

        public string appareil_etalon
        {
            set
            {
                _appareil_etalon = value;
            }
            get
            {
                return _appareil_etalon;
            }
        }
        private string _appareil_etalon;

        public string appareil_titulaireASN
        {
            set
            {
                _appareil_titulaireASN = value;
            }
            get
            {
                return _appareil_titulaireASN;
            }
        }
        private string _appareil_titulaireASN;

        public string appareil_fin_ASN
        {
            set
            {
                _appareil_fin_ASN = value;
            }
            get
            {
                return _appareil_fin_ASN;
            }
        }
        private string _appareil_fin_ASN;

        public string appareil_dateASN
        {
            set
            {
                _appareil_dateASN = value;
            }
            get
            {
                return _appareil_dateASN;
            }
        }
        private string _appareil_dateASN;

        public string appareil_numASN
        {
            set
            {
                _appareil_numASN = value;
            }
            get
            {
                return _appareil_numASN;
            }
        }
        private string _appareil_numASN;

        /// <summary>
        /// Precision and activity are strings, so a caller needing a number must parse them and
        /// handle text that does not parse.
        /// </summary>
        public string appareil_precision
        {
            set
            {
                _appareil_precision = value;
            }
            get
            {
                return _appareil_precision;
            }
        }
        private string _appareil_precision;

        public string appareil_activite
        {
            set
            {
                _appareil_activite = value;
            }
            get
            {
                return _appareil_activite;
            }
        }
        private string _appareil_activite;

        public string appareil_date_achat
        {
            set
            {
                _appareil_date_achat = value;
            }
            get
            {
                return _appareil_date_achat;
            }
        }
        private string _appareil_date_achat;

        public string appareil_num_serie
        {
            set
            {
                _appareil_num_serie = value;
            }
            get
            {
                return _appareil_num_serie;
            }
        }
        private string _appareil_num_serie;

        public string appareil_source
        {
            set
            {
                _appareil_source = value;
            }
            get
            {
                return _appareil_source;
            }
        }
        private string _appareil_source;

        public string appareil_model
        {
            set
            {
                _appareil_model = value;
            }
            get
            {
                return _appareil_model;
            }
        }
        private string _appareil_model;
        /// <summary>
        /// Holds whatever text the caller assigns; no check here confirms that it names an existing
        /// file.
        /// </summary>
        public string appareil_AttestationPDF
        {
            set
            {
                _appareil_AttestationPDF = value;
            }
            get
            {
                return _appareil_AttestationPDF;
            }
        }
        private string _appareil_AttestationPDF;

        public string appareil_DateConformitePerf
        {
            set
            {
                _appareil_DateConformitePerf = value;
            }
            get
            {
                return _appareil_DateConformitePerf;
            }
        }
        private string _appareil_DateConformitePerf;

        public string appareil_AttestationConformitePerf
        {
            set
            {
                _appareil_AttestationConformitePerf = value;
            }
            get
            {
                return _appareil_AttestationConformitePerf;
            }
        }
        private string _appareil_AttestationConformitePerf;

        public string CREP_PHabitees
        {
            set
            {
                _CREP_PHabitees = value;
            }
            get
            {
                return _CREP_PHabitees;
            }
        }
        private string _CREP_PHabitees;

        /// <summary>
        /// nb_mineur and nb_enfant_moins_6 are stored apart from presence_mineur and
        /// presence_enfant_moins_6, so a count can be set while the matching presence answer says
        /// otherwise; keeping them consistent is left to the callers.
        /// </summary>
        public string nb_mineur
        {
            set
            {
                _nb_mineur = value;
            }
            get
            {
                return _nb_mineur;
            }
        }
        private string _nb_mineur;

        public string nb_enfant_moins_6
        {
            set
            {
                _nb_enfant_moins_6 = value;
            }
            get
            {
                return _nb_enfant_moins_6;
            }
        }
        private string _nb_enfant_moins_6;

        public string appareil_nom
        {
            set
            {
                _appareil_nom = value;
            }
            get
            {
                return _appareil_nom;
            }
        }
        private string _appareil_nom;

        public string appareil_fabricant
        {
            set
            {
                _appareil_fabricant = value;
            }
            get
            {
                return _appareil_fabricant;
            }
        }
        private string _appareil_fabricant;
        #endregion

        /// <summary>
        /// Declared away from the other Labo_ properties but behaves the same: a string returned
        /// exactly as stored.
        /// </summary>
        public string Labo_num_analyse
        {
            set
            {
                _Labo_num_analyse = value;
            }
            get
            {
                return _Labo_num_analyse;
            }
        }
        private string _Labo_num_analyse;

        public string CREP_type_occupant
        {
            set
            {
                _CREP_type_occupant = value;
            }
            get
            {
                return _CREP_type_occupant;
            }
        }
        private string _CREP_type_occupant;

        #region Seuil
        /// <summary>
        /// The public names end in PlombUr while the fields are just _NoSeuil, _NomSeuil,
        /// _MaxSeuilUn and _MaxSeuilDeux. Being an int, this value is 0 on a new instance, not
        /// null, so zero cannot be told apart from unset.
        /// </summary>
        public int NoSeuilPlombUr
        {
            set
            {
                _NoSeuil = value;
            }
            get
            {
                return _NoSeuil;
            }
        }
        private int _NoSeuil;
        public string NomSeuilPlombUr
        {
            set
            {
                _NomSeuil = value;
            }
            get
            {
                return _NomSeuil;
            }
        }
        private string _NomSeuil;
        /// <summary>
        /// The two maxima are doubles with no validation: nothing requires MaxSeuilUnPlombUr to be
        /// below MaxSeuilDeuxPlombUr, and negative, NaN or infinite values are stored as given;
        /// both start at 0.0.
        /// </summary>
        public double MaxSeuilUnPlombUr
        {
            set
            {
                _MaxSeuilUn = value;
            }
            get
            {
                return _MaxSeuilUn;
            }
        }
        private double _MaxSeuilUn;
        public double MaxSeuilDeuxPlombUr
        {
            set
            {
                _MaxSeuilDeux = value;
            }
            get
            {
                return _MaxSeuilDeux;
            }
        }
        private double _MaxSeuilDeux;
        #endregion
        
        #region Calc_stat
        /// <summary>
        /// Counts here are strings, so a value such as "12" must be parsed by the caller;
        /// nb_UD_CREP and nb_mesure_CREP are not recomputed from any other property.
        /// </summary>
        public string nb_UD_CREP
        {
            set
            {
                _nb_UD_CREP = value;
            }
            get
            {
                return _nb_UD_CREP;
            }
        }
        private string _nb_UD_CREP;
        public string nb_mesure_CREP
        {
            set
            {
                _nb_mesure_CREP = value;
            }
            get
            {
                return _nb_mesure_CREP;
            }
        }
        private string _nb_mesure_CREP;
        #endregion

        #region AvT
        /// <summary>
        /// The AvT values are independent text fields; setting demolition does not clear renovation
        /// or the work programme.
        /// </summary>
        public string AvT_renovation
        {
            set
            {
                _AvT_renovation = value;
            }
            get
            {
                return _AvT_renovation;
            }
        }
        private string _AvT_renovation;
        public string AvT_demolition
        {
            set
            {
                _AvT_demolition = value;
            }
            get
            {
                return _AvT_demolition;
            }
        }
        private string _AvT_demolition;
        public string AvT_Programme_tvx
        {
            set
            {
                _AvT_Programme_tvx = value;
            }
            get
            {
                return _AvT_Programme_tvx;
            }
        }
        private string _AvT_Programme_tvx;
        /// <summary>
        /// PreRapport is text like the rest of the region, stored and returned without change.
        /// </summary>
        public string PreRapport
        {
            set
            {
                _PreRapport = value;
            }
            get
            {
                return _PreRapport;
            }
        }
        private string _PreRapport;
        #endregion
    }
}

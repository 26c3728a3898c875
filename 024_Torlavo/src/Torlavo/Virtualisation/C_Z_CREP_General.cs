/*
 * Gathers the general data of one CREP record as get/set properties, each backed by its own
 * private field, with no validation, conversion or change notification. Nearly every value is a
 * string, including counts, dates and flags, so parsing and formatting fall to whoever fills or
 * reads the object. Only the threshold number and its two maxima near the end are typed as int and
 * double. No member depends on another, so properties can be set in any order, and an unset string
 * reads as null while the numeric ones read as 0.
 */
using Torlavo.Controles;
using Torlavo.ExportExcelCalc;
using Microsoft.VisualBasic;


namespace Torlavo.Virtualisation
{
    class C_Z_CREP_General
    {
        /// <summary>
        /// Members are not grouped by prefix: CREP_, appareil_, Labo_, nb_ and presence_ members
        /// are spread across the class, so look a member up by name rather than by its place.
        /// </summary>
        private string _CREP_info_sup_habitee;
        public string CREP_info_sup_habitee { get => _CREP_info_sup_habitee; set => _CREP_info_sup_habitee = value; }

        private string _Doc_Remis;
        public string Doc_Remis { get => _Doc_Remis; set => _Doc_Remis = value; }

        private string _habite_visite;
        public string habite_visite { get => _habite_visite; set => _habite_visite = value; }

        private string _presence_mineur;
        public string presence_mineur { get => _presence_mineur; set => _presence_mineur = value; }

        /// <summary>
        /// This flag and nb_enfant_moins_6 further down are separate strings; nothing here keeps a
        /// presence answer consistent with its count, and the same holds for presence_mineur and
        /// nb_mineur.
        /// </summary>
        private string _presence_enfant_moins_6;
        public string presence_enfant_moins_6 { get => _presence_enfant_moins_6; set => _presence_enfant_moins_6 = value; }

        private string _presence_manque_info;
        public string presence_manque_info { get => _presence_manque_info; set => _presence_manque_info = value; }

        /// <summary>
        /// The public name is camel case while its field keeps the underscore form, so a text
        /// search for description_manque finds only the private field.
        /// </summary>
        private string _description_manque;
        public string descriptionManque { get => _description_manque; set => _description_manque = value; }

        private string _CREP_info_sup;
        public string CREP_info_sup { get => _CREP_info_sup; set => _CREP_info_sup = value; }

        private string _appareil_crep;
        public string appareil_crep { get => _appareil_crep; set => _appareil_crep = value; }

        private string _CREP_location;
        public string CREP_location { get => _CREP_location; set => _CREP_location = value; }

        private string _CREP_vente;
        public string CREP_vente { get => _CREP_vente; set => _CREP_vente = value; }

        private string _CREP_travaux;
        public string CREP_travaux { get => _CREP_travaux; set => _CREP_travaux = value; }

        /// <summary>
        /// Both Bloquer_ members are strings, not bool, so any test on them must compare text; the
        /// class itself never reads either one.
        /// </summary>
        private string _Bloquer_raffraichissementUD;
        public string Bloquer_raffraichissementUD { get => _Bloquer_raffraichissementUD; set => _Bloquer_raffraichissementUD = value; }

        private string _Bloquer_gestions_auto_mesures;
        public string Bloquer_gestions_auto_mesures { get => _Bloquer_gestions_auto_mesures; set => _Bloquer_gestions_auto_mesures = value; }

        private string _CREP_PC;
        public string CREP_PC { get => _CREP_PC; set => _CREP_PC = value; }

        /// <summary>
        /// Input and output calibration values are two independent strings; nothing here checks one
        /// against the other or ties them to C_Z_CREP_Etalonnage records.
        /// </summary>
        private string _etalonnage_entree;
        public string etalonnage_entree { get => _etalonnage_entree; set => _etalonnage_entree = value; }

        private string _etalonnage_sortie;
        public string etalonnage_sortie { get => _etalonnage_sortie; set => _etalonnage_sortie = value; }

        private string _Constat_divers;
        public string Constat_divers { get => _Constat_divers; set => _Constat_divers = value; }

        private string _degradation_TMHu;
        public string degradation_TMHu { get => _degradation_TMHu; set => _degradation_TMHu = value; }

        private string _degradation_TCRu;
        public string degradation_TCRu { get => _degradation_TCRu; set => _degradation_TCRu = value; }

        private string _degradation_PMEf;
        public string degradation_PMEf { get => _degradation_PMEf; set => _degradation_PMEf = value; }

        private string _CREP_PP;
        public string CREP_PP { get => _CREP_PP; set => _CREP_PP = value; }

        /// <summary>
        /// Both Labo dates are free strings, so nothing ensures that either one parses as a date or
        /// that the receipt date comes after the sending date.
        /// </summary>
        private string _Labo_date_reception;
        public string Labo_date_reception { get => _Labo_date_reception; set => _Labo_date_reception = value; }

        private string _Labo_date_envoie;
        public string Labo_date_envoie { get => _Labo_date_envoie; set => _Labo_date_envoie = value; }

        private string _Labo_Adresse;
        public string Labo_Adresse { get => _Labo_Adresse; set => _Labo_Adresse = value; }

        private string _Labo_contact;
        public string Labo_contact { get => _Labo_contact; set => _Labo_contact = value; }

        private string _Labo_nom;
        public string Labo_nom { get => _Labo_nom; set => _Labo_nom = value; }

        private string _Titulaire_PCR;
        public string Titulaire_PCR { get => _Titulaire_PCR; set => _Titulaire_PCR = value; }

        /// <summary>
        /// The appareil_ members describing the instrument are not contiguous: appareil_crep sits
        /// higher up and appareil_nom and appareil_fabricant sit further down, among the counts.
        /// </summary>
        private string _appareil_etalon;
        public string appareil_etalon { get => _appareil_etalon; set => _appareil_etalon = value; }

        private string _appareil_titulaireASN;
        public string appareil_titulaireASN { get => _appareil_titulaireASN; set => _appareil_titulaireASN = value; }

        private string _appareil_fin_ASN;
        public string appareil_fin_ASN { get => _appareil_fin_ASN; set => _appareil_fin_ASN = value; }

        private string _appareil_dateASN;
        public string appareil_dateASN { get => _appareil_dateASN; set => _appareil_dateASN = value; }

        private string _appareil_numASN;
        public string appareil_numASN { get => _appareil_numASN; set => _appareil_numASN = value; }

        private string _appareil_precision;
        public string appareil_precision { get => _appareil_precision; set => _appareil_precision = value; }

        private string _appareil_activite;
        public string appareil_activite { get => _appareil_activite; set => _appareil_activite = value; }

        private string _appareil_date_achat;
        public string appareil_date_achat { get => _appareil_date_achat; set => _appareil_date_achat = value; }

        private string _appareil_num_serie;
        public string appareil_num_serie { get => _appareil_num_serie; set => _appareil_num_serie = value; }

        private string _appareil_source;
        public string appareil_source { get => _appareil_source; set => _appareil_source = value; }

        private string _appareil_model;
        public string appareil_model { get => _appareil_model; set => _appareil_model = value; }

        private string _appareil_AttestationPDF;
        public string appareil_AttestationPDF { get => _appareil_AttestationPDF; set => _appareil_AttestationPDF = value; }

        private string _appareil_DateConformitePerf;
        public string appareil_DateConformitePerf { get => _appareil_DateConformitePerf; set => _appareil_DateConformitePerf = value; }

        private string _appareil_AttestationConformitePerf;
        public string appareil_AttestationConformitePerf { get => _appareil_AttestationConformitePerf; set => _appareil_AttestationConformitePerf = value; }

        private string _CREP_PHabitees;
        public string CREP_PHabitees { get => _CREP_PHabitees; set => _CREP_PHabitees = value; }

        /// <summary>
        /// Counts are stored as strings; an empty or non-numeric value passes through unchanged, so
        /// code that totals or compares them must parse them first.
        /// </summary>
        private string _nb_mineur;
        public string nb_mineur { get => _nb_mineur; set => _nb_mineur = value; }

        private string _nb_enfant_moins_6;
        public string nb_enfant_moins_6 { get => _nb_enfant_moins_6; set => _nb_enfant_moins_6 = value; }

        private string _appareil_nom;
        public string appareil_nom { get => _appareil_nom; set => _appareil_nom = value; }

        private string _appareil_fabricant;
        public string appareil_fabricant { get => _appareil_fabricant; set => _appareil_fabricant = value; }

        private string _Labo_num_analyse;
        public string Labo_num_analyse { get => _Labo_num_analyse; set => _Labo_num_analyse = value; }

        private string _CREP_type_occupant;
        public string CREP_type_occupant { get => _CREP_type_occupant; set => _CREP_type_occupant = value; }

        /// <summary>
        /// The public name NoSeuilPlombUr differs from its backing field _NoSeuil, and the same
        /// pattern holds for the three members after it, so renaming either side means checking
        /// both names.
        /// </summary>
        private int _NoSeuil;
        public int NoSeuilPlombUr { get => _NoSeuil; set => _NoSeuil = value; }

        private string _NomSeuil;
        public string NomSeuilPlombUr { get => _NomSeuil; set => _NomSeuil = value; }

        /// <summary>
        /// The two maxima are doubles that default to 0.0 and are set independently; nothing
        /// enforces an order between them, so an object with only NoSeuilPlombUr set reports both
        /// maxima as 0.
        /// </summary>
        private double _MaxSeuilUn;
        public double MaxSeuilUnPlombUr { get => _MaxSeuilUn; set => _MaxSeuilUn = value; }

        private double _MaxSeuilDeux;
        public double MaxSeuilDeuxPlombUr { get => _MaxSeuilDeux; set => _MaxSeuilDeux = value; }

        /// <summary>
        /// Both totals are strings set from outside; nothing here derives them from stored
        /// measurements or units, so they can disagree with the data they describe.
        /// </summary>
        private string _nb_UD_CREP;
        public string nb_UD_CREP { get => _nb_UD_CREP; set => _nb_UD_CREP = value; }

        private string _nb_mesure_CREP;
        public string nb_mesure_CREP { get => _nb_mesure_CREP; set => _nb_mesure_CREP = value; }

        /// <summary>
        /// The AvT_ members are plain strings like the rest; their values are not checked against
        /// CREP_travaux or against one another.
        /// </summary>
        private string _AvT_renovation;
        public string AvT_renovation { get => _AvT_renovation; set => _AvT_renovation = value; }

        private string _AvT_demolition;
        public string AvT_demolition { get => _AvT_demolition; set => _AvT_demolition = value; }

        private string _AvT_Programme_tvx;
        public string AvT_Programme_tvx { get => _AvT_Programme_tvx; set => _AvT_Programme_tvx = value; }

        /// <summary>
        /// Like every other string member it holds whatever text is assigned and reads as null
        /// until set.
        /// </summary>
        private string _PreRapport;
        public string PreRapport { get => _PreRapport; set => _PreRapport = value; }
    }
}

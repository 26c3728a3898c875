/*
 * Holds one record as a flat set of string fields, each exposed through a get/set property with no
 * checks, and offers three ways to fill it. The empty constructor leaves every field null, the
 * copy constructor takes the values of another instance, and Conversion_class reads them from a
 * C_Z_Exp_Handicape_Recommandations_DATA object, turning each Valeur into text. Lists of records
 * can be reordered with the static Trier_id_classement_champs, which hands the caller a new list
 * sorted by id_classement_champs. That key is set only through its own property: neither the copy
 * constructor nor Conversion_class writes it, so callers that sort must assign it first.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every field is a string, so numeric values such as Reco1_Cout or total_Cout_1 are kept as
    /// text, and any arithmetic on them must parse them first and cope with an empty string.
    /// </summary>
    public class C_Z_Exp_Handicape_Recommandations
    {

        /// <summary>
        /// Sort key read by Trier_id_classement_champs and compared as text; it is the one field
        /// that neither the copy constructor nor Conversion_class assigns, so it keeps null or
        /// whatever value a caller set through the property.
        /// </summary>
        private string _id_classement_champs;
        /// <summary>
        /// _ClefComposant through _SolutionEffetEquiv all stay null until the copy constructor or
        /// Conversion_class runs; after Conversion_class none of them is null, because a null
        /// Valeur is stored as the empty string.
        /// </summary>
        private string _ClefComposant;
        private string _id;
        private string _Critere;
        private string _Constat_Zone;
        private string _Constat_Constat;
        /// <summary>
        /// _Handicap_1 to _Handicap_4 here and _Handicap_5 further down form one numbered set, and
        /// the copy constructor and Conversion_class each handle all five.
        /// </summary>
        private string _Handicap_1;
        private string _Handicap_2;
        private string _Handicap_3;
        private string _Handicap_4;
        private string _Urgence_1;
        /// <summary>
        /// _Reco1_*, _Reco2_* and _Reco3_* are three parallel groups with the same five parts
        /// (Resume, DetailSolution, Avantages, Inconvenient, Cout); a change to one group's shape
        /// has to be repeated for the other two in the field list, the properties, the copy
        /// constructor and Conversion_class.
        /// </summary>
        private string _Reco1_Resume;
        private string _Reco1_DetailSolution;
        private string _Reco1_Avantages;
        private string _Reco1_Inconvenient;
        private string _Reco1_Cout;
        private string _Reco2_Resume;
        private string _Reco2_DetailSolution;
        private string _Reco2_Avantages;
        private string _Reco2_Inconvenient;
        private string _Reco2_Cout;
        private string _Reco3_Resume;
        private string _Reco3_DetailSolution;
        private string _Reco3_Avantages;
        private string _Reco3_Inconvenient;
        private string _Reco3_Cout;
        private string _Partie;
        private string _SousPartie;
        /// <summary>
        /// _Photo and _fichier_photo are separate fields, each copied and converted on its own;
        /// nothing in this class keeps them in step.
        /// </summary>
        private string _Photo;
        private string _Handicap_5;
        private string _Constat_ImagesTxAccessibilite;
        private string _No_fiche;
        private string _Constat_Derogation_Motif;
        private string _Constat_Derogation_Precision;
        private string _Constat_Derogation_DemandeDerrogation;
        /// <summary>
        /// The _OTH, _sauvegarde and _total_Cout fields below extend the three numbered groups by
        /// index 1, 2 and 3, again held as text.
        /// </summary>
        private string _Reco1_OTH;
        private string _Reco2_OTH;
        private string _Reco3_OTH;
        private string _Recommandation_1_sauvegarde;
        private string _Recommandation_2_sauvegarde;
        private string _Recommandation_3_sauvegarde;
        private string _fichier_photo;
        /// <summary>
        /// The name _Contat_Loc_Precision is matched exactly by its property and by the DATA member
        /// that Conversion_class reads, so a rename has to touch all of them together.
        /// </summary>
        private string _Contat_Loc_Precision;
        private string _Constat_Reglementation;
        private string _fixer_texte_reglementaire;
        private string _total_Cout_1;
        private string _total_Cout_2;
        private string _total_Cout_3;
        private string _SolutionEffetEquiv;
        /// <summary>
        /// The only way to give a record its sort key; set it on each item before calling
        /// Trier_id_classement_champs, or items whose key is null will all gather at the front.
        /// </summary>
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Sorts with the default string comparer, which compares text character by character
        /// rather than by numeric value: keys "10", "9", "2" come out as "10", "2", "9". Null keys
        /// sort first, equal keys keep their relative order because OrderBy is stable, and an empty
        /// list gives a new empty list.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Exp_Handicape_Recommandations> _liste)
        {
            // Because _liste is passed by ref, only the caller's variable is pointed at the new
            // sorted list; any other reference to the old list still sees it in its old order, and
            // a null list makes OrderBy throw ArgumentNullException.
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
        }
        public static void Trier_zone_champs(ref List<C_Z_Exp_Handicape_Recommandations> _liste)
        {
        }

        /// <summary>
        /// C_Z_Exp_Handicape_Recommandations constructeur.
        /// </summary>
        public C_Z_Exp_Handicape_Recommandations()
        {

        }

        /// <summary>
        /// C_Z_Exp_Handicape_Recommandations constructeur.
        /// </summary>
        /// <param name="_class">objet C_Z_Exp_Handicape_Recommandations à copier.</param>
        public C_Z_Exp_Handicape_Recommandations(C_Z_Exp_Handicape_Recommandations _class)
        {
            // Copies field by field through _class's properties; a null _class throws
            // NullReferenceException on this first read. Strings are immutable, so sharing the
            // references keeps the two objects independent: setting a property on one never
            // changes the other.
            _ClefComposant = _class.ClefComposant;
            _id = _class.id;
            _Critere = _class.Critere;
            _Constat_Zone = _class.Constat_Zone;
            _Constat_Constat = _class.Constat_Constat;
            _Handicap_1 = _class.Handicap_1;
            _Handicap_2 = _class.Handicap_2;
            _Handicap_3 = _class.Handicap_3;
            _Handicap_4 = _class.Handicap_4;
            _Urgence_1 = _class.Urgence_1;
            _Reco1_Resume = _class.Reco1_Resume;
            _Reco1_DetailSolution = _class.Reco1_DetailSolution;
            _Reco1_Avantages = _class.Reco1_Avantages;
            _Reco1_Inconvenient = _class.Reco1_Inconvenient;
            _Reco1_Cout = _class.Reco1_Cout;
            _Reco2_Resume = _class.Reco2_Resume;
            _Reco2_DetailSolution = _class.Reco2_DetailSolution;
            _Reco2_Avantages = _class.Reco2_Avantages;
            _Reco2_Inconvenient = _class.Reco2_Inconvenient;
            _Reco2_Cout = _class.Reco2_Cout;
            _Reco3_Resume = _class.Reco3_Resume;
            _Reco3_DetailSolution = _class.Reco3_DetailSolution;
            _Reco3_Avantages = _class.Reco3_Avantages;
            _Reco3_Inconvenient = _class.Reco3_Inconvenient;
            _Reco3_Cout = _class.Reco3_Cout;
            _Partie = _class.Partie;
            _SousPartie = _class.SousPartie;
            _Photo = _class.Photo;
            _Handicap_5 = _class.Handicap_5;
            _Constat_ImagesTxAccessibilite = _class.Constat_ImagesTxAccessibilite;
            _No_fiche = _class.No_fiche;
            _Constat_Derogation_Motif = _class.Constat_Derogation_Motif;
            _Constat_Derogation_Precision = _class.Constat_Derogation_Precision;
            // Field values are copied as they stand, including null, so a copy of an unconverted
            // object is just as unconverted.
            _Constat_Derogation_DemandeDerrogation= _class.Constat_Derogation_DemandeDerrogation;
            _Reco1_OTH= _class.Reco1_OTH;
            _Reco2_OTH= _class.Reco2_OTH;
            _Reco3_OTH= _class.Reco3_OTH;
            _Recommandation_1_sauvegarde= _class.Recommandation_1_sauvegarde;
            _Recommandation_2_sauvegarde= _class.Recommandation_2_sauvegarde;
            _Recommandation_3_sauvegarde= _class.Recommandation_3_sauvegarde;
            _fichier_photo= _class.fichier_photo;
            _Contat_Loc_Precision = _class.Contat_Loc_Precision;
            _Constat_Reglementation = _class.Constat_Reglementation;
            _fixer_texte_reglementaire = _class.fixer_texte_reglementaire;
            _total_Cout_1 = _class.total_Cout_1;
            _total_Cout_2 = _class.total_Cout_2;
            _total_Cout_3 = _class.total_Cout_3;
            // Last copied field; the new object's id_classement_champs is not among them and so
            // starts null.
            _SolutionEffetEquiv = _class.SolutionEffetEquiv;
        }

        /// <summary>
        /// Fills this instance from a DATA object: for each member it reads Valeur, stores its
        /// ToString() text, and stores "" when Valeur is null, so an absent value and an empty one
        /// end up looking alike. Every listed field is overwritten whatever it held before, while
        /// id_classement_champs is left as it was.
        /// </summary>
        public void Conversion_class(C_Z_Exp_Handicape_Recommandations_DATA _class)
        {
            // If _class or any member read here is null, the .Valeur access throws
            // NullReferenceException, and the fields already assigned earlier in this method keep
            // their new values, leaving the object partly converted.
            if (_class.ClefComposant.Valeur != null) { _ClefComposant = _class.ClefComposant.Valeur.ToString(); }
            else { _ClefComposant = ""; }

            // ToString gives the value's own text form: an int 42 becomes "42", and if Valeur
            // holds a double its text follows the current culture, so 1.5 may be stored as "1,5".
            if (_class.id.Valeur != null) { _id = _class.id.Valeur.ToString(); }
            else { _id = ""; }

            if (_class.Critere.Valeur != null) { _Critere = _class.Critere.Valeur.ToString(); }
            else { _Critere = ""; }

            if (_class.Constat_Zone.Valeur != null) { _Constat_Zone = _class.Constat_Zone.Valeur.ToString(); }
            else { _Constat_Zone = ""; }

            if (_class.Constat_Constat.Valeur != null) { _Constat_Constat = _class.Constat_Constat.Valeur.ToString(); }
            else { _Constat_Constat = ""; }

            if (_class.Handicap_1.Valeur != null) { _Handicap_1 = _class.Handicap_1.Valeur.ToString(); }
            else { _Handicap_1 = ""; }

            if (_class.Handicap_2.Valeur != null) { _Handicap_2 = _class.Handicap_2.Valeur.ToString(); }
            else { _Handicap_2 = ""; }

            if (_class.Handicap_3.Valeur != null) { _Handicap_3 = _class.Handicap_3.Valeur.ToString(); }
            else { _Handicap_3 = ""; }

            if (_class.Handicap_4.Valeur != null) { _Handicap_4 = _class.Handicap_4.Valeur.ToString(); }
            else { _Handicap_4 = ""; }

            // Handicap_5 is converted right after Handicap_4 rather than in field order; the order
            // does not affect the result, since each step writes a different field.
            if (_class.Handicap_5.Valeur != null) { _Handicap_5 = _class.Handicap_5.Valeur.ToString(); }
            else { _Handicap_5 = ""; }

            if (_class.Urgence_1.Valeur != null) { _Urgence_1 = _class.Urgence_1.Valeur.ToString(); }
            else { _Urgence_1 = ""; }

            if (_class.Reco1_Resume.Valeur != null) { _Reco1_Resume = _class.Reco1_Resume.Valeur.ToString(); }
            else { _Reco1_Resume = ""; }

            if (_class.Reco1_DetailSolution.Valeur != null) { _Reco1_DetailSolution = _class.Reco1_DetailSolution.Valeur.ToString(); }
            else { _Reco1_DetailSolution = ""; }

            if (_class.Reco1_Avantages.Valeur != null) { _Reco1_Avantages = _class.Reco1_Avantages.Valeur.ToString(); }
            else { _Reco1_Avantages = ""; }

            if (_class.Reco1_Inconvenient.Valeur != null) { _Reco1_Inconvenient = _class.Reco1_Inconvenient.Valeur.ToString(); }
            else { _Reco1_Inconvenient = ""; }

            if (_class.Reco1_Cout.Valeur != null) { _Reco1_Cout = _class.Reco1_Cout.Valeur.ToString(); }
            else { _Reco1_Cout = ""; }

            if (_class.Reco2_Resume.Valeur != null) { _Reco2_Resume = _class.Reco2_Resume.Valeur.ToString(); }
            else { _Reco2_Resume = ""; }

            if (_class.Reco2_DetailSolution.Valeur != null) { _Reco2_DetailSolution = _class.Reco2_DetailSolution.Valeur.ToString(); }
            else { _Reco2_DetailSolution = ""; }

            if (_class.Reco2_Avantages.Valeur != null) { _Reco2_Avantages = _class.Reco2_Avantages.Valeur.ToString(); }
            else { _Reco2_Avantages = ""; }

            if (_class.Reco2_Inconvenient.Valeur != null) { _Reco2_Inconvenient = _class.Reco2_Inconvenient.Valeur.ToString(); }
            else { _Reco2_Inconvenient = ""; }

            if (_class.Reco2_Cout.Valeur != null) { _Reco2_Cout = _class.Reco2_Cout.Valeur.ToString(); }
            else { _Reco2_Cout = ""; }

            if (_class.Reco3_Resume.Valeur != null) { _Reco3_Resume = _class.Reco3_Resume.Valeur.ToString(); }
            else { _Reco3_Resume = ""; }

            if (_class.Reco3_DetailSolution.Valeur != null) { _Reco3_DetailSolution = _class.Reco3_DetailSolution.Valeur.ToString(); }
            else { _Reco3_DetailSolution = ""; }

            if (_class.Reco3_Avantages.Valeur != null) { _Reco3_Avantages = _class.Reco3_Avantages.Valeur.ToString(); }
            else { _Reco3_Avantages = ""; }

            if (_class.Reco3_Inconvenient.Valeur != null) { _Reco3_Inconvenient = _class.Reco3_Inconvenient.Valeur.ToString(); }
            else { _Reco3_Inconvenient = ""; }

            if (_class.Reco3_Cout.Valeur != null) { _Reco3_Cout = _class.Reco3_Cout.Valeur.ToString(); }
            else { _Reco3_Cout = ""; }

            if (_class.Partie.Valeur != null) { _Partie = _class.Partie.Valeur.ToString(); }
            else { _Partie = ""; }

            if (_class.SousPartie.Valeur != null) { _SousPartie = _class.SousPartie.Valeur.ToString(); }
            else { _SousPartie = ""; }

            if (_class.Photo.Valeur != null) { _Photo = _class.Photo.Valeur.ToString(); }
            else { _Photo = ""; }

            if (_class.Constat_ImagesTxAccessibilite.Valeur != null) { _Constat_ImagesTxAccessibilite = _class.Constat_ImagesTxAccessibilite.Valeur.ToString(); }
            else { _Constat_ImagesTxAccessibilite = ""; }

            if (_class.No_fiche.Valeur != null) { _No_fiche = _class.No_fiche.Valeur.ToString(); }
            else { _No_fiche = ""; }

            if (_class.Constat_Derogation_Motif.Valeur != null) { _Constat_Derogation_Motif = _class.Constat_Derogation_Motif.Valeur.ToString(); }
            else { _Constat_Derogation_Motif = ""; }

            if (_class.Constat_Derogation_Precision.Valeur != null) { _Constat_Derogation_Precision = _class.Constat_Derogation_Precision.Valeur.ToString(); }
            else { _Constat_Derogation_Precision = ""; }

            if (_class.Constat_Derogation_DemandeDerrogation.Valeur != null) { _Constat_Derogation_DemandeDerrogation = _class.Constat_Derogation_DemandeDerrogation.Valeur.ToString(); }
            else { _Constat_Derogation_DemandeDerrogation = ""; }

            if (_class.Reco1_OTH.Valeur != null) { _Reco1_OTH = _class.Reco1_OTH.Valeur.ToString(); }
            else { _Reco1_OTH = ""; }

            if (_class.Reco2_OTH.Valeur != null) { _Reco2_OTH = _class.Reco2_OTH.Valeur.ToString(); }
            else { _Reco2_OTH = ""; }

            if (_class.Reco3_OTH.Valeur != null) { _Reco3_OTH = _class.Reco3_OTH.Valeur.ToString(); }
            else { _Reco3_OTH = ""; }

            // The three sauvegarde values follow the same null-to-empty rule as the rest, each
            // read from the DATA member with the same index, 1, 2 or 3.
            if (_class.Recommandation_1_sauvegarde.Valeur != null) { _Recommandation_1_sauvegarde = _class.Recommandation_1_sauvegarde.Valeur.ToString(); }
            else { _Recommandation_1_sauvegarde = ""; }
            if (_class.Recommandation_2_sauvegarde.Valeur != null) { _Recommandation_2_sauvegarde = _class.Recommandation_2_sauvegarde.Valeur.ToString(); }
            else { _Recommandation_2_sauvegarde = ""; }
            if (_class.Recommandation_3_sauvegarde.Valeur != null) { _Recommandation_3_sauvegarde = _class.Recommandation_3_sauvegarde.Valeur.ToString(); }
            else { _Recommandation_3_sauvegarde = ""; }

            if (_class.fichier_photo.Valeur != null) { _fichier_photo = _class.fichier_photo.Valeur.ToString(); }
            else { _fichier_photo = ""; }

            if (_class.Contat_Loc_Precision.Valeur != null) { _Contat_Loc_Precision = _class.Contat_Loc_Precision.Valeur.ToString(); }
            else { _Contat_Loc_Precision = ""; }

            if (_class.Constat_Reglementation.Valeur != null) { _Constat_Reglementation = _class.Constat_Reglementation.Valeur.ToString(); }
            else { _Constat_Reglementation = ""; }

            if (_class.fixer_texte_reglementaire.Valeur != null) { _fixer_texte_reglementaire = _class.fixer_texte_reglementaire.Valeur.ToString(); }
            else { _fixer_texte_reglementaire = ""; }

            // Totals arrive as text like every other value; whatever numeric type Valeur had is
            // lost here, so later sums must parse these strings and treat "" as a missing value.
            if (_class.total_Cout_1.Valeur != null) { _total_Cout_1 = _class.total_Cout_1.Valeur.ToString(); }
            else { _total_Cout_1 = ""; }
            if (_class.total_Cout_2.Valeur != null) { _total_Cout_2 = _class.total_Cout_2.Valeur.ToString(); }
            else { _total_Cout_2 = ""; }
            if (_class.total_Cout_3.Valeur != null) { _total_Cout_3 = _class.total_Cout_3.Valeur.ToString(); }
            else { _total_Cout_3 = ""; }

            // Last field converted; once this step is done, every field except
            // id_classement_champs holds a non-null string.
            if (_class.SolutionEffetEquiv.Valeur != null) { _SolutionEffetEquiv = _class.SolutionEffetEquiv.Valeur.ToString(); }
            else { _SolutionEffetEquiv = ""; }
        }

        /// <summary>
        /// Each property below passes straight through to its field, with no trimming or
        /// validation, and a setter can put null back into a field that Conversion_class had made
        /// empty.
        /// </summary>
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        public string id
        {
            get { return _id; }
            set { _id = value; }
        }
        public string Critere
        {
            get { return _Critere; }
            set { _Critere = value; }
        }
        public string Constat_Zone
        {
            get { return _Constat_Zone; }
            set { _Constat_Zone = value; }
        }
        public string Constat_Constat
        {
            get { return _Constat_Constat; }
            set { _Constat_Constat = value; }
        }
        public string Handicap_1
        {
            get { return _Handicap_1; }
            set { _Handicap_1 = value; }
        }
        public string Handicap_2
        {
            get { return _Handicap_2; }
            set { _Handicap_2 = value; }
        }
        public string Handicap_3
        {
            get { return _Handicap_3; }
            set { _Handicap_3 = value; }
        }
        public string Handicap_4
        {
            get { return _Handicap_4; }
            set { _Handicap_4 = value; }
        }
        public string Urgence_1
        {
            get { return _Urgence_1; }
            set { _Urgence_1 = value; }
        }
        public string Reco1_Resume
        {
            get { return _Reco1_Resume; }
            set { _Reco1_Resume = value; }
        }
        public string Reco1_DetailSolution
        {
            get { return _Reco1_DetailSolution; }
            set { _Reco1_DetailSolution = value; }
        }
        public string Reco1_Avantages
        {
            get { return _Reco1_Avantages; }
            set { _Reco1_Avantages = value; }
        }
        public string Reco1_Inconvenient
        {
            get { return _Reco1_Inconvenient; }
            set { _Reco1_Inconvenient = value; }
        }
        /// <summary>
        /// Like the other cost properties this returns text: "" means Conversion_class found no
        /// value, while null means the field was never filled at all.
        /// </summary>
        public string Reco1_Cout
        {
            get { return _Reco1_Cout; }
            set { _Reco1_Cout = value; }
        }
        public string Reco2_Resume
        {
            get { return _Reco2_Resume; }
            set { _Reco2_Resume = value; }
        }
        public string Reco2_DetailSolution
        {
            get { return _Reco2_DetailSolution; }
            set { _Reco2_DetailSolution = value; }
        }
        public string Reco2_Avantages
        {
            get { return _Reco2_Avantages; }
            set { _Reco2_Avantages = value; }
        }
        public string Reco2_Inconvenient
        {
            get { return _Reco2_Inconvenient; }
            set { _Reco2_Inconvenient = value; }
        }
        public string Reco2_Cout
        {
            get { return _Reco2_Cout; }
            set { _Reco2_Cout = value; }
        }
        public string Reco3_Resume
        {
            get { return _Reco3_Resume; }
            set { _Reco3_Resume = value; }
        }
        public string Reco3_DetailSolution
        {
            get { return _Reco3_DetailSolution; }
            set { _Reco3_DetailSolution = value; }
        }
        public string Reco3_Avantages
        {
            get { return _Reco3_Avantages; }
            set { _Reco3_Avantages = value; }
        }
        public string Reco3_Inconvenient
        {
            get { return _Reco3_Inconvenient; }
            set { _Reco3_Inconvenient = value; }
        }
        public string Reco3_Cout
        {
            get { return _Reco3_Cout; }
            set { _Reco3_Cout = value; }
        }
        public string Partie
        {
            get { return _Partie; }
            set { _Partie = value; }
        }
        public string SousPartie
        {
            get { return _SousPartie; }
            set { _SousPartie = value; }
        }
        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }
        public string Handicap_5
        {
            get { return _Handicap_5; }
            set { _Handicap_5 = value; }
        }
        public string Constat_ImagesTxAccessibilite
        {
            get { return _Constat_ImagesTxAccessibilite; }
            set { _Constat_ImagesTxAccessibilite = value; }
        }
        /// <summary>
        /// No_fiche is text too, so values compared or sorted elsewhere follow string order, for
        /// example "12" before "9".
        /// </summary>
        public string No_fiche
        {
            get { return _No_fiche; }
            set { _No_fiche = value; }
        }
        public string Constat_Derogation_Motif
        {
            get { return _Constat_Derogation_Motif; }
            set { _Constat_Derogation_Motif = value; }
        }
        public string Constat_Derogation_Precision
        {
            get { return _Constat_Derogation_Precision; }
            set { _Constat_Derogation_Precision = value; }
        }
        public string Constat_Derogation_DemandeDerrogation
        {
            get { return _Constat_Derogation_DemandeDerrogation; }
            set { _Constat_Derogation_DemandeDerrogation = value; }
        }
        public string Reco1_OTH
        {
            get { return _Reco1_OTH; }
            set { _Reco1_OTH = value; }
        }
        public string Reco2_OTH
        {            
            get { return _Reco2_OTH; }
            set { _Reco2_OTH = value; }
        }
        public string Reco3_OTH
        {
            get { return _Reco3_OTH; }
            set { _Reco3_OTH = value; }
        }
        public string Recommandation_1_sauvegarde
        {
            get { return _Recommandation_1_sauvegarde; }
            set { _Recommandation_1_sauvegarde = value; }
        }
        public string Recommandation_2_sauvegarde
        {
            get { return _Recommandation_2_sauvegarde; }
            set { _Recommandation_2_sauvegarde = value; }
        }
        public string Recommandation_3_sauvegarde
        {
            get { return _Recommandation_3_sauvegarde; }
            set { _Recommandation_3_sauvegarde = value; }
        }
        public string fichier_photo
        {
            get { return _fichier_photo; }
            set { _fichier_photo = value; }
        }
        public string Contat_Loc_Precision
        {
            get { return _Contat_Loc_Precision; }
            set { _Contat_Loc_Precision = value; }
        }
        public string Constat_Reglementation
        {
            get { return _Constat_Reglementation; }
            set { _Constat_Reglementation = value; }
        }
        public string fixer_texte_reglementaire
        {
            get { return _fixer_texte_reglementaire; }
            set { _fixer_texte_reglementaire = value; }
        }
        /// <summary>
        /// total_Cout_1 to total_Cout_3 are stored values, not computed ones: nothing here sums the
        /// Reco*_Cout fields into them, so a caller that changes a cost must update the matching
        /// total itself.
        /// </summary>
        public string total_Cout_1
        {
            get { return _total_Cout_1; }
            set { _total_Cout_1 = value; }
        }
        public string total_Cout_2
        {
            get { return _total_Cout_2; }
            set { _total_Cout_2 = value; }
        }
        public string total_Cout_3
        {
            get { return _total_Cout_3; }
            set { _total_Cout_3 = value; }
        }

        /// <summary>
        /// Last of the fields carried by both the copy constructor and Conversion_class; a new
        /// field needs a line in each of them as well as a property, or it is silently dropped when
        /// copying or converting.
        /// </summary>
        public string SolutionEffetEquiv
        {
            get { return _SolutionEffetEquiv; }
            set { _SolutionEffetEquiv = value; }
        }
    }



}

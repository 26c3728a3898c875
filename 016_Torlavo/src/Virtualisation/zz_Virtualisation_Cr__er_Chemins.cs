/*
 * Holds flat record types that store strings, or ints and strings for dictionary entries. Each
 * field is exposed through a plain get/set property and given a starting value in the
 * parameterless constructor, so no field starts out null. Three record types and the dictionary
 * entry type have a static sort helper that rebuilds the caller's list in key order with LINQ and
 * hands the new list back through a ref parameter. Two record types also offer a copy constructor
 * that clones another instance field by field. A separate holder class keeps one static list of
 * dictionary entries that every caller shares through a static property.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
    {
    //------------------------------------------------------------------------------------
    public class C_Z_CREP_Labo
        {
        /// <summary>
        /// The sort key used by Trier_id_classement_champs is a string, so ordering is by text
        /// rather than by number; for example "10" sorts before "9".
        /// </summary>
        private string _id_classement_champs;
        private string _CelfComposant;
        private string _Num_mesure;         
        private string _Piece;         
        private string _Repere_plan;         
        private string _Num_UD;         
        private string _Nom_UD;         
        private string _Substrat;
        private string _Revetement_apparent;
        private string _Hauteur;         
        private string _Mesure;         
        private string _Type_degradation;
        private string _Classement;
        private string _Degradation_du_bati;
        private string _Raison_non_mesure;
        private string _Precision_de_la_mesure;
        private string _Nature_degradation;
        private string _Partie_mesuree;
        private string _PourcentDegradation;
        /// <summary>
        /// Accepts any value, including null; a null key is carried over unchanged by the copy
        /// constructor and sorts ahead of every string.
        /// </summary>
        public string id_classement_champs
            {
            get { return _id_classement_champs; }

            set { _id_classement_champs = value; }
            }

        /*******************************************************************
        CREP_Labo
        *******************************************************************/
        public static void Trier_id_classement_champs(ref List<C_Z_CREP_Labo> _liste)
            {
            // OrderBy uses the default string comparer and is stable, so records with equal keys
            // keep their previous relative order. ToList builds a new list and the assignment
            // rebinds the caller's variable to it, while any other reference to the old list still
            // sees the old order. A null list throws.
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
            }
        /*******************************************************************
        CREP_Labo
        *******************************************************************/
        public C_Z_CREP_Labo()
            {
            // Every field starts as an empty string rather than null, so any property of a fresh
            // record can be read or concatenated without a null check; _Classement is the one
            // exception.
            _id_classement_champs = "";
            _CelfComposant = "";
            _Num_mesure = "";
            _Piece = "";
            _Repere_plan = "";
            _Num_UD = "";
            _Nom_UD = "";
            _Substrat = "";
            _Revetement_apparent = "";
            _Hauteur = "";
            _Mesure = "";
            _Type_degradation = "";
            // A new record starts with "A" in Classement, not an empty string, so an empty
            // Classement appears only if a caller sets it.
            _Classement = "A";
            _Degradation_du_bati = "";
            _Raison_non_mesure = "";
            _Precision_de_la_mesure = "";
            _Nature_degradation = "";
            _Partie_mesuree = "";
            _PourcentDegradation = "";
            }
        /*******************************************************************
        CREP_Labo
        Copie _c dans la classe actuelle
        *******************************************************************/
        public C_Z_CREP_Labo(C_Z_CREP_Labo _c)
            {
            // Copies each field from _c; _c must not be null, or this first access throws
            // NullReferenceException. Because .NET strings are immutable, sharing the references
            // has the same effect as a deep copy, so later edits to either record do not affect
            // the other.
            _id_classement_champs  = _c._id_classement_champs;
            // The remaining fields are read through the public getters, which return the backing
            // fields unchanged, so the result matches copying the fields directly as done for the
            // key.
            _CelfComposant = _c.CelfComposant;
            _Num_mesure = _c.Num_mesure;
            _Piece = _c.Piece;
            _Repere_plan = _c.Repere_plan;
            _Num_UD = _c.Num_UD;
            _Nom_UD = _c.Nom_UD;
            _Substrat = _c.Substrat;
            _Revetement_apparent = _c.Revetement_apparent;
            _Hauteur = _c.Hauteur;
            _Mesure = _c.Mesure;
            _Type_degradation = _c.Type_degradation;
            // Classement is copied as it stands, so a copy keeps the source's value, even an empty
            // one, instead of taking the constructor's "A".
            _Classement = _c.Classement;
            _Degradation_du_bati = _c.Degradation_du_bati;
            _Raison_non_mesure = _c.Raison_non_mesure;
            _Precision_de_la_mesure = _c.Precision_de_la_mesure;
            _Nature_degradation = _c.Nature_degradation;
            _Partie_mesuree = _c.Partie_mesuree;
            _PourcentDegradation = _c.PourcentDegradation;
            }
        public string CelfComposant
            {
            get { return _CelfComposant; }
            set { _CelfComposant = value;  }
            }
        public string Num_mesure
            {
            get { return _Num_mesure; }
            set { _Num_mesure = value; }
            }
        public string Piece
            {
            get { return _Piece; }
            set { _Piece = value; }
            }
        public string Repere_plan
            {
            get { return _Repere_plan; }
            set { _Repere_plan = value; }
            }
        public string Num_UD
            {
            get { return _Num_UD; }
            set { _Num_UD = value; }
            }
        public string Nom_UD
            {
            get { return _Nom_UD; }
            set { _Nom_UD = value; }
            }
        public string Substrat
            {
            get { return _Substrat; }
            set { _Substrat = value; }
            }
        public string Revetement_apparent
            {
            get { return _Revetement_apparent; }
            set { _Revetement_apparent = value; }
            }
        public string Hauteur
            {
            get { return _Hauteur; }
            set { _Hauteur = value; }
            }
        public string Mesure
            {
            get { return _Mesure; }
            set { _Mesure = value; }
            }
        public string Type_degradation
            {
            get { return _Type_degradation; }
            set { _Type_degradation = value; }
            }
        public string Classement
            {
            get { return _Classement; }
            set { _Classement = value; }
            }
        public string Degradation_du_bati
            {
            get { return _Degradation_du_bati; }
            set { _Degradation_du_bati = value; }
            }
        public string Raison_non_mesure
            {
            get { return _Raison_non_mesure; }
            set { _Raison_non_mesure = value; }
            }
        public string Precision_de_la_mesure
            {
            get { return _Precision_de_la_mesure; }
            set { _Precision_de_la_mesure = value; }
            }
        public string Nature_degradation
            {
            get { return _Nature_degradation; }
            set { _Nature_degradation = value; }
            }
        public string Partie_mesuree
            {
            get { return _Partie_mesuree; }
            set { _Partie_mesuree = value; }
            }
        public string PourcentDegradation
            {
            get { return _PourcentDegradation; }
            set { _PourcentDegradation = value; }
            }
        }
    //----------------------------------------------------------------------
    public class C_Z_CREP_Pieces_Non_Visites
        {
        /// <summary>
        /// Plays the same sort key role as in C_Z_CREP_Labo and is compared as text by
        /// Trier_id_classement_champs.
        /// </summary>
        private string _id_classement_champs;
        private string _Pieces;
        private string _PiecesUniuquement;
        private string _Raison;
        private string _MoyenAMettreEnOeuvre;
        public string id_classement_champs
            {
            get { return _id_classement_champs; }

            set { _id_classement_champs = value; }
            }

        /*******************************************************************
        CREP_Pieces_Non_Visites
        *******************************************************************/
        public static void Trier_id_classement_champs(ref List<C_Z_CREP_Pieces_Non_Visites> _liste)
            {
            // Produces a new sorted list and rebinds the caller's variable to it; the list passed
            // in keeps its old order, and a null list throws.
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
            }
        /*******************************************************************
        CREP_Pieces_Non_Visites
        *******************************************************************/
        public C_Z_CREP_Pieces_Non_Visites()
            {
            // All five fields start empty. This type has no copy constructor, so duplicating a
            // record means creating a new one and setting each property.
            _id_classement_champs = "";
            _Pieces = "";
            _PiecesUniuquement = "";
            _Raison = "";
            _MoyenAMettreEnOeuvre = "";
            }
        public string Pieces
            {
            get { return _Pieces; }
            set { _Pieces = value;  }
            }
        public string PiecesUniuquement
            {
            get { return _PiecesUniuquement; }
            set { _PiecesUniuquement = value; }
            }
        public string Raison
            {
            get { return _Raison; }
            set { _Raison = value; }
            }
        public string MoyenAMettreEnOeuvre
            {
            get { return _MoyenAMettreEnOeuvre; }
            set { _MoyenAMettreEnOeuvre = value; }
            }
        }
    //----------------------------------------------------------------------
    public class C_Z_CREP_non_vu
        {
        /// <summary>
        /// Sort key for Trier_id_classement_champs, compared as text with the default comparer.
        /// </summary>
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Local;
        private string _Partie;
        private string _Justification;
        private string _MoyenAMettreEnOeuvre;
        public string id_classement_champs
            {
            get { return _id_classement_champs; }

            set { _id_classement_champs = value; }
            }

        /*******************************************************************
        CREP_non_vu
        *******************************************************************/
        public static void Trier_id_classement_champs(ref List<C_Z_CREP_non_vu> _liste)
            {
            // Works like the other record types' sort: the caller must pass its own list variable
            // by ref to receive the sorted copy.
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
            }
        /*******************************************************************
        CREP_non_vu
        *******************************************************************/
        public C_Z_CREP_non_vu()
            {
            _id_classement_champs = "";
            _ClefComposant = "";
            _Local = "";
            _Partie = "";
            _Justification = "";
            _MoyenAMettreEnOeuvre = "";
            }
        /*******************************************************************
        CREP_non_vu
        Copie _element dans la classe actuelle
        *******************************************************************/
        public C_Z_CREP_non_vu(C_Z_CREP_non_vu _element)
            {
            // Reads the private fields of _element directly, which C# allows between instances of
            // the same class; _element must not be null.
            _id_classement_champs = _element._id_classement_champs;
            _ClefComposant = _element._ClefComposant;
            _Local = _element._Local;
            _Partie = _element._Partie;
            _Justification = _element._Justification;
            _MoyenAMettreEnOeuvre = _element._MoyenAMettreEnOeuvre;
            }
        public string ClefComposant
            {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
            }
        public string Local
            {
            get { return _Local; }
            set { _Local = value; }
            }
        public string Partie
            {
            get { return _Partie; }
            set { _Partie = value; }
            }
        public string Justification
            {
            get { return _Justification; }
            set { _Justification = value; }
            }
        public string MoyenAMettreEnOeuvre
            {
            get { return _MoyenAMettreEnOeuvre; }
            set { _MoyenAMettreEnOeuvre = value; }
            }
        }
    //------------------------------------------------------------------------------------
    public class C_Dictionnaire_Definitions
        {
        /// <summary>
        /// refDico and refDefinition both start at 0, and no sort helper uses them; only
        /// nomDefinition drives ordering.
        /// </summary>
        int _refDico;
        int _refDefinition;
        string _nomDefinition;
        string _defDefinition;

        public C_Dictionnaire_Definitions()
            {
            _refDico=0;
            _refDefinition = 0;
            _nomDefinition = "";
            _defDefinition = "";
            }
        public int refDico
            {
            get { return _refDico; }
            set { _refDico = value; }
            }
        public int refDefinition
            {
            get { return _refDefinition; }
            set { _refDefinition = value; }
            }
        public string nomDefinition
            {
            get { return _nomDefinition; }
            set { _nomDefinition = value; }
            }
        public string defDefinition
            {
            get { return _defDefinition; }
            set { _defDefinition = value; }
            }

        /*******************************************************************
        C_Dictionnaire_Definitions
         Tri par "nomDefinition"
        *******************************************************************/
        public static void Trier_nomDefinition(ref List<C_Dictionnaire_Definitions> _liste)
            {
            // Orders entries by name with the default string comparer, which is culture-aware, so
            // the order can differ from a plain ordinal comparison of character codes. Entries
            // with equal names keep their prior order.
            _liste = _liste.OrderBy(a => a.nomDefinition).ToList();
            }
        }
    //----------------------------------------------------------------------
    public class Liste_Dictionnaire_Definitions
        {
        /// <summary>
        /// Because this field is static, a single list is shared by every caller in the process,
        /// and instances of the class carry no state of their own. It stays null until something
        /// assigns it through the Dictionnaire_Definitions property.
        /// </summary>
        private static List<C_Dictionnaire_Definitions> _Dictionnaire_Definitions;

        /*******************************************************************
         Liste_Dictionnaire_Definitions
        *******************************************************************/
        public Liste_Dictionnaire_Definitions()
            {
            }
        /// <summary>
        /// Exposes the shared list itself, not a copy, so changes made through the returned
        /// reference are seen by every other user. A property cannot be passed by ref, so to sort
        /// it with Trier_nomDefinition a caller copies it into a local, passes that by ref and
        /// assigns the result back through this setter.
        /// </summary>
        public static List<C_Dictionnaire_Definitions> Dictionnaire_Definitions
            {
            // Returns null if the setter has never been called, so readers must check before
            // enumerating.
            get { return _Dictionnaire_Definitions; }
            set { _Dictionnaire_Definitions = value; }
            }

        public static void Creer_Liste_Dictionnaire_Definitions()
            {
            }
        }
    }

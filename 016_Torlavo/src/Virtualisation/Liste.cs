using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Data;
using System.Data.OleDb;
using System.IO.Compression;
using System.Linq;
using System.Net.Http;
using System.Web;
using System.Windows.Forms;
using XML_Ralbenex;
using static Torlavo.Virtualisation.Dossier;

namespace Torlavo.Virtualisation
{
    // *********************************************************************************************
    // ** Debut liste Viatiques Home_Inspection_criteres
    // *********************************************************************************************
    public class C_Home_Inspection_criteres
    {

        /// <summary>
        /// Sort keys read only by Trier_Criteres, in this order: Trie_Sesction first, then
        /// Trie_Description, then Trie_index. They have no public setter, so values stay at zero
        /// unless code inside this class sets them, and then every entry ties and the input order
        /// is kept.
        /// </summary>
        private int Trie_Description;         // Trie par nombre de 4eme entre section
        private int Trie_index;
        private int Trie_Sesction;


        /// <summary>
        /// Central key of the zone. The shown code does not check that it is unique.
        /// </summary>
        private string _ref;             // REF = cle unique centrale de la zone
        private string _Section;         // le N° section
        private string _SubSection;           // le N° section
        private string _Criteres;           // le crittere
        private string _SubItems;           // le SI
        private string _SubItemsDescription;           // le SI
        private string _SubItemsDescriptionCode;           // le SI
        private string _SubItemsCodeLiaisonModule;           // le SI
        private string _Code3chr;          // descriptif court par rapport a la section - réponse courte donc
        private string _CommentsCode;          // Lien sur le tableaux des réponses type

        private string _SectionNA;
        private string _CrietereNA;
        private string _CrietereNImp;
        private string _Crietere4PT;
        private string _CrietereWind;

        // Permet de trie la liste par rapport a l'ordre de trie que l'on veut !
        public static void Trier_Criteres(ref List<C_Home_Inspection_criteres> _liste)
        {
            // Sorts by section, then by the description rank, then by the index. OrderBy and
            // ThenBy are stable, so entries with equal keys keep their input order. ToList builds
            // a new list and the ref swaps it into the caller's variable, so the list the caller
            // passed in is left unsorted and any other holder of it still sees the old order.
            _liste = _liste.OrderBy(a => a.Trie_Sesction).ThenBy(b => b.Trie_Description).ThenBy(c => c.Trie_index).ToList();
        }




        // Reference
        public string @ref
        {
            get { return _ref; }
            set { _ref = value; }
        }

        public string Section
        {
            get { return _Section; }
            set { _Section = value; }
        }

        public string SubSection
        {
            get { return _SubSection; }
            set { _SubSection = value; }
        }



        public string Criteres
        {
            get { return _Criteres; }
            set { _Criteres = value; }
        }

        public string SubItems
        {
            get { return _SubItems; }
            set { _SubItems = value; }
        }
        public string SubItemsDescription
        {
            get { return _SubItemsDescription; }
            set { _SubItemsDescription = value; }
        }public string SubItemsDescriptionCode
        {
            get { return _SubItemsDescriptionCode; }
            set { _SubItemsDescriptionCode = value; }
        }

        public string SubItemsCodeLiaisonModule
        {
            get { return _SubItemsCodeLiaisonModule; }
            set { _SubItemsCodeLiaisonModule = value; }
        }
        



        public string Code3chr
        {
            get { return _Code3chr; }
            set { _Code3chr = value; }
        }
        public string CommentsCode
        {
            get { return _CommentsCode; }
            set { _CommentsCode = value; }
        }


        public string CrietereNA
        {
            get { return _CrietereNA; }
            set { _CrietereNA = value; }
        }
        public string CrietereNImp
        {
            get { return _CrietereNImp; }
            set { _CrietereNImp = value; }
        }
        public string SectionNA
        {
            get { return _SectionNA; }
            set { _SectionNA = value; }
        }
        public string Crietere4PT
        {
            get { return _Crietere4PT; }
            set { _Crietere4PT = value; }
        }
        public string CrietereWind
        {
            get { return _CrietereWind; }
            set { _CrietereWind = value; }
        }
    }

    /// <summary>
    /// Holds the inspection criteria list behind static accessors, so there is one list for the
    /// whole process and no per-instance state.
    /// </summary>
    public class Liste_Home_Inspection_criteres
    {
        private static List<C_Home_Inspection_criteres> _Home_Inspection_criteres;

        //cherche et lis toutes les zones de la base de données et les mets dans une liste
        public static void Creer_Home_Inspection_criteres()
        {
            // Makes sure the shared Program list is never null before it is replaced below.
            if (LorbeNex.Program.List_Criteres == null)       // Rempli la liste de criteres à partir de la base
                LorbeNex.Program.List_Criteres = new List<C_Home_Inspection_criteres>();

            List<C_Home_Inspection_criteres> _liste = new List<C_Home_Inspection_criteres>();
            // This local has the same name as the static field, so inside this method every use of
            // _Home_Inspection_criteres refers to the local and the static field is not touched.
            C_Home_Inspection_criteres _Home_Inspection_criteres = new C_Home_Inspection_criteres();

            // The local was created just above, so this test is always true and the first branch
            // runs.
            if (_Home_Inspection_criteres != null)
            {
                _Home_Inspection_criteres = null;
            }
            else
            {
                _liste = LorbeNex.Program.List_Criteres;       // Première fois que l'exécution passe ici (cf : _Criteres getter) 
            }
            // The list being sorted here is the new empty one from the line above, so each call
            // leaves Program.List_Criteres holding a fresh, empty, sorted list. Any entries it
            // held before are dropped.
            C_Home_Inspection_criteres.Trier_Criteres(ref _liste);
            LorbeNex.Program.List_Criteres = _liste;
        }

        public static List<C_Home_Inspection_criteres>  Home_Inspection_criteres
        {
            get
            {
                // Calling this getter runs Creer_Home_Inspection_criteres first, which resets
                // Program.List_Criteres as a side effect. The value returned is still the static
                // field, which only the setters assign, so it stays null until a setter is called.
                Creer_Home_Inspection_criteres();
                return _Home_Inspection_criteres;
            }
            set
            {
                _Home_Inspection_criteres = value;
            }
        }
        /// <summary>
        /// Reads and writes the same field as Home_Inspection_criteres but skips the call to Creer,
        /// so Program.List_Criteres is left untouched.
        /// </summary>
        public static List<C_Home_Inspection_criteres> Home_Inspection_criteres_SansCreation
        {
            get
            {
                return _Home_Inspection_criteres;
            }
            set
            {
                _Home_Inspection_criteres = value;
            }
        }
    }

    // *********************************************************************************************
    // ** Debut liste AMIANTE : CONSTRUCTION APTVX, COMPOSANTS Viatiques Amiante_APTVX_Composants
    // *********************************************************************************************
    public class C_Amiante_APTVX_Composants
    {
        private string _ref_parties;
        private string _NomParties; // Text ="Allèges/Tableaux (rdc-P2-P3-P7)"

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }
        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }
    }

    /// <summary>
    /// Same layout as Liste_Home_Inspection_criteres, but without the sort step.
    /// </summary>
    public class Liste_Amiante_APTVX_Composants
    {
        private static List<C_Amiante_APTVX_Composants> _Amiante_APTVX_Composants;

        //cherche et lis toutes les zones de la base de données et les mets dans une liste
        public static void Creer_Liste_Amiante_APTVX_Composants()
        {
            if (LorbeNex.Program.List_Amiante_APTVX_Composants == null)       // Rempli la liste de criteres à partir de la base
                LorbeNex.Program.List_Amiante_APTVX_Composants = new List<C_Amiante_APTVX_Composants>();

            List<C_Amiante_APTVX_Composants> _liste = new List<C_Amiante_APTVX_Composants>();
            // The local shadows the static field, so the static field is not touched here.
            C_Amiante_APTVX_Composants _Amiante_APTVX_Composants = new C_Amiante_APTVX_Composants();

            if (_Amiante_APTVX_Composants != null)
            {
                _Amiante_APTVX_Composants = null;
            }
            else
            {
                _liste = LorbeNex.Program.List_Amiante_APTVX_Composants;       // Première fois que l'exécution passe ici (cf : _Amiante_APTVX_Composants getter) 
            }

            // Each call puts a new empty list into Program.List_Amiante_APTVX_Composants.
            LorbeNex.Program.List_Amiante_APTVX_Composants = _liste;
        }

        public static List<C_Amiante_APTVX_Composants> Amiante_APTVX_Composants
        {
            get
            {
                // This runs Creer, which resets the shared Program list. The returned value is the
                // static field, which only the setters assign.
                Creer_Liste_Amiante_APTVX_Composants();
                return _Amiante_APTVX_Composants;
            }
            set
            {
                _Amiante_APTVX_Composants = value;
            }
        }
        /// <summary>
        /// Same field, without the side effect on the Program list.
        /// </summary>
        public static List<C_Amiante_APTVX_Composants> Amiante_APTVX_Composants_SansCreation
        {
            get
            {
                return _Amiante_APTVX_Composants;
            }
            set
            {
                _Amiante_APTVX_Composants = value;
            }
        }

    }
    // *********************************************************************************************
    // ** Debut liste AMIANTE : EMPOUSSIEREMENT, DESIGNATIONS LOCAL Viatiques Empoussierement_Designations
    // *********************************************************************************************
    public class C_Empoussierement_Designations
    {
        private string _ref_parties;
        private string _NomParties; // Text ="Allèges/Tableaux (rdc-P2-P3-P7)"

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }
        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }
    }

    public class Liste_Empoussierement_Designations
    {
        private static List<C_Empoussierement_Designations> _Empoussierement_Designations;

        //cherche et lis toutes les zones de la base de données et les mets dans une liste
        public static void Creer_Liste_Empoussierement_Designations()
        {
            if (LorbeNex.Program.List_Empoussierement_Designations == null)       // Rempli la liste de criteres à partir de la base
                LorbeNex.Program.List_Empoussierement_Designations = new List<C_Empoussierement_Designations>();

            List<C_Empoussierement_Designations> _liste = new List<C_Empoussierement_Designations>();
            // The local shadows the static field, so the static field is not touched here.
            C_Empoussierement_Designations _Empoussierement_Designations = new C_Empoussierement_Designations();

            if (_Empoussierement_Designations != null)
            {
                _Empoussierement_Designations = null;
            }
            else
            {
                _liste = LorbeNex.Program.List_Empoussierement_Designations;       // Première fois que l'exécution passe ici (cf : _Empoussierement_Designations getter) 
            }

            // Each call puts a new empty list into Program.List_Empoussierement_Designations.
            LorbeNex.Program.List_Empoussierement_Designations = _liste;
        }

        public static List<C_Empoussierement_Designations> Empoussierement_Designations
        {
            get
            {
                // This runs Creer, which resets the shared Program list. The returned value is
                // only what a setter last stored.
                Creer_Liste_Empoussierement_Designations();
                return _Empoussierement_Designations;
            }
            set
            {
                _Empoussierement_Designations = value;
            }
        }
        /// <summary>
        /// Same field, without the reset of the Program list.
        /// </summary>
        public static List<C_Empoussierement_Designations> Empoussierement_Designations_SansCreation
        {
            get
            {
                return _Empoussierement_Designations;
            }
            set
            {
                _Empoussierement_Designations = value;
            }
        }

    }
    // *********************************************************************************************
    // ** Debut liste AMIANTE : EMPOUSSIEREMENT, JUSTIFICATION DES MESURES Viatiques Empoussierement_Justification
    // *********************************************************************************************
    public class C_Empoussierement_Justification
    {
        private string _ref_parties;
        private string _NomParties; // Text ="Allèges/Tableaux (rdc-P2-P3-P7)"

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }
        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }
    }

    public class Liste_Empoussierement_Justification
    {
        private static List<C_Empoussierement_Justification> _Empoussierement_Justification;

        //cherche et lis toutes les zones de la base de données et les mets dans une liste
        public static void Creer_Liste_Empoussierement_Justification()
        {
            if (LorbeNex.Program.List_Empoussierement_Justification == null)       // Rempli la liste de criteres à partir de la base
                LorbeNex.Program.List_Empoussierement_Justification = new List<C_Empoussierement_Justification>();

            List<C_Empoussierement_Justification> _liste = new List<C_Empoussierement_Justification>();
            // The local shadows the static field, so the static field is not touched here.
            C_Empoussierement_Justification _Empoussierement_Justification = new C_Empoussierement_Justification();

            if (_Empoussierement_Justification != null)
            {
                _Empoussierement_Justification = null;
            }
            else
            {
                _liste = LorbeNex.Program.List_Empoussierement_Justification;       // Première fois que l'exécution passe ici (cf : _Empoussierement_Justification getter) 
            }

            // Each call puts a new empty list into Program.List_Empoussierement_Justification.
            LorbeNex.Program.List_Empoussierement_Justification = _liste;
        }

        public static List<C_Empoussierement_Justification> Empoussierement_Justification
        {
            get
            {
                // This runs Creer, which resets the shared Program list. The returned value is
                // only what a setter last stored.
                Creer_Liste_Empoussierement_Justification();
                return _Empoussierement_Justification;
            }
            set
            {
                _Empoussierement_Justification = value;
            }
        }
        /// <summary>
        /// Same field, without the reset of the Program list.
        /// </summary>
        public static List<C_Empoussierement_Justification> Empoussierement_Justification_SansCreation
        {
            get
            {
                return _Empoussierement_Justification;
            }
            set
            {
                _Empoussierement_Justification = value;
            }
        }

    }

    // *********************************************************************************************
    // ** Debut liste Etat_Lieux_Chiffrage (thermique) type_Lieux_Chiffrage
    // *********************************************************************************************
    public class C_Etat_Lieux_Chiffrage : ICloneable
    {
        private string _ref;
        private string _resume;
        /// <summary>
        /// The cost is kept as text. Nothing shown parses it or checks that it is a number.
        /// </summary>
        private string _cout;

        public C_Etat_Lieux_Chiffrage() { }

        public C_Etat_Lieux_Chiffrage(string __ref, string __resume, string __cout)
        {
            _ref = __ref;
            _resume = __resume;
            _cout = __cout;
        }

        // Réference die la zone
        public string @ref
        {
            get { return _ref; }
            set { _ref = value; }
        }
        public string Cout
        {
            get { return _cout; }
            set { _cout = value; }
        }

        // localisation du bloc de donnés
        public string resumer
        {
            get { return _resume; }
            set { _resume = value; }
        }
        /// <summary>
        /// Gives a separate object, so changing the copy's fields never changes the source.
        /// string.Copy makes new string instances, and a null field stays null in the copy.
        /// </summary>
        public object Clone()
        {
            C_Etat_Lieux_Chiffrage C_new = new C_Etat_Lieux_Chiffrage();
            C_new._ref = _ref != null ? string.Copy(_ref) : null;
            C_new._resume = _resume != null ? string.Copy(_resume) : null;
            C_new._cout = _cout != null ? string.Copy(_cout) : null;
            return C_new;
        }
    }


    public class Liste_Etat_Lieux_Chiffrage
    {
        private static List<C_Etat_Lieux_Chiffrage> _Etat_Lieux_Chiffrage;

        //cherche et lis toutes les zones de la base de données et les mets dans une liste
        public static void Creer_Liste_Etat_Lieux_Chiffrage()
        {
            if (LorbeNex.Program.List_Etat_Lieux_Chiffrage == null)       // Rempli la liste de criteres à partir de la base
                LorbeNex.Program.List_Etat_Lieux_Chiffrage = new List<C_Etat_Lieux_Chiffrage>();

            List<C_Etat_Lieux_Chiffrage> _liste = new List<C_Etat_Lieux_Chiffrage>();
            // The local shadows the static field, so the static field is not touched here.
            C_Etat_Lieux_Chiffrage _Etat_Lieux_Chiffrage = new C_Etat_Lieux_Chiffrage();

            if (_Etat_Lieux_Chiffrage != null)
            {
                _Etat_Lieux_Chiffrage = null;
            }
            else
            {
                _liste = LorbeNex.Program.List_Etat_Lieux_Chiffrage;       // Première fois que l'exécution passe ici (cf : _Etat_Lieux_Chiffrage getter) 
            }

            // Each call puts a new empty list into Program.List_Etat_Lieux_Chiffrage.
            LorbeNex.Program.List_Etat_Lieux_Chiffrage = _liste;
        }

        public static List<C_Etat_Lieux_Chiffrage> Etat_Lieux_Chiffrage
        {
            get
            {
                // This runs Creer, which resets the shared Program list. The returned value is
                // only what a setter last stored.
                Creer_Liste_Etat_Lieux_Chiffrage();
                return _Etat_Lieux_Chiffrage;
            }
            set
            {
                _Etat_Lieux_Chiffrage = value;
            }
        }
        public static List<C_Etat_Lieux_Chiffrage> Etat_Lieux_Chiffrage_SansCreation
        {
            get
            {
                return _Etat_Lieux_Chiffrage;
            }
            set
            {
                _Etat_Lieux_Chiffrage = value;
            }
        }

    }

    /// <summary>
    /// Liste_General_CP_I, _SW, _BE and _D each keep their own static _General_CP field. All four
    /// Creer methods write the same Program.List_General_CP, so a call through any one of them
    /// replaces the list seen by the other three.
    /// </summary>
    public class Liste_General_CP_I
    {
        /// <summary>
        /// Read once when the class is first used. Later changes to _langue_vue.L271 are not picked
        /// up.
        /// </summary>
        private static readonly string nom_bdd_cp = _langue_vue.L271;


        private static List<C_General_CP> _General_CP;

        
        public static void Creer_General_CP()
        {
            if (LorbeNex.Program.List_General_CP == null)       // Rempli la liste de criteres à partir de la base
                LorbeNex.Program.List_General_CP = new List<C_General_CP>();

            List<C_General_CP> _liste = new List<C_General_CP>();
            // The local shadows the static field, so the static field is not touched here.
            C_General_CP _General_CP = new C_General_CP();

            if (_General_CP != null)
            {
                _General_CP = null;
            }
            else
            {
                _liste = LorbeNex.Program.List_General_CP;       // Première fois que l'exécution passe ici (cf : _General_CP getter) 
            }

            // Each call puts a new empty list into the shared Program.List_General_CP.
            LorbeNex.Program.List_General_CP = _liste;
        }

        /// <summary>
        /// Sauvegarde la list courante pour un CP, une ville spécifique
        /// </summary>
        /// <param name="__General_CP"></param>
        public static void Sauver_Base_Ville_Specifique(List<C_General_CP> __General_CP)
        {
        }

        public static List<C_General_CP> General_CP
        {
            get
            {
                // This resets the shared Program.List_General_CP, which the other three
                // postal-code classes use too.
                Creer_General_CP();
                return _General_CP;
            }
            set
            {
                _General_CP = value;
            }
        }
    }
    public class Liste_General_CP_SW
    {
        /// <summary>
        /// Read once when the class is first used.
        /// </summary>
        private static readonly string nom_bdd_cp = _langue_vue.L276;
        private static List<C_General_CP> _General_CP;
        public static void Creer_General_CP()
        {
            if (LorbeNex.Program.List_General_CP == null)       // Rempli la liste de criteres à partir de la base
                LorbeNex.Program.List_General_CP = new List<C_General_CP>();

            List<C_General_CP> _liste = new List<C_General_CP>();
            C_General_CP _General_CP = new C_General_CP();

            if (_General_CP != null)
            {
                _General_CP = null;
            }
            else
            {
                _liste = LorbeNex.Program.List_General_CP;       // Première fois que l'exécution passe ici (cf : _General_CP getter) 
            }

            LorbeNex.Program.List_General_CP = _liste;
        }

        /// <summary>
        /// Sauvegarde la list courante pour un CP, une ville spécifique
        /// </summary>
        /// <param name="__General_CP"></param>
        public static void Sauver_Base_Ville_Specifique(List<C_General_CP> __General_CP)
        {
        }

        public static List<C_General_CP> General_CP
        {
            get
            {
                // This resets the shared Program.List_General_CP, which the other postal-code
                // classes use too.
                Creer_General_CP();
                return _General_CP;
            }
            set
            {
                _General_CP = value;
            }
        }
    }
    public class Liste_General_CP_BE
    {
        /// <summary>
        /// Read once when the class is first used.
        /// </summary>
        private static readonly string nom_bdd_cp = _langue_vue.L280;
        private static List<C_General_CP> _General_CP;
        public static void Creer_General_CP()
        {
            if (LorbeNex.Program.List_General_CP == null)       // Rempli la liste de criteres à partir de la base
                LorbeNex.Program.List_General_CP = new List<C_General_CP>();

            List<C_General_CP> _liste = new List<C_General_CP>();
            C_General_CP _General_CP = new C_General_CP();

            if (_General_CP != null)
            {
                _General_CP = null;
            }
            else
            {
                _liste = LorbeNex.Program.List_General_CP;       // Première fois que l'exécution passe ici (cf : _General_CP getter) 
            }

            LorbeNex.Program.List_General_CP = _liste;
        }

        /// <summary>
        /// Sauvegarde la list courante pour un CP, une ville spécifique
        /// </summary>
        /// <param name="__General_CP"></param>
        public static void Sauver_Base_Ville_Specifique(List<C_General_CP> __General_CP)
        {
        }

        public static List<C_General_CP> General_CP
        {
            get
            {
                // This resets the shared Program.List_General_CP, which the other postal-code
                // classes use too.
                Creer_General_CP();
                return _General_CP;
            }
            set
            {
                _General_CP = value;
            }
        }
    }
    public class Liste_General_CP_D
    {
        /// <summary>
        /// Read once when the class is first used.
        /// </summary>
        private static readonly string nom_bdd_cp = _langue_vue.L282;


        private static List<C_General_CP> _General_CP;

        
        public static void Creer_General_CP()
        {
            if (LorbeNex.Program.List_General_CP == null)       // Rempli la liste de criteres à partir de la base
                LorbeNex.Program.List_General_CP = new List<C_General_CP>();

            List<C_General_CP> _liste = new List<C_General_CP>();
            C_General_CP _General_CP = new C_General_CP();

            if (_General_CP != null)
            {
                _General_CP = null;
            }
            else
            {
                _liste = LorbeNex.Program.List_General_CP;       // Première fois que l'exécution passe ici (cf : _General_CP getter) 
            }

            LorbeNex.Program.List_General_CP = _liste;
        }

        /// <summary>
        /// Sauvegarde la list courante pour un CP, une ville spécifique
        /// </summary>
        /// <param name="__General_CP"></param>
        public static void Sauver_Base_Ville_Specifique(List<C_General_CP> __General_CP)
        {
        }

        public static List<C_General_CP> General_CP
        {
            get
            {
                // This resets the shared Program.List_General_CP, which the other postal-code
                // classes use too.
                Creer_General_CP();
                return _General_CP;
            }
            set
            {
                _General_CP = value;
            }
        }
    }
}    // de namespace Torlavo.Virtualisation

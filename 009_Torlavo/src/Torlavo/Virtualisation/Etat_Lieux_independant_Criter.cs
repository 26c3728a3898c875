/*
 * Pairs of classes: each record class keeps two strings, set through its constructor or
 * properties, and each list holder keeps one process-wide static List of records. A holder's
 * Creer_ method calls the matching Crée_ method with false and stores the result through the
 * public property, which replaces the earlier list rather than adding to it. The plain property
 * and its _SansCreation twin read and write the same static field, so an assignment through either
 * name is seen by both. Until Creer_ runs or a setter is called, that field is null, so readers
 * must create the list first.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace Torlavo.Virtualisation
{
    partial class Liste_Etat_Lieux_criteres
    {
        /// <summary>
        /// Static, so every Liste_Etat_Lieux_criteres instance and every static caller shares one
        /// list; it stays null until Creer_Etat_Lieux_criteres or a setter assigns it.
        /// </summary>
        static List<C_Etat_Lieux_criteres> _Etat_Lieux_criteres;

        /// <summary>Constructeur de Liste_Etat_Lieux_criteres</summary>
        public Liste_Etat_Lieux_criteres()
        {
            // GetCurrentMethod inside a constructor returns that constructor, so DeclaringType is
            // this class. GetMembers with no flags returns its public instance and static members,
            // including inherited public ones such as ToString and property accessors such as
            // get_Etat_Lieux_criteres.
            foreach (System.Reflection.MemberInfo member in System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.GetMembers())
            {
                // The non-short-circuit | evaluates both comparisons, which changes nothing here
                // since neither has side effects. Only constructors and methods pass:
                // Creer_Etat_Lieux_criteres and the get_/set_ accessors are Method and pass, while
                // the properties themselves (Property) and the private static field are filtered
                // out.
                if ((member.MemberType == System.Reflection.MemberTypes.Constructor | member.MemberType == System.Reflection.MemberTypes.Method))
                {
                    // The false argument limits the DllImportAttribute lookup to attributes
                    // declared directly on each member, without searching overridden members in
                    // base classes.
                    member.GetCustomAttributes(typeof(DllImportAttribute), false);
                }
            }
        }

        /// <summary>
        /// Overwrites the shared list wholesale, so references taken earlier from the property keep
        /// pointing at the old list. Calling it twice builds a second list and drops the first from
        /// the field.
        /// </summary>
        public static void Creer_Etat_Lieux_criteres()
        {
            Etat_Lieux_criteres = Crée_Etat_Lieux_criteres(false);
        }

        /// <summary>
        /// The getter returns the list reference itself, not a copy, so Add or Remove through it
        /// changes what every other reader sees. Assigning null resets the holder to its uncreated
        /// state.
        /// </summary>
        public static List<C_Etat_Lieux_criteres> Etat_Lieux_criteres
        {
            get { return _Etat_Lieux_criteres; }
            set
            {
                _Etat_Lieux_criteres = value;
            }
        }

        /// <summary>
        /// Same backing field as Etat_Lieux_criteres: the getter does not call
        /// Creer_Etat_Lieux_criteres, so it returns null when nothing has been created yet.
        /// </summary>
        public static List<C_Etat_Lieux_criteres> Etat_Lieux_criteres_SansCreation
        {
            get { return _Etat_Lieux_criteres; }
            set { _Etat_Lieux_criteres = value;
        }
        }
    }

    class C_Etat_Lieux_criteres_independants
    {
        private string _ref;
        private string _Criteres;

        /// <summary>
        /// Leaves both strings null; callers fill them later through the properties.
        /// </summary>
        public C_Etat_Lieux_criteres_independants()
        {
        }

        /// <summary>
        /// Stores both arguments unchanged, with no trimming or null check, so null or empty
        /// strings are kept as given.
        /// </summary>
        public C_Etat_Lieux_criteres_independants(string __ref, string __Criteres)
        {
            _ref = __ref;
            _Criteres = __Criteres;
        }


        /// <summary>
        /// The @ prefix lets the C# keyword ref serve as a property name; the property's name is
        /// ref.
        /// </summary>
        public string @ref
        {
            get { return _ref; }
            set
            {
                _ref = value;
            }
        }

        public string Criteres
        {
            get { return _Criteres; }
            set
            {
                _Criteres = value;
            }
        }
    }

    partial class Liste_Etat_Lieux_criteres_independants
    {
        /// <summary>
        /// Shared static list of C_Etat_Lieux_criteres_independants records, null until created or
        /// assigned.
        /// </summary>
        static List<C_Etat_Lieux_criteres_independants> _Etat_Lieux_criteres_independants;

        /// <summary>Constructeur de Liste_Etat_Lieux_criteres_independants</summary>
        public Liste_Etat_Lieux_criteres_independants()
        {
            // Same reflection walk as in the other holders, here over this class's public
            // constructors and methods.
            foreach (System.Reflection.MemberInfo member in System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.GetMembers())
            {
                if ((member.MemberType == System.Reflection.MemberTypes.Constructor | member.MemberType == System.Reflection.MemberTypes.Method))
                {
                    member.GetCustomAttributes(typeof(DllImportAttribute), false);
                }
            }
        }

        /// <summary>
        /// Fills the list from Crée_Etat_Lieux_criteres_independants(false), replacing any list
        /// already stored.
        /// </summary>
        public static void Creer_Etat_Lieux_criteres_independants()
        {
            Etat_Lieux_criteres_independants = Crée_Etat_Lieux_criteres_independants(false);
        }

        public static List<C_Etat_Lieux_criteres_independants> Etat_Lieux_criteres_independants
        {
            get { return _Etat_Lieux_criteres_independants; }
            set
            {
                _Etat_Lieux_criteres_independants = value;
            }
        }

        /// <summary>
        /// Reads and writes the same field as Etat_Lieux_criteres_independants; it never triggers
        /// creation and can return null.
        /// </summary>
        public static List<C_Etat_Lieux_criteres_independants> Etat_Lieux_criteres_independants_SansCreation
        {
            get { return _Etat_Lieux_criteres_independants; }
            set { _Etat_Lieux_criteres_independants = value;
        }
        }
    }

    /// <summary>
    /// Two-string record, ref_parties and NomParties, kept in the list held by
    /// Liste_Etat_Lieux_etat_porte_annexe.
    /// </summary>
    class C_Etat_Lieux_etat_porte_annexe
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Etat_Lieux_etat_porte_annexe()
        {
        }

        public C_Etat_Lieux_etat_porte_annexe(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }


        public string ref_parties
        {
            get { return _ref_parties; }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set
            {
                _NomParties = value;
            }
        }
    }

    partial class Liste_Etat_Lieux_etat_porte_annexe
    {
        /// <summary>
        /// Static list shared by all instances of this holder; null until
        /// Creer_Etat_Lieux_etat_porte_annexe or a setter runs.
        /// </summary>
        static List<C_Etat_Lieux_etat_porte_annexe> _Etat_Lieux_etat_porte_annexe;

        /// <summary>Constructeur de Liste_Etat_Lieux_etat_porte_annexe</summary>
        public Liste_Etat_Lieux_etat_porte_annexe()
        {
            foreach (System.Reflection.MemberInfo member in System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.GetMembers())
            {
                if ((member.MemberType == System.Reflection.MemberTypes.Constructor | member.MemberType == System.Reflection.MemberTypes.Method))
                {
                    member.GetCustomAttributes(typeof(DllImportAttribute), false);
                }
            }
        }

        /// <summary>
        /// The result of Crée_Etat_Lieux_etat_porte_annexe(false) is passed through the property
        /// setter, which only assigns the field.
        /// </summary>
        public static void Creer_Etat_Lieux_etat_porte_annexe()
        {
            Etat_Lieux_etat_porte_annexe = Crée_Etat_Lieux_etat_porte_annexe(false);
        }

        public static List<C_Etat_Lieux_etat_porte_annexe> Etat_Lieux_etat_porte_annexe
        {
            get { return _Etat_Lieux_etat_porte_annexe; }
            set
            {
                _Etat_Lieux_etat_porte_annexe = value;
            }
        }

        /// <summary>
        /// Alias of Etat_Lieux_etat_porte_annexe over the same field; reading it does not create
        /// the list.
        /// </summary>
        public static List<C_Etat_Lieux_etat_porte_annexe> Etat_Lieux_etat_porte_annexe_SansCreation
        {
            get { return _Etat_Lieux_etat_porte_annexe; }
            set { _Etat_Lieux_etat_porte_annexe = value;
        }
        }
    }

    /// <summary>
    /// Same shape as C_Etat_Lieux_etat_porte_annexe; the default constructor leaves both strings
    /// null.
    /// </summary>
    class C_Etat_Lieux_nb_clef_annexe
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Etat_Lieux_nb_clef_annexe()
        {
        }

        public C_Etat_Lieux_nb_clef_annexe(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }


        public string ref_parties
        {
            get { return _ref_parties; }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set
            {
                _NomParties = value;
            }
        }
    }

    partial class Liste_Etat_Lieux_nb_clef_annexe
    {
        /// <summary>
        /// Static list of C_Etat_Lieux_nb_clef_annexe records, shared process-wide and null until
        /// assigned.
        /// </summary>
        static List<C_Etat_Lieux_nb_clef_annexe> _Etat_Lieux_nb_clef_annexe;

        /// <summary>Constructeur de Liste_Etat_Lieux_nb_clef_annexe</summary>
        public Liste_Etat_Lieux_nb_clef_annexe()
        {
            foreach (System.Reflection.MemberInfo member in System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.GetMembers())
            {
                if ((member.MemberType == System.Reflection.MemberTypes.Constructor | member.MemberType == System.Reflection.MemberTypes.Method))
                {
                    member.GetCustomAttributes(typeof(DllImportAttribute), false);
                }
            }
        }

        /// <summary>
        /// Replaces the whole list with the one returned by Crée_Etat_Lieux_nb_clef_annexe(false);
        /// records are not merged with those already held.
        /// </summary>
        public static void Creer_Etat_Lieux_nb_clef_annexe()
        {
            Etat_Lieux_nb_clef_annexe = Crée_Etat_Lieux_nb_clef_annexe(false);
        }

        public static List<C_Etat_Lieux_nb_clef_annexe> Etat_Lieux_nb_clef_annexe
        {
            get { return _Etat_Lieux_nb_clef_annexe; }
            set
            {
                _Etat_Lieux_nb_clef_annexe = value;
            }
        }

        /// <summary>
        /// Shares its field with Etat_Lieux_nb_clef_annexe, so setting either one changes what both
        /// return.
        /// </summary>
        public static List<C_Etat_Lieux_nb_clef_annexe> Etat_Lieux_nb_clef_annexe_SansCreation
        {
            get { return _Etat_Lieux_nb_clef_annexe; }
            set { _Etat_Lieux_nb_clef_annexe = value;
        }
        }
    }

    /// <summary>
    /// Record holding ref_parties and NomParties, collected in Liste_Etat_Lieux_Releve_compteur.
    /// </summary>
    class C_Etat_Lieux_Releve_compteur
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Etat_Lieux_Releve_compteur()
        {
        }

        public C_Etat_Lieux_Releve_compteur(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }


        public string ref_parties
        {
            get { return _ref_parties; }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set
            {
                _NomParties = value;
            }
        }
    }

    partial class Liste_Etat_Lieux_Releve_compteur
    {
        /// <summary>
        /// Shared static list for C_Etat_Lieux_Releve_compteur, null before the first creation or
        /// assignment.
        /// </summary>
        static List<C_Etat_Lieux_Releve_compteur> _Etat_Lieux_Releve_compteur;

        /// <summary>Constructeur de Liste_Etat_Lieux_Releve_compteur</summary>
        public Liste_Etat_Lieux_Releve_compteur()
        {
            foreach (System.Reflection.MemberInfo member in System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.GetMembers())
            {
                if ((member.MemberType == System.Reflection.MemberTypes.Constructor | member.MemberType == System.Reflection.MemberTypes.Method))
                {
                    member.GetCustomAttributes(typeof(DllImportAttribute), false);
                }
            }
        }

        /// <summary>
        /// Rebuilds the list from Crée_Etat_Lieux_Releve_compteur(false); earlier references to the
        /// old list are not updated.
        /// </summary>
        public static void Creer_Etat_Lieux_Releve_compteur()
        {
            Etat_Lieux_Releve_compteur = Crée_Etat_Lieux_Releve_compteur(false);
        }

        public static List<C_Etat_Lieux_Releve_compteur> Etat_Lieux_Releve_compteur
        {
            get { return _Etat_Lieux_Releve_compteur; }
            set
            {
                _Etat_Lieux_Releve_compteur = value;
            }
        }

        /// <summary>
        /// Same field as Etat_Lieux_Releve_compteur; never calls the Creer_ method, so it may
        /// return null.
        /// </summary>
        public static List<C_Etat_Lieux_Releve_compteur> Etat_Lieux_Releve_compteur_SansCreation
        {
            get { return _Etat_Lieux_Releve_compteur; }
            set { _Etat_Lieux_Releve_compteur = value;
        }
        }
    }

    /// <summary>
    /// Two-string record kept in the list held by Liste_Etat_Lieux_Releve_compteur_unite.
    /// </summary>
    class C_Etat_Lieux_Releve_compteur_unite
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Etat_Lieux_Releve_compteur_unite()
        {
        }

        public C_Etat_Lieux_Releve_compteur_unite(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }


        public string ref_parties
        {
            get { return _ref_parties; }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set
            {
                _NomParties = value;
            }
        }
    }

    partial class Liste_Etat_Lieux_Releve_compteur_unite
    {
        /// <summary>
        /// Static list of C_Etat_Lieux_Releve_compteur_unite, shared by all callers and null until
        /// set.
        /// </summary>
        static List<C_Etat_Lieux_Releve_compteur_unite> _Etat_Lieux_Releve_compteur_unite;

        /// <summary>Constructeur de Liste_Etat_Lieux_Releve_compteur_unite</summary>
        public Liste_Etat_Lieux_Releve_compteur_unite()
        {
            foreach (System.Reflection.MemberInfo member in System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.GetMembers())
            {
                if ((member.MemberType == System.Reflection.MemberTypes.Constructor | member.MemberType == System.Reflection.MemberTypes.Method))
                {
                    member.GetCustomAttributes(typeof(DllImportAttribute), false);
                }
            }
        }

        /// <summary>
        /// Assigns the result of Crée_Etat_Lieux_Releve_compteur_unite(false), discarding whatever
        /// list was stored before.
        /// </summary>
        public static void Creer_Etat_Lieux_Releve_compteur_unite()
        {
            Etat_Lieux_Releve_compteur_unite = Crée_Etat_Lieux_Releve_compteur_unite(false);
        }

        public static List<C_Etat_Lieux_Releve_compteur_unite> Etat_Lieux_Releve_compteur_unite
        {
            get { return _Etat_Lieux_Releve_compteur_unite; }
            set
            {
                _Etat_Lieux_Releve_compteur_unite = value;
            }
        }

        /// <summary>
        /// Alias over the same field as Etat_Lieux_Releve_compteur_unite, with no creation on read.
        /// </summary>
        public static List<C_Etat_Lieux_Releve_compteur_unite> Etat_Lieux_Releve_compteur_unite_SansCreation
        {
            get { return _Etat_Lieux_Releve_compteur_unite; }
            set { _Etat_Lieux_Releve_compteur_unite = value;
        }
        }
    }

    /// <summary>
    /// Record with ref_parties and NomParties, stored in Liste_Etat_Lieux_serrure_annexe.
    /// </summary>
    class C_Etat_Lieux_serrure_annexe
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Etat_Lieux_serrure_annexe()
        {
        }

        public C_Etat_Lieux_serrure_annexe(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }


        public string ref_parties
        {
            get { return _ref_parties; }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set
            {
                _NomParties = value;
            }
        }
    }

    partial class Liste_Etat_Lieux_serrure_annexe
    {
        /// <summary>
        /// Static list for C_Etat_Lieux_serrure_annexe records, shared and null until assigned.
        /// </summary>
        static List<C_Etat_Lieux_serrure_annexe> _Etat_Lieux_serrure_annexe;

        /// <summary>Constructeur de Liste_Etat_Lieux_serrure_annexe</summary>
        public Liste_Etat_Lieux_serrure_annexe()
        {
            foreach (System.Reflection.MemberInfo member in System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.GetMembers())
            {
                if ((member.MemberType == System.Reflection.MemberTypes.Constructor | member.MemberType == System.Reflection.MemberTypes.Method))
                {
                    member.GetCustomAttributes(typeof(DllImportAttribute), false);
                }
            }
        }

        /// <summary>
        /// Replaces the stored list with the one from Crée_Etat_Lieux_serrure_annexe(false).
        /// </summary>
        public static void Creer_Etat_Lieux_serrure_annexe()
        {
            Etat_Lieux_serrure_annexe = Crée_Etat_Lieux_serrure_annexe(false);
        }

        public static List<C_Etat_Lieux_serrure_annexe> Etat_Lieux_serrure_annexe
        {
            get { return _Etat_Lieux_serrure_annexe; }
            set
            {
                _Etat_Lieux_serrure_annexe = value;
            }
        }

        /// <summary>
        /// Same field as Etat_Lieux_serrure_annexe; reading it returns null if nothing was created.
        /// </summary>
        public static List<C_Etat_Lieux_serrure_annexe> Etat_Lieux_serrure_annexe_SansCreation
        {
            get { return _Etat_Lieux_serrure_annexe; }
            set { _Etat_Lieux_serrure_annexe = value;
        }
        }
    }

    /// <summary>
    /// Two-string record whose list holder is Liste_Etat_Lieux_tyep_clef, spelled tyep in the
    /// holder's members while the record class and creation method use type.
    /// </summary>
    class C_Etat_Lieux_type_clef
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Etat_Lieux_type_clef()
        {
        }

        public C_Etat_Lieux_type_clef(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }


        public string ref_parties
        {
            get { return _ref_parties; }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set
            {
                _NomParties = value;
            }
        }
    }

    partial class Liste_Etat_Lieux_tyep_clef
    {
        /// <summary>
        /// Static list of C_Etat_Lieux_type_clef records, null until Creer_Etat_Lieux_tyep_clef or
        /// a setter assigns it.
        /// </summary>
        static List<C_Etat_Lieux_type_clef> _Etat_Lieux_tyep_clef;

        /// <summary>Constructeur de Liste_Etat_Lieux_tyep_clef</summary>
        public Liste_Etat_Lieux_tyep_clef()
        {
            foreach (System.Reflection.MemberInfo member in System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.GetMembers())
            {
                if ((member.MemberType == System.Reflection.MemberTypes.Constructor | member.MemberType == System.Reflection.MemberTypes.Method))
                {
                    member.GetCustomAttributes(typeof(DllImportAttribute), false);
                }
            }
        }

        /// <summary>
        /// Calls Crée_Etat_Lieux_type_clef, with type rather than tyep, so renaming either spelling
        /// must keep this call matched to the real method name.
        /// </summary>
        public static void Creer_Etat_Lieux_tyep_clef()
        {
            Etat_Lieux_tyep_clef = Crée_Etat_Lieux_type_clef(false);
        }

        public static List<C_Etat_Lieux_type_clef> Etat_Lieux_tyep_clef
        {
            get { return _Etat_Lieux_tyep_clef; }
            set
            {
                _Etat_Lieux_tyep_clef = value;
            }
        }

        /// <summary>
        /// Shares the field with Etat_Lieux_tyep_clef and never creates the list on read.
        /// </summary>
        public static List<C_Etat_Lieux_type_clef> Etat_Lieux_tyep_clef_SansCreation
        {
            get { return _Etat_Lieux_tyep_clef; }
            set { _Etat_Lieux_tyep_clef = value;
        }
        }
    }

    /// <summary>
    /// Record with ref_parties and NomParties, collected in Liste_Etat_Lieux_type_annexe.
    /// </summary>
    class C_Etat_Lieux_type_annexe
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Etat_Lieux_type_annexe()
        {
        }

        public C_Etat_Lieux_type_annexe(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }


        public string ref_parties
        {
            get { return _ref_parties; }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set
            {
                _NomParties = value;
            }
        }
    }

    partial class Liste_Etat_Lieux_type_annexe
    {
        /// <summary>
        /// Static list of C_Etat_Lieux_type_annexe, shared across the process and null before
        /// creation.
        /// </summary>
        static List<C_Etat_Lieux_type_annexe> _Etat_Lieux_type_annexe;

        /// <summary>Constructeur de Liste_Etat_Lieux_type_annexe</summary>
        public Liste_Etat_Lieux_type_annexe()
        {
            foreach (System.Reflection.MemberInfo member in System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.GetMembers())
            {
                if ((member.MemberType == System.Reflection.MemberTypes.Constructor | member.MemberType == System.Reflection.MemberTypes.Method))
                {
                    member.GetCustomAttributes(typeof(DllImportAttribute), false);
                }
            }
        }

        public static void Creer_Etat_Lieux_type_annexe()
        {
            // Stores Crée_Etat_Lieux_type_annexe(false) through the property, replacing the
            // previous list.
            Etat_Lieux_type_annexe = Crée_Etat_Lieux_type_annexe(false);
        }

        public static List<C_Etat_Lieux_type_annexe> Etat_Lieux_type_annexe
        {
            get { return _Etat_Lieux_type_annexe; }
            set
            {
                _Etat_Lieux_type_annexe = value;
            }
        }

        /// <summary>
        /// Same backing field as Etat_Lieux_type_annexe; a null result means the list has not been
        /// created.
        /// </summary>
        public static List<C_Etat_Lieux_type_annexe> Etat_Lieux_type_annexe_SansCreation
        {
            get { return _Etat_Lieux_type_annexe; }
            set { _Etat_Lieux_type_annexe = value;
        }
        }
    }

    /// <summary>
    /// Two-string record like the others; siganture is the class's own spelling and any code naming
    /// it must use that form.
    /// </summary>
    class C_Etat_Lieux_type_refus_siganture
    {
        private string _ref_parties;
        private string _NomParties;

        /// <summary>
        /// Both strings stay null until set through ref_parties and NomParties.
        /// </summary>
        public C_Etat_Lieux_type_refus_siganture()
        {
        }

        /// <summary>
        /// Copies the two arguments into the fields as given, including null or empty values.
        /// </summary>
        public C_Etat_Lieux_type_refus_siganture(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }


        public string ref_parties
        {
            get { return _ref_parties; }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get { return _NomParties; }
            set
            {
                _NomParties = value;
            }
        }
    }
}

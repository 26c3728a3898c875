/*
 * Plain data holders that are all string fields and properties, together with static list holders
 * that keep one list per type for the whole process. The static lists start null and are never
 * filled by the shown code, so they hold only what a caller assigns through their static setters.
 * Every instance and every caller reads and writes the same static list, and changes are not
 * synchronised.
 */
using System;
using System.Collections.Generic;


namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every field is a string, dates and amounts included, so no parsing, formatting or validation
    /// happens here. Each property stays null until it is set.
    /// </summary>
    public class C_Dossiers_Relances
    {
        //Variables privees
        private string _id;
        private string _Num_relance;
        private string _Nom_relance;
        private string _Date_BugVB;
        private string _num_facture;
        private string _Adresse_relance;
        private string _Num_devis;
        private string _num_dossier;
        private string _Nom_donneur_ordre;
        private string _Nom_proprietaire;
        private string _Bien_Adresse;
        private string _Bien_CP;
        private string _Bien_Ville;
        private string _Facture_date;
        private string _Echeance_facture;
        private string _Montant_due;
        private string _TTC;

        //Constructeurs
        public C_Dossiers_Relances()
        {
        }

        //Encapsulations
        public string id { get { return _id; } set { _id = value; } }
        public string Num_relance { get { return _Num_relance; } set { _Num_relance = value; } }
        public string Nom_relance { get { return _Nom_relance; } set { _Nom_relance = value; } }
        public string Date_BugVB { get { return _Date_BugVB; } set { _Date_BugVB = value; } }
        public string num_facture { get { return _num_facture; } set { _num_facture = value; } }
        public string Adresse_relance { get { return _Adresse_relance; } set { _Adresse_relance = value; } }
        public string Num_devis { get { return _Num_devis; } set { _Num_devis = value; } }
        public string num_dossier { get { return _num_dossier; } set { _num_dossier = value; } }
        public string Nom_donneur_ordre { get { return _Nom_donneur_ordre; } set { _Nom_donneur_ordre = value; } }
        public string Nom_proprietaire { get { return _Nom_proprietaire; } set { _Nom_proprietaire = value; } }
        public string Bien_Adresse { get { return _Bien_Adresse; } set { _Bien_Adresse = value; } }
        public string Bien_CP { get { return _Bien_CP; } set { _Bien_CP = value; } }
        public string Bien_Ville { get { return _Bien_Ville; } set { _Bien_Ville = value; } }
        public string Facture_date { get { return _Facture_date; } set { _Facture_date = value; } }
        public string Echeance_facture { get { return _Echeance_facture; } set { _Echeance_facture = value; } }

        /// <summary>
        /// Montant_due and TTC are kept as text, so a caller must parse them before any sum or
        /// comparison, and must handle values that do not parse.
        /// </summary>
        public string Montant_due
        {
            get { return _Montant_due; }
            set { _Montant_due = value; }
        }
        public string TTC
        {
            get { return _TTC; }
            set { _TTC = value; }
        }


    }


    /// <summary>
    /// Has the same id, Version and Version2 string shape as C_Version but is a separate type.
    /// Instances of one cannot be put in the other's list.
    /// </summary>
    public class C_Clefs_bases
    {
        //Variables privees
        private string _id;
        private string _Version;
        private string _Version2;

        //Constructeurs
        public C_Clefs_bases()
        {
        }

        //Encapsulations
        public string id { get { return _id; } set { _id = value; } }
        public string Version { get { return _Version; } set { _Version = value; } }
        public string Version2 { get { return _Version2; } set { _Version2 = value; } }

    }


    public class Liste_Donnees_Clefs_bases
    {

        /// <summary>
        /// This static field is shared by the whole process and is null until Clefs_bases is
        /// assigned. The instance constructor does not touch it.
        /// </summary>
        private static List<C_Clefs_bases> _Clefs_bases;

        //Constructeur
        /// <summary>
        /// Constructeur vide par defaut
        /// </summary>
        public Liste_Donnees_Clefs_bases()
        {

        }

        public static void Creer_Clefs_bases()
        {

        }

        /// <summary>
        /// The setter replaces the list reference as a whole. Code that kept the old reference
        /// still sees the old list.
        /// </summary>
        public static List<C_Clefs_bases> Clefs_bases
        {
            get { return _Clefs_bases; }
            set { _Clefs_bases = value; }
        }
    }
    public class C_Version
    {
        //Variables privees
        private string _id;
        private string _Version;
        private string _Version2;

        //Constructeurs
        public C_Version()
        {
        }

        //Encapsulations
        public string id { get { return _id; } set { _id = value; } }
        public string Version { get { return _Version; } set { _Version = value; } }
        public string Version2 { get { return _Version2; } set { _Version2 = value; } }

    }
    public class Liste_Donnees_Version
    {

        /// <summary>
        /// This static field is shared across the process and is null until Version is assigned. A
        /// read before that returns null.
        /// </summary>
        private static List<C_Version> _Version;

        //Constructeur
        /// <summary>
        /// Constructeur vide par defaut
        /// </summary>
        public Liste_Donnees_Version()
        {

        }

        public static void Creer_Version()
        {

        }

        public static List<C_Version> Version
        {
            get { return _Version; }
            set { _Version = value; }
        }



    }


    public class C_Donnees_type_paiements
    {
        /// <summary>
        /// Fields with no access modifier are private by default, so they can only be reached
        /// through the id and type_paiements properties.
        /// </summary>
        string _id;
        string _type_paiements;


        public C_Donnees_type_paiements()
        {
        }

        /// <summary>
        /// Only type_paiements is set here, so id stays null until it is assigned through its
        /// property.
        /// </summary>
        public C_Donnees_type_paiements(string __type_paiements)
        {
            _type_paiements = __type_paiements;
        }

        public string id { get { return _id; } set { _id = value; } }
        public string type_paiements { get { return _type_paiements; } set { _type_paiements = value; } }



    }
    public class Liste_Donnees_type_paiements
    {

        private static List<C_Donnees_type_paiements> _Donnees_type_paiements;


        //Constructeur
        public Liste_Donnees_type_paiements()
        {

        }

        public static void Creer_Donnees_type_paiements()
        {

        }


        //fonction pour vidé la liste avant la saisie dans le combo amiante

        public static List<string> Function_Liste_vide()
        {
            // Returns null rather than an empty list, so a caller must check for null before it
            // iterates or adds to the result.
            return null;
        }

        public static List<C_Donnees_type_paiements> Donnees_type_paiements
        {
            get { return _Donnees_type_paiements; }
            set { _Donnees_type_paiements = value; }
        }

        /// <summary>
        /// Reads and writes the same backing field as Donnees_type_paiements. Assigning through
        /// either property changes what both of them return.
        /// </summary>
        public static List<C_Donnees_type_paiements> Donnees_type_paiements_SansCreation
        {
            get { return _Donnees_type_paiements; }
            set { _Donnees_type_paiements = value; }
        }

    }
}

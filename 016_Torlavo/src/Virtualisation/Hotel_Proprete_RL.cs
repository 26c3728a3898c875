using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Classe Contenant une liste d'objets C_HOTEL_Proprete_RL
    /// </summary>
    public class Liste_HOTEL_Proprete_RL
    {
        /// <summary>
        /// liste d'objets C_HOTEL_Proprete_RL
        /// </summary>
        static private List<C_HOTEL_Proprete_RL> _HOTEL_Proprete_RL;

        /// <summary>
        /// Créer la liste
        /// </summary>
        public static void Creer_Liste_HOTEL_Proprete_RL()
        {
        }
        /// <summary>
        /// Retourne la liste d'objets C_HOTEL_Proprete_RL
        /// </summary>
        /// <returns></returns>
        static public List<C_HOTEL_Proprete_RL> HOTEL_Proprete_RL
        {
            get { return (null); }
            set { }
        }
        /// <summary>
        /// Retourne la liste d'objets C_HOTEL_Proprete_RL
        /// </summary>
        /// <returns></returns>
        static public List<C_HOTEL_Proprete_RL> HOTEL_Proprete_RL_SansCreation
        {
            get { return (null); }
            set { }
        }
    }


    /// <summary>
    /// Holds one entry of the hotel cleanliness list, pairing a reference with a name, both kept as
    /// strings. It has the same shape as C_Hotel_Proprete_VRT, C_Hotel_Proprete_VV,
    /// C_Logement_Decent_Commentaires and C_Logement_Decent_Travaux, but the types are distinct and
    /// cannot be swapped without conversion.
    /// </summary>
    public class C_HOTEL_Proprete_RT
    {
        /// <summary>
        /// Kept as a string rather than a number, so references compare as text and leading zeros
        /// are kept.
        /// </summary>
        private string _ref_parties;
        private string _NomParties;
        /// <summary>
        /// Constructeur Vide d'un objet C_HOTEL_Proprete_RT
        /// </summary>
        public C_HOTEL_Proprete_RT()
        {
        }

        /// <summary>
        /// Constructeur Complet d'un objet C_HOTEL_Proprete_RT
        /// </summary>
        /// <param name="__ref_parties">ref_parties</param>
        /// <param name="__NomParties">NomParties</param>
        public C_HOTEL_Proprete_RT(string __ref_parties, string __NomParties)
        {
        }
        /// <summary>
        /// ref_parties
        /// </summary>
        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }

        /// <summary>
        /// NomParties
        /// </summary>
        public string NomParties { get => _NomParties; set => _NomParties = value; }
    }

    /// <summary>
    /// Classe Contenant une liste d'objets C_HOTEL_Proprete_RT
    /// </summary>
    public class Liste_HOTEL_Proprete_RT
    {
        /// <summary>
        /// liste d'objets C_HOTEL_Proprete_RT
        /// </summary>
        static private List<C_HOTEL_Proprete_RT> _HOTEL_Proprete_RT;

        /// <summary>
        /// Créer la liste
        /// </summary>
        public static void Creer_Liste_HOTEL_Proprete_RT()
        {
        }
        /// <summary>
        /// Retourne la liste d'objets C_HOTEL_Proprete_RT
        /// </summary>
        /// <returns></returns>
        static public List<C_HOTEL_Proprete_RT> HOTEL_Proprete_RT
        {
            get { return (null); }
            set { }
        }
        /// <summary>
        /// Retourne la liste d'objets C_HOTEL_Proprete_RT
        /// </summary>
        /// <returns></returns>
        static public List<C_HOTEL_Proprete_RT> HOTEL_Proprete_RT_SansCreation
        {
            get { return (null); }
            set { }
        }
    }


    /// <summary>
    /// Same two-string layout as C_HOTEL_Proprete_RT, kept as a separate type so each room-area
    /// list stays strongly typed.
    /// </summary>
    public class C_Hotel_Proprete_VRT
    {
        private string _ref_parties;
        private string _NomParties;
        /// <summary>
        /// Constructeur Vide d'un objet C_Hotel_Proprete_VRT
        /// </summary>
        public C_Hotel_Proprete_VRT()
        {
        }

        /// <summary>
        /// Constructeur Complet d'un objet C_Hotel_Proprete_VRT
        /// </summary>
        /// <param name="__ref_parties">ref_parties</param>
        /// <param name="__NomParties">NomParties</param>
        public C_Hotel_Proprete_VRT(string __ref_parties, string __NomParties)
        {
        }
        /// <summary>
        /// ref_parties
        /// </summary>
        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }

        /// <summary>
        /// NomParties
        /// </summary>
        public string NomParties { get => _NomParties; set => _NomParties = value; }
    }

    /// <summary>
    /// Classe Contenant une liste d'objets C_Hotel_Proprete_VRT
    /// </summary>
    public class Liste_Hotel_Proprete_VRT
    {
        /// <summary>
        /// liste d'objets C_Hotel_Proprete_VRT
        /// </summary>
        static private List<C_Hotel_Proprete_VRT> _Hotel_Proprete_VRT;

        /// <summary>
        /// Créer la liste
        /// </summary>
        public static void Creer_Liste_Hotel_Proprete_VRT()
        {
        }
        /// <summary>
        /// Retourne la liste d'objets C_Hotel_Proprete_VRT
        /// </summary>
        /// <returns></returns>
        static public List<C_Hotel_Proprete_VRT> Hotel_Proprete_VRT
        {
            get { return (null); }
            set { }
        }
        /// <summary>
        /// Retourne la liste d'objets C_Hotel_Proprete_VRT
        /// </summary>
        /// <returns></returns>
        static public List<C_Hotel_Proprete_VRT> Hotel_Proprete_VRT_SansCreation
        {
            get { return (null); }
            set { }
        }
    }

    /// <summary>
    /// Same two-string layout as C_HOTEL_Proprete_RT, kept as a separate type so each room-area
    /// list stays strongly typed.
    /// </summary>
    public class C_Hotel_Proprete_VV
    {
        private string _ref_parties;
        private string _NomParties;
        /// <summary>
        /// Constructeur Vide d'un objet C_Hotel_Proprete_VV
        /// </summary>
        public C_Hotel_Proprete_VV()
        {
        }

        /// <summary>
        /// Constructeur Complet d'un objet C_Hotel_Proprete_VV
        /// </summary>
        /// <param name="__ref_parties">ref_parties</param>
        /// <param name="__NomParties">NomParties</param>
        public C_Hotel_Proprete_VV(string __ref_parties, string __NomParties)
        {
        }
        /// <summary>
        /// ref_parties
        /// </summary>
        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }

        /// <summary>
        /// NomParties
        /// </summary>
        public string NomParties { get => _NomParties; set => _NomParties = value; }
    }

    /// <summary>
    /// Classe Contenant une liste d'objets C_Hotel_Proprete_VV
    /// </summary>
    public class Liste_Hotel_Proprete_VV
    {
        /// <summary>
        /// liste d'objets C_Hotel_Proprete_VV
        /// </summary>
        static private List<C_Hotel_Proprete_VV> _Hotel_Proprete_VV;

        /// <summary>
        /// Créer la liste
        /// </summary>
        public static void Creer_Liste_Hotel_Proprete_VV()
        {
        }
        /// <summary>
        /// Retourne la liste d'objets C_Hotel_Proprete_VV
        /// </summary>
        /// <returns></returns>
        static public List<C_Hotel_Proprete_VV> Hotel_Proprete_VV
        {
            get { return (null); }
            set { }
        }
        /// <summary>
        /// Retourne la liste d'objets C_Hotel_Proprete_VV
        /// </summary>
        /// <returns></returns>
        static public List<C_Hotel_Proprete_VV> Hotel_Proprete_VV_SansCreation
        {
            get { return (null); }
            set { }
        }
    }

    /// <summary>
    /// One decent-housing criterion row. It carries the same first seven fields as
    /// C_Piscine_criteres, plus trois, A, B and Tvx_a_realiser.
    /// </summary>
    public class C_Logement_Decent_criteres
    {
        /// <summary>
        /// Unlike C_Piscine_criteres, where ref is a string, this ref is a long. Code that handles
        /// both kinds of criteria must convert between them, and a default-built object has ref 0.
        /// </summary>
        private long _ref;
        /// <summary>
        /// These fields are strings, so a default-built object leaves them null, not empty. Readers
        /// should test for null before using them.
        /// </summary>
        private string _tableaux;
        private string _type;
        private string _Criteres;
        private string _Conf;
        private string _Nonconf;
        private string _Obs;
        private string _trois;

        /// <summary>
        /// A and B are held only as strings here. Nothing in this class gives them a meaning or a
        /// format.
        /// </summary>
        private string _A;
        private string _B;
        /// <summary>
        /// Text of the works to be carried out for this criterion. It is stored apart from the
        /// Liste_Logement_Decent_Travaux entries and is not linked to them here.
        /// </summary>
        private string _Tvx_a_realiser;

        /// <summary>
        /// Constructeur Vide d'un objet C_Logement_Decent_criteres
        /// </summary>
        public C_Logement_Decent_criteres()
        {
        }

        /// <summary>
        /// Constructeur Complet d'un objet C_Logement_Decent_criteres
        /// </summary>
        /// <param name="__ref">ref</param>
        /// <param name="__tableaux">tableaux</param>
        /// <param name="__type">type</param>
        /// <param name="__Criteres">Criteres</param>
        /// <param name="__Conf">Conf</param>
        /// <param name="__Nonconf">Nonconf</param>
        /// <param name="__Obs">Obs</param>
        public C_Logement_Decent_criteres(long __ref, string __tableaux, string __type, string __Criteres, string __Conf, string __Nonconf, string __Obs, string __trois, string __A, string __B, string __Tvx_a_realiser)
        {
        }
        /// <summary>
        /// ref
        /// </summary>
        public long @ref { get => _ref; set => _ref = value; }

        /// <summary>
        /// tableaux
        /// </summary>
        public string tableaux { get => _tableaux; set => _tableaux = value; }

        /// <summary>
        /// type
        /// </summary>
        public string type { get => _type; set => _type = value; }

        /// <summary>
        /// Criteres
        /// </summary>
        public string Criteres { get => _Criteres; set => _Criteres = value; }

        /// <summary>
        /// Conf
        /// </summary>
        public string Conf { get => _Conf; set => _Conf = value; }

        /// <summary>
        /// Nonconf
        /// </summary>
        public string Nonconf { get => _Nonconf; set => _Nonconf = value; }

        /// <summary>
        /// Obs
        /// </summary>
        public string Obs { get => _Obs; set => _Obs = value; }

        /// <summary>
        /// trois
        /// </summary>
        public string trois { get => _trois; set => _trois = value; }

        /// <summary>
        /// A
        /// </summary>
        public string A { get => _A; set => _A = value; }

        /// <summary>
        /// B
        /// </summary>
        public string B { get => _B; set => _B = value; }

        /// <summary>
        /// Tvx_a_realiser
        /// </summary>
        public string Tvx_a_realiser { get => _Tvx_a_realiser; set => _Tvx_a_realiser = value; }
    }

    /// <summary>
    /// Classe Contenant une liste d'objets C_Logement_Decent_criteres
    /// </summary>
    public class Liste_Logement_Decent_criteres
    {
        /// <summary>
        /// liste d'objets C_Logement_Decent_criteres
        /// </summary>
        static private List<C_Logement_Decent_criteres> _Logement_Decent_criteres;

        /// <summary>
        /// Créer la liste
        /// </summary>
        public static void Creer_Logement_Decent_criteres()
        {
        }
        /// <summary>
        /// Retourne la liste d'objets C_Logement_Decent_criteres
        /// </summary>
        /// <returns></returns>
        static public List<C_Logement_Decent_criteres> Logement_Decent_criteres
        {
            get { return (null); }
            set { }
        }
        /// <summary>
        /// Retourne la liste d'objets C_Logement_Decent_criteres
        /// </summary>
        /// <returns></returns>
        static public List<C_Logement_Decent_criteres> Logement_Decent_criteres_SansCreation
        {
            get { return (null); }
            set { }
        }
    }
    /// <summary>
    /// Same two-string layout as C_HOTEL_Proprete_RT, used for the decent-housing comments list.
    /// </summary>
    public class C_Logement_Decent_Commentaires
    {
        private string _ref_parties;
        private string _NomParties;
        /// <summary>
        /// Constructeur Vide d'un objet C_Logement_Decent_Commentaires
        /// </summary>
        public C_Logement_Decent_Commentaires()
        {
        }

        /// <summary>
        /// Constructeur Complet d'un objet C_Logement_Decent_Commentaires
        /// </summary>
        /// <param name="__ref_parties">ref_parties</param>
        /// <param name="__NomParties">NomParties</param>
        public C_Logement_Decent_Commentaires(string __ref_parties, string __NomParties)
        {
        }
        /// <summary>
        /// ref_parties
        /// </summary>
        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }

        /// <summary>
        /// NomParties
        /// </summary>
        public string NomParties { get => _NomParties; set => _NomParties = value; }
    }

    /// <summary>
    /// Classe Contenant une liste d'objets C_Logement_Decent_Commentaires
    /// </summary>
    public class Liste_Logement_Decent_Commentaires
    {
        /// <summary>
        /// liste d'objets C_Logement_Decent_Commentaires
        /// </summary>
        static private List<C_Logement_Decent_Commentaires> _Logement_Decent_Commentaires;

        /// <summary>
        /// Créer la liste
        /// </summary>
        public static void Creer_Liste_Logement_Decent_Commentaires()
        {
        }
        /// <summary>
        /// Retourne la liste d'objets C_Logement_Decent_Commentaires
        /// </summary>
        /// <returns></returns>
        static public List<C_Logement_Decent_Commentaires> Logement_Decent_Commentaires
        {
            get { return (null); }
            set { }
        }
        /// <summary>
        /// Retourne la liste d'objets C_Logement_Decent_Commentaires
        /// </summary>
        /// <returns></returns>
        static public List<C_Logement_Decent_Commentaires> Logement_Decent_Commentaires_SansCreation
        {
            get { return (null); }
            set { }
        }
    }
    /// <summary>
    /// Same two-string layout as C_HOTEL_Proprete_RT, used for the decent-housing works list.
    /// </summary>
    public class C_Logement_Decent_Travaux
    {
        private string _ref_parties;
        private string _NomParties;
        /// <summary>
        /// Constructeur Vide d'un objet C_Logement_Decent_Travaux
        /// </summary>
        public C_Logement_Decent_Travaux()
        {
        }

        /// <summary>
        /// Constructeur Complet d'un objet C_Logement_Decent_Travaux
        /// </summary>
        /// <param name="__ref_parties">ref_parties</param>
        /// <param name="__NomParties">NomParties</param>
        public C_Logement_Decent_Travaux(string __ref_parties, string __NomParties)
        {
        }
        /// <summary>
        /// ref_parties
        /// </summary>
        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }

        /// <summary>
        /// NomParties
        /// </summary>
        public string NomParties { get => _NomParties; set => _NomParties = value; }
    }

    /// <summary>
    /// Classe Contenant une liste d'objets C_Logement_Decent_Travaux
    /// </summary>
    public class Liste_Logement_Decent_Travaux
    {
        /// <summary>
        /// liste d'objets C_Logement_Decent_Travaux
        /// </summary>
        static private List<C_Logement_Decent_Travaux> _Logement_Decent_Travaux;

        /// <summary>
        /// Créer la liste
        /// </summary>
        public static void Creer_Liste_Logement_Decent_Travaux()
        {
        }
        /// <summary>
        /// Retourne la liste d'objets C_Logement_Decent_Travaux
        /// </summary>
        /// <returns></returns>
        static public List<C_Logement_Decent_Travaux> Logement_Decent_Travaux
        {
            get { return (null); }
            set { }
        }
        /// <summary>
        /// Retourne la liste d'objets C_Logement_Decent_Travaux
        /// </summary>
        /// <returns></returns>
        static public List<C_Logement_Decent_Travaux> Logement_Decent_Travaux_SansCreation
        {
            get { return (null); }
            set { }
        }
    }
    /// <summary>
    /// One swimming-pool safety criterion row. It has the same fields as the first seven of
    /// C_Logement_Decent_criteres, but here ref is a string.
    /// </summary>
    public class C_Piscine_criteres
    {
        /// <summary>
        /// String reference, in contrast to the long used by C_Logement_Decent_criteres. Sorting is
        /// by text, so "10" comes before "9".
        /// </summary>
        private string _ref;
        private string _tableaux;
        private string _type;
        private string _Criteres;
        private string _Conf;
        private string _Nonconf;
        private string _Obs;
        /// <summary>
        /// Constructeur Vide d'un objet C_Piscine_criteres
        /// </summary>
        public C_Piscine_criteres()
        {
        }

        /// <summary>
        /// Constructeur Complet d'un objet C_Piscine_criteres
        /// </summary>
        /// <param name="__ref">ref</param>
        /// <param name="__tableaux">tableaux</param>
        /// <param name="__type">type</param>
        /// <param name="__Criteres">Criteres</param>
        /// <param name="__Conf">Conf</param>
        /// <param name="__Nonconf">Nonconf</param>
        /// <param name="__Obs">Obs</param>
        public C_Piscine_criteres(string __ref, string __tableaux, string __type, string __Criteres, string __Conf, string __Nonconf, string __Obs)
        {
        }
        /// <summary>
        /// ref
        /// </summary>
        public string @ref { get => _ref; set => _ref = value; }

        /// <summary>
        /// tableaux
        /// </summary>
        public string tableaux { get => _tableaux; set => _tableaux = value; }

        /// <summary>
        /// type
        /// </summary>
        public string type { get => _type; set => _type = value; }

        /// <summary>
        /// Criteres
        /// </summary>
        public string Criteres { get => _Criteres; set => _Criteres = value; }

        /// <summary>
        /// Conf
        /// </summary>
        public string Conf { get => _Conf; set => _Conf = value; }

        /// <summary>
        /// Nonconf
        /// </summary>
        public string Nonconf { get => _Nonconf; set => _Nonconf = value; }

        /// <summary>
        /// Obs
        /// </summary>
        public string Obs { get => _Obs; set => _Obs = value; }
    }

    /// <summary>
    /// Classe Contenant une liste d'objets C_Piscine_criteres
    /// </summary>
    public class Liste_Piscine_criteres
    {
        /// <summary>
        /// liste d'objets C_Piscine_criteres
        /// </summary>
        static private List<C_Piscine_criteres> _Piscine_criteres;

        /// <summary>
        /// Créer la liste
        /// </summary>
        public static void Creer_Piscine_criteres()
        {
        }
        /// <summary>
        /// Retourne la liste d'objets C_Piscine_criteres
        /// </summary>
        /// <returns></returns>
        static public List<C_Piscine_criteres> Piscine_criteres
        {
            get { return (null); }
            set { }
        }
        /// <summary>
        /// Retourne la liste d'objets C_Piscine_criteres
        /// </summary>
        /// <returns></returns>
        static public List<C_Piscine_criteres> Piscine_criteres_SansCreation
        {
            get { return (null); }
            set { }
        }
    }
}

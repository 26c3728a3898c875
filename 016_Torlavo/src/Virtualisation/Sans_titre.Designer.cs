namespace Torlavo.Virtualisation
{
    public class C_General_Type_Objectifs
    {
        private string _ref_parties;

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        private string _NomParties;

        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }


        public C_General_Type_Objectifs()
        {
        }

        public C_General_Type_Objectifs(string __NomParties)
        {
        }

    }

    public class Liste_General_Type_Objectifs
    {
        private static System.Collections.Generic.List<C_General_Type_Objectifs> _General_Type_Objectifs;

        public Liste_General_Type_Objectifs()
        {
        }
        public static void Creer_General_Type_Objectifs()
        {
        }
        public static System.Collections.Generic.List<C_General_Type_Objectifs> General_Type_Objectifs
        {
            get
            {
                return _General_Type_Objectifs;
            }
            set
            {
                _General_Type_Objectifs = value;
            }
        }
    }

    public class C_Elec_AnomaliesManuelles
    {
        private string _ref_arrete;

        public string ref_arrete
        {
            get { return _ref_arrete; }
            set { _ref_arrete = value; }
        }

        private string _lbl_annomalie;

        public string lbl_annomalie
        {
            get { return _lbl_annomalie; }
            set { _lbl_annomalie = value; }
        }


        public C_Elec_AnomaliesManuelles()
        {
        }

        public C_Elec_AnomaliesManuelles(string __ref_arrete, string __lbl_annomalie)
        {
        }

    }

    public class Liste_Elec_AnomaliesManuelles
    {
        private static System.Collections.Generic.List<C_Elec_AnomaliesManuelles> _Elec_AnomaliesManuelles;

        public Liste_Elec_AnomaliesManuelles()
        {
        }
        public static void Creer_Liste_Elec_AnomaliesManuelles()
        {
        }
        public static System.Collections.Generic.List<C_Elec_AnomaliesManuelles> Elec_AnomaliesManuelles
        {
            get
            {
                return _Elec_AnomaliesManuelles;
            }
            set
            {
                _Elec_AnomaliesManuelles = value;
            }
        }

        public static System.Collections.Generic.List<C_Elec_AnomaliesManuelles> Elec_AnomaliesManuelles_SansCreation
        {
            get
            {
                return _Elec_AnomaliesManuelles;
            }
            set
            {
                _Elec_AnomaliesManuelles = value;
            }
        }
    }

    public class Liste_Elec_Base_Recomandation_Perso
    {
        private static System.Collections.Generic.List<C_FrameElecGaz_Reperage> _Elec_Base_Recomandation;

        public Liste_Elec_Base_Recomandation_Perso()
        {
        }
        public static void Creer_Liste_Elec_Base_Recomandation()
        {
        }
        public static System.Collections.Generic.List<C_FrameElecGaz_Reperage> Elec_Base_Recomandation
        {
            get
            {
                return _Elec_Base_Recomandation;
            }
            set
            {
                _Elec_Base_Recomandation = value;
            }
        }

        public static System.Collections.Generic.List<C_FrameElecGaz_Reperage> Elec_Base_Recomandation_SansCreation
        {
            get
            {
                return _Elec_Base_Recomandation;
            }
            set
            {
                _Elec_Base_Recomandation = value;
            }
        }
    }

    public class C_Gaz_appareil_puissance
    {
        private string _ref_parties;

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        private string _NomParties;

        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }


        public C_Gaz_appareil_puissance()
        {
        }

        public C_Gaz_appareil_puissance(string __ref_parties, string __NomParties)
        {
        }

    }

    public class Liste_Gaz_appareil_puissance
    {
        private static System.Collections.Generic.List<C_Gaz_appareil_puissance> _Gaz_appareil_puissance;

        public Liste_Gaz_appareil_puissance()
        {
        }
        public static void Creer_Liste_Gaz_appareil_puissance()
        {
        }
        public static System.Collections.Generic.List<C_Gaz_appareil_puissance> Gaz_appareil_puissance
        {
            get
            {
                return _Gaz_appareil_puissance;
            }
            set
            {
                _Gaz_appareil_puissance = value;
            }
        }

        public static System.Collections.Generic.List<C_Gaz_appareil_puissance> Gaz_appareil_puissance_SansCreation
        {
            get
            {
                return _Gaz_appareil_puissance;
            }
            set
            {
                _Gaz_appareil_puissance = value;
            }
        }
    }

    public class C_Gaz_appareil_modele
    {
        private string _ref_parties;

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        private string _NomParties;

        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }


        public C_Gaz_appareil_modele()
        {
        }

        public C_Gaz_appareil_modele(string __ref_parties, string __NomParties)
        {
        }

    }

    public class Liste_Gaz_appareil_modele
    {
        private static System.Collections.Generic.List<C_Gaz_appareil_modele> _Gaz_appareil_modele;

        public Liste_Gaz_appareil_modele()
        {
        }
        public static void Creer_Liste_Gaz_appareil_modele()
        {
        }
        public static System.Collections.Generic.List<C_Gaz_appareil_modele> Gaz_appareil_modele
        {
            get
            {
                return _Gaz_appareil_modele;
            }
            set
            {
                _Gaz_appareil_modele = value;
            }
        }

        public static System.Collections.Generic.List<C_Gaz_appareil_modele> Gaz_appareil_modele_SansCreation
        {
            get
            {
                return _Gaz_appareil_modele;
            }
            set
            {
                _Gaz_appareil_modele = value;
            }
        }
    }

    public class C_Gaz_appareil_marque
    {
        private string _ref_parties;

        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        private string _NomParties;

        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }


        public C_Gaz_appareil_marque()
        {
        }

        public C_Gaz_appareil_marque(string __ref_parties, string __NomParties)
        {
        }

    }

    public class Liste_Gaz_appareil_marque
    {
        private static System.Collections.Generic.List<C_Gaz_appareil_marque> _Gaz_appareil_marque;

        public Liste_Gaz_appareil_marque()
        {
        }
        public static void Creer_Liste_Gaz_appareil_marque()
        {
        }
        public static System.Collections.Generic.List<C_Gaz_appareil_marque> Gaz_appareil_marque
        {
            get
            {
                return _Gaz_appareil_marque;
            }
            set
            {
                _Gaz_appareil_marque = value;
            }
        }

        public static System.Collections.Generic.List<C_Gaz_appareil_marque> Gaz_appareil_marque_SansCreation
        {
            get
            {
                return _Gaz_appareil_marque;
            }
            set
            {
                _Gaz_appareil_marque = value;
            }
        }
    }

    public class C_FrameElecGaz_Reperage
    {
        private string _clefComposant;

        public string clefComposant
        {
            get { return _clefComposant; }
            set { _clefComposant = value; }
        }

        private string _ref;

        public string @ref
        {
            get { return _ref; }
            set { _ref = value; }
        }

        private string _index;

        public string index
        {
            get { return _index; }
            set { _index = value; }
        }

        private string _resume;

        public string resumer
        {
            get { return _resume; }
            set { _resume = value; }
        }

        private string _automatique;

        public string automatique
        {
            get { return _automatique; }
            set { _automatique = value; }
        }
        public C_FrameElecGaz_Reperage()
        {
        }
    }

    public class Liste_Gaz_Base_Recomandation_Perso
    {
        private static System.Collections.Generic.List<C_FrameElecGaz_Reperage> _Gaz_Base_Recomandation;

        public Liste_Gaz_Base_Recomandation_Perso()
        {
        }
        public static void Creer_Liste_Gaz_Base_Recomandation()
        {
        }
        public static System.Collections.Generic.List<C_FrameElecGaz_Reperage> Gaz_Base_Recomandation
        {
            get
            {
                return _Gaz_Base_Recomandation;
            }
            set
            {
                _Gaz_Base_Recomandation = value;
            }
        }

        public static System.Collections.Generic.List<C_FrameElecGaz_Reperage> Gaz_Base_Recomandation_SansCreation
        {
            get
            {
                return _Gaz_Base_Recomandation;
            }
            set
            {
                _Gaz_Base_Recomandation = value;
            }
        }
    }

    public class C_General_Texte_photos
    {
        private string _refPieces;

        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        private string _Prestation;

        public string Prestation
        {
            get { return _Prestation; }
            set { _Prestation = value; }
        }

        private string _TextManuel;

        public string TextManuel
        {
            get { return _TextManuel; }
            set { _TextManuel = value; }
        }


        public C_General_Texte_photos()
        {
        }

        public C_General_Texte_photos(string __refPieces, string __Prestation, string __TextManuel)
        {
        }

    }

    public class Liste_General_Texte_photos
    {
        private static System.Collections.Generic.List<C_General_Texte_photos> _General_Texte_photos;

        public Liste_General_Texte_photos()
        {
        }
        public static void Creer_Liste_General_Texte_photos()
        {
        }
        public static System.Collections.Generic.List<C_General_Texte_photos> General_Texte_photos
        {
            get
            {
                return _General_Texte_photos;
            }
            set
            {
                _General_Texte_photos = value;
            }
        }

        public static System.Collections.Generic.List<C_General_Texte_photos> General_Texte_photos_SansCreation
        {
            get
            {
                return _General_Texte_photos;
            }
            set
            {
                _General_Texte_photos = value;
            }
        }
    }

    public class C_General_Type_Acteurs
    {
        private string _refPieces;

        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        private string _Nom;

        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }


        public C_General_Type_Acteurs()
        {
        }

        public C_General_Type_Acteurs(string __refPieces, string __Nom)
        {
        }

    }

    public class Liste_General_Type_Acteurs
    {
        private static System.Collections.Generic.List<C_General_Type_Acteurs> _General_Type_Acteurs;

        public Liste_General_Type_Acteurs()
        {
        }
        public static void Creer_Liste_General_Type_Acteurss()
        {
        }
        public static System.Collections.Generic.List<C_General_Type_Acteurs> General_Type_Acteurs
        {
            get
            {
                return _General_Type_Acteurs;
            }
            set
            {
                _General_Type_Acteurs = value;
            }
        }



        public static System.Collections.Generic.List<C_General_Type_Acteurs> General_Type_Acteurs_SansCreation
        {
            get
            {
                return _General_Type_Acteurs;
            }
            set
            {
                _General_Type_Acteurs = value;
            }
        }
    }

}

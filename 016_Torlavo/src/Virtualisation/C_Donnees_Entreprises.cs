using System;
using System.Collections.Generic;
using System.Data.Common;
using MySql.Data.MySqlClient;
using System.Data.SQLite;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Company and operator data holder. The list and initials helpers return an empty list and an
    /// empty string.
    /// </summary>
    public class C_Donnees_Entreprises
    {
        private String _Nom_Entreprise;
        private String _Nom_Opérateur;
        private String _Nom_ODI_Famille;
        private String _Nom_ODI_Prenom;
        private String _Nom_ODI_Genre;
        private String _Nom_initiales;
        private String _Certif_Societe;
        private String _Certif_SocieteBET;
        private Boolean _EstET;
        private String _Certif_num;
        private String _Certif_echeance;
        private String _Signature_Opérateur;
        private String _Certif_obtention;
        private String _PDF_Opérateur;

        public C_Donnees_Entreprises()
        {
        }

        public String Nom_Entreprise
        {
            get { return _Nom_Entreprise; }
            set
            {
                _Nom_Entreprise = value;
            }
        }

        public String Nom_Opérateur
        {
            get { return _Nom_Opérateur; }
            set
            {
                _Nom_Opérateur = value;
            }
        }

        public String Nom_ODI_Famille
        {
            get { return _Nom_ODI_Famille; }
            set
            {
                _Nom_ODI_Famille = value;
            }
        }

        public String Nom_ODI_Prenom
        {
            get { return _Nom_ODI_Prenom; }
            set
            {
                _Nom_ODI_Prenom = value;
            }
        }

        public String Nom_ODI_Genre
        {
            get { return _Nom_ODI_Genre; }
            set
            {
                _Nom_ODI_Genre = value;
            }
        }

        public String Nom_initiales
        {
            get { return _Nom_initiales; }
            set
            {
                _Nom_initiales = value;
            }
        }

        public String Certif_SocieteBET
        {
            get { return _Certif_SocieteBET; }
            set
            {
                _Certif_SocieteBET = value;
            }
        }

        /// <summary>
        /// Backed by _EstET, not a field with a matching name.
        /// </summary>
        public Boolean EstBET
        {
            get { return _EstET; }
            set
            {
                _EstET = value;
            }
        }

        public String Certif_Societe
        {
            get { return _Certif_Societe; }
            set
            {
                _Certif_Societe = value;
            }
        }

        public String Certif_num
        {
            get { return _Certif_num; }
            set
            {
                _Certif_num = value;
            }
        }

        public String Certif_echeance
        {
            get { return _Certif_echeance; }
            set
            {
                _Certif_echeance = value;
            }
        }

        public String Signature_Opérateur
        {
            get { return _Signature_Opérateur; }
            set
            {
                _Signature_Opérateur = value;
            }
        }

        public String Certif_obtention
        {
            get { return _Certif_obtention; }
            set
            {
                _Certif_obtention = value;
            }
        }

        public String PDF_Opérateur
        {
            get { return _PDF_Opérateur; }
            set
            {
                _PDF_Opérateur = value;
            }
        }

        public static List<C_Donnees_Entreprises> Lister_les_operateurs()
        {
            List<C_Donnees_Entreprises> maliste = new List<C_Donnees_Entreprises>();

            return maliste;
        }

        public static String Retourner_Initiales_ListeOperateurs(String _Nom_Opérateur)
        {
            return "";
        }
    }
}

/*
 * Holds company and operator details as plain properties: names, initials, certification number
 * and dates, and file paths to a signature image and a PDF. Lister_les_operateurs builds the
 * operator list from values written in the code. Retourner_Initiales_ListeOperateurs searches that
 * list to turn an operator name into its initials.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using MySql.Data.MySqlClient;
using System.Data.SQLite;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Company and operator data holder. The operators listed are one example operator, with its
    /// initials.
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
        /// <summary>
        /// Backing field of EstBET; the field name and the property name differ.
        /// </summary>
        private Boolean _EstET;
        private String _Certif_num;
        /// <summary>
        /// Certification dates are kept as text in day/month/year form, as the example entry shows,
        /// and are never parsed here.
        /// </summary>
        private String _Certif_echeance;
        /// <summary>
        /// Holds a file path to the signature image, not the image data; the same goes for
        /// PDF_Opérateur.
        /// </summary>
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

        /// <summary>
        /// A new list on each call (its one example operator), so
        /// changes made by one caller reach no other.
        /// </summary>
        public static List<C_Donnees_Entreprises> Lister_les_operateurs()
        {
            List<C_Donnees_Entreprises> maliste = new List<C_Donnees_Entreprises>();

            // The object initializer leaves EstBET false and Certif_SocieteBET null for this
            // entry.
            maliste.Add(new C_Donnees_Entreprises()
            {
                Nom_Opérateur = "EXEMPLE DIAG GESTION",
                Nom_initiales = "JDU",
                Nom_ODI_Famille = "DUPONT",
                Nom_ODI_Prenom = "Jean",
                Nom_ODI_Genre = "M.",
                Nom_Entreprise = "EXEMPLE DIAG",
                Signature_Opérateur = @"C:\Users\Utilisateur\Documents\Signatures\signature_operateur.jpg",
                PDF_Opérateur = @"D:\Gerance\PDF_Impression\Operateur.pdf",
                Certif_Societe = "EXEMPLE DIAG",
                Certif_num = "A 0000 0000 000",
                Certif_echeance = "30/12/2020",
                Certif_obtention = "30/12/2019"
            });

            return maliste;
        }

        /// <summary>
        /// The initials of the operator of that name: the last match with initials wins;
        /// none gives "UNK".
        /// </summary>
        public static String Retourner_Initiales_ListeOperateurs(String _Nom_Opérateur)
        {
            // Returned when nothing matches, including for a null argument, since a trimmed string
            // never equals null.
            String Nom_initiales = "UNK";

            foreach (C_Donnees_Entreprises _operateur in Lister_les_operateurs())
            {
                // The stored name is trimmed but the argument is not, and the comparison is
                // case-sensitive. A stored name with a trailing space therefore matches the bare
                // name, but an argument with a trailing space matches nothing. Initials that are
                // blank once trimmed are skipped, so the default or an earlier match stands.
                if (_operateur.Nom_Opérateur != null && _operateur.Nom_Opérateur.Trim() == _Nom_Opérateur && _operateur.Nom_initiales.Trim() != "")
                    Nom_initiales = _operateur.Nom_initiales;
            }

            return Nom_initiales;
        }
    }
}

/*
 * Keeps a fixed list of six categories, each a ref_parties code and a label, built in code on the
 * first read of General_Type_Categorie. This class has no SansCreation accessor, so every read
 * through it builds the list when the field is empty.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_General_Type_Categorie
    {
        private string _ref_parties;
        private string _NomParties;

        public C_General_Type_Categorie() { }
        /// <summary>
        /// Sets only NomParties and leaves ref_parties null.
        /// </summary>
        public C_General_Type_Categorie(string __NomParties)
        {
            NomParties = __NomParties;
        }

        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }
        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }
        }


    }
    public class Liste_General_Type_Categorie
    {
        static List<C_General_Type_Categorie> _General_Type_Categorie;

        /// <summary>
        /// The declared order is 1, 3, 4, 5, 6, 2, and the list keeps it, so "Employeur" comes last
        /// even though its code is "2".
        /// </summary>
        public static void Creer_General_Type_Categorie()
        {
            _General_Type_Categorie = new List<C_General_Type_Categorie>() {
                new C_General_Type_Categorie() { ref_parties = "1", NomParties = "Personne physique" },
                new C_General_Type_Categorie() { ref_parties = "3", NomParties = "Personne morale" },
                new C_General_Type_Categorie() { ref_parties = "4", NomParties = "Rapporteur de Preuve externe" },
                new C_General_Type_Categorie() { ref_parties = "5", NomParties = "Rapporteur de preuve SDE" },
                new C_General_Type_Categorie() { ref_parties = "6", NomParties = "Administration" },
                new C_General_Type_Categorie() { ref_parties = "2", NomParties = "Employeur" }
            };
        }
        /// <summary>
        /// Builds when the field is null. Assigning null makes the next read rebuild the default
        /// six entries.
        /// </summary>
        public static List<C_General_Type_Categorie> General_Type_Categorie
        {
            get
            {
                if (_General_Type_Categorie == null)
                    Creer_General_Type_Categorie();
                return _General_Type_Categorie;
            }
            set
            {
                _General_Type_Categorie = value;
            }

        }
    }
}

/*
 * Holds one row of string data (component key, location, work nature, enterprise value and
 * classification id) and reorders lists of such rows. The static sort first collects the component
 * keys of rows whose classification id is "2.1", "2.2", "2.3" or "3", in that group order. It then
 * sorts the list by where each row's key sits in that sequence. The copying constructor duplicates
 * all five values and can prefix the key with an asterisk, which gives the copy a key distinct
 * from its source.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Z_CREP_AvtTravaux_liste
    {
        private string _CelfComposant;
        private string _Localisation;
        private string _Nature_travaux;
        private string _entrepriseInt;

        
        /// <summary>
        /// The sort compares this id by exact string match, and only "2.1", "2.2", "2.3" and "3"
        /// give a row a place in the ordering.
        /// </summary>
        private string _id_classement_champs;

        public string id_classement_champs
        {
            get
            {
                return _id_classement_champs;
            }
            set
            {
                _id_classement_champs = value;
            }
        }

        /// <summary>
        /// Sorts the given list in place. A row whose key is in none of the four groups gets index
        /// -1, so it sorts before every grouped row. List.Sort is not stable, so rows with equal
        /// indexes may swap. Example: ids "3", "2.1", "x" with keys C, A, X build the sequence [A,
        /// C] and give the order X, A, C.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_CREP_AvtTravaux_liste> _liste)
        {

            List<string> new_liste = new List<string>();

            List<C_Z_CREP_AvtTravaux_liste> ListElem_2_1 = _liste.FindAll(a => a.id_classement_champs == "2.1");
            List<C_Z_CREP_AvtTravaux_liste> ListElem_2_2 = _liste.FindAll(a => a.id_classement_champs == "2.2");
            List<C_Z_CREP_AvtTravaux_liste> ListElem_2_3 = _liste.FindAll(a => a.id_classement_champs == "2.3");
            List<C_Z_CREP_AvtTravaux_liste> ListElem_3 = _liste.FindAll(a => a.id_classement_champs == "3");

            foreach (var elem in ListElem_2_1) {  new_liste.Add(elem.CelfComposant); }
            foreach (var elem in ListElem_2_2) { new_liste.Add(elem.CelfComposant); }
            foreach (var elem in ListElem_2_3) { new_liste.Add(elem.CelfComposant); }
            foreach (var elem in ListElem_3) { new_liste.Add(elem.CelfComposant); }

            string[] PersonArray = new_liste.ToArray();

            _liste.Sort(delegate (C_Z_CREP_AvtTravaux_liste a,
                                        C_Z_CREP_AvtTravaux_liste b)
            {
                // Array.IndexOf returns the first match, so rows that share a key all take the
                // position of the earliest group that holds it.
                return Array.IndexOf(PersonArray, a.CelfComposant).CompareTo(Array.IndexOf(PersonArray, b.CelfComposant));
            });

        }


        public C_Z_CREP_AvtTravaux_liste()
        {

        }

        public C_Z_CREP_AvtTravaux_liste(C_Z_CREP_AvtTravaux_liste _C_Z_CREP_AvtTravaux_liste, bool changer_clef_compsant)
        {
            this.CelfComposant = _C_Z_CREP_AvtTravaux_liste.CelfComposant;
            this.Localisation= _C_Z_CREP_AvtTravaux_liste.Localisation;
            this.entrepriseInt = _C_Z_CREP_AvtTravaux_liste.entrepriseInt;
            this.Nature_travaux = _C_Z_CREP_AvtTravaux_liste.Nature_travaux;
            this.id_classement_champs = _C_Z_CREP_AvtTravaux_liste.id_classement_champs;

            if (changer_clef_compsant == true)
            {
                // Example: key "B12" becomes "*B12". This runs after the copy, so the source
                // object keeps its own key.
                this.CelfComposant = "*" + this.CelfComposant;
            }
        }

        public string CelfComposant
        {
            get
            {
                return _CelfComposant;
            }
            set
            {
                _CelfComposant = value;
            }
        }
        public string Localisation
        {
            get
            {
                return _Localisation;
            }
            set
            {
                _Localisation = value;
            }
        }
        public string entrepriseInt
        {
            get
            {
                return _entrepriseInt;
            }
            set
            {
                _entrepriseInt = value;
            }
        }

        public string Nature_travaux
        {
            get
            {
                return _Nature_travaux;
            }
            set
            {
                _Nature_travaux = value;
            }
        }
    }
}

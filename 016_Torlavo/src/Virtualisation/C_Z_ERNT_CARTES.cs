/*
 * Holds one record as a set of string properties, each a plain get/set over a private field with
 * no checks, so any value including null can be stored and every field starts as null after the
 * empty constructor. A static helper reorders a list of these records by id_classement_champs and
 * hands the caller a new list through a ref parameter.
 */
using System;
using System.Collections.Generic;
using System.Linq;


namespace Torlavo.Virtualisation
{
    public class C_Z_ERNT_CARTES
    {
        string _id_classement_champs;  //Num_ERNT



        private string _ClefComposant;  //ClefComposant



        private string _Plan;  //Plan



        private string _Type;  //Type



        private string _Repertoire_plan;  //Répertoire plan



        private string _Acces_relatif_plan;  //Accès relatif plan



        private string _Carte_Referente;



        private string _Detail_XML;  //Détail_XML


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
        /// Sorts with a LINQ orderby, which uses the default string comparer and is stable, so
        /// records with equal ids keep their earlier relative order and null ids come first; for
        /// example ids "b", null, "a" come out as null, "a", "b".
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_ERNT_CARTES> _liste)
        {
            System.Linq.IOrderedEnumerable<C_Z_ERNT_CARTES> _Trie;

            _Trie = from _Elt_Liste in _liste
                    orderby (_Elt_Liste.id_classement_champs)
                    select _Elt_Liste;

            // The query only runs here; ToList builds a new list and the ref assignment replaces
            // the caller's variable, so the original list object and any other reference to it
            // keep their old order.
            _liste = _Trie.ToList();
        }


        public C_Z_ERNT_CARTES()
        {
        }


        public string ClefComposant
        {
            get
            {
                return _ClefComposant;
            }
            set
            {
                _ClefComposant = value;
            }
        }
        public string Plan
        {
            get
            {
                return _Plan;
            }
            set
            {
                _Plan = value;
            }
        }
        public string Type
        {
            get
            {
                return _Type;
            }
            set
            {
                _Type = value;
            }
        }
        public string Repertoire_plan
        {
            get
            {
                return _Repertoire_plan;
            }
            set
            {
                _Repertoire_plan = value;
            }
        }
        public string Acces_relatif_plan
        {
            get
            {
                return _Acces_relatif_plan;
            }
            set
            {
                _Acces_relatif_plan = value;
            }
        }

        public string Carte_Referente
        {
            get
            {
                return _Carte_Referente;
            }

            set
            {
                _Carte_Referente = value;
            }
        }
        public string Detail_XML
        {
            get
            {
                return _Detail_XML;
            }
            set
            {
                _Detail_XML = value;
            }
        }

    }
}

/*
 * Holds one record of five string values plus id_classement_champs, each behind a get/set
 * property, and a static helper that sorts a list of records by that key. The values are stored
 * exactly as given, with no joining or checking.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Exp_Handicape_ADAP_annexes
    {
        /// <summary>
        /// Every field starts as "", so an unset property reads as an empty string.
        /// </summary>
        private string _id_classement_champs = string.Empty;

        private string _ClefComposant = string.Empty;
        private string _Plan = string.Empty;
        private string _Repertoire_plan = string.Empty;
        private string _Acces_relatif_plan = string.Empty;
        private string _Plan_titre = string.Empty;


        public string id_classement_champs
        {
            set { _id_classement_champs = value; }
            get { return _id_classement_champs; }
        }


        /// <summary>
        /// Stores a new list ordered by id_classement_champs in the ref argument, so other
        /// references to the old list still see the old order. For example, ids "b","a","a" become
        /// "a","a","b", and the two "a" rows stay in their original order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Exp_Handicape_ADAP_annexes> _liste)
        {
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList<C_Z_Exp_Handicape_ADAP_annexes>();
        }

        public C_Z_Exp_Handicape_ADAP_annexes()
        {}

        public C_Z_Exp_Handicape_ADAP_annexes(C_Z_Exp_Handicape_ADAP_annexes _C_Z_Exp_Handicape_ADAP_annexes)
        {}

        public string ClefComposant
        {
            set { _ClefComposant = value; }
            get { return _ClefComposant; }
        }

        public string Plan
        {
            set { _Plan = value; }
            get { return _Plan; }
        }

        public string Repertoire_plan
        {
            set { _Repertoire_plan = value; }
            get { return _Repertoire_plan; }
        }

        public string Acces_relatif_plan
        {
            set { _Acces_relatif_plan = value; }
            get { return _Acces_relatif_plan; }
        }

        public string Plan_titre
        {
            set { _Plan_titre = value; }
            get { return _Plan_titre; }
        }
    }

}

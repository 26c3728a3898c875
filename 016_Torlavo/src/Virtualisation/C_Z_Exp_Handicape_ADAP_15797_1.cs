/*
 * Holds one row of seven string values, each behind a plain get/set property, and a static helper
 * that reorders a list of such rows by id_classement_champs. Nothing assigned is checked or
 * converted; every value comes back exactly as it was set.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Exp_Handicape_ADAP_15797_1
    {
        /// <summary>
        /// Every backing field starts as an empty string, so reading a property that was never set
        /// returns "" rather than null.
        /// </summary>
        private string _id_classement_champs = string.Empty;

        private string _ClefComposant = string.Empty;
        private string _Localisation = string.Empty;
        private string _Libelle = string.Empty;
        private string _NonConcerne = string.Empty;
        private string _Conforme = string.Empty;
        private string _NonConforme = string.Empty;


        public string id_classement_champs
        {
            set { _id_classement_champs = value; }
            get { return _id_classement_champs; }
        }


        /// <summary>
        /// Replaces the caller's variable with a new sorted list, so the list object passed in
        /// keeps its old order. OrderBy compares the keys as strings and is stable: "10" sorts
        /// before "2", and rows with equal keys keep their input order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Exp_Handicape_ADAP_15797_1> _liste)
        {
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList<C_Z_Exp_Handicape_ADAP_15797_1>();
        }

        public C_Z_Exp_Handicape_ADAP_15797_1()
        {}

        public string ClefComposant
        {
            set { _ClefComposant = value; }
            get { return _ClefComposant; }
        }

        public string Localisation
        {
            set { _Localisation = value; }
            get { return _Localisation; }
        }

        public string Libelle
        {
            set { _Libelle = value; }
            get { return _Libelle; }
        }

        public string NonConcerne
        {
            set { _NonConcerne = value; }
            get { return _NonConcerne; }
        }

        public string Conforme
        {
            set { _Conforme = value; }
            get { return _Conforme; }
        }

        public string NonConforme
        {
            set { _NonConforme = value; }
            get { return _NonConforme; }
        }
    }

}

/*
 * Describes one record of seven string values, among them Annee, Debut, Fin and Cout, each behind
 * a get/set property. A static helper orders a list of such records by id_classement_champs.
 * Nothing is parsed, so Cout and the dates remain text.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Exp_Handicape_ADAP_actions
    {
        /// <summary>
        /// Fields default to an empty string, so unset values read as "".
        /// </summary>
        private string _id_classement_champs = string.Empty;

        private string _ClefComposant = string.Empty;
        private string _Annee = string.Empty;
        private string _ERP = string.Empty;
        private string _Action = string.Empty;
        private string _Debut = string.Empty;
        private string _Fin = string.Empty;
        private string _Cout = string.Empty;


        public string id_classement_champs
        {
            set { _id_classement_champs = value; }
            get { return _id_classement_champs; }
        }


        /// <summary>
        /// Reassigns the caller's list to a new list sorted by string comparison of
        /// id_classement_champs. Ties keep their input order because OrderBy is stable.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Exp_Handicape_ADAP_actions> _liste)
        {
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList<C_Z_Exp_Handicape_ADAP_actions>();
        }

        /// <summary>
        /// Leaves every field at its empty-string default.
        /// </summary>
        public C_Z_Exp_Handicape_ADAP_actions()
        {}

        public C_Z_Exp_Handicape_ADAP_actions(C_Z_Exp_Handicape_ADAP_actions _C_Z_Exp_Handicape_ADAP_actions)
        {}

        public string ClefComposant
        {
            set { _ClefComposant = value; }
            get { return _ClefComposant; }
        }

        public string Annee
        {
            set { _Annee = value; }
            get { return _Annee; }
        }

        public string ERP
        {
            set { _ERP = value; }
            get { return _ERP; }
        }

        public string Action
        {
            set { _Action = value; }
            get { return _Action; }
        }

        public string Debut
        {
            set { _Debut = value; }
            get { return _Debut; }
        }

        public string Fin
        {
            set { _Fin = value; }
            get { return _Fin; }
        }

        public string Cout
        {
            set { _Cout = value; }
            get { return _Cout; }
        }
    }

}

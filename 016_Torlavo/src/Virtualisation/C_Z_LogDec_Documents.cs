/*
 * Holds five strings for one record, copies them from another record, and sorts a list of records
 * by id_classement_champs; the sort builds a new list and stores it in the caller's variable
 * instead of reordering the list in place.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_LogDec_Documents
    {
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Diag;
        private string _Pers;
        private string _Obs;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Other references to the old list keep their order, and a null list makes OrderBy throw.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_LogDec_Documents> _liste) {
            // Ordering is by string, not by number, with nulls first and ties kept in input order,
            // so ids 2, 10, 1 come out as 1, 10, 2.
            _liste = _liste.OrderBy(x => x.id_classement_champs).ToList();
        }

        public C_Z_LogDec_Documents ()
        { }

        public C_Z_LogDec_Documents(C_Z_LogDec_Documents _C_Z_LogDec_Documents)
        {

            // A null source fails the is test and leaves all five fields null.
            if (_C_Z_LogDec_Documents is C_Z_LogDec_Documents)
            {
                this._id_classement_champs = _C_Z_LogDec_Documents._id_classement_champs;
                this._ClefComposant = _C_Z_LogDec_Documents._ClefComposant;
                this._Diag = _C_Z_LogDec_Documents._Diag;
                this._Pers = _C_Z_LogDec_Documents._Pers;
                this._Obs = _C_Z_LogDec_Documents._Obs;
            }

        }
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        public string Diag
        {
            get { return _Diag; }
            set { _Diag = value; }
        }
        public string Pers
        {
            get { return _Pers; }
            set { _Pers = value; }
        }
        public string Obs
        {
            get { return _Obs; }
            set { _Obs = value; }
        }
    }
}

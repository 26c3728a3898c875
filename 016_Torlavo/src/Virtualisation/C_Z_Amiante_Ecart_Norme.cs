/*
 * Holds one C_Z_Amiante_Ecart_Norme row as plain strings: a component key, an observation and
 * three answer columns (Oui, Non, SO), plus id_classement_champs as the sort key for
 * Trier_id_classement_champs.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_Ecart_Norme
    {
        /// <summary>
        /// The sort key is held as text, so ordering is alphabetical rather than numeric.
        /// </summary>
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Observation;
        private string _Oui;
        private string _Non;
        private string _SO;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Rebinds the caller's variable to a new sorted list instead of sorting in place, so any
        /// other reference to the old list keeps the old order. A null list is left null. OrderBy
        /// is stable and uses the default string comparer, so rows with equal keys keep their
        /// relative order and null keys come first.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Amiante_Ecart_Norme> _liste)
        {
            if (_liste == null) return;
            _liste = _liste.OrderBy(A => A.id_classement_champs).ToList();
        }

        #region constructeurs
        public C_Z_Amiante_Ecart_Norme()
        {

        }
        //CONSTRUCTEUR DE SAUVEGARDE
        public C_Z_Amiante_Ecart_Norme(C_Z_Amiante_Ecart_Norme element)
        {
            // Strings are immutable, so copying the references gives a snapshot that later setter
            // calls on either object cannot change. A null element throws NullReferenceException
            // before any field is set.
            _ClefComposant = element._ClefComposant;
            _Observation = element._Observation;
            _Oui = element._Oui;
            _Non = element._Non;
            _SO = element._SO;
        }
        #endregion

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        public string Observation
        {
            get { return _Observation; }
            set { _Observation = value; }
        }

        public string Oui
        {
            get { return _Oui; }
            set { _Oui = value; }
        }

        public string Non
        {
            get { return _Non; }
            set { _Non = value; }
        }

        public string SO
        {
            get { return _SO; }
            set { _SO = value; }
        }
    }
}

/*
 * Holds one record of string properties and gives a static helper that sorts a list of such
 * records by id_classement_champs.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_SRU_non_vu
    {
        #region Public Methodes

        public string id_classement_champs { get; set; }
        /// <summary>
        /// Uses string order, so ids "10", "2", "9" stay in that order rather than numeric order.
        /// Null ids sort first, and equal ids keep their input order. The new list reaches the
        /// caller only through ref. Other references still see the old order, and a null list
        /// throws.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_SRU_non_vu> _liste)
        {
            _liste = _liste.OrderBy(f => f.id_classement_champs).ToList();
        }

        #endregion Public Methodes
        #region Private Membres
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Local;
        private string _Partie;
        private string _Justification;
        #endregion Private Membres
        #region Constructeur
        public C_Z_SRU_non_vu()
        {
        }
        public C_Z_SRU_non_vu(C_Z_SRU_non_vu _element)
        {
        }
        #endregion Constructeur
        #region Accesseurs
        public string ClefComposant { get; set; }
        public string Local { get; set; }
        public string Partie { get; set; }
        public string Justification { get; set; }
        #endregion Accesseurs
    }
}

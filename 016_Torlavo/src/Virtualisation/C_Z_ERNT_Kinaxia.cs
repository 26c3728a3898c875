/*
 * Holds four text values, copies them into a new instance through a copy constructor, and reorders
 * a list of instances by id_classement_champs.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_ERNT_Kinaxia
    {
        
        private string _id_classement_champs;
        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }
        #region Tri
        /// <summary>
        /// OrderBy returns a new sorted list and ref repoints the caller's variable at it, leaving
        /// the old list object untouched; comparison is textual, so ids "10" and "2" sort as "10",
        /// "2", null ids go first and equal ids keep their order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_ERNT_Kinaxia> _liste)
        {
            _liste = _liste.OrderBy(c => c.id_classement_champs).ToList();
        }

        #endregion

        public C_Z_ERNT_Kinaxia()
        {

        }

        public C_Z_ERNT_Kinaxia(C_Z_ERNT_Kinaxia _C_Z_ERNT_CARTES)
        {
            id_classement_champs = _C_Z_ERNT_CARTES.id_classement_champs;
            Plan = _C_Z_ERNT_CARTES.Plan;
            Repertoire_plan = _C_Z_ERNT_CARTES.Repertoire_plan;
            Acces_relatif_plan = _C_Z_ERNT_CARTES.Acces_relatif_plan;
        }
        private string _Plan;
        public string Plan { get => _Plan; set => _Plan = value; }

        private string _Repertoire_plan;
        public string Repertoire_plan { get => _Repertoire_plan; set => _Repertoire_plan = value; }

        private string _Acces_relatif_plan;
        public string Acces_relatif_plan { get => _Acces_relatif_plan; set => _Acces_relatif_plan = value; }
    }
}

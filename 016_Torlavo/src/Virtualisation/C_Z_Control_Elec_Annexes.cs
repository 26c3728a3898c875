/*
 * Holds the plan fields of an electrical-control annex record and offers the same ordering routine
 * as the other zone classes. That routine gives every entry rank "1", so sorting keeps the list in
 * its input order.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Control_Elec_Annexes
    {
        private string _id_classement_champs;
        private string _Plan;
        private string _Repertoire_plan;
        private string _Plan_titre;
        private string _Acces_relatif_plan;

        public string id_classement_champs
        {
            set => _id_classement_champs = value;
            get => _id_classement_champs;
        }

        /// <summary>
        /// All ranks are equal and OrderBy is stable, so the result keeps the caller's order.
        /// Through ref, the caller's variable is rebound to a new list, and other references to the
        /// old list see only the rank change.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_Annexes> _liste)
        {
            foreach (C_Z_Control_Elec_Annexes obj_courant in _liste)
            {
                obj_courant.id_classement_champs = "1";
            }
            // Pas de tri nécessaire mais le format du type conserve cette procédure pour rester cohérent avec les autres zones
            var _liste_triee = _liste.OrderBy(p => p.id_classement_champs);
            _liste = _liste_triee.ToList();
        }

        public string Plan
        {
            set => _Plan = value;
            get => _Plan;
        }
        public string Repertoire_plan
        {
            set => _Repertoire_plan = value;
            get => _Repertoire_plan;
        }
        public string Plan_titre
        {
            set => _Plan_titre = value;
            get => _Plan_titre;
        }
        public string Acces_relatif_plan
        {
            set => _Acces_relatif_plan = value;
            get => _Acces_relatif_plan;
        }
    }
}

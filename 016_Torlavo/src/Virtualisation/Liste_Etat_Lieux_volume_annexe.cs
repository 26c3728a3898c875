/*
 * Builds a shared static list of four fill levels as C_Etat_Lieux_volume_annexe pairs, created by
 * Creer_Etat_Lieux_volume_annexe and null before it; both properties share one field.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Etat_Lieux_volume_annexe
    {
        private static List<C_Etat_Lieux_volume_annexe> _Etat_Lieux_volume_annexe;

        public static List<C_Etat_Lieux_volume_annexe> Etat_Lieux_volume_annexe { get => _Etat_Lieux_volume_annexe; set => _Etat_Lieux_volume_annexe = value; }

        public static List<C_Etat_Lieux_volume_annexe> Etat_Lieux_volume_annexe_SansCreation { get => _Etat_Lieux_volume_annexe; set => _Etat_Lieux_volume_annexe = value; }

        public Liste_Etat_Lieux_volume_annexe()
        {
        }

        /// <summary>
        /// Replaces any existing list on each call, so entries added elsewhere are lost.
        /// </summary>
        public static void Creer_Etat_Lieux_volume_annexe()
        {
            Etat_Lieux_volume_annexe= new List<C_Etat_Lieux_volume_annexe>();
            // Entries go in ascending order of fullness, from "1/4" to "Plein", matching codes
            // "01" to "04".
            Etat_Lieux_volume_annexe.Add(new C_Etat_Lieux_volume_annexe("01", "1/4"));
            Etat_Lieux_volume_annexe.Add(new C_Etat_Lieux_volume_annexe("02", "1/2"));
            Etat_Lieux_volume_annexe.Add(new C_Etat_Lieux_volume_annexe("03", "3/4"));
            Etat_Lieux_volume_annexe.Add(new C_Etat_Lieux_volume_annexe("04", "Plein"));

        }

    }

}

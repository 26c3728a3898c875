/*
 * Builds and exposes one shared static list of annex types as C_Etat_Lieux_type_annexe code and
 * label pairs. The list stays null until Creer_Etat_Lieux_type_annexe runs, and both static
 * properties read and write the same field.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Etat_Lieux_type_annexe
    {
        private static List<C_Etat_Lieux_type_annexe> _Etat_Lieux_type_annexe;

        public static List<C_Etat_Lieux_type_annexe> Etat_Lieux_type_annexe { get => _Etat_Lieux_type_annexe; set => _Etat_Lieux_type_annexe = value; }

        /// <summary>
        /// Uses the same backing field as Etat_Lieux_type_annexe; reading it never creates the
        /// list.
        /// </summary>
        public static List<C_Etat_Lieux_type_annexe> Etat_Lieux_type_annexe_SansCreation { get => _Etat_Lieux_type_annexe; set => _Etat_Lieux_type_annexe = value; }

        public Liste_Etat_Lieux_type_annexe()
        {
        }

        /// <summary>
        /// Each call replaces the list with a new one, dropping any items callers added.
        /// </summary>
        public static void Creer_Etat_Lieux_type_annexe()
        {
            Etat_Lieux_type_annexe= new List<C_Etat_Lieux_type_annexe>();
            Etat_Lieux_type_annexe.Add(new C_Etat_Lieux_type_annexe("00", "Garage"));
            Etat_Lieux_type_annexe.Add(new C_Etat_Lieux_type_annexe("01", "Cellier"));
            Etat_Lieux_type_annexe.Add(new C_Etat_Lieux_type_annexe("02", "Local de rangement"));
            Etat_Lieux_type_annexe.Add(new C_Etat_Lieux_type_annexe("03", "Local poubelles"));
            Etat_Lieux_type_annexe.Add(new C_Etat_Lieux_type_annexe("04", "Chaufferie"));
            Etat_Lieux_type_annexe.Add(new C_Etat_Lieux_type_annexe("05", "Local technique"));
            // Codes jump from "05" to "10" and later to "50", so they are not list positions.
            Etat_Lieux_type_annexe.Add(new C_Etat_Lieux_type_annexe("10", "Emplacement"));
            Etat_Lieux_type_annexe.Add(new C_Etat_Lieux_type_annexe("11", "Parking"));
            Etat_Lieux_type_annexe.Add(new C_Etat_Lieux_type_annexe("50", "Autres locaux"));

        }



    }

}

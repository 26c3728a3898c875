/*
 * Builds a shared static list of keys and access points as C_General_Acces_clefs entries once
 * Creer_Liste_General_Acces_clefs runs; the two properties share one field and neither creates the
 * list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_General_Acces_clefs
    {
        private static List<C_General_Acces_clefs> _General_Acces_clefs;

        public static List<C_General_Acces_clefs> General_Acces_clefs { get => _General_Acces_clefs; set => _General_Acces_clefs = value; }

        public static List<C_General_Acces_clefs> General_Acces_clefs_SansCreation { get => _General_Acces_clefs; set => _General_Acces_clefs = value; }

        public Liste_General_Acces_clefs()
        {
        }

        /// <summary>
        /// Each call replaces the list, so right after it the list holds exactly the nine entries
        /// below.
        /// </summary>
        public static void Creer_Liste_General_Acces_clefs()
        {
            General_Acces_clefs= new List<C_General_Acces_clefs>();
            General_Acces_clefs.Add(new C_General_Acces_clefs("1", "Télécommande Portail"));
            General_Acces_clefs.Add(new C_General_Acces_clefs("2", "Télécommande porte garage"));
            General_Acces_clefs.Add(new C_General_Acces_clefs("3", "Clefs porte entrée"));
            General_Acces_clefs.Add(new C_General_Acces_clefs("4", "Accès des boites aux lettres"));
            General_Acces_clefs.Add(new C_General_Acces_clefs("5", "Accès des compteurs eau"));
            General_Acces_clefs.Add(new C_General_Acces_clefs("6", "Accès des compteurs gaz"));
            General_Acces_clefs.Add(new C_General_Acces_clefs("7", "Accès des compteurs électricité"));
            General_Acces_clefs.Add(new C_General_Acces_clefs("8", "Accès chaufferie"));

            // Code "10" follows "8" with no "9"; since codes are strings, an ordinal sort by
            // RefLieux would place "10" between "1" and "2".
            General_Acces_clefs.Add(new C_General_Acces_clefs("10", "Accès des radiateurs"));

        }

    }
}

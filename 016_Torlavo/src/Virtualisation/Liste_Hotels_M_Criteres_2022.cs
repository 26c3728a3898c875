/*
 * Keeps one program-wide list of criteria rows in a static field shared by every instance. The
 * list is null until Creer_Liste_Hotels_M_Criteres_2022 runs, and each later call replaces it with
 * a new empty list.
 */
namespace Torlavo.Virtualisation
{
    using System.Collections.Generic;

    public class Liste_Hotels_M_Criteres_2022
    {
        private static List<C_Hotels_M_Criteres_2022> _Hotels_M_Criteres_2022;

        public Liste_Hotels_M_Criteres_2022() { }

        public static void Creer_Liste_Hotels_M_Criteres_2022()
        {
            //Listes
            Hotels_M_Criteres_2022 = new List<C_Hotels_M_Criteres_2022>();
        }

        public static List<C_Hotels_M_Criteres_2022> Hotels_M_Criteres_2022
        {
            get { return _Hotels_M_Criteres_2022; }
            set
            {
                _Hotels_M_Criteres_2022 = value;
            }
        }

    }
}

/*
 * Keeps one process-wide list of C_Hotel_Etat in a static field, reached through a lazily
 * initialising property and a raw property that share that field, so a list assigned through
 * either is seen by both.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotel_Etat
    {
        private static List<C_Hotel_Etat> _Hotel_Etat;
        public static List<C_Hotel_Etat> Hotel_Etat
        {
            get
            {
                // On a null field the getter first calls Creer_Liste_Hotel_Etat, then returns
                // whatever the field holds afterwards.
                if (_Hotel_Etat == null)
                {
                    Creer_Liste_Hotel_Etat();
                }

                return _Hotel_Etat;
            }
            set
            {
                _Hotel_Etat = value;
            }
        }
        /// <summary>
        /// Same field without the null check, so callers can test for an existing list without
        /// triggering Creer_Liste_Hotel_Etat.
        /// </summary>
        public static List<C_Hotel_Etat> Hotel_Etat_SansCreation
        {
            get
            {
                return _Hotel_Etat;
            }
            set
            {
                _Hotel_Etat = value;
            }
        }

        public Liste_Hotel_Etat() { }

        public static void Creer_Liste_Hotel_Etat()
        {

        }

    }
}

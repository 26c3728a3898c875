/*
 * Keeps a single process-wide list of C_Hotel_Etat_M in a static field, exposed through a lazily
 * initialising property and a raw property; both read and write that one field, so an assignment
 * through either is visible to the other.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotel_Etat_M
    {
        private static List<C_Hotel_Etat_M> _Hotel_Etat_M;
        public static List<C_Hotel_Etat_M> Hotel_Etat_M
        {
            get
            {
                // When the field is null the getter calls Creer_Liste_Hotel_Etat_M first, then
                // returns whatever the field holds after that call.
                if (_Hotel_Etat_M == null)
                {
                    Creer_Liste_Hotel_Etat_M();
                }

                return _Hotel_Etat_M;
            }
            set
            {
                _Hotel_Etat_M = value;
            }
        }
        /// <summary>
        /// Reads and writes the field without the null check, so code can see whether a list exists
        /// without running Creer_Liste_Hotel_Etat_M.
        /// </summary>
        public static List<C_Hotel_Etat_M> Hotel_Etat_M_SansCreation
        {
            get
            {
                return _Hotel_Etat_M;
            }
            set
            {
                _Hotel_Etat_M = value;
            }
        }

        public Liste_Hotel_Etat_M() { }

        public static void Creer_Liste_Hotel_Etat_M()
        {

        }

    }
}

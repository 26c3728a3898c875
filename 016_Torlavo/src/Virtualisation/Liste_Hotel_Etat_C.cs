/*
 * Keeps a single process-wide list of C_Hotel_Etat_C in a static field, exposed through a lazily
 * initialising property and a raw property; both read and write that one field, so an assignment
 * through either is visible to the other.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotel_Etat_C
    {
        private static List<C_Hotel_Etat_C> _Hotel_Etat_C;
        public static List<C_Hotel_Etat_C> Hotel_Etat_C
        {
            get
            {
                // When the field is null the getter calls Creer_Liste_Hotel_Etat_C first, then
                // returns whatever the field holds after that call.
                if (_Hotel_Etat_C == null)
                {
                    Creer_Liste_Hotel_Etat_C();
                }

                return _Hotel_Etat_C;
            }
            set
            {
                _Hotel_Etat_C = value;
            }
        }
        /// <summary>
        /// Reads and writes the field without the null check, so code can see whether a list exists
        /// without running Creer_Liste_Hotel_Etat_C.
        /// </summary>
        public static List<C_Hotel_Etat_C> Hotel_Etat_C_SansCreation
        {
            get
            {
                return _Hotel_Etat_C;
            }
            set
            {
                _Hotel_Etat_C = value;
            }
        }

        public Liste_Hotel_Etat_C() { }

        public static void Creer_Liste_Hotel_Etat_C()
        {

        }

    }
}

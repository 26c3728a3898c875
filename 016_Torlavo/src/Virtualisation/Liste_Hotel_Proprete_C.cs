/*
 * Provides a single static list of C_Hotel_Proprete_C for the whole process, reachable through a
 * property that calls a creation method on first read while the field is null and through a plain
 * property over that same field, so assignments via either are shared.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotel_Proprete_C
    {
        private static List<C_Hotel_Proprete_C> _Hotel_Proprete_C;
        public static List<C_Hotel_Proprete_C> Hotel_Proprete_C
        {
            get
            {
                // If the field is still null, Creer_Liste_Hotel_Proprete_C is called first; the
                // getter then returns the field as it stands after that call.
                if (_Hotel_Proprete_C == null)
                {
                    Creer_Liste_Hotel_Proprete_C();
                }

                return _Hotel_Proprete_C;
            }
            set
            {
                _Hotel_Proprete_C = value;
            }
        }
        /// <summary>
        /// Reads and writes the field directly with no null check, so the list can be inspected,
        /// cleared to null or replaced without Creer_Liste_Hotel_Proprete_C running.
        /// </summary>
        public static List<C_Hotel_Proprete_C> Hotel_Proprete_C_SansCreation
        {
            get
            {
                return _Hotel_Proprete_C;
            }
            set
            {
                _Hotel_Proprete_C = value;
            }
        }

        public Liste_Hotel_Proprete_C() { }

        public static void Creer_Liste_Hotel_Proprete_C()
        {

        }

    }
}

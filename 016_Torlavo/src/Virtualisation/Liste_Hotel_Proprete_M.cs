/*
 * Provides a single static list of C_Hotel_Proprete_M for the whole process, reachable through a
 * property that calls a creation method on first read while the field is null and through a plain
 * property over that same field, so assignments via either are shared.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotel_Proprete_M
    {
        private static List<C_Hotel_Proprete_M> _Hotel_Proprete_M;
        public static List<C_Hotel_Proprete_M> Hotel_Proprete_M
        {
            get
            {
                // If the field is still null, Creer_Liste_Hotel_Proprete_M is called first; the
                // getter then returns the field as it stands after that call.
                if (_Hotel_Proprete_M == null)
                {
                    Creer_Liste_Hotel_Proprete_M();
                }

                return _Hotel_Proprete_M;
            }
            set
            {
                _Hotel_Proprete_M = value;
            }
        }
        /// <summary>
        /// Reads and writes the field directly with no null check, so the list can be inspected,
        /// cleared to null or replaced without Creer_Liste_Hotel_Proprete_M running.
        /// </summary>
        public static List<C_Hotel_Proprete_M> Hotel_Proprete_M_SansCreation
        {
            get
            {
                return _Hotel_Proprete_M;
            }
            set
            {
                _Hotel_Proprete_M = value;
            }
        }

        public Liste_Hotel_Proprete_M() { }

        public static void Creer_Liste_Hotel_Proprete_M()
        {

        }

    }
}

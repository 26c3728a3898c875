/*
 * Holds one process-wide list of C_Hotel_Etat_VRT in a static field behind two properties:
 * Hotel_Etat_VRT creates it on demand when read while null, and Hotel_Etat_VRT_SansCreation
 * touches the field directly, so both always see the same list.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotel_Etat_VRT
    {
        private static List<C_Hotel_Etat_VRT> _Hotel_Etat_VRT;
        public static List<C_Hotel_Etat_VRT> Hotel_Etat_VRT
        {
            get
            {
                // Only while the field is null does the getter call Creer_Liste_Hotel_Etat_VRT; it
                // then returns the field's current value.
                if (_Hotel_Etat_VRT == null)
                {
                    Creer_Liste_Hotel_Etat_VRT();
                }

                return _Hotel_Etat_VRT;
            }
            set
            {
                _Hotel_Etat_VRT = value;
            }
        }
        /// <summary>
        /// Same backing field with no null check, useful for testing or resetting the list without
        /// invoking Creer_Liste_Hotel_Etat_VRT.
        /// </summary>
        public static List<C_Hotel_Etat_VRT> Hotel_Etat_VRT_SansCreation
        {
            get
            {
                return _Hotel_Etat_VRT;
            }
            set
            {
                _Hotel_Etat_VRT = value;
            }
        }

        public Liste_Hotel_Etat_VRT() { }

        public static void Creer_Liste_Hotel_Etat_VRT()
        {

        }

    }
}

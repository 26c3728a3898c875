/*
 * Holds one process-wide list of C_Hotel_Etat_VV in a static field behind two properties:
 * Hotel_Etat_VV creates it on demand when read while null, and Hotel_Etat_VV_SansCreation touches
 * the field directly, so both see the same list.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotel_Etat_VV
    {
        private static List<C_Hotel_Etat_VV> _Hotel_Etat_VV;
        public static List<C_Hotel_Etat_VV> Hotel_Etat_VV
        {
            get
            {
                // Only while the field is null does the getter call Creer_Liste_Hotel_Etat_VV; it
                // then returns the field's current value.
                if (_Hotel_Etat_VV == null)
                {
                    Creer_Liste_Hotel_Etat_VV();
                }

                return _Hotel_Etat_VV;
            }
            set
            {
                _Hotel_Etat_VV = value;
            }
        }
        /// <summary>
        /// Same backing field with no null check, useful for testing or resetting the list without
        /// invoking Creer_Liste_Hotel_Etat_VV.
        /// </summary>
        public static List<C_Hotel_Etat_VV> Hotel_Etat_VV_SansCreation
        {
            get
            {
                return _Hotel_Etat_VV;
            }
            set
            {
                _Hotel_Etat_VV = value;
            }
        }

        public Liste_Hotel_Etat_VV() { }

        public static void Creer_Liste_Hotel_Etat_VV()
        {

        }

    }
}

/*
 * Shares one static list of C_Hotel_Etat_RT across the whole process through two properties over
 * the same field: one fills it lazily on first read, the other gives direct access, and a value
 * set through either is seen by both.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotel_Etat_RT
    {
        private static List<C_Hotel_Etat_RT> _Hotel_Etat_RT;
        public static List<C_Hotel_Etat_RT> Hotel_Etat_RT
        {
            get
            {
                // A null field makes the getter call Creer_Liste_Hotel_Etat_RT before returning
                // whatever the field then holds.
                if (_Hotel_Etat_RT == null)
                {
                    Creer_Liste_Hotel_Etat_RT();
                }

                return _Hotel_Etat_RT;
            }
            set
            {
                _Hotel_Etat_RT = value;
            }
        }
        /// <summary>
        /// Skips the null check, letting callers inspect or replace the list without causing
        /// Creer_Liste_Hotel_Etat_RT to run.
        /// </summary>
        public static List<C_Hotel_Etat_RT> Hotel_Etat_RT_SansCreation
        {
            get
            {
                return _Hotel_Etat_RT;
            }
            set
            {
                _Hotel_Etat_RT = value;
            }
        }

        public Liste_Hotel_Etat_RT() { }

        public static void Creer_Liste_Hotel_Etat_RT()
        {

        }

    }
}

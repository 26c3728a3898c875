/*
 * Shares one static list of C_Hotel_Etat_RL across the whole process through two properties over
 * the same field: one fills it lazily on first read, the other gives direct access, and a value
 * set through either is seen by both.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotel_Etat_RL
    {
        private static List<C_Hotel_Etat_RL> _Hotel_Etat_RL;
        public static List<C_Hotel_Etat_RL> Hotel_Etat_RL
        {
            get
            {
                // A null field makes the getter call Creer_Liste_Hotel_Etat_RL before returning
                // whatever the field then holds.
                if (_Hotel_Etat_RL == null)
                {
                    Creer_Liste_Hotel_Etat_RL();
                }

                return _Hotel_Etat_RL;
            }
            set
            {
                _Hotel_Etat_RL = value;
            }
        }
        /// <summary>
        /// Skips the null check, letting callers inspect or replace the list without causing
        /// Creer_Liste_Hotel_Etat_RL to run.
        /// </summary>
        public static List<C_Hotel_Etat_RL> Hotel_Etat_RL_SansCreation
        {
            get
            {
                return _Hotel_Etat_RL;
            }
            set
            {
                _Hotel_Etat_RL = value;
            }
        }

        public Liste_Hotel_Etat_RL() { }

        public static void Creer_Liste_Hotel_Etat_RL()
        {

        }

    }
}

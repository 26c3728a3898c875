/*
 * Holds one static list of C_Handicape_criteres_MIN rows shared by every caller. Both properties
 * read and write the same field, which stays null until a caller assigns a list.
 */
using System.Collections.Generic;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    public class Liste_Handicape_criteres_MIN
    {
        static List<C_Handicape_criteres_MIN> _Handicape_criteres_MIN;

        public static void Creer_Handicape_criteres_MIN()
        {
        }

        public static List<C_Handicape_criteres_MIN> Handicape_criteres_MIN
        {
            get
            {
                return _Handicape_criteres_MIN;
            }

            set
            {
                _Handicape_criteres_MIN = value;
            }
        }

        /// <summary>
        /// Identical to Handicape_criteres_MIN: assigning through either property replaces the list
        /// both return.
        /// </summary>
        public static List<C_Handicape_criteres_MIN> Handicape_criteres_MIN_SansCreation
        {
            get
            {
                return _Handicape_criteres_MIN;
            }

            set
            {
                _Handicape_criteres_MIN = value;
            }
        }
    }
}

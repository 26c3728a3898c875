/*
 * Holds one static list of C_Hand_base_Chiffrage records shared by every caller. Both properties
 * read and write the same field, which is null until a caller assigns a list.
 */
using System.Collections.Generic;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    public class Liste_Hand_base_Chiffrage
    {
        static List<C_Hand_base_Chiffrage> _Hand_base_Chiffrage;

        public static void Creer_Liste_Hand_base_Chiffrage()
        {
        }

        public static List<C_Hand_base_Chiffrage> Hand_base_Chiffrage
        {
            get
            {
                return _Hand_base_Chiffrage;
            }

            set
            {
                _Hand_base_Chiffrage = value;
            }
        }

        /// <summary>
        /// Identical to Hand_base_Chiffrage: setting either property replaces the list returned by
        /// both.
        /// </summary>
        public static List<C_Hand_base_Chiffrage> Hand_base_Chiffrage_SansCreation
        {
            get
            {
                return _Hand_base_Chiffrage;
            }

            set
            {
                _Hand_base_Chiffrage = value;
            }
        }
    }
}

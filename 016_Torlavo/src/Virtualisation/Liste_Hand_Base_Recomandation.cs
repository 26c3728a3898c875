/*
 * Keeps a single list of C_Hand_Base_Recomandation records in one static field shared by every
 * caller. Both properties read and write that same field, so the list is null until a caller
 * assigns one.
 */
using System.Collections.Generic;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    public class Liste_Hand_Base_Recomandation
    {
        static List<C_Hand_Base_Recomandation> _Hand_Base_Recomandation;

        public static void Creer_Hand_Base_Recomandation()
        {
        }

        public static List<C_Hand_Base_Recomandation> Hand_Base_Recomandation
        {
            get
            {
                return _Hand_Base_Recomandation;
            }

            set
            {
                _Hand_Base_Recomandation = value;
            }
        }

        /// <summary>
        /// Has the same getter and setter as Hand_Base_Recomandation, so assigning through either
        /// property replaces the list seen through both.
        /// </summary>
        public static List<C_Hand_Base_Recomandation> Hand_Base_Recomandation_SansCreation
        {
            get
            {
                return _Hand_Base_Recomandation;
            }

            set
            {
                _Hand_Base_Recomandation = value;
            }
        }
    }
}

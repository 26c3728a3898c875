/*
 * Holds one static list of C_Hand_Base_Reglementation records shared by every caller. The property
 * returns that same instance, so additions are seen by all callers, and it is null until assigned.
 */
using System.Collections.Generic;
using MySql.Data.MySqlClient;
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    public class Liste_Hand_Base_Reglementation
    {
        static List<C_Hand_Base_Reglementation> _Hand_Base_Reglementation;

        public static void Creer_Hand_Base_Reglementation()
        {
        }

        public static List<C_Hand_Base_Reglementation> Hand_Base_Reglementation
        {
            get
            {
                return _Hand_Base_Reglementation;
            }

            set
            {
                _Hand_Base_Reglementation = value;
            }
        }
    }
}

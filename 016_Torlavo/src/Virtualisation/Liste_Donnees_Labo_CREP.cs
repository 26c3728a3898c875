/*
 * Holds one static list of C_Donnees_Labo_CREP records, shared by every caller in the process. It
 * is null until something assigns it through the setter.
 */
using System.Collections.Generic;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    public class Liste_Donnees_Labo_CREP
    {
        static private List<C_Donnees_Labo_CREP> _Donnees_Labo_CREP;

        public Liste_Donnees_Labo_CREP()
        {
        }

        public static void Creer_Donnees_Labo_CREP()
        {
        }


        public static List<C_Donnees_Labo_CREP> Donnees_Labo_CREP
        {
            get { return _Donnees_Labo_CREP; }
            set
            {
                _Donnees_Labo_CREP = value;
            }
        }
    }
}

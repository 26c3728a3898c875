/*
 * Holds one static list of C_Donnees_Labo_Amiante records, shared by every caller in the process.
 * It is null until something assigns it through the setter.
 */
using System.Collections.Generic;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    public class Liste_Donnees_Labo_Amiante
    {
        static private List<C_Donnees_Labo_Amiante> _Donnees_Labo_Amiante;

        public Liste_Donnees_Labo_Amiante()
        {
        }

        public static void Creer_Donnees_Labo_Amiante()
        {
        }


        public static List<C_Donnees_Labo_Amiante> Donnees_Labo_Amiante
        {
            get { return _Donnees_Labo_Amiante; }
            set
            {
                _Donnees_Labo_Amiante = value;
            }
        }
    }
}

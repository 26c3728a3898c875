/*
 * Static load and save methods, each taking a database path and a database name. None of them
 * reads its arguments, opens a connection or touches shared state, so the calls need no set order.
 * The four bool loaders always return true, so a caller that checks their result always takes the
 * success path, and the void methods return with no effect.
 */
using MySql.Data.MySqlClient;
using System.Windows;
using System.Windows.Forms;
using PosteConduite;
using LorbeNex;

namespace Torlavo.Virtualisation
{
    public class Mdl_Assainissement_Chargement_Sauvegarde
    {

        public static void Charger_General(string chemin_base_donnees, string base_de_donnee)
        {

        }

        /// <summary>
        /// Returns true for any path or name, including null or empty strings, since neither
        /// argument is read.
        /// </summary>
        public static bool Charger_Reperage_Non_Collectif_Ou_Collectif(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }

        public static bool Charger_Reperage_Autonome(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }
        public static bool Charger_Collectif_EU(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }
        public static bool Charger_Collectif_EP(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }



        public static void Sauvegarde_General(string chemin_base_donnees, string base_de_donnees)
        {


        }
        public static void Sauvegarde_Reperage_Non_Collectif_Ou_Collectif(string chemin_base_donnees, string base_de_donnees)
        {


        }
        public static void Sauvegarde_Reperage_Autonome(string chemin_base_donnees, string base_de_donnees)
        {


        }
        public static void Sauvegarde_Collectif_EU(string chemin_base_donnees, string base_de_donnees)
        {


        }
        public static void Sauvegarde_Collectif_EP(string chemin_base_donnees, string base_de_donnees)
        {


        }




    }
}

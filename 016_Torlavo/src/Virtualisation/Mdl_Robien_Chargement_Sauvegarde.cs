/*
 * Static load and save methods for general, Reperage, Liste1 and Liste2 data, each taking a
 * database path and a database name. The three bool loaders always return true and every save
 * returns at once, so each Charger/Sauvegarde pair leaves data untouched whichever is called
 * first.
 */
using MySql.Data.MySqlClient;
using System.Windows;
using System.Windows.Forms;
using PosteConduite;
using LorbeNex;

namespace Torlavo.Virtualisation
{
    public class Mdl_Robien_Chargement_Sauvegarde
    {

        public static void Charger_General(string chemin_base_donnees, string base_de_donnee)
        {
            return;
        }



        public static void Sauvegarde_General(string chemin_base_donnees, string base_de_donnees)
        {
            return;
        }

        public static bool Charger_Reperage(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }


        public static void Sauvegarde_Reperage(string chemin_base_donnees, string base_de_donnees)
        {
            return;
        }

        /// <summary>
        /// Returns true even when the path or name is null or empty, since neither argument is
        /// read.
        /// </summary>
        public static bool Charger_Liste1(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }


        public static void Sauvegarde_Liste1(string chemin_base_donnees, string base_de_donnees)
        {
            return;
        }

        public static bool Charger_Liste2(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }


        public static void Sauvegarde_Liste2(string chemin_base_donnees, string base_de_donnees)
        {
            return;
        }


    }
}

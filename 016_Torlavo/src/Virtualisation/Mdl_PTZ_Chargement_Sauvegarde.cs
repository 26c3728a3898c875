/*
 * Static load and save methods for a general set and three numbered Reperage sets, each taking a
 * database path and a database name. The three bool loaders always return true and every save
 * returns at once. No data moves, so no call order is required between a Charger_ReperageN and its
 * matching Sauvegarde_ReperageN.
 */
using MySql.Data.MySqlClient;
using System.Windows;
using System.Windows.Forms;
using PosteConduite;
using LorbeNex;

namespace Torlavo.Virtualisation
{
    public class Mdl_PTZ_Chargement_Sauvegarde
    {

        public static void Charger_General( string chemin_base_donnees, string base_de_donnee)
        {
            return;
        }



        public static void Sauvegarde_General(string chemin_base_donnees, string base_de_donnees)
        {
            return;
        }

        /// <summary>
        /// Returns true for any input, including null strings.
        /// </summary>
        public static bool Charger_Reperage1(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }

        public static bool Charger_Reperage2(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }

        public static bool Charger_Reperage3(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }

        public static void Sauvegarde_Reperage1(string chemin_base_donnees, string base_de_donnees)
        {
            return;
        }

        public static void Sauvegarde_Reperage2(string chemin_base_donnees, string base_de_donnees)
        {
            return;
        }

        public static void Sauvegarde_Reperage3(string chemin_base_donnees, string base_de_donnees)
        {
            return;
        }

    }
}

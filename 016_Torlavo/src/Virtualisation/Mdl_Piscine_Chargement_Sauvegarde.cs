/*
 * Static general and Reperage load and save methods taking a database path and a database name.
 * Each returns immediately without reading its arguments, and Charger_Reperage always returns
 * true, so a caller's success check never fails.
 */
using MySql.Data.MySqlClient;
using System.Windows;
using System.Windows.Forms;
using PosteConduite;
using LorbeNex;

namespace Torlavo.Virtualisation
{
    public class Mdl_Piscine_Chargement_Sauvegarde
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

    }
}

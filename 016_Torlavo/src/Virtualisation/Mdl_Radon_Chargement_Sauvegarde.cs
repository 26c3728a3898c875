/*
 * Static load and save methods for general, appareil, Zone, Batiment and Annexes data, each taking
 * a database path and a database name. The four bool loaders return true without reading their
 * arguments. Charger_Annexes and all five saves have empty bodies, so no state is shared and no
 * call order matters.
 */
using MySql.Data.MySqlClient;
using System.Windows;
using System.Windows.Forms;
using PosteConduite;
using LorbeNex;
using System.Windows.Forms.DataVisualization.Charting;

namespace Torlavo.Virtualisation
{
    public class Mdl_Radon_Chargement_Sauvegarde
    {

        public static bool Charger_General(string chemin_base_donnees, string base_de_donnee)
        {
            return true;

        }
        public static bool Charger_appareil(string chemin_base_donnees, string base_de_donnee)
        {
            return true;

        }
        public static bool Charger_Zone(string chemin_base_donnees, string base_de_donnee)
        {
            return true;

        }
        public static bool Charger_Batiment(string chemin_base_donnees, string base_de_donnee)
        {
            return true;

        }

        /// <summary>
        /// Returns void, unlike the four bool loaders above, so a caller has no result to test
        /// after loading Annexes.
        /// </summary>
        public static void Charger_Annexes(string chemin_base_donnees, string base_de_donnee)
        {

        }

        public static void Sauvegarde_General(string chemin_base_donnees, string base_de_donnees)
        {


        }

        public static void Sauvegarde_appareil(string chemin_base_donnees, string base_de_donnees)
        {

        }
        public static void Sauvegarde_Zone(string chemin_base_donnees, string base_de_donnees)
        {

        }
        public static void Sauvegarde_Batiment(string chemin_base_donnees, string base_de_donnees)
        {

        }

        public static void Sauvegarde_Annexes(string chemin_base_donnees, string base_de_donnees)
        {

        }
    }
}

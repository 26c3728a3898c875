/*
 * Static methods each taking a database path and a database name; every one returns at once
 * without reading its arguments, so they can be called in any order with no effect, and
 * Charger_Reperage1 always reports true.
 */
using MySql.Data.MySqlClient;
using System.Windows;
using System.Windows.Forms;
using PosteConduite;
using LorbeNex;

namespace Torlavo.Virtualisation
{
    public class Mdl_Ascenseur_Chargement_Sauvegarde
    {

        public static void Charger_General(string chemin_base_donnees, string base_de_donnee)
        {
            return;
        }



        public static void Sauvegarde_General(string chemin_base_donnees, string base_de_donnees)
        {
            return;
        }

        public static bool Charger_Reperage1(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }

        public static void Sauvegarde_Reperage1(string chemin_base_donnees, string base_de_donnees)
        {

        }

    }
}

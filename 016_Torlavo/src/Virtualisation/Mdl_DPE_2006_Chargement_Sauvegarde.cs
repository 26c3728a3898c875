/*
 * Static loaders over a database path and name that each return true straight away. No argument is
 * read and no state is kept, so the five methods can be called in any order, and a null or empty
 * path still yields true.
 */
using MySql.Data.MySqlClient;
using System.Windows;
using System.Windows.Forms;
using LorbeNex.DPE_2006;
using PosteConduite;
using LorbeNex;

namespace Torlavo.Virtualisation
{
    public class Mdl_DPE_2006_Chargement_Sauvegarde
    {


        public static bool Charger_DPE_2006_General(string chemin_base_de_donnee, string base_de_donnee)
        {
            return true;
        } public static bool Charger_DPE_2006_General_2(string chemin_base_de_donnee, string base_de_donnee)
        {

            return true;
        }

        public static bool Charger_Reperage(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        } public static bool Charger_Reperage2(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }



        public static bool Charger_DPE_2006_Ameliorations(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }



    }
}

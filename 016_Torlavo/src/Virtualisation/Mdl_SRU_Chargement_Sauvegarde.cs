/*
 * Static load and save methods for general, Reperage, Annexes, document-list and ElementNonVus
 * data, each taking a database path and a database name. Only Charger_Reperage has a result, and
 * it is always true. Every other method has an empty body, so no connection is opened, no state is
 * kept and no pair needs a set order.
 */
using MySql.Data.MySqlClient;
using System.Windows;
using System.Windows.Forms;
using PosteConduite;
using LorbeNex;

namespace Torlavo.Virtualisation
{
    public class Mdl_SRU_Chargement_Sauvegarde
    {

        public static void Charger_General(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Sauvegarde_General(string chemin_base_donnees, string base_de_donnees)
        {


        }

        public static bool Charger_Reperage(string chemin_base_donnees, string base_de_donnee)
        {

            return true;
        }
        public static void Sauvegarde_Reperage(string chemin_base_donnees, string base_de_donnees)
        {


        }

        public static void Charger_Annexes(string chemin_base_donnees, string base_de_donnee)
        {

        }
        /// <summary>
        /// Spelled Sauvegarder rather than Sauvegarde, the form used by the general and Reperage
        /// saves, so callers must use this exact name.
        /// </summary>
        public static void Sauvegarder_Annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }

        public static void Charger_liste_documents(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Sauvegarder_liste_documents(string chemin_base_donnees, string base_de_donnee)
        {

        }

        public static void Charger_SRU_Collection_Classe_ElementNonVus(string chemin_base_donnees, string base_de_donnee)
        {
        }
        public static void Sauvegarder_SRU_Collection_Classe_ElementNonVus(string chemin_base_donnees, string base_de_donnee)
        {
        }


    }

}

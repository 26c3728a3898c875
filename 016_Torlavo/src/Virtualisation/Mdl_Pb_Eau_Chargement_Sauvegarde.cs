/*
 * Offers load and save entry points for the water problem: general choices, plan image lists, PV
 * lists and location data. Each load has a matching save with the same two string parameters,
 * except the plan image load, which adds an optional flag. None of the bodies reads its arguments,
 * so results do not depend on call order.
 */
using System.Data.OleDb;
using System.Windows.Forms;
using Torlavo.Controles;

namespace Torlavo.Virtualisation
{
   /// <summary>
   /// Forcer_Reinitialisation on Charger_Plan_ListesImages defaults to false, so calls that pass
   /// only two arguments still compile. The flag is never read, so passing true behaves the same as
   /// passing false.
   /// </summary>
   public class Mdl_Pb_Eau_Chargement_Sauvegarde
    {
        #region "Chargement et sauvegarde des données du problème d'eau"

        /*
        Charger_General
    */
        public static void Charger_General(string chemin_base_donnees, string base_de_donnee)
        {
                  
        }


        /*
        Permet de sauvegarder les choix généraux du problème d'eau
    */
        public static void Sauvegarde_General(string chemin_base_donnees, string base_de_donnees)
        {
          
        }


        /*
        Charger_Plan_ListesImages
    */
        public static void Charger_Plan_ListesImages(string chemin_base_de_donnee, string base_de_donnee_dossier,
            bool Forcer_Reinitialisation = false)
        {


        }



        /*
        Sauvegarder_Plan_ListesImages
    */
        public static void Sauvegarder_Plan_ListesImages(string chemin_base_de_donnee, string base_de_donnee_dossier)
        {


        }


        /*
        Charger_PbEau_Listes_PV
    */
        public static void Charger_PbEau_Listes_PV(string chemin_base_donnees, string base_de_donnee)
        {
          
        }


        /*
        Sauvegarder_PbEau_Listes_PV
           */
        public static void Sauvegarder_PbEau_Listes_PV(string chemin_base_donnees, string base_de_donnees)
        {
           
        }


        /*
        Charger_Reperage
    */
        public static void Charger_Reperage(string chemin_base_donnees, string base_de_donnee)
        {

        }

        /*
        Sauvegarde_Reperage
    */
        public static void Sauvegarde_Reperage(string chemin_base_donnees, string base_de_donnees)
        {
        
        }




        #endregion

    }
}

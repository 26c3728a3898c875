/*
 * Covers the fire problem in two groups: general and location (Reperage) data, then the DAAF list.
 * Every method ignores its arguments. Only Charger_Liste_DAAF returns a value; the rest return
 * void without side effects.
 */
using System;

namespace Torlavo.Virtualisation
{
   /// <summary>
   /// Method names here carry no Incendie prefix, so they share names such as Charger_General with
   /// other classes and must be called through this class name.
   /// </summary>
   public class Mdl_Incendie_Chargement_Sauvegarde
    {

        #region "Chargement et sauvegarde des données du problème incendie (général, reperage)"
        /*

        Charger_Incendie_General
    */
        public static void Charger_General(string chemin_base_donnees, string base_de_donnee)
        {
         
        }


        /*

        Sauvegarder_Incendie_General
    */
        public static void Sauvegarde_General(string chemin_base_donnees, string base_de_donnees)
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


        #region "Chargement et sauvegarde des données du problème incendie (liste DAAF)"


        /*
        Charger_Liste_DAAF
        */
        public static Boolean Charger_Liste_DAAF(string chemin_base_donnees, string base_de_donnee)
        {
            // Success is reported for every input, so callers that test this result always carry
            // on as if the DAAF list had loaded.
            return true;
        }


        /*
        Sauvegarde_Liste_DAAF
    */
        public static void Sauvegarde_Liste_DAAF(string chemin_base_donnees, string base_de_donnees)
        {

           
        }



        #endregion










    }
}

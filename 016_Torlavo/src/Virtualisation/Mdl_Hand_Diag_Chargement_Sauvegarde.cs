/*
 * Holds the load and save entry points for the accessibility diagnostic's general and detail data.
 * The save methods are spelt Sauvegarde rather than Sauvegarder, and none of the four methods uses
 * its path or database arguments.
 */
namespace Torlavo.Virtualisation
{
   /// <summary>
   /// Static-only with no fields, so no state is kept between a load and a later save.
   /// </summary>
   public class Mdl_Hand_Diag_Chargement_Sauvegarde
    {

        #region "Chargement et sauvegarde des données du diagnostic d'accessibilité"


        /*

        Charger_Hand_General
    */
        public static void Charger_Hand_General(string chemin_base_donnees, string base_de_donnee)
        {
         
        }


        /*

        Sauvegarder_Hand_General

    */
        public static void Sauvegarde_Hand_General(string chemin_base_donnees, string base_de_donnees)
        {
           
        }



        /*

            Charger_Hand_Details
        */
        public static void Charger_Hand_Details(string chemin_base_donnees, string base_de_donnee)
        {


        }



        /*

           Sauvegarder_Hand_Details   

        */
        public static void Sauvegarde_Hand_Details(string chemin_base_donnees, string base_de_donnees)
        {

            
        }



        #endregion

    }
}

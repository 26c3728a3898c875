/*
 * Gives the lifting diagnostic load and save entry points for its general data, its appliances and
 * its PTC appliances. Each takes a database path and name and returns without reading or writing
 * anything, so call order has no effect.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Static-only with no fields, so no data passes from a load to the matching save through this
    /// class.
    /// </summary>
    public class Mdl_CtrlLevage_Charger_Sauvegarder
    {
        #region "Chargement et sauvegarde des données du diagnostic Levage"

        /*
        Sauvegarder_General
    */
        public static void Sauvegarder_CtrlLevage_General(string chemin_base_donnees, string base_de_donnee)
        {

        }



        /// <summary>
        /// Leaves stored appliance data untouched whatever the arguments, null included.
        /// </summary>
        public static void Sauvegarder_CtrlLevage_Appareils(string chemin_base_donnees, string base_de_donnee)
        {

        }




        /// <summary>
        /// Same two parameters as the other saves, and likewise neither is read.
        /// </summary>
        public static void Sauvegarder_CtrlLevage_Appareils_PTC(string chemin_base_donnees, string base_de_donnee)
        {

        }

        /*
        Charger_General
    */
        public static void Charger_CtrlLevage_General(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /// <summary>
        /// Loads nothing, so the state a caller sees after this call is the same as before it.
        /// </summary>
        public static void Charger_CtrlLevage_Appareils(string chemin_base_donnees, string base_de_donnee)
        {
        }




        /// <summary>
        /// Returns at once for any input, so it never fails and never reports anything.
        /// </summary>
        public static void Charger_CtrlLevage_Appareils_PTC(string chemin_base_donnees, string base_de_donnee)
        {
        }


        #endregion
    }
}

using System;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Static entry points for the gas section. Only the general load returns a value, and it is
    /// always true.
    /// </summary>
    public class Mdl_CtrlGaz_Charger_Sauvegarder
    {
        #region "Chargement et sauvegarde des données du diagnostic des risques gaz"

        /*
        Charger_General
    */
        public static Boolean Charger_CtrlGaz_General(string chemin_base_donnees, string base_de_donnees)
        {
         
            // Always true whatever the inputs, since neither argument is used.
            return true;
        }

        /*
        Charger_CtrlGaz_Conformites
    */
        public static void Charger_CtrlGaz_Conformites(string chemin_base_donnees, string base_de_donnee)
        {
           

        }


        /*
         Sauvegarder_CtrlGaz_Conformites
        */
        public static void Sauvegarder_CtrlGaz_Conformites(string chemin_base_donnees, string base_de_donnee)
        {
         

        }



        /*
        Sauvegarder_CtrlGaz_General

    */
        public static void Sauvegarder_CtrlGaz_General(string chemin_base_donnees, string base_de_donnee)
        {
         

        }




        #endregion

    }
}

/*
 * Routes the gas-risk diagnostic's loads and saves through C_Base_Dossier. Each call passes the
 * current client folder from Dossier_client_courant, the given database path and name, and a fixed
 * section key, CtrlGaz_General or CtrlGaz_Conformites, so each load and its matching save address
 * the same section.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class Mdl_CtrlGaz_Charger_Sauvegarder
    {
        #region "Chargement et sauvegarde des données du diagnostic des risques gaz"

        /*
        Charger_General
    */
        public static Boolean Charger_CtrlGaz_General(string chemin_base_donnees, string base_de_donnees)
        {
            // This is the only load here that passes back the Boolean from C_Base_Dossier.Charger,
            // so the caller can react to its outcome.
            return C_Base_Dossier.Charger(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnees, "CtrlGaz_General");
        }

        /*
        Charger_CtrlGaz_Conformites
    */
        public static void Charger_CtrlGaz_Conformites(string chemin_base_donnees, string base_de_donnee)
        {
            // The result of Charger is discarded here, so a caller cannot tell from this method
            // whether the conformity section was read.
            C_Base_Dossier.Charger(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnee, "CtrlGaz_Conformites");
        }


        /*
         Sauvegarder_CtrlGaz_Conformites
        */
        public static void Sauvegarder_CtrlGaz_Conformites(string chemin_base_donnees, string base_de_donnee)
        {
            // Uses the same CtrlGaz_Conformites key as the load above. Changing one key without
            // the other would make saves and loads refer to different sections.
            C_Base_Dossier.Sauvegarder(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnee, "CtrlGaz_Conformites");
        }



        /*
        Sauvegarder_CtrlGaz_General

    */
        public static void Sauvegarder_CtrlGaz_General(string chemin_base_donnees, string base_de_donnee)
        {
            // Must keep the same key string as Charger_CtrlGaz_General, or saved general data
            // would not be found by the next load.
            C_Base_Dossier.Sauvegarder(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnee, "CtrlGaz_General");
        }




        #endregion

    }
}

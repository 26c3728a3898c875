/*
 * Groups the RT2012 load and save entry points: the before-works case file, the after-works
 * general data, and the insulation and generator criteria. Loads return void and saves return
 * Boolean. The three saves for after-works data and criteria take a directory and a file name
 * instead of a database path and name, and no method reads its parameters.
 */
using System;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Static members only, so nothing is cached between Chargement_dossier_client_RT2012avTvx and
    /// the matching save.
    /// </summary>
    public class Mdl_RT2012_Chargement_Sauvegarde
    {
        #region "Chargement et sauvegarde des données relatives à la  RT2012"

        /*
       Charger_ApTvx_General

   */
        public static void Charger__ApTvx_General(string chemin_base_donnees, string base_de_donnee)
        {
            


        }



        /*
        Chargement_dossier_client_RT2012avTvx
         */

        public static void Chargement_dossier_client_RT2012avTvx(string chemin_base_donnees, string base_de_donnee)
        {


        }





        /*
        Sauvegarder_dossier_client_RT2012avTvx

       */
        public static Boolean Sauvegarder_dossier_client_RT2012avTvx(string chemin_base_de_donnee, string base_de_donnee)
        {


            // Reports success for any path and name, so a caller's error path for a failed save is
            // never reached from here.
            return true;
        }






        /*
        Chargement_criteres_isolation

        */
        public static void Chargement_criteres_isolation(string chemin_base_de_donnee, string base_de_donnee)
        {



        }




        /*
        Chargement_criteres_generateurs

       */
        public static void Chargement_criteres_generateurs(string chemin_base_de_donnee, string base_de_donnee)
        {


        }




        /*
        Sauvegarder_dossier_client_RT2012apTvx

       */
        public static Boolean Sauvegarder_dossier_client_RT2012apTvx(string Repertoire, string nomFichier)
        {

  
            // Returns true for every directory and file name, including null or empty ones.
            return true;
        }






        /*
        Sauvegarder_criteres_isolation

       */
        public static Boolean Sauvegarder_criteres_isolation(string Repertoire, string nomFichier)
        {


            // Gives the same constant success as the other saves, and the directory and file are
            // never opened.
            return true;
        }






        /*
        Sauvegarder_criteres_generateurs

       */
        public static Boolean Sauvegarder_criteres_generateurs(string Repertoire, string nomFichier)
        {

     
            // Returns true whatever the inputs, so the generator criteria save never signals a
            // failure.
            return true;
        }




        #endregion

    }
}

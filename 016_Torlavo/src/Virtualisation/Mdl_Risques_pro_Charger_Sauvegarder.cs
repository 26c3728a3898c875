/*
 * Provides load and save entry points for the professional-risks diagnostic: establishment, lists,
 * units, risks, MainCourante, and the Penibilite staff, staff sheet and exposure data, plus a
 * table sort. The establishment, MainCourante and Penibilite loads return Boolean and the rest
 * return void. No method reads its arguments, so order and repetition have no effect.
 */
using System;
using System.Linq.Expressions;
using System.Xml.Serialization;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The save names drop the RisquesPro prefix used by the loads, so load and save pairs match by
    /// suffix, for example Charger_RisquesPro_Etablissement with Sauvegarder_Etablissement.
    /// </summary>
    public class Mdl_Risques_pro_Charger_Sauvegarder
    {
        #region "Chargement et sauvegarde des données du diagnostic des risques professionels"
        /// <summary>
        /// Returns true for any path and name, so the establishment load is never reported as
        /// failing.
        /// </summary>
        public static Boolean Charger_RisquesPro_Etablissement(string chemin_base_donnees, string base_de_donnees)
        {

            return true;
        }




        /*

        Charger_Risques_pro_Lists
     */
        public static void Charger_RisquesPros_Listes(string chemin_base_donnees, string base_de_donnee)
        {
           
        }





        /*
      Charger_Risques_pro_Unites
        */
        public static void Charger_RisquesPros_Unites(string chemin_base_donnees, string base_de_donnee)
        {
         

        }




        /*
       Charger_Risques_pro_Risques
     */
        public static void Charger_RisquesPros_Risques(string chemin_base_donnees, string base_de_donnee)
        {
           

        }

        /// <summary>
        /// Like the other Boolean loads in this class, gives true without consulting the database.
        /// </summary>
        public static Boolean Charger_RisquesPro_MainCourante(string chemin_base_donnees, string base_de_donnees)
        {
            return true;
        }

        /// <summary>
        /// Gives true for every input, so a caller gating the staff sheet loads on it always
        /// proceeds to them.
        /// </summary>
        public static Boolean Charger_RisquesPro_Penibilite_Personnel(string chemin_base_donnees, string base_de_donnees)
        {
            return true;
        }

        public static Boolean Charger_RisquesPro_Penibilite_PersonnelFiche(string chemin_base_donnees, string base_de_donnees)
        {
            return true;
        }

        public static Boolean Charger_RisquesPro_Penibilite_PersonnelFiche_E(string chemin_base_donnees, string base_de_donnees)
        {
            return true;
        }















        /// <summary>
        /// Each save from here down returns void and leaves the database unchanged, so a caller
        /// gets no success or failure signal from any of them.
        /// </summary>
        public static void Sauvegarder_Etablissement(string chemin_base_donnees, string base_de_donnee)
        {

        }




        public static void Sauvegarder_Listes(string chemin_base_donnees, string base_de_donnee)
        {

        }



        public static void Sauvegarder_Unite(string chemin_base_donnees, string base_de_donnee)
        {

        }


        /*
        Trier_Risques_pro_Tables

        */
        public static void Trier_Risques_pro_Tables(string chemin_base_donnees, string base_de_donnee)
        {

        }


        /// <summary>
        /// Trier_Risques_pro_Tables above also ignores its arguments, so calling it before this
        /// save reorders nothing.
        /// </summary>
        public static void Sauvegarder_Risques(string chemin_base_donnees, string base_de_donnee)
        {

        }

        public static void Sauvegarder_MainCourante(string chemin_base_donnees, string base_de_donnee)
        {

        }

        public static void Sauvegarder_Penibilite_Personnel(string chemin_base_donnees, string base_de_donnee)
        {

        }

        public static void Sauvegarder_Penibilite_PersonnelFiche(string chemin_base_donnees, string base_de_donnee)
        {

        }

        /// <summary>
        /// Ends the Penibilite save group and, like its siblings, reads neither argument.
        /// </summary>
        public static void Sauvegarder_Penibilite_PersonnelFiche_Exposition(string chemin_base_donnees, string base_de_donnee)
        {

        }



        #endregion

    }
}

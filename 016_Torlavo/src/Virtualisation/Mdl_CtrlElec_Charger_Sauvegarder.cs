/*
 * Pairs a load (Charger) and a save (Sauvegarder) entry point for each section of the
 * electrical-risk diagnostic, each taking a database path and a database name, and adds a lookup
 * from a component-group key to a zone name. None of the bodies touch the path, the database or
 * any shared state, so the calls can be made in any order and any number of times with the same
 * effect. A caller can observe only two results: the true from the general load and the null from
 * the zone lookup.
 */
using System;
using System.Linq.Expressions;
using System.Windows.Forms;


using System.Xml.Serialization;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every member is static and the class declares no fields, so it is used without an instance
    /// and nothing is kept between a load and a later save. Every method works only from its
    /// arguments and returns without reading either of them.
    /// </summary>
    public class Mdl_CtrlElec_Charger_Sauvegarder
    {
        #region "Chargement et sauvegarde des données du diagnostic des risques électriques"

        /*
        Charger_General
        */
        public static Boolean Charger_CtrlElec_General(string chemin_base_donnees, string base_de_donnees)
        {
            // The general load reports success for any arguments, including null or empty strings.
            // A caller that stops opening a case file when this returns false will therefore never
            // take that branch from here.
            return true;
        }


        /*
        Sauvegarder_General
        */
        public static void Sauvegarder_CtrlElec_General(string chemin_base_donnees, string base_de_donnee)
        {

        }


        /*
        Charger_ElecCtrl_ClassementLocaux
    */
        public static void Charger_CtrlElec_ClassementLocaux(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /*
         Sauvegarder_ElecCtrl_ClassementLocaux
        */
        public static void Sauvegarder_CtrlElec_ClassementLocaux(string chemin_base_donnees, string base_de_donnee)
        {

        }




        /*
        Sauvegarder_CtrlElec_CaracteristiquesPrincipales

        */
        public static void Sauvegarder_CtrlElec_CaracteristiquesPrincipales(string chemin_base_donnees, string base_de_donnee)
        {


        }



        /*
        Charger_CtrlElec_CaracteristiquesPrincipales
        */
        public static void Charger_CtrlElec_CaracteristiquesPrincipales(string chemin_base_donnees, string base_de_donnee)
        {
        }




        /*
       Charger_CtrlElec_Sources
   */
        public static void Charger_CtrlElec_Sources(string chemin_base_donnees, string base_de_donnee)
        {
         
        }



        /*
        Sauvegarder_CtrlElec_Sources

        */
        public static void Sauvegarder_CtrlElec_Sources(string chemin_base_donnees, string base_de_donnee)
        {
         
        }



        /*
      Charger_CtrlElec_Controleurs
  */
        public static void Charger_CtrlElec_Controleurs(string chemin_base_donnees, string base_de_donnee)
        {
          
        }



        /*
       Sauvegarder_CtrlElec_Controleurs

       */
        public static void Sauvegarder_CtrlElec_Controleurs(string chemin_base_donnees, string base_de_donnee)
        {
      
        }




        /*
        Charger_CtrlElec_General_BT
    */
        public static void Charger_CtrlElec_General_BT(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /*
         Sauvegarder_CtrlElec_General_BT
        */
        public static void Sauvegarder_CtrlElec_General_BT(string chemin_base_donnees, string base_de_donnee)
        {

        }






        /*
        Charger_CtrlElec_Armoires
    */
        public static void Charger_CtrlElec_Armoires(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /*
         Sauvegarder_CtrlElec_Armoires
        */
        public static void Sauvegarder_CtrlElec_Armoires(string chemin_base_donnees, string base_de_donnee)
        {

        }






        /*
        Charger_CtrlElec_Elec_Piece
    */
        public static void Charger_CtrlElec_Elec_Piece(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /*
         Sauvegarder_CtrlElec_Elec_Piece
        */
        public static void Sauvegarder_CtrlElec_Elec_Piece(string chemin_base_donnees, string base_de_donnee)
        {

        }





        /*
        Charger_CtrlElec_Reperage_HT
    */
        public static void Charger_CtrlElec_Reperage_HT(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /*
         Sauvegarder_CtrlElec_Reperage_HT
        */
        public static void Sauvegarder_CtrlElec_Reperage_HT(string chemin_base_donnees, string base_de_donnee)
        {

        }






        /*
        Charger_CtrlElec_General_HT
    */
        public static void Charger_CtrlElec_General_HT(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /*
         Sauvegarder_CtrlElec_General_HT
        */
        public static void Sauvegarder_CtrlElec_General_HT(string chemin_base_donnees, string base_de_donnee)
        {

        }




        /*
        Charger_CtrlElec_Annexes
    */
        public static void Charger_CtrlElec_Annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /*
         Sauvegarder_CtrlElec_Annexes
        */
        public static void Sauvegarder_CtrlElec_Annexes(string chemin_base_donnees, string base_de_donnee)
        {

        }











        /*
        Charger_CtrlElec_articlesCdt
    */
        public static void Charger_CtrlElec_articlesCdt(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /*
         Sauvegarder_CtrlElec_articlesCdt
        */
        public static void Sauvegarder_CtrlElec_articlesCdt(string chemin_base_donnees, string base_de_donnee)
        {

        }



        #region "Zones"
        /*
        Charger_CtrlElec_Zones
        */
        public static void Charger_CtrlElec_Zones(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /*
        Sauvegarder_CtrlElec_Zones
        */
        public static void Sauvegarder_CtrlElec_Zones(string chemin_base_donnees, string base_de_donnee)
        {

        }
        #endregion



        /// <summary>
        /// Takes the key of a component group and ignores it entirely. Null, empty and unknown keys
        /// therefore all give the same result.
        /// </summary>
        public static string Trouver_Nom_Zone_from_Clef_Composant_Goupe(string ClefComposantGroupe)
        {

            // Every call yields null, so a caller that concatenates or displays the result must
            // handle null. A test such as string.IsNullOrEmpty on the result is always true.
            return null;

        }




        #endregion
 

    }
}

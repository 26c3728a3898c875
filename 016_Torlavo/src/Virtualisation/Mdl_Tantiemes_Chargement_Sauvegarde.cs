/*
 * Holds load and save entry points for tantiemes data: general, annexes, coefficients, result and
 * lot lists, plus a coefficient check and a conversion from an XML string to a list of
 * C_Z_Tantiemes_CriteresLot. The Boolean loads and the result save return true for any input, and
 * the void methods return at once. The XML conversion returns null, and no method reads its
 * arguments.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.OleDb;
using Torlavo.Controles;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Save names vary between Sauver, Sauvegarde and Sauverer, so the save matching a load is
    /// found by the part of the name after the verb.
    /// </summary>
    public class Mdl_Tantiemes_Chargement_Sauvegarde
    {
        #region "Chargement et sauvegarde des données de tantiemes"
        /*
        Charger_Tantiemes_General
        */
        public static Boolean Charger_Tantiemes_General(string chemin_base_donnees, string base_de_donnee)
        {
            // Returns true for every path and name, so a caller that gates later loads on this
            // result always goes on.
            return true;
        }

        /*
        Sauvegarder_Tantiemes_General

        */
        public static void Sauver_Tantiemes_General(string chemin_base_donnees, string base_de_donnee)
        {

        }


        /*
           Charger_Tantiemes_Annexes
           */
        public static void Charger_Annexes(string chemin_base_donnees, string base_de_donnee)
        {
          
        }



        /*
           Sauvegarder_Tantiemes_Annexes
           */
        public static void Sauvegarde_Annexes(string chemin_base_donnees, string base_de_donnees)
        {
         

        }

        /*
        Sauvegarder_Tantiemes_Coefficients

       */
        public static void Sauver_Tantiemes_Coefficients(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /*
        Charger_Tantiemes_Coefficients
        */
        public static Boolean Charger_Tantiemes_Coefficients(string chemin_base_donnees, string base_de_donnee)
        {
            // Reports success without reading coefficients. Verification_Tantiemes_Coefficients
            // below takes no arguments and checks nothing.
            return true;
        }

        /*
        Verification_Tantiemes_Coefficients
        */
        public static void Verification_Tantiemes_Coefficients()
        {
        }



        /*
        Charger_Tantiemes_Resultat
        */
        public static Boolean Charger_Tantiemes_Resultat(string chemin_base_donnees, string base_de_donnee)
        {

            // Returns true regardless of the path or name given.
            return true;
        }

        /*
        Sauverer_Tantiemes_Resultat


       */
        public static Boolean Sauverer_Tantiemes_Resultat(string chemin_base_donnees, string base_de_donnee)
        {

            // Returns the same constant true as the result load, so neither loading nor saving
            // results ever reports a failure.
            return true;
        }


        /*
        Charger_Tantiemes_Liste_Lot
        */
        public static void Charger_Tantiemes_Listes_Lots(string chemin_base_donnees, string base_de_donnee)
        {
          

        }

        /// <summary>
        /// Takes an XML string and declares a list of lot criteria as its result, but the string is
        /// never parsed.
        /// </summary>
        public static List<C_Z_Tantiemes_CriteresLot> Charger_CollectionClasseFromXMl(string _xml)
        {

            // Null comes back for every input, not an empty list. A caller that iterates the
            // result or reads Count without a null check will throw NullReferenceException.
            return null;


        }





        /*
        Sauvegarder_Tantiemes_Liste_Lot


       */
        public static void Sauver_Tantiemes_Listes_Lots(string chemin_base_donnees, string base_de_donnee)
        {
           
        }






        #endregion
    }
}

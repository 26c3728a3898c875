/*
 * Keeps a static list of C_General_CP entries that any caller can read or replace through its
 * public property.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_General_CP_ES
    {
        private static string nom_bdd_cp;

        /// <summary>
        /// Runs once per application domain, before the first static member access, so
        /// Creer_General_CP always precedes the first read of General_CP.
        /// </summary>
        static Liste_General_CP_ES()
        {
            Creer_General_CP();
        }

        public static List<C_General_CP> General_CP { get; set; }
        static List<C_General_CP> _General_CP;


        public static void Creer_General_CP()
        {
 
        }

        public static void Sauver_Base_Ville_Specifique(List<C_General_CP> __General_CP)
        {

        }
    }
}

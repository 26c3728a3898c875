/*
 * Builds a shared static list of construction periods as C_General_annee_construction entries once
 * Creer_Liste_General_annee_construction runs. Both properties share one field, and neither
 * creates the list, so reads before that call return null.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_General_annee_construction
    {
        private static List<C_General_annee_construction> _General_annee_construction;

        public static List<C_General_annee_construction> General_annee_construction { get => _General_annee_construction; set => _General_annee_construction = value; }

        public static List<C_General_annee_construction> General_annee_construction_SansCreation { get => _General_annee_construction; set => _General_annee_construction = value; }

        public Liste_General_annee_construction()
        {
        }

        /// <summary>
        /// Each call replaces the list, keeping entries in chronological order with the unknown
        /// case last.
        /// </summary>
        public static void Creer_Liste_General_annee_construction()
        {
            General_annee_construction= new List<C_General_annee_construction>();
            // Codes "01" to "09" follow the periods in time order, e.g. "03" covers 1961 to 1974.
            General_annee_construction.Add(new C_General_annee_construction("01", "Avant 1949"));
            General_annee_construction.Add(new C_General_annee_construction("02", "Entre 1949 et 1960"));
            General_annee_construction.Add(new C_General_annee_construction("03", "Entre 1961 et 1974"));
            General_annee_construction.Add(new C_General_annee_construction("04", "Entre 1975 et et 1982"));
            General_annee_construction.Add(new C_General_annee_construction("05", "Entre 1983 et et 1988"));
            General_annee_construction.Add(new C_General_annee_construction("06", "Entre 1989 et et 2001"));
            General_annee_construction.Add(new C_General_annee_construction("07", "Entre 2002 et et 2006"));
            General_annee_construction.Add(new C_General_annee_construction("08", "Entre 2007 et et 2016"));
            General_annee_construction.Add(new C_General_annee_construction("09", "Depuis 2017"));
            // This entry's code is "110", not "10", and it stays last; an ordinal sort of the
            // codes keeps it after "09" because "0" sorts before "1".
            General_annee_construction.Add(new C_General_annee_construction("110", "Ne sait pas"));

        }

    }
}

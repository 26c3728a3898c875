/*
 * Defines the C_Elements_non_visites record of two strings and a holder with two static lists of
 * it. The record type is also the element type of the Amiante and Termite list holders.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Elements_non_visites
    {
        private string _ref_parties ;
        private string _NomParties ;
        public C_Elements_non_visites()
        {
        }
        public C_Elements_non_visites(string __ref_parties, string __NomParties)
        {
        }

        public string ref_parties { get; set; }

        public string NomParties { get; set; }
    }

    public class Liste_Elements_non_visites
    {
        private static List<C_Elements_non_visites> _Elements_non_visites;

        public Liste_Elements_non_visites()
        {
        }

        public static void Creer_Liste_Elements_non_visites()
        {
        }

        /// <summary>
        /// Static, so one list is visible program-wide; it is null until assigned.
        /// </summary>
        public static List<C_Elements_non_visites> Elements_non_visites { get; set; }

        public static List<C_Elements_non_visites> Elements_non_visites_SansCreation { get; set; }
    }
}

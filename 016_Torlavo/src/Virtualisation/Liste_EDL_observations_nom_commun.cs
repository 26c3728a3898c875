/*
 * Pairs a ref_parties string with a NomParties string and keeps collections of such pairs in two
 * static list properties. Because they are static, whatever list a caller assigns is seen by all
 * later readers until it is replaced.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_EDL_observations_nom_commun
    {
        private string _ref_parties ;
        private string _NomParties ;
        public C_EDL_observations_nom_commun()
        {
        }
        /// <summary>
        /// Stores the arguments as given, with no check for null or empty text.
        /// </summary>
        public C_EDL_observations_nom_commun(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
        }

        public string ref_parties { get; set; }

        public string NomParties { get; set; }
    }

    public class Liste_EDL_observations_nom_commun
    {
        private static List<C_EDL_observations_nom_commun> _EDL_observations_nom_commun ;
        public Liste_EDL_observations_nom_commun()
        {
        }
        public static void Creer_EDL_observations_nom_commun()
        {
        }

        public static List<C_EDL_observations_nom_commun> EDL_observations_nom_commun { get; set; }


        public static List<C_EDL_observations_nom_commun> EDL_observations_nom_commun_SansCreation { get; set; }
    }
}

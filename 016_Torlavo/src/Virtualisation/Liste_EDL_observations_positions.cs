/*
 * Models a two-string record and stores instances in two static list properties of
 * Liste_EDL_observations_positions. Neither list is created here, so each reads as null until it
 * is assigned.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_EDL_observations_positions
    {
        private string _ref_parties ;
        private string _NomParties ;
        public C_EDL_observations_positions()
        {
        }
        /// <summary>
        /// Assigns ref_parties first, then NomParties; the order has no effect because the setters
        /// only store values.
        /// </summary>
        public C_EDL_observations_positions(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
        }

        public string ref_parties { get; set; }

        public string NomParties { get; set; }
    }

    public class Liste_EDL_observations_positions
    {
        private static List<C_EDL_observations_positions> _EDL_observations_positions ;
        public Liste_EDL_observations_positions()
        {
        }
        public static void Creer_EDL_observations_positions()
        {
        }

        public static List<C_EDL_observations_positions> EDL_observations_positions { get; set; }

        public static List<C_EDL_observations_positions> EDL_observations_positions_SansCreation { get; set; }
    }
}

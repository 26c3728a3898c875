/*
 * Defines a record pairing ref_parties with NomParties, and a holder that exposes two static lists
 * of that record. The lists live for the whole program and are separate properties, so assigning
 * one leaves the other unchanged.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_EDL_observations_adjectifs
    {
        private string _ref_parties;
        private string _NomParties;
        public C_EDL_observations_adjectifs()
        {
        }
        /// <summary>
        /// Copies both arguments straight into the properties, nulls included.
        /// </summary>
        public C_EDL_observations_adjectifs(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
        }

        public string ref_parties { get; set; }

        public string NomParties { get; set; }
    }

    public class Liste_EDL_observations_adjectifs
    {
        private static List<C_EDL_observations_adjectifs> _EDL_observations_adjectifs;
        public Liste_EDL_observations_adjectifs()
        {
        }
        public static void Creer_EDL_observations_adjectifs()
        {
        }

        public static List<C_EDL_observations_adjectifs> EDL_observations_adjectifs { get; set; }

        public static List<C_EDL_observations_adjectifs> EDL_observations_adjectifs_SansCreation { get; set; }
    }
}

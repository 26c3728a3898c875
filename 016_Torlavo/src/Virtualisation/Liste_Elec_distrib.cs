/*
 * Holds a two-string record, ref_parties and NomParties, and two static list properties of it that
 * persist for the program's lifetime.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Elec_distrib
    {
        private string _ref_parties ;
        private string _NomParties ;
        /// <summary>
        /// Both properties start null with this constructor.
        /// </summary>
        public C_Elec_distrib()
        {
        }
        public C_Elec_distrib(string __ref_parties, string __NomParties)
        {
        }

        public string ref_parties { get; set; }

        public string NomParties { get; set; }
    }

    public class Liste_Elec_distrib
    {
        private static List<C_Elec_distrib> _Elec_distrib;
        public Liste_Elec_distrib()
        {
        }
        public static void Creer_Liste_Elec_distrib()
        {
        }

        public static List<C_Elec_distrib> Elec_distrib { get; set; }

        /// <summary>
        /// Has separate storage from Elec_distrib, though both may be assigned the same list.
        /// </summary>
        public static List<C_Elec_distrib> Elec_distrib_SansCreation { get; set; }

    }
}

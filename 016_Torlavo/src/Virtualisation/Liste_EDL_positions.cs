/*
 * Keeps a two-string record type, C_EDL_positions, and two static list properties that hold it for
 * the whole program.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_EDL_positions
    {
        private string _ref_parties;
        private string _NomParties;
        public C_EDL_positions()
        {
        }
        /// <summary>
        /// Both arguments go directly to the auto-properties.
        /// </summary>
        public C_EDL_positions(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
        }

        public string ref_parties { get; set; }

        public string NomParties { get; set; }
    }

    public class Liste_EDL_positions
    {
        private static List<C_EDL_positions> _EDL_positions;
        public Liste_EDL_positions()
        {
        }
        public static void Creer_EDL_positions()
        {
        }

        /// <summary>
        /// Reading this auto-property never builds a list, so callers must assign one before
        /// iterating.
        /// </summary>
        public static List<C_EDL_positions> EDL_positions { get; set; }

        public static List<C_EDL_positions> EDL_positions_SansCreation { get; set; }
    }
}

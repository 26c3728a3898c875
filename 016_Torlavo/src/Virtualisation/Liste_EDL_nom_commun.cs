/*
 * Publishes two static lists of C_EDL_nom_commun that are shared program-wide through settable
 * properties.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_EDL_nom_commun
    {
        private static List<C_EDL_nom_commun> _EDL_nom_commun;
        public Liste_EDL_nom_commun()
        {
        }
        public static void Creer_EDL_nom_commun()
        {
        }

        /// <summary>
        /// This is a static auto-property, so it stays null until a caller assigns a list.
        /// </summary>
        public static List<C_EDL_nom_commun> EDL_nom_commun { get; set; }

        public static List<C_EDL_nom_commun> EDL_nom_commun_SansCreation { get; set; }
    }
}

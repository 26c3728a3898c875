/*
 * Keeps one static, process-wide list of C_Clefs_bases. The list is null until a caller assigns it
 * through the Clefs_bases setter.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    internal class Liste_Donnees_Clefs_bases
    {
        private static List<C_Clefs_bases> _Clefs_bases;

        public Liste_Donnees_Clefs_bases()
        { }

        public static void Creer_Clefs_bases()
        {
        }

        public static List<C_Clefs_bases> Clefs_bases
        {
            get { return _Clefs_bases; }
            set { _Clefs_bases = value; }
        }
    }
}

/*
 * Reads the PTZ_Conclusion table into C_PTZ_Conclusion items pairing a reference with a part name,
 * cached in a static list. Creer_PTZ_Conclusion fills the cache that PTZ_Conclusion returns;
 * PTZ_Conclusion_SansCreation queries again on each read.
 */
using Torlavo.imports;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_PTZ_Conclusion
    {
        private String _ref_parties = null;
        private String _NomParties = null;

        public C_PTZ_Conclusion() { }
        public C_PTZ_Conclusion(String __ref_parties, String __NomParties)
        {
        }

        /// <summary>
        /// pk Référence
        /// </summary>
        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }

        public string NomParties { get => _NomParties; set => _NomParties = value; }
    }

    public class Liste_PTZ_Conclusion
    {
        /// <summary>
        /// One list shared process-wide; it stays null until the first Creer call and is replaced,
        /// not merged, on later calls.
        /// </summary>
        static List<C_PTZ_Conclusion> _PTZ_Conclusion = null;

        static public void Creer_PTZ_Conclusion() => _PTZ_Conclusion = Fonctions.getAll<C_PTZ_Conclusion>("Select * from dacRSS0.PTZ_Conclusion", "PTZ_Conclusion");

        /// <summary>
        /// Liste des criteres.
        /// </summary>
        static public List<C_PTZ_Conclusion> PTZ_Conclusion { get => _PTZ_Conclusion; set => _PTZ_Conclusion = value; }
        static public List<C_PTZ_Conclusion> PTZ_Conclusion_SansCreation { get => Fonctions.getAll<C_PTZ_Conclusion>("Select * from dacRSS0.PTZ_Conclusion", "PTZ_Conclusion");  set => _PTZ_Conclusion = value; }
    }
}

/*
 * Applies the same pattern as the PTZ conclusions to the SRU_Conclusion table: each row becomes a
 * C_SRU_Conclusion with a reference and a part name, and the rows are held in a static list.
 */
using Torlavo.imports;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_SRU_Conclusion
    {
        private String  _ref_parties = null;
        private String _NomParties = null;

        public C_SRU_Conclusion() { }
        public C_SRU_Conclusion(String __ref_parties, String __NomParties)
        {
        }

        /// <summary>
        /// pk Référence
        /// </summary>
        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }

        public string NomParties { get => _NomParties; set => _NomParties = value; }
    }

    public class Liste_SRU_Conclusion
    {
        static List<C_SRU_Conclusion> _SRU_Conclusion = null;

        /// <summary>
        /// Must run before SRU_Conclusion is read, as that getter only returns the cached field and
        /// gives null beforehand.
        /// </summary>
        static public void Creer_SRU_Conclusion() => _SRU_Conclusion = Fonctions.getAll<C_SRU_Conclusion>("Select * from dacRSS0.SRU_Conclusion", "SRU_Conclusion");

        /// <summary>
        /// Liste des criteres.
        /// </summary>
        static public List<C_SRU_Conclusion> SRU_Conclusion { get => _SRU_Conclusion; set => _SRU_Conclusion = value; }
        /// <summary>
        /// Bypasses the cache on reads, so repeated access repeats the query, yet assigning still
        /// overwrites the cached list.
        /// </summary>
        static public List<C_SRU_Conclusion> SRU_Conclusion_SansCreation { get => Fonctions.getAll<C_SRU_Conclusion>("Select * from dacRSS0.SRU_Conclusion", "SRU_Conclusion");  set => _SRU_Conclusion = value; }
    }
}

using Torlavo.imports;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation {
    /// <summary>
    /// Les points pour les critères plomb_et_eau
    /// </summary>
    public class C_Plomb_eau
    {
        /// <summary>
        /// Stays 0 until the row loader or the No setter assigns it.
        /// </summary>
        private Int64 _No = 0;
        private String _Champ11 = null;

        public C_Plomb_eau() { }
        public C_Plomb_eau(Int64 __No, String __Champ11)
        {
        }

        /// <summary>
        /// pk Référence
        /// </summary>
        public Int64 No { get => _No; set => _No = value; }

        /// <summary>
        /// Stays null unless the loaded row supplies a value.
        /// </summary>
        public string Champ11 { get => _Champ11; set => _Champ11 = value; }
    }

    /// <summary>
    /// Liste des points pour les critères plomb_et_eau
    /// </summary>
    public class Liste_Plomb_eau
    {
        static List<C_Plomb_eau> _Plomb_eau = null;

        /// <summary>
        /// Replaces the cached list on each call; until the first call, Plomb_eau returns null.
        /// </summary>
        static public void Creer_Plomb_eau() => _Plomb_eau = Fonctions.getAll<C_Plomb_eau>("Select * from dacRSS0.Plomb_eau", "Plomb_eau"); 

        /// <summary>
        /// Liste des points pour les critères plomb_et_eau
        /// </summary>
        static public List<C_Plomb_eau> Plomb_eau { get => _Plomb_eau; set => _Plomb_eau = value; }
    }
}

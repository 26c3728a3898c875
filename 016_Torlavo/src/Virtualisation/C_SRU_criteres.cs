/*
 * Holds one row of SRU diagnostic criteria as seven string properties, each a plain get/set over
 * its own private field with no checks or conversion.
 */
using Torlavo.imports;
using System;

namespace Torlavo.Virtualisation {
    /// <summary>
    /// Liste des criteres d'un diagnostic SRU
    /// </summary>
    public class C_SRU_criteres
    {
        private String _ref = null;
        private String _tableaux = null;
        private String _Criteres = null;
        private String _Nature = null;
        private String _Commentaires = null;
        private String _Travaux = null;
        private String _Chiffrage = null;

        public C_SRU_criteres() { }

        /// <summary>
        /// pk Référence
        /// </summary>
        public string @ref { get => _ref; set => _ref = value; }

        public string tableaux { get => _tableaux; set => _tableaux = value; }
        public string Criteres { get => _Criteres; set => _Criteres = value; }
        public string Nature { get => _Nature; set => _Nature = value; }
        public string Commentaires { get => _Commentaires; set => _Commentaires = value; }
        public string Travaux { get => _Travaux; set => _Travaux = value; }
        public string Chiffrage { get => _Chiffrage; set => _Chiffrage = value; }
    }
}

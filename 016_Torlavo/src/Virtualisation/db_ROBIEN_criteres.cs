/*
 * Describes a ROBIEN diagnostic criterion row, with reference, table, type, criterion text and
 * conformity columns, and keeps a static list of them. Unlike the other lists here, loading goes
 * through Operation.C_OperationsCaldeTix.getSelectAll with only the type argument and no SQL text.
 * The cached list and the uncached _SansCreation getter follow the same split as the sibling
 * classes.
 */
using Torlavo.imports;
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation {
    /// <summary>
    /// Liste des criteres d'un diagnostic ROBIEN
    /// </summary>
    public class C_ROBIEN_criteres
    {
        private String _ref = null;
        private String _tableaux = null;
        private String _type = null;
        private String _Criteres = null;
        private String _Conf = null;
        private String _Nonconf = null;
        private String _Obs = null;

        public C_ROBIEN_criteres() { }
        public C_ROBIEN_criteres(String __ref, String __tableaux, String __type, String __Criteres, String __Conf, String __Nonconf, String __Obs)
        {
        }

        /// <summary>
        /// pk Référence
        /// </summary>
        public string @ref { get => _ref; set => _ref = value; }

        public string tableaux { get => _tableaux; set => _tableaux = value; }
        public string type { get => _type; set => _type = value; }
        public string Criteres { get => _Criteres; set => _Criteres = value; }
        public string Conf { get => _Conf; set => _Conf = value; }
        public string Nonconf { get => _Nonconf; set => _Nonconf = value; }
        public string Obs { get => _Obs; set => _Obs = value; }
    }

    /// <summary>
    ///Liste des criteres
    /// </summary>
    public class Liste_ROBIEN_criteres
    {
        /// <summary>
        /// Null until Creer_ROBIEN_criteres runs, so ROBIEN_criteres must not be read before that
        /// call.
        /// </summary>
        static List<C_ROBIEN_criteres> _ROBIEN_criteres = null;

        static public void Creer_ROBIEN_criteres() => _ROBIEN_criteres = Operation.C_OperationsCaldeTix.getSelectAll<C_ROBIEN_criteres>();

        /// <summary>
        /// Liste des criteres.
        /// </summary>
        static public List<C_ROBIEN_criteres> ROBIEN_criteres { get => _ROBIEN_criteres; set => _ROBIEN_criteres = value; }
        /// <summary>
        /// Each read performs a fresh load; the setter shares the cached field with
        /// ROBIEN_criteres.
        /// </summary>
        static public List<C_ROBIEN_criteres> ROBIEN_criteres_SansCreation { get => Operation.C_OperationsCaldeTix.getSelectAll<C_ROBIEN_criteres>();  set => _ROBIEN_criteres = value; }
    }
}

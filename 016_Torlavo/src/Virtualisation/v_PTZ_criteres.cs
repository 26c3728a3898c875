/*
 * Represents PTZ diagnostic criteria rows, each with a numeric reference, table, type, criterion
 * text and conformity and observation columns, loaded from PTZ_criteres into a static list.
 * Creer_PTZ_criteres runs the select and stores the list, which PTZ_criteres then returns;
 * PTZ_criteres_SansCreation returns a fresh query result each time.
 */
using Torlavo.imports;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation {
    /// <summary>
    /// Liste des criteres d'un diagnostic PTZ
    /// </summary>
    public class C_PTZ_criteres
    {
        private Int64 _ref = 0;
        private String _tableaux = null;
        private String _type = null;
        private String _Criteres = null;
        private String _Conf = null;
        private String _Nonconf = null;
        private String _Obs = null;

        public C_PTZ_criteres() { }
        public C_PTZ_criteres(Int64 __ref, String __tableaux, String __type, String __Criteres, String __Conf, String __Nonconf, String __Obs)
        {
        }

        /// <summary>
        /// pk Référence
        /// </summary>
        public Int64 @ref { get => _ref; set => _ref = value; }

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
    public class Liste_PTZ_criteres
    {
        /// <summary>
        /// Static, so the list is shared by every caller, and any assignment through either
        /// property's setter changes it for all.
        /// </summary>
        static List<C_PTZ_criteres> _PTZ_criteres = null;

        static public void Creer_PTZ_criteres() => _PTZ_criteres = Fonctions.getAll<C_PTZ_criteres>("Select * from dacRSS0.PTZ_criteres", "PTZ_criteres");

        /// <summary>
        /// Liste des criteres.
        /// </summary>
        static public List<C_PTZ_criteres> PTZ_criteres { get => _PTZ_criteres; set => _PTZ_criteres = value; }
        static public List<C_PTZ_criteres> PTZ_criteres_SansCreation { get => Fonctions.getAll<C_PTZ_criteres>("Select * from dacRSS0.PTZ_criteres", "PTZ_criteres");  set => _PTZ_criteres = value; }
    }
}

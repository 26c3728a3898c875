/*
 * Maps rows of the Risques_Pros table, a reference plus six text columns, to C_Risques_Pros
 * objects and keeps them in a static list. Creer_Risques_Pros runs the select and caches the
 * result; Risques_Pros returns that cache, which is null until the first load, and
 * Risques_Pros_SansCreation re-runs the same query on each read without touching the cache.
 */
using Torlavo.imports;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation {
    /// <summary>
    /// Risques et travaux
    /// </summary>
    public class C_Risques_Pros
    {
        /// <summary>
        /// Exposed through ref_parties rather than a property named after the field, so code
        /// working by property name sees ref_parties.
        /// </summary>
        private String  _ref= null;
        private String _tableaux = null;
        private String _tableaux2 = null;
        private String _tableaux3 = null;
        private String _tableaux4 = null;
        private String _tableaux5 = null;
        private String _tableaux6 = null;

        public C_Risques_Pros() { }
        public C_Risques_Pros(String __ref, String __tableaux, String __tableaux2, String __tableaux3, String __tableaux4, String __tableaux5, String __tableaux6)
        {
        }

        /// <summary>
        /// pk Référence
        /// </summary>
        public string ref_parties { get => _ref; set => _ref = value; }

        /// <summary>
        /// Tableaux through Tableaux6 each wrap one of the six matching fields, which stay null
        /// unless assigned.
        /// </summary>
        public string Tableaux { get => _tableaux; set => _tableaux = value; }
        public string Tableaux2 { get => _tableaux2; set => _tableaux2 = value; }
        public string Tableaux3 { get => _tableaux3; set => _tableaux3 = value; }
        public string Tableaux4 { get => _tableaux4; set => _tableaux4 = value; }
        public string Tableaux5 { get => _tableaux5; set => _tableaux5 = value; }
        public string Tableaux6 { get => _tableaux6; set => _tableaux6 = value; }
    }

    /// <summary>
    ///  Risques et travaux
    /// </summary>
    public class Liste_Risques_Pros
    {
        static List<C_Risques_Pros> _Risques_Pros = null;

        /// <summary>
        /// Assigning replaces the list reference, so callers still holding the previous list keep
        /// seeing its old rows.
        /// </summary>
        static public void Creer_Risques_Pros() => _Risques_Pros = Fonctions.getAll<C_Risques_Pros>("Select * from dacRSS0.Risques_Pros", "Risques_Pros");

        /// <summary>
        ///  Risques et travaux
        /// </summary>
        static public List<C_Risques_Pros> Risques_Pros { get => _Risques_Pros; set => _Risques_Pros = value; }
        static public List<C_Risques_Pros> Risques_Pros_SansCreation { get => Fonctions.getAll<C_Risques_Pros>("Select * from dacRSS0.Risques_Pros", "Risques_Pros");  set => _Risques_Pros = value; }
    }
}

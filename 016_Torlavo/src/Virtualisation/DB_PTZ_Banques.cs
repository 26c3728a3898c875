/*
 * Loads the PTZ_Banques table into a shared static list of reference/criteria pairs.
 * Creer_PTZ_Banques fills the list and must run before PTZ_Banques is read, since that getter
 * otherwise returns null; PTZ_Banques_SansCreation instead queries again on every read.
 */
using Torlavo.imports;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_PTZ_Banques
    {
        private String _ref = null;
        private String _Criteres = null;

        public C_PTZ_Banques() { }
        public C_PTZ_Banques(String __ref, String __Criteres)
        {
        }

        /// <summary>
        /// pk Référence
        /// </summary>
        public string @ref { get => _ref; set => _ref = value; }

        public string Criteres { get => _Criteres; set => _Criteres = value; }
    }

    public class Liste_PTZ_Banques
    {
        /// <summary>
        /// Shared by all callers for the life of the process; each Creer_PTZ_Banques call replaces
        /// it wholesale.
        /// </summary>
        static List<C_PTZ_Banques> _PTZ_Banques = null;

        static public void Creer_PTZ_Banques() => _PTZ_Banques = Fonctions.getAll<C_PTZ_Banques>("Select * from dacRSS0.PTZ_Banques", "PTZ_Banques");

        /// <summary>
        /// Liste des criteres.
        /// </summary>
        static public List<C_PTZ_Banques> PTZ_Banques { get => _PTZ_Banques; set => _PTZ_Banques = value; }
        /// <summary>
        /// The getter never stores its result, so two reads give two separate lists, while the
        /// setter writes the same cached field as PTZ_Banques.
        /// </summary>
        static public List<C_PTZ_Banques> PTZ_Banques_SansCreation { get => Fonctions.getAll<C_PTZ_Banques>("Select * from dacRSS0.PTZ_Banques", "PTZ_Banques");  set => _PTZ_Banques = value; }
    }
}

/*
 * Holds three private static fields, set when the type loads: an empty string, an empty list of
 * strings and an empty list of Frm_Migration_Base_SQLite.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public static class Mdl_Connexion_Bases_Centrale
    {
        private static string _MDPBaseCentrale_Admin = "";
        private static List<string> liste_Verifier_Integriter_Base_Centrale_MAJ_Champs = new List<string>();
        private static List<Frm_Migration_Base_SQLite> _liste_Frm_Migration_Base = new List<Frm_Migration_Base_SQLite>();
    }
}

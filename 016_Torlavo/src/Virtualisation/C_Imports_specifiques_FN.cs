/*
 * Two static stubs: the operation list comes back as null, and the handler returns true without
 * changing its ref arguments.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Imports_specifiques_FN
    {
        static public List<string> Liste_des_Operation_Possibles()
        {
            // Callers get null here, not an empty list, so they must check before enumerating.
            return null;
        }


        static public bool Gestion_des_Operations_Possibles(ref string Mode_societe_forcee, ref string _chemin_fichier_a_sauver, ref string _non_Executable)
        {
            return true;
        }


    }

}

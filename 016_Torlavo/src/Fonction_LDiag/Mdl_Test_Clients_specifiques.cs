/*
 * Both checks return true for any VS3Serial value, including null or empty, without looking at it.
 */
using Microsoft.VisualBasic;
using Newtonsoft.Json;
using Torlavo.Fonction_LDiag;
using Torlavo.Fonction_LDiag;

namespace  Torlavo.Fonction_LDiag
{


    public sealed class Mdl_Test_Clients_specifiques
    {


        internal static bool Verifier_MAJ_interdit_test(string VS3Serial)
        {
            return true;
        }

        internal static bool Verifier_num_interdit(string VS3Serial)
        {
            return true;
        }
    }
}

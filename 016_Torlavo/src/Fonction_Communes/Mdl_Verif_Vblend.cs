/*
 * Declares one static check over a folder; its empty body returns at once.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    [StandardModule]
    public sealed class Mdl_Verif_Vblend
    {
        public static void Verifier_presence_composants_VBlend(string _Repertoire)
        {
        }
    }
}

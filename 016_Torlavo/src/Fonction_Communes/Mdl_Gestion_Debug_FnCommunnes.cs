using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// The debug functions of the common functions, as the programs' starts reach them
    /// (<c>C_Fonction_Debug_FnCommunnes.AfficherFormulaireDebug_direct()</c>).
    /// </summary>
    [StandardModule]
    public sealed class Mdl_Gestion_Debug_FnCommunnes
    {
        public static class C_Fonction_Debug_FnCommunnes
        {
            /// <summary>Opens the debug window with every error, in programming (debug) mode.</summary>
            public static void AfficherFormulaireDebug_direct()
            {
                C_Debug.AfficherFormulaireDebug_direct("", true);
            }
        }
    }
}

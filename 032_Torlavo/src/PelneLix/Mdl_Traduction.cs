/*
 * Static string accessors in a Visual Basic standard module, whose members VB callers can reach
 * without naming the module.
 */
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace PelneLix;

[StandardModule]
internal sealed class Mdl_Traduction
{
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string Traduction_Situe_a()
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string Traduction_Erreur_securite_logiciel_va_fermer()
    {
        return null;
    }
}

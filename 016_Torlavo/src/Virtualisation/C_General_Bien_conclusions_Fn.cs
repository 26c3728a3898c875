/*
 * Static helpers for C_General_Bien_conclusions: Appliquer_la_conclusion returns null for any
 * arguments, and Verifier_presences_toutes_lignes leaves the caller's list unchanged.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
  public class C_General_Bien_conclusions_Fn
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
public static string Appliquer_la_conclusion(C_General_Bien_conclusions _C_General_Bien_conclusions, bool _presence_mission)
{
    return null;
}

/// <summary>
/// Although the list is passed by ref, the empty body makes no assignment, so the caller's variable
/// still refers to the same list after the call.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]
    public static void Verifier_presences_toutes_lignes(ref List<C_General_Bien_conclusions> _C_General_Bien_conclusions)
  {
  }
}
}

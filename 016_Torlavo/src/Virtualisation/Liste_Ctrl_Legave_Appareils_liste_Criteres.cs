/*
 * Declares a holder for a list of C_Ctrl_Legave_Appareils_liste_Criteres kept in a static field,
 * so one list is shared by every caller in the process and not kept per instance. Access goes
 * through static members: Creer_Ctrl_Legave_Appareils_liste_Criteres, the
 * Ctrl_Legave_Appareils_liste_Criteres property and a _SansCreation property of the same list
 * type, each marked NoInlining.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation;

public class Liste_Ctrl_Legave_Appareils_liste_Criteres
{
    private static List<C_Ctrl_Legave_Appareils_liste_Criteres> _Ctrl_Legave_Appareils_liste_Criteres;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_Ctrl_Legave_Appareils_liste_Criteres()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Ctrl_Legave_Appareils_liste_Criteres()
    {
    }

    public static List<C_Ctrl_Legave_Appareils_liste_Criteres> Ctrl_Legave_Appareils_liste_Criteres
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
        }
    }

    public static List<C_Ctrl_Legave_Appareils_liste_Criteres> Ctrl_Legave_Appareils_liste_Criteres_SansCreation
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
        }
    }
}

/*
 * Declares a holder for a list of C_DPE_Lexique_Definition kept in one static field, so every
 * caller in the process sees the same list. It is reached through the static
 * Creer_Liste_DPE_Lexique_Definition method and two static list properties, DPE_Lexique_Definition
 * and DPE_Lexique_Definition_SansCreation, each accessor marked NoInlining.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Torlavo.BoiteOutils;
using Torlavo.BoiteOutils.Applicatif;

namespace Torlavo.Virtualisation;

public class Liste_DPE_Lexique_Definition
{
    private static List<C_DPE_Lexique_Definition> _DPE_Lexique_Definition;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_DPE_Lexique_Definition()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Liste_DPE_Lexique_Definition()
    {
    }

    public static List<C_DPE_Lexique_Definition> DPE_Lexique_Definition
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

    public static List<C_DPE_Lexique_Definition> DPE_Lexique_Definition_SansCreation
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

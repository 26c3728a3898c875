/*
 * Declares a holder for a list of C_DPE_Derogations kept in a static field and shared
 * process-wide. It is reached through the static Creer_Liste_DPE_Derogations method and two static
 * list properties, DPE_Derogations and DPE_Derogations_SansCreation, each marked NoInlining.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation;

public class Liste_DPE_Derogations
{
    private static List<C_DPE_Derogations> _DPE_Derogations;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_DPE_Derogations()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Liste_DPE_Derogations()
    {
    }

    public static List<C_DPE_Derogations> DPE_Derogations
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

    public static List<C_DPE_Derogations> DPE_Derogations_SansCreation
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

/*
 * Declares a holder for a list of C_DPE_Reco_Chiffrage kept in one static field, so every caller
 * in the process shares it. It is reached through the static Creer_Liste_DPE_Reco_Chiffrage method
 * and the static DPE_Reco_Chiffrage and DPE_Reco_Chiffrage_SansCreation properties, each accessor
 * marked NoInlining so the JIT keeps it as its own call.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Torlavo.BoiteOutils;
using Torlavo.BoiteOutils.Applicatif;

namespace Torlavo.Virtualisation;

public class Liste_DPE_Reco_Chiffrage
{
    private static List<C_DPE_Reco_Chiffrage> _DPE_Reco_Chiffrage;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_DPE_Reco_Chiffrage()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Liste_DPE_Reco_Chiffrage()
    {
    }

    public static List<C_DPE_Reco_Chiffrage> DPE_Reco_Chiffrage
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

    public static List<C_DPE_Reco_Chiffrage> DPE_Reco_Chiffrage_SansCreation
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

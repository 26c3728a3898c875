/*
 * Declares a plain data type that carries three strings, ref_parties, NomParties and Composant,
 * each with a private field and a public get/set property. It has a parameterless constructor and
 * one that takes a value for each field, and every constructor and accessor is marked NoInlining
 * so that the JIT keeps it as a separate call and does not fold it into its callers.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation;

public class C_DPE_Derogations
{
    private string _ref_parties;
    private string _NomParties;
    private string _Composant;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_DPE_Derogations()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_DPE_Derogations(string __ref_parties, string __NomParties, string __Composant)
    {
    }

    public string ref_parties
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

    public string NomParties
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

    public string Composant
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

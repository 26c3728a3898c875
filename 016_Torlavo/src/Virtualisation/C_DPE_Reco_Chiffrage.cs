/*
 * Declares a costing entry of six strings, type, ref, resume, cout, coutMax and info, each with a
 * private field and a get/set property. It has a parameterless constructor and one that takes all
 * six values. It implements ICloneable, whose Clone returns object, and each accessor and method
 * is marked NoInlining so the JIT keeps it as a separate call.
 */
using System;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation;

public class C_DPE_Reco_Chiffrage : ICloneable
{
    private string _type;
    private string _ref;
    private string _resume;
    private string _cout;
    private string _coutMax;
    private string _info;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_DPE_Reco_Chiffrage()
    {
    }

    /// <summary>
    /// The arguments follow the field order: type, ref, resume, cout, coutMax, info.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_DPE_Reco_Chiffrage(string __type, string __ref, string __resume, string __cout, string __coutMax, string __info)
    {
    }

    public string type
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

    /// <summary>
    /// The @ prefix is needed because ref is a C# keyword.
    /// </summary>
    public string @ref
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

    public string Resume_BugVB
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

    public string cout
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

    public string coutMax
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

    public string info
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

    [MethodImpl(MethodImplOptions.NoInlining)]
    public object Clone()
    {
        return null;
    }
}

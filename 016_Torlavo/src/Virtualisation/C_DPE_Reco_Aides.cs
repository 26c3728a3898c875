/*
 * Holds one aid entry as four strings, ref, resume, montant and aidelocale, each kept in a private
 * field that its property reads and writes directly. Liste_DPE_Reco_Aides creates these through an
 * object initializer, one per row of the DPE_Reco_Aides table, and the type also implements
 * ICloneable.
 */
using System;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation;

public class C_DPE_Reco_Aides : ICloneable
{
    private string _ref;
    private string _resume;
    private string _montant;
    private string _aidelocale;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_DPE_Reco_Aides()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_DPE_Reco_Aides(string __ref, string __resume, string __montant, string __aidelocale)
    {
    }

    /// <summary>
    /// The @ prefix lets the keyword ref be used as the property name.
    /// </summary>
    public string @ref
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _ref;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _ref = value;
        }
    }

    public string montant
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _montant;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _montant = value;
        }
    }

    /// <summary>
    /// Reads and writes the _resume field, so resume has no property under its own name, and the
    /// loader fills it from the Resume_BugVB column.
    /// </summary>
    public string Resume_BugVB
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _resume;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _resume = value;
        }
    }

    public string aidelocale
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return _aidelocale;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            _aidelocale = value;
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public object Clone()
    {
        return null;
    }
}

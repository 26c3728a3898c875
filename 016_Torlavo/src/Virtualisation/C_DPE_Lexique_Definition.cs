/*
 * Declares a data type of three strings, type, titre and definition, each with a private field and
 * a get/set property, plus a parameterless constructor and one that takes all three values in that
 * order. It implements ICloneable, so code that holds it only as ICloneable can call Clone, which
 * returns object and needs a cast back to this type.
 */
using System;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation;

public class C_DPE_Lexique_Definition : ICloneable
{
    private string _type;
    private string _titre;
    private string _definition;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_DPE_Lexique_Definition()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_DPE_Lexique_Definition(string __type, string __titre, string __definition)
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

    public string titre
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

    public string definition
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

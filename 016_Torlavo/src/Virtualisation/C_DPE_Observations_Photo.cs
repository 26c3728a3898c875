/*
 * Declares the row type that Liste_DPE_Photo builds from its query results: five strings, ref,
 * ColoredButton, Titre, Description and Conseil, each with a private field and a get/set property.
 * Its only constructor is parameterless, so the loader fills the values with an object
 * initializer.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation;

public class C_DPE_Observations_Photo
{
    private string _ref;
    private string _ColoredButton;
    private string _Titre;
    private string _Description;
    private string _Conseil;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_DPE_Observations_Photo()
    {
    }

    /// <summary>
    /// The @ prefix lets the C# keyword ref serve as the property name, and Liste_DPE_Photo sets it
    /// from the column named ref.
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

    public string ColoredButton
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

    public string Titre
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

    public string Description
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

    public string Conseil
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

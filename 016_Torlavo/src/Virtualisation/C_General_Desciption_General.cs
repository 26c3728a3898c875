/*
 * Holds a general description as eleven string properties: Immeuble, Appartement and
 * Partie_annexes, a matching _caption property for each of those three, three Liste_ properties,
 * then Perval and Txt_commentaires_generales. Each getter returns null and each setter discards
 * its value, so an instance carries no data through these properties. As in
 * C_General_Bien_conclusions, every member is marked MethodImplOptions.NoInlining, which makes the
 * JIT keep each accessor as a separate call. Code that reads an instance after filling it sees
 * null in all eleven properties, whatever it assigned.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
  public class C_General_Desciption_General
  {
    private string _Immeuble;
    private string _Appartement;
    private string _Partie_annexes;
    private string _Perval;
    private string _Immeuble_caption;
    private string _Appartement_caption;
    private string _Partie_annexes_caption;
    private string _Liste_Immeuble;
    private string _Liste_Appertement;
    private string _Liste_Annexes;
    private string _Txt_commentaires_generales;
    /// <summary>
    /// The constructor body is empty, so a fresh instance reads null from every property, the same
    /// result as one whose properties were all assigned.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public C_General_Desciption_General() { }
    /// <summary>
    /// Assigning Immeuble = "A" and then reading it returns null, because the getter ignores the
    /// setter.
    /// </summary>
    public string Immeuble
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string Appartement
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string Partie_annexes
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string Perval
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    /// <summary>
    /// Immeuble_caption reads null even after Immeuble is set, because neither property keeps a
    /// value.
    /// </summary>
    public string Immeuble_caption
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string Appartement_caption
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string Partie_annexes_caption
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    /// <summary>
    /// Liste_Immeuble is a single string, not a collection, and its getter returns null whatever
    /// was assigned.
    /// </summary>
    public string Liste_Immeuble
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string Liste_Appertement
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string Liste_Annexes
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    /// <summary>
    /// The last property follows the same pattern: setting it to "x" and reading it back gives
    /// null, so code that displays the comment text must handle null.
    /// </summary>
    public string Txt_commentaires_generales
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
}
}

/*
 * Holds one conclusion record as ten string properties plus two boolean queries, and every member
 * gives a fixed result. Each getter returns null whatever was assigned before, each setter
 * discards its value, and Fn_Mode_force and Fn_Mode_Manuelle both return false. Every member is
 * marked MethodImplOptions.NoInlining, so the JIT compiles each accessor and method as its own
 * call instead of merging it into callers. Appliquer_la_conclusion and
 * Verifier_presences_toutes_lignes take instances of this class, so anything they read from it
 * comes back as null or false.
 */
namespace Torlavo.Virtualisation
{
  public class C_General_Bien_conclusions
  {
    private string _Id;
    private string _index;
    private string _nom;
    private string _manuelle;
    private string _mode_force;
    private string _conclusion;
    private string _conclusion_torlavo;
    private string _date_fin_validite;
    private string _date_fin_validite_torlavo;
    private string _xml;
    /// <summary>
    /// The constructor body is empty and no field initialisers run, so a new instance already reads
    /// null from every property and needs no setup call first.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public C_General_Bien_conclusions() { }
    /// <summary>
    /// The setter keeps nothing, so assigning Id = "7" and then reading Id gives null, not "7";
    /// code that matches rows by Id gets null on every row.
    /// </summary>
    public string Id
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    /// <summary>
    /// Index behaves like Id: its getter ignores any earlier assignment and returns null, so
    /// sorting or lookup by Index sees identical null keys.
    /// </summary>
    public string Index
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string nom
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string manuelle
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string mode_force
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string conclusion
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string conclusion_torlavo
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string date_fin_validite
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    public string date_fin_validite_torlavo
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    /// <summary>
    /// xml follows the same pattern: any string assigned is dropped and reads return null, so code
    /// that parses this property must handle null.
    /// </summary>
    public string xml
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get { return default(string); }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set { }
    }
    /// <summary>
    /// default(bool) is false, so this returns false on every call, whatever mode_force holds.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public bool Fn_Mode_force()
    {
        return default(bool);
    }
    /// <summary>
    /// Also returns default(bool), which is false on every call and does not depend on manuelle.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public bool Fn_Mode_Manuelle()
    {
        return default(bool);
    }
}
}

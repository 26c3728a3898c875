/*
 * Holds per-workstation office settings: a version string, a path and a flag property. The two
 * strings are plain stored values that start null and are returned exactly as set.
 */
using System.Windows.Forms;

using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_Communes
{
  public class C_Configuration_Poste_Var
  {
    [MethodImpl(MethodImplOptions.NoInlining)] public C_Configuration_Poste_Var()
    {
    }

    bool _TORLAVO_Version_office_compatible_pdf;
    public bool TORLAVO_Version_office_compatible_pdf
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get { return true; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._TORLAVO_Version_office_compatible_pdf = value; }
    }

    string _TORLAVO_Version_office;
    public string TORLAVO_Version_office
    {
      // No format is checked on the version string; it is stored and returned as given.
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._TORLAVO_Version_office; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._TORLAVO_Version_office = value; }
    }

    string _TORLAVO_VersionLibreOfficeChemin;
    public string TORLAVO_VersionLibreOfficeChemin
    {
      // Stored as given; nothing checks that the path exists or ends with a separator.
      [MethodImpl(MethodImplOptions.NoInlining)] get { return this._TORLAVO_VersionLibreOfficeChemin; }
      [MethodImpl(MethodImplOptions.NoInlining)] set { this._TORLAVO_VersionLibreOfficeChemin = value; }
    }

  }
}

/*
 * Stores a ref_parties and NomParties string pair; Liste_Ctrl_Gaz_liste_desc keeps these objects
 * in one static list for the whole process.
 */
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Forms;

using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
  public class C_Ctrl_Gaz_liste_desc
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_Ctrl_Gaz_liste_desc()
    {
    }

    /// <summary>
    /// Fields take the arguments unchanged, so a null or empty value is read back as is.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_Ctrl_Gaz_liste_desc(string __ref_parties, string __NomParties)
    {
      _ref_parties = __ref_parties;
      _NomParties = __NomParties;
    }

    private string _ref_parties;
    private string _NomParties;

    public string ref_parties { get { return _ref_parties; } set { _ref_parties = value; } }
    public string NomParties { get { return _NomParties; } set { _NomParties = value; } }
  }
}

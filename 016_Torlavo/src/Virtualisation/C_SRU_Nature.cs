/*
 * Holds a ref_parties and NomParties string pair as items of the shared static list exposed by
 * Liste_SRU_Nature.
 */
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Forms;

using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
  public class C_SRU_Nature
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_SRU_Nature()
    {
    }

    /// <summary>
    /// Both fields receive the arguments without validation.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_SRU_Nature(string __ref_parties, string __NomParties)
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

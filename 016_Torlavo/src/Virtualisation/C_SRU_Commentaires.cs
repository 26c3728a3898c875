/*
 * Mutable pair of strings, ref_parties and NomParties; Liste_SRU_Commentaires holds these objects
 * in one static list for the process.
 */
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Forms;

using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
  public class C_SRU_Commentaires
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_SRU_Commentaires()
    {
    }

    /// <summary>
    /// Keeps the arguments as given, so null or empty values pass through unchanged.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_SRU_Commentaires(string __ref_parties, string __NomParties)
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

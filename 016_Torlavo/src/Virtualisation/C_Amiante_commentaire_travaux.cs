/*
 * Mutable holder pairing a num string with a texte_a_faire string. Both fields stay null after the
 * parameterless constructor until they are assigned through the properties.
 */
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Forms;

using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
  public class C_Amiante_commentaire_travaux
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_Amiante_commentaire_travaux()
    {
    }

    /// <summary>
    /// Copies the arguments as given, with no check for null or empty text.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_Amiante_commentaire_travaux(string __num, string __texte_a_faire)
    {
      _num = __num;
      _texte_a_faire = __texte_a_faire;
    }

    private string _num;
    private string _texte_a_faire;

    public string num { get { return _num; } set { _num = value; } }
    public string texte_a_faire { get { return _texte_a_faire; } set { _texte_a_faire = value; } }

  }
}

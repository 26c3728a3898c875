/*
 * Mutable holder for two strings, @ref and Criteres; Liste_Agenda_Duree_mission keeps instances of
 * it in a shared static list.
 */
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Forms;

using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
  public class C_Agenda_Duree_mission
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_Agenda_Duree_mission()
    {
    }

    /// <summary>
    /// Stores both arguments exactly as given; null or empty strings are kept unchanged, since
    /// nothing here checks them.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_Agenda_Duree_mission(string __ref, string __criteres)
    {
      _ref = __ref;
      _Criteres = __criteres;
    }

    private string _ref;
    private string _Criteres;

    /// <summary>
    /// The @ prefix lets the reserved word ref serve as the property name.
    /// </summary>
    public string @ref { get { return _ref; } set { _ref = value; } }
    public string Criteres { get { return _Criteres; } set { _Criteres = value; } }
  }
}

/*
 * Keeps one static list of C_SRU_Nature for the process, exposed through a property that creates
 * it empty on demand and a _SansCreation property that returns or sets the field directly. The two
 * helpers return new objects on each call: an empty string list and a C_Classe_MenuDeroulant with
 * no members set here.
 */
using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Data.SQLite;


namespace Torlavo.Virtualisation
{
  public class Liste_SRU_Nature
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_SRU_Nature()
    {
    }

    private static List<C_SRU_Nature> _SRU_Nature;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static C_Classe_MenuDeroulant Info_Composants_BDD()
    {
      // Built fresh on every call, with nothing assigned on it before it is returned.
      C_Classe_MenuDeroulant classe_MenuDeroulant = new C_Classe_MenuDeroulant();

      return classe_MenuDeroulant;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static List<string> Liste_String_DATA_Visible()
    {
      // Each call yields a distinct empty list, not shared with other callers.
      List<string> liste_data_visible = new List<string>();

      return liste_data_visible;
    }

    public static List<C_SRU_Nature> SRU_Nature
    {
      // If the field is null, a new empty list is created first, so this never returns null.
      get { if (_SRU_Nature == null) Creer_SRU_Nature(); return _SRU_Nature; }
      set { _SRU_Nature = value; }
    }

    public static List<C_SRU_Nature> SRU_Nature_SansCreation
    {
      // Returns null when no list has been created or assigned.
      get { return _SRU_Nature; }
      set { _SRU_Nature = value; }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_SRU_Nature()
    {
      // Replaces any existing list with an empty one.
      _SRU_Nature = new List<C_SRU_Nature>();
    }
  }
}

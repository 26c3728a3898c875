/*
 * Shares a single static list of C_Ctrl_Gaz_liste_secu across the program. Ctrl_Gaz_liste_secu
 * makes an empty list when the field is null, and Ctrl_Gaz_liste_secu_SansCreation gives direct
 * access to the same field with no creation.
 */
using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Data.SQLite;

namespace Torlavo.Virtualisation
{
  public class Liste_Ctrl_Gaz_liste_secu
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_Ctrl_Gaz_liste_secu()
    {
    }

    private static List<C_Ctrl_Gaz_liste_secu> _Ctrl_Gaz_liste_secu;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Ctrl_Gaz_liste_secu()
    {
      // Each call drops the current list and puts an empty one in its place.
      _Ctrl_Gaz_liste_secu = new List<C_Ctrl_Gaz_liste_secu>();
    }

    public static List<C_Ctrl_Gaz_liste_secu> Ctrl_Gaz_liste_secu
    {
      // Never returns null; a missing list is created empty first.
      get { if (_Ctrl_Gaz_liste_secu == null) Creer_Ctrl_Gaz_liste_secu(); return _Ctrl_Gaz_liste_secu; }
      set { _Ctrl_Gaz_liste_secu = value; }
    }

    public static List<C_Ctrl_Gaz_liste_secu> Ctrl_Gaz_liste_secu_SansCreation
    {
      // Lets callers see whether a list exists, since it returns null rather than creating one.
      get { return _Ctrl_Gaz_liste_secu; }
      set { _Ctrl_Gaz_liste_secu = value; }
    }
  }
}

/*
 * Holds a single static list of C_Ctrl_Gaz_liste_desc for the process. Ctrl_Gaz_liste_desc creates
 * it empty on demand, and Ctrl_Gaz_liste_desc_SansCreation reads and writes the same field without
 * creating anything.
 */
using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Data.SQLite;

namespace Torlavo.Virtualisation
{
  public class Liste_Ctrl_Gaz_liste_desc
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_Ctrl_Gaz_liste_desc()
    {
    }

    private static List<C_Ctrl_Gaz_liste_desc> _Ctrl_Gaz_liste_desc;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Ctrl_Gaz_liste_desc()
    {
      // Overwrites the shared field with an empty list, losing any earlier items.
      _Ctrl_Gaz_liste_desc = new List<C_Ctrl_Gaz_liste_desc>();
    }

    public static List<C_Ctrl_Gaz_liste_desc> Ctrl_Gaz_liste_desc
    {
      // Creates the list only when the field is null, so repeated reads return the same instance
      // until it is reassigned.
      get { if (_Ctrl_Gaz_liste_desc == null) Creer_Ctrl_Gaz_liste_desc(); return _Ctrl_Gaz_liste_desc; }
      set { _Ctrl_Gaz_liste_desc = value; }
    }

    public static List<C_Ctrl_Gaz_liste_desc> Ctrl_Gaz_liste_desc_SansCreation
    {
      // May return null; nothing is created here.
      get { return _Ctrl_Gaz_liste_desc; }
      set { _Ctrl_Gaz_liste_desc = value; }
    }
  }
}

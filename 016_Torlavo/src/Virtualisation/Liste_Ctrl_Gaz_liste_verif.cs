/*
 * Holds one static list of C_Ctrl_Gaz_liste_verif for the process behind two properties over a
 * single field. One creates the list empty when it is null; the other reads or replaces the field
 * without creating anything, so values set through either are seen by both.
 */
using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Data.SQLite;

namespace Torlavo.Virtualisation
{
  public class Liste_Ctrl_Gaz_liste_verif
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_Ctrl_Gaz_liste_verif()
    {
    }

    private static List<C_Ctrl_Gaz_liste_verif> _Ctrl_Gaz_liste_verif;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Ctrl_Gaz_liste_verif()
    {
      // Resets the shared field to a new empty list, discarding previous items.
      _Ctrl_Gaz_liste_verif = new List<C_Ctrl_Gaz_liste_verif>();
    }

    public static List<C_Ctrl_Gaz_liste_verif> Ctrl_Gaz_liste_verif
    {
      // Lazy creation happens only while the field is null; later reads return the same list until
      // it is reassigned.
      get { if (_Ctrl_Gaz_liste_verif == null) Creer_Ctrl_Gaz_liste_verif(); return _Ctrl_Gaz_liste_verif; }
      set { _Ctrl_Gaz_liste_verif = value; }
    }

    public static List<C_Ctrl_Gaz_liste_verif> Ctrl_Gaz_liste_verif_SansCreation
    {
      // Returns null if no list was ever created or if null was assigned.
      get { return _Ctrl_Gaz_liste_verif; }
      set { _Ctrl_Gaz_liste_verif = value; }
    }

  }
}

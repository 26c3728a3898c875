/*
 * Holds a process-wide static list of C_SRU_Commentaires, reached through a property that creates
 * it empty when it is null or through one that returns the field as is. Two helpers each build a
 * fresh object per call: an empty string list and a C_Classe_MenuDeroulant with nothing set on it
 * here.
 */
using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Data.SQLite;


namespace Torlavo.Virtualisation
{
  public class Liste_SRU_Commentaires
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_SRU_Commentaires()
    {
    }

    private static List<C_SRU_Commentaires> _SRU_Commentaires;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static C_Classe_MenuDeroulant Info_Composants_BDD()
    {
      // A new instance on every call, returned without any member assigned in this method, so no
      // two callers share one.
      C_Classe_MenuDeroulant classe_MenuDeroulant = new C_Classe_MenuDeroulant();

      return classe_MenuDeroulant;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static List<string> Liste_String_DATA_Visible()
    {
      // Returns a new empty list each time; callers can add to it without affecting other callers.
      List<string> liste_data_visible = new List<string>();

      return liste_data_visible;
    }

    public static List<C_SRU_Commentaires> SRU_Commentaires
    {
      // Creates an empty list when the field is null, so this getter never returns null.
      get { if (_SRU_Commentaires == null) Creer_SRU_Commentaires(); return _SRU_Commentaires; }
      set { _SRU_Commentaires = value; }
    }

    public static List<C_SRU_Commentaires> SRU_Commentaires_SansCreation
    {
      // Reads or replaces the same field with no creation, returning null if nothing exists yet.
      get { return _SRU_Commentaires; }
      set { _SRU_Commentaires = value; }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_SRU_Commentaires()
    {
      // Overwrites the shared field with a new empty list.
      _SRU_Commentaires = new List<C_SRU_Commentaires>();
    }
  }
}

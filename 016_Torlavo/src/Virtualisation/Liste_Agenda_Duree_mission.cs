/*
 * Keeps one process-wide list of C_Agenda_Duree_mission in a static field, created empty on the
 * first read of Agenda_Duree_mission. Instances of this class hold no state of their own.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Forms;

using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
  public class Liste_Agenda_Duree_mission
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_Agenda_Duree_mission()
    {
    }

    private static List<C_Agenda_Duree_mission> _Agenda_Duree_mission;

    public static List<C_Agenda_Duree_mission> Agenda_Duree_mission
    {
      // Reading never yields null: if the field is null, including after null was assigned through
      // the setter, a new empty list is created and returned.
      get { if (_Agenda_Duree_mission == null) Creer_Liste_Agenda_Duree_mission(); return _Agenda_Duree_mission; }
      set { _Agenda_Duree_mission = value; }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Liste_Agenda_Duree_mission()
    {
      // Each call replaces the current list with a new empty one, so items added earlier are
      // dropped from the shared field.
      _Agenda_Duree_mission = new List<C_Agenda_Duree_mission>();
    }

  }
}

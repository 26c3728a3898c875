/*
 * Keeps a process-wide static list of C_General_Type_ventilation, reached through a property that
 * fills a null field with an empty list and through a _SansCreation property that leaves the field
 * untouched. Both setters write the same field.
 */
using System.Runtime.CompilerServices;
using System.Collections.Generic; 
using System.Windows.Forms;
using System.Windows;

using Torlavo.Virtualisation;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
  public class Liste_General_Type_ventilation
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public Liste_General_Type_ventilation()
    {
    }

    private static List<C_General_Type_ventilation> _General_Type_ventilation;

    public static List<C_General_Type_ventilation> General_Type_ventilation
    {
      // A null field is filled by calling Creer_Liste_General_Particules_nom, which assigns a new
      // empty list of C_General_Type_ventilation below.
      get { if (_General_Type_ventilation == null) Creer_Liste_General_Particules_nom(); return _General_Type_ventilation; }
      set { _General_Type_ventilation = value; }
    }

    public static List<C_General_Type_ventilation> General_Type_ventilation_SansCreation
    {
      // Returns null until a list has been created or assigned.
      get { return _General_Type_ventilation; }
      set { _General_Type_ventilation = value; }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Creer_Liste_General_Particules_nom()
    {
      // Replaces whatever list is held with an empty one, so previous items are lost.
      _General_Type_ventilation = new List<C_General_Type_ventilation>();
    }

  }
}

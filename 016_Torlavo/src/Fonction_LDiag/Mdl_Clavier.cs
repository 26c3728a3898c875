/*
 * A VB standard module holding shared static state: a target Control, one reference each to three
 * keyboard form types, and a Point, alongside a public static method that takes a Control.
 */
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;
using Microsoft.Win32;
namespace Torlavo.Fonction_LDiag
{
  /// <summary>
  /// StandardModule makes the members usable from VB without the module name, and every field is
  /// static, so one copy is shared by the whole application.
  /// </summary>
  [StandardModule]
  public sealed class Mdl_Clavier
  {
    internal static Control MonControl_clavier;
    
    internal static Frm_Clavier Clavier;
    
    internal static Frm_Clavier_US Clavier_US;
    
    internal static Frm_Clavier_ES Clavier_ES;
    
    internal static Point location_Frm_Clavier;
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Input_Clavier(Control MonControl)
    {
    }
  }
}

/*
 * A VB standard module whose static fields keep one Form reference, two double values and a string
 * that starts empty. Overloads of Ajouter_handler_clavier take either a form or a control
 * collection by reference, and a private per-control variant takes a single control. The public
 * entry points open the visual keyboard for a control, for a list of string choices, from a
 * mouse-down or directly. GetFrame_Parent maps a control to a Form.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_LDiag
{
  [StandardModule]
  public sealed class Mdl_Gestion_du_clavier
  {
    private static Form _Derniere_Form_Touvee;
    
    private static double DernierTimer_Click;
    
    /// <summary>
    /// It starts as an empty string rather than null, so string comparisons against it are safe
    /// before the first assignment.
    /// </summary>
    private static string Nom_dernier_control = "";
    
    private static double DernierTimer_Click_Listbox;
    
    /// <summary>
    /// Because frm is passed by ref, the method could reassign the caller's variable, and callers
    /// must pass an assignable variable, not an expression.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void Ajouter_handler_clavier(ref Form frm)
    {
    }
    
    /// <summary>
    /// This overload works on a whole ControlCollection rather than one form, so it can be applied
    /// to any container's child controls.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void Ajouter_handler_clavier(ref Control.ControlCollection _Controls)
    {
    }
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static void Ajouter_handler_clavier_tr(ref Control cc)
    {
    }
    
    /// <summary>
    /// The signature matches MouseEventHandler, so this static method can be attached directly to
    /// any control's MouseDown event.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void DMD_Ouverture_ClavierVisuel_MouseDown(object sender, MouseEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void DMD_Ouverture_ClavierVisuel_Direct()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private static Form GetFrame_Parent(Control _Control)
    {
      return null;
    }
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void DMD_Ouverture_ClavierVisuel(ref Control _control)
    {
    }
    
    /// <summary>
    /// The list_choix parameter supplies the strings offered as choices, alongside the control
    /// passed by reference.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void DMD_Ouverture_ClavierVisuel_Listbox(ref Control _control, List<string> list_choix)
    {
    }
  }
}

/*
 * Declares a class with an empty constructor and a static method that takes a vTabControl by ref
 * and an optional list of ints defaulting to null.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Control_Vblend
{
    internal class C_Composant_VBlend
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Composant_VBlend()
        {
        }

        /// <summary>
        /// Because of ref, callers must pass a variable, not a property.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Redimentionner_SSTab_Viblend(ref VIBlend.WinForms.Controls.vTabControl _VTabControl1, List<int> _liste_onglet_a_ne_pas_redimentionner = null)
        {
        }
    }
}

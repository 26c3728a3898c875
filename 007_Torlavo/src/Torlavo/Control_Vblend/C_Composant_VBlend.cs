/*
 * Holds one static method that takes a VIBlend vTabControl by reference and an optional list of
 * integers that defaults to null.
 */
using System.Collections.Generic;
using VIBlend.WinForms.Controls;

namespace Torlavo.Control_Vblend
{
    public class C_Composant_VBlend
    {
        public C_Composant_VBlend()
        {
        }

        public static void Redimentionner_SSTab_Viblend(ref vTabControl _VTabControl1, List<int> _liste_onglet_a_ne_pas_redimentionner = null)
        {
        }
    }
}

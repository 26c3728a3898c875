/*
 * Prepares a vTabControl. Pages whose indexes are listed lose AllowSelection. Then every page is
 * selected in turn from last to first, which leaves the first page selected, and the control is
 * refreshed.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using VIBlend.Utilities;
using VIBlend.WinForms.Controls;

namespace Torlavo.Control_Vblend
{
    public class C_Composant_VBlend
    {
        public static void Redimentionner_SSTab_Viblend(ref vTabControl _VTabControl1, List<int> _liste_onglet_a_ne_pas_redimentionner = null)
        {
            int nb_pages = 0;
            int i = 0;

            nb_pages = _VTabControl1.TabPages.Count - 1;

            if (_liste_onglet_a_ne_pas_redimentionner is object)
            {
                foreach (var item in _liste_onglet_a_ne_pas_redimentionner)
                {
                    // Indexes outside 0 to the last page index are skipped rather than used to
                    // index TabPages.
                    if (item >= 0 & item <= nb_pages)
                    {
                        _VTabControl1.TabPages[item].AllowSelection = false;
                    }
                }
            }

            // With a single page nothing is selected; with no pages nb_pages is -1 and the loop is
            // skipped as well.
            if (nb_pages > 0)
            {
                for (i = nb_pages; i >= 0; i -= 1)
                {
                    _VTabControl1.SelectedIndex = i;
                }
            }

            _VTabControl1.Refresh();
        }
    }

}

/*
 * Holds sizing state for a Windows Forms control tree, with InitResize and DoResize as the public
 * entry points. The state is two lists of controls handed to InitResize, the last container height
 * and width, a list of per-control snapshots, and two pairs of reference widths and heights.
 * InitResize's lists and DoResize's Forcer_Resize flag are optional, defaulting to null and false.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Torlavo.Control_Vblend
{
    public class C_Sizer
    {
        private List<Control> _ctrl_Conteneur_a_Eviter;
        private List<Control> _ctrl_a_Eviter;
        private int Derniere_valeur_du_conteneur_Height;
        private int Derniere_valeur_du_conteneur_Width;
        /// <summary>
        /// Each entry is a ControlProperties struct, so reading one from the list gives a copy;
        /// changing a field only sticks if the copy is written back to the list.
        /// </summary>
        private List<ControlProperties> MemoSizeComposants;
        private int MemoRefSize_width;
        private int MemoRefSize_height;
        private int MemoNewRefSize_width;
        private int MemoNewRefSize_height;
        private FontFamily _FontFamily_Segoe_UI;

        public C_Sizer()
        {
        }

        public void DoResize(Control cc, bool Ajuste_Polices, int facteur_redim_datagrids, bool Forcer_Resize = false)
        {
        }

        private FontFamily FontFamily_Segoe_UI()
        {
            return null;
        }

        private void Resize(Control cc, bool Ajuste_Polices, int facteur_redim_datagrids)
        {
        }

        private void Set_Txt_Combobox_Windows_form_sizer(ref ComboBox _ComboBox, string _text)
        {
        }

        public void InitResize(Control cc, List<Control> ctrl_Conteneur_a_Eviter = null, List<Control> ctrl_a_Eviter = null)
        {
        }

        private void Bloc_le_redimentionnement_de_la_fenetre(Control cc)
        {
        }

        private void Init(Control cc, bool _no_anchor)
        {
        }

        /// <summary>
        /// One control's Top, Left, Height, Width and font size, stored as a value type together
        /// with the Control it describes in ctl.
        /// </summary>
        private struct ControlProperties
        {
            public int Top;
            public int Left;
            public int Height;
            public int Width;
            /// <summary>
            /// Float, matching the type of a WinForms Font's Size, so a font size can be stored
            /// here without conversion.
            /// </summary>
            public float FntSize;
            public Control ctl;
        }
    }
}

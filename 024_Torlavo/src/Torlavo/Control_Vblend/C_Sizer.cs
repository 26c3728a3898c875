/*
 * Declares a sizing helper whose methods take a control plus options, and whose fields hold
 * per-instance state: two control lists, the last container height and width, a list of
 * per-control records, and old and new reference sizes. The method bodies shown are empty and
 * FontFamily_Segoe_UI returns null, so as written calls leave every field unchanged.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Control_Vblend
{
    internal class C_Sizer
    {
        private List<Control> _ctrl_Conteneur_a_Eviter;

        private List<Control> _ctrl_a_Eviter;

        private int Derniere_valeur_du_conteneur_Height;

        private int Derniere_valeur_du_conteneur_Width;

        /// <summary>
        /// Holds ControlProperties values; as they are structs, reading an element yields a copy
        /// that must be written back for a change to stick.
        /// </summary>
        private List<C_Sizer.ControlProperties> MemoSizeComposants;

        private int MemoRefSize_width;

        private int MemoRefSize_height;

        private int MemoNewRefSize_width;

        private int MemoNewRefSize_height;

        private FontFamily _FontFamily_Segoe_UI;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Sizer()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DoResize(Control cc, bool Ajuste_Polices, int facteur_redim_datagrids, bool Forcer_Resize = false)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private FontFamily FontFamily_Segoe_UI()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Resize(Control cc, bool Ajuste_Polices, int facteur_redim_datagrids)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Set_Txt_Combobox_Windows_form_sizer(ref ComboBox _ComboBox, string _text)
        {
        }

        /// <summary>
        /// Both lists default to null when omitted, so code here must accept null as well as an
        /// empty list.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void InitResize(Control cc, List<Control> ctrl_Conteneur_a_Eviter = null, List<Control> ctrl_a_Eviter = null)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Bloc_le_redimentionnement_de_la_fenetre(Control cc)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Init(Control cc, bool _no_anchor)
        {
        }

        /// <summary>
        /// Record of one control: four integer position and size values, a float font size, and a
        /// reference to the control itself.
        /// </summary>
        private struct ControlProperties
        {
            public int Top;

            public int Left;

            public int Height;

            public int Width;

            public float FntSize;

            public Control ctl;
        }
    }
}

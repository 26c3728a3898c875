/*
 * Rescales the child controls of a WinForms container in two independent ways. In the first,
 * ControleSizer_Ajouter_Controle_WidthHeight records the controls and Redimensionne_Controle
 * scales them by the container's current size against a size given to the constructor. In the
 * second, InitResize and Init record controls into MemoSizeComposants along with the screen size
 * at that moment, and DoResize and Resize scale them by the ratio of the current screen's diagonal
 * to that one, optionally forcing constant font sizes. The window constructor wires the second
 * path to the container's Resize event. Both paths compute from the recorded values, so repeated
 * resizes do not accumulate.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Torlavo.Fialid.VC;
using VIBlend.WinForms.Controls;

namespace Torlavo.Control_Vblend
{
    public class C_Sizer
    {


        /// <summary>
        /// Snapshot of one control taken at recording: position, size, font size in points and the
        /// control itself. It is a struct, so list entries are copies, but ctl still refers to the
        /// live control.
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

        /// <summary>
        /// When non-empty, Resize skips any recorded control whose parent's parent is in this list.
        /// </summary>
        private List<Control> _ctrl_Conteneur_a_Eviter;

        /// <summary>
        /// When non-empty, Resize skips the listed controls and also any control whose parent's
        /// parent is the container being resized; while empty, neither skip applies.
        /// </summary>
        private List<Control> _ctrl_a_Eviter;
        private int Derniere_valeur_du_conteneur_Height;
        private int Derniere_valeur_du_conteneur_Width;
        /// <summary>
        /// Records for the screen-based path, filled by Init. It stays null until the first
        /// recording, which also sets MemoRefSize_width and MemoRefSize_height.
        /// </summary>
        private List<ControlProperties> MemoSizeComposants;

        /// <summary>
        /// Bounds of the screen the first control was recorded on. They are only assigned while
        /// MemoSizeComposants is null, so later screen changes never replace them.
        /// </summary>
        private int MemoRefSize_width = 0;
        private int MemoRefSize_height = 0;
        private int MemoNewRefSize_width = 0;
        private int MemoNewRefSize_height = 0;

        /// <summary>
        /// Cache for FontFamily_Segoe_UI, built on first use.
        /// </summary>
        private FontFamily _FontFamily_Segoe_UI;

        /// <summary>
        /// Size of the container when its controls were recorded by
        /// ControleSizer_Ajouter_Controle_WidthHeight; Redimensionne_Controle scales from it.
        /// </summary>
        private readonly int _Largeur_initiale;
        private readonly int _Hauteur_initiale;
        /// <summary>
        /// Flat list of records for Redimensionne_Controle; null until
        /// ControleSizer_Ajouter_Controle_WidthHeight runs.
        /// </summary>
        private List<ControlProperties> _Controles_WidthHeight;

        /// <summary>
        /// Leaves the initial size at zero, so Redimensionne_Controle returns at once and
        /// ResizeControls does nothing; only the DoResize path is usable.
        /// </summary>
        public C_Sizer()
        {
        }

        /// <summary>
        /// Stores the reference size for Redimensionne_Controle; a zero or negative value in either
        /// one disables it.
        /// </summary>
        public C_Sizer(int Largeur_initiale, int Hauteur_initiale)
        {
            _Largeur_initiale = Largeur_initiale;
            _Hauteur_initiale = Hauteur_initiale;
        }

        /// <summary>
        /// Sizer of a window: its controls follow it (and their fonts with Ajuste_Polices) each
        /// time the window is resized.
        /// </summary>
        public C_Sizer(Control conteneur, bool Ajuste_Polices = false, bool Forcer_Resize = false)
        {
            // The action passes 1 as the DataGridView font factor, which Resize turns into
            // 0.75-point fonts when Ajuste_Polices is set.
            _ResizeControls = () => DoResize(conteneur, Ajuste_Polices, 1, Forcer_Resize);
            // Each Resize event of the container reruns the same DoResize call, and the first one
            // also records the controls.
            conteneur.Resize += (sender, e) => _ResizeControls();
        }

        /// <summary>Resizes the window's controls now (003's FrmGestion_Colonnes_DTGV).</summary>
        private readonly Action _ResizeControls;
        /// <summary>
        /// Null-conditional: sizers built by the other constructors have no action, so the call
        /// does nothing.
        /// </summary>
        public void ResizeControls() => _ResizeControls?.Invoke();

        /// <summary>Records the children of the container (geometry and font size), recursively.</summary>
        public void ControleSizer_Ajouter_Controle_WidthHeight(Control conteneur)
        {
            // Each call appends. Recording the same container twice leaves two records per
            // control, and the later one is applied last.
            if (_Controles_WidthHeight is null) _Controles_WidthHeight = new List<ControlProperties>();
            foreach (Control c in conteneur.Controls)
            {
                _Controles_WidthHeight.Add(new ControlProperties() { Top = c.Top, Left = c.Left, Height = c.Height, Width = c.Width, FntSize = c.Font.Size, ctl = c });
                // Depth-first: a control is recorded before its own children, down the whole tree.
                ControleSizer_Ajouter_Controle_WidthHeight(c);
            }
        }

        /// <summary>
        /// Scales the recorded controls by the container's present size against its size at
        /// recording (width and height apart; fonts by the smaller of the two ratios).
        /// </summary>
        public void Redimensionne_Controle(object conteneur)
        {
            // Nothing happens before recording, for a non-Control argument, or without a positive
            // initial size. That last check also keeps the ratios below from dividing by zero.
            if (_Controles_WidthHeight is null || !(conteneur is Control cc) || _Largeur_initiale <= 0 || _Hauteur_initiale <= 0) return;
            // Example: recorded at 800x600 and now 1000x600 gives rx 1.25 and ry 1. A control
            // recorded at Left 40, Width 200 becomes Left 50, Width 250, with Top and Height
            // unchanged.
            float rx = (float)cc.Width / _Largeur_initiale, ry = (float)cc.Height / _Hauteur_initiale;
            foreach (var p in _Controles_WidthHeight)
            {
                // Always computed from the recorded values with truncating casts, so returning to
                // the initial size restores the original bounds.
                p.ctl.SetBounds((int)(p.Left * rx), (int)(p.Top * ry), (int)(p.Width * rx), (int)(p.Height * ry));
                // Fonts scale by the smaller ratio, so 9 pt stays 9 pt in the example above. A
                // zero-sized container gives ratio 0 and the font is left alone, since a Font of
                // size 0 cannot be built.
                if (Math.Min(rx, ry) > 0) p.ctl.Font = new Font(p.ctl.Font.FontFamily, p.FntSize * Math.Min(rx, ry), p.ctl.Font.Style);
            }
        }

        /// <summary>
        /// Records controls on the first call, then runs Resize only when the form holding cc is
        /// maximized or normal. A minimized form, or a control with no form, gets nothing.
        /// </summary>
        public void DoResize(Control cc, bool Ajuste_Polices, int facteur_redim_datagrids, bool Forcer_Resize = false)
        {
            if (MemoSizeComposants is null)
            {
                // InitResize gets no exclusion lists here, and it subscribes to
                // cc.Parent.ControlAdded, so cc needs a parent at this point.
                InitResize(cc);
            }

            switch (cc.FindForm()?.WindowState)
            {
                case FormWindowState.Maximized:
                    {
                        if (cc.IsHandleCreated)
                        {
                            // With a window handle, the work is queued with BeginInvoke and runs
                            // later on the UI thread, after the current event has returned.
                            cc.BeginInvoke((MethodInvoker)(() =>
                            {
                                Resize(cc, Ajuste_Polices, facteur_redim_datagrids);
                            }));
                        }
                        else
                        {
                            // BeginInvoke needs a handle, so without one the resize runs
                            // synchronously.
                            Resize(cc, Ajuste_Polices, facteur_redim_datagrids);
                        }

                        break;
                    }

                // Same handling as the maximized case.
                case FormWindowState.Normal:
                    {
                        if (cc.IsHandleCreated)
                        {
                            cc.BeginInvoke((MethodInvoker)(() =>
                            {
                                Resize(cc, Ajuste_Polices, facteur_redim_datagrids);
                            }));
                        }
                        else
                        {
                            Resize(cc, Ajuste_Polices, facteur_redim_datagrids);
                        }

                        break;
                    }
            }
        }

        private FontFamily FontFamily_Segoe_UI()
        {
            if (_FontFamily_Segoe_UI is null)
            {
                // Tools.GetCharsets picks the family: any result gives Segoe UI, and no result
                // gives the family of the default dialog font.
                var detectedCharsets = Tools.GetCharsets();
                if (detectedCharsets.Length > 0)
                {
                    var _Font = new Font("Segoe UI", 10.5f);
                    _FontFamily_Segoe_UI = _Font.FontFamily;
                }
                else
                {
                    float _size = GenericFonts.DefaultDialogFont.Size;
                    // Only the family of this Font is kept, so the size computed here has no
                    // effect.
                    var _Font = new Font(GenericFonts.DefaultDialogFont.FontFamily.ToString(), _size * 4.5f / 3, GenericFonts.DefaultDialogFont.Style);
                    _FontFamily_Segoe_UI = _Font.FontFamily;
                }
            }

            return _FontFamily_Segoe_UI;
        }

        private void Resize(Control cc, bool Ajuste_Polices, int facteur_redim_datagrids)
        {
            float Fl_Facteur = 1;
            float H;
            float W;

            bool _mise_a_jour_memo = false;

            // Records again if the list was never created or is empty. Init can return without
            // creating it, and then nothing is resized.
            if ((MemoSizeComposants is null) || MemoSizeComposants.Count == 0)
            {
                InitResize(cc);
                if (MemoSizeComposants is null) return;
            }

            // Bounds of the screen showing cc, which can differ from the recorded one once the
            // window is on another monitor.
            var ScreenSize = Screen.FromControl(cc).Bounds;

            // Mise a jour des dimensions de reference si necessaire
            if (MemoRefSize_width != ScreenSize.Width || MemoRefSize_height != ScreenSize.Height)
            {
                // Flags the shift step below. The reference fields keep their first values, so
                // this flag is raised on every call while the screen differs.
                _mise_a_jour_memo = true;
                MemoNewRefSize_width = ScreenSize.Width;
                MemoNewRefSize_height = ScreenSize.Height;
            }

            // le rapport des diagonales est composé des modifs 
            Fl_Facteur = (float)Math.Sqrt(((float)ScreenSize.Width * ScreenSize.Width + ScreenSize.Height * ScreenSize.Height) / (MemoRefSize_width * MemoRefSize_width + MemoRefSize_height * MemoRefSize_height));

            // Example of Fl_Facteur: recorded on 1920x1080 and now on 1280x720, the diagonals give
            // sqrt(2156800 / 4852800) = 0.667. On the recording screen the factor is 1.
            for (int i = 0, loopTo = MemoSizeComposants.Count - 1; i <= loopTo; i++)
            {
                var _ControlProperties = MemoSizeComposants[i];

                // maj des dimensions de référence si modif de résolution
                if (_mise_a_jour_memo)
                {

                    // on cherche ici à affiner les emplacements par rapport à la position de la Form
                    W = (float)(MemoRefSize_width - cc.Width * Fl_Facteur) / 2;
                    H = (float)(MemoRefSize_height - cc.Height * Fl_Facteur) / 2;
                    // W and H are half the gap between the reference screen and the scaled
                    // container. With reference width 1920, a container 1000 wide and factor
                    // 0.667, W = 626.7, so Left moves by 626.7 / 1920 * 1280 = 417.8, floored at
                    // 0.
                    if (W != 0 | H != 0)
                    {
                        // The scaling below overwrites Left and Top for every control that reaches
                        // it, so this shift remains only on skipped controls.
                        _ControlProperties.ctl.Left = Math.Max(0, (int)(_ControlProperties.ctl.Left - W / MemoRefSize_width * ScreenSize.Width));
                        _ControlProperties.ctl.Top = Math.Max(0, (int)(_ControlProperties.ctl.Top - H / MemoRefSize_height * ScreenSize.Height));
                    }
                }

                if (_ctrl_Conteneur_a_Eviter is object && _ctrl_Conteneur_a_Eviter.Count > 0)
                {
                    if (_ctrl_Conteneur_a_Eviter.Contains(_ControlProperties.ctl.Parent.Parent)) continue;
                }

                if (_ctrl_a_Eviter is object && _ctrl_a_Eviter.Count > 0)
                {
                    if (_ControlProperties.ctl.Parent.Parent == cc ||  _ctrl_a_Eviter.Contains(_ControlProperties.ctl)) continue;
                }

                // Anything derived from Panel, such as a TabPage or a FlowLayoutPanel, is left as
                // it is.
                if (_ControlProperties.ctl is Panel) continue;

                // Scaled from recorded values, not current ones, so repeated calls do not compound
                // and a factor of 1 restores the recorded layout.
                _ControlProperties.ctl.Left = (int)(Fl_Facteur * _ControlProperties.Left);
                _ControlProperties.ctl.Top = (int)(Fl_Facteur * _ControlProperties.Top);
                _ControlProperties.ctl.Width = (int)(Fl_Facteur * _ControlProperties.Width);
                _ControlProperties.ctl.Height = (int)(Fl_Facteur * _ControlProperties.Height);

                // Restores the recorded font size, keeping family and style; this undoes the sizes
                // set by an earlier pass with Ajuste_Polices.
                if (_ControlProperties.ctl.Font is object && _ControlProperties.ctl.Font.Size != _ControlProperties.FntSize)
                {
                    _ControlProperties.ctl.Font = new Font(_ControlProperties.ctl.Font.FontFamily.ToString(), _ControlProperties.FntSize, _ControlProperties.ctl.Font.Style);
                }
            }

            // This pass covers every record, including controls that the loop above skipped
            // through the exclusion lists.
            if (Ajuste_Polices)
            {
                foreach (var iControl in MemoSizeComposants)
                {
                    switch (iControl.ctl)
                    {
                        case Button button:
                            {
                                // 13 pixels at 96 per inch is 9.75 points, the size most cases
                                // use.
                                button.Font = new Font(FontFamily_Segoe_UI(), 13f / 96 * 72);
                                break;
                            }

                        case vTextBox txtvbox:
                            {
                                txtvbox.Font = new Font(FontFamily_Segoe_UI(), 13f / 96 * 72);
                                break;
                            }

                        case ComboBox _comboBox:
                            {
                                _comboBox.Font = new Font(FontFamily_Segoe_UI(), 13f / 96 * 72);
                                if (_comboBox.SelectedIndex >= 0 && _comboBox.SelectedIndex < _comboBox.Items.Count)
                                {
                                    // Re-applies the selected item's text after the font change;
                                    // only editable combo styles take it.
                                    Set_Txt_Combobox_Windows_form_sizer(ref _comboBox, _comboBox.Items[_comboBox.SelectedIndex].ToString());
                                }

                                break;
                            }

                        case DataGridView datagridview:
                            {
                                // The size is facteur_redim_datagrids pixels in points: 1 gives
                                // 0.75, and 13 would give the same 9.75 as the other controls.
                                datagridview.Font = new Font(FontFamily_Segoe_UI(), facteur_redim_datagrids / 96f * 72);
                                break;
                            }

                        case vTabControl viblend_tab:
                            {
                                viblend_tab.Font = new Font(FontFamily_Segoe_UI(), 13f / 96 * 72);
                                break;
                            }

                        case vGroupBox groupBox:
                            {
                                groupBox.SymbolSize = new Size(26, 26);
                                groupBox.Symbol = vGroupBox.Symbols.None;
                                groupBox.BorderStyle = System.Drawing.Drawing2D.DashStyle.Solid;
                                groupBox.BorderThickness = 1;
                                // The title font is Segoe UI at 10.5 points bold, named directly
                                // rather than taken from FontFamily_Segoe_UI.
                                groupBox.TitleFont = new Font("Segoe UI", 10.5f, FontStyle.Bold);
                                groupBox.Font = new Font(FontFamily_Segoe_UI(), 13f / 96 * 72);
                                break;
                            }

                        default:
                            {
                                iControl.ctl.Font = new Font(FontFamily_Segoe_UI(), 13f / 96 * 72);
                                break;
                            }
                    }
                }
            }
        }

        /// <summary>
        /// Sets Text only for the DropDown and Simple styles, where the text is editable;
        /// DropDownList is left untouched.
        /// </summary>
        private void Set_Txt_Combobox_Windows_form_sizer(ref ComboBox _ComboBox, string _text)
        {
            switch (_ComboBox.DropDownStyle)
            {
                case ComboBoxStyle.DropDown:
                case ComboBoxStyle.Simple:
                    {
                        _ComboBox.Text = _text;
                        break;
                    }

                case ComboBoxStyle.DropDownList:
                default:
                    {
                        // Ne rien faire
                        break;
                    }
            }
        }

        /// <summary>
        /// Records cc through Init and keeps the exclusion lists given; a null argument leaves the
        /// earlier list in place. Every control later added to cc's parent is then recorded with
        /// its anchors changed. Each call appends another record of cc and another handler.
        /// </summary>
        public void InitResize(Control cc, List<Control> ctrl_Conteneur_a_Eviter = null, List<Control> ctrl_a_Eviter = null)
        {
            Init(cc, false);

            if (ctrl_Conteneur_a_Eviter is not null)
            {
                _ctrl_Conteneur_a_Eviter = ctrl_Conteneur_a_Eviter;
            }

            if (ctrl_a_Eviter is not null)
            {
                _ctrl_a_Eviter = ctrl_a_Eviter;
            }

            cc.Parent.ControlAdded += (object sender, ControlEventArgs e) =>
            {
                var new_controle = e.Control;
                // True marks a late addition: its anchors are toggled, and the
                // parent-equals-grandparent early return is bypassed.
                Init(new_controle, true);
            };

        }

        private void Bloc_le_redimentionnement_de_la_fenetre(Control cc)
        {
            // XOR with all four sides toggles each one, so Top|Left becomes Bottom|Right and None
            // becomes all four sides.
            cc.Anchor = cc.Anchor ^ AnchorStyles.Bottom ^ AnchorStyles.Right ^ AnchorStyles.Left ^ AnchorStyles.Top;
        }

        private void Init(Control cc, bool _no_anchor)
        {
            // Panels, and any control derived from Panel, are neither recorded nor descended into
            // from here.
            if (cc is Panel) return;

            if ((cc.Parent is object))
            {
                switch (cc.Parent.GetType())
                {
                    // Under a vTabPage the control is recorded normally; only late additions get
                    // their anchors toggled.
                    case object _ when cc.Parent is vTabPage:
                        {
                            if (_no_anchor) Bloc_le_redimentionnement_de_la_fenetre(cc);
                            break;
                        }

                    default:
                        {
                            // In this case nothing is recorded. The reference screen is taken from
                            // the parent if no recording has started yet.
                            if (_no_anchor == false && cc.Parent == cc.Parent.Parent)
                            {
                                if (MemoSizeComposants is null)
                                {
                                    MemoRefSize_width = Screen.FromControl(cc.Parent).Bounds.Width;
                                    MemoRefSize_height = Screen.FromControl(cc.Parent).Bounds.Height;
                                }
                                return;
                            }

                            if (_no_anchor) Bloc_le_redimentionnement_de_la_fenetre(cc);
                            break;
                        }
                }
            }

            // The first recorded control sets the reference screen for every later Resize.
            if (MemoSizeComposants is null)
            {
                MemoRefSize_width = Screen.FromControl(cc).Bounds.Width;
                MemoRefSize_height = Screen.FromControl(cc).Bounds.Height;

                MemoSizeComposants = new List<ControlProperties>();

            }

            {
                var _ControlProperties = new ControlProperties() { Top = cc.Top, Left = cc.Left, Height = cc.Height, Width = cc.Width, ctl = cc };

                // Without a font the record takes 9.75 points, which is 13 pixels at 96 per inch.
                _ControlProperties.FntSize = cc.Font is not null ? cc.Font.Size : 13f / 96 * 72;
                MemoSizeComposants.Add(_ControlProperties);
            }

            // cc was recorded above, so the Exists check skips it and keeps siblings from
            // recording each other back and forth; each panel child is recorded once.
            if (cc.Parent is Panel)
            {
                foreach (Control c in (cc.Parent as Panel).Controls)
                    if (!MemoSizeComposants.Exists(p => p.ctl == c)) Init(c, _no_anchor);
            }
            else if (cc is TabPage | cc is GroupBox | cc is vTabPage | cc is vGroupBox)
            {
                // Tab pages and group boxes are walked recursively; children of other control
                // types are not reached from here.
                foreach (Control c in cc.Controls)
                    Init(c, _no_anchor);
            }
        }
    }
}

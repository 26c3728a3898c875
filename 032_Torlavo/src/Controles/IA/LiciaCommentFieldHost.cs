/*
 * Embeds the WPF LiciaCommentField in a WinForms control through an ElementHost that fills it, so
 * forms can use it much like a text box. Most properties pass straight through to the field.
 * CueColor, ScrollBars, Multiline and BorderStyle also keep their last value here and translate it
 * into WPF settings. The field's TextChanged, GotFocus and LostFocus are re-raised as the host's
 * WinForms events, and host font changes are copied onto the field.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Integration;
using ScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility;
using TextWrapping = System.Windows.TextWrapping;

namespace Torlavo.Controles.IA
{
    /// <summary>
    /// Hôte WinForms du LiciaCommentField (WPF). Les propriétés pilotent le LiciaCommentField
    /// sous-jacent ; pour les réglages avancés, utiliser Field directement.
    /// </summary>
    internal class LiciaCommentFieldHost : UserControl
    {
        private readonly ElementHost _host;
        private readonly LiciaCommentField _field;

        /// <summary>
        /// Defaults to None, but it reaches the field only when the ScrollBars setter runs.
        /// </summary>
        private RichTextBoxScrollBars _scrollBars;
        /// <summary>
        /// Holds the last Multiline value; the field is reconfigured only when the setter runs.
        /// </summary>
        private bool _multiline = true;
        private BorderStyle _borderStyle = BorderStyle.None;
        /// <summary>
        /// Returned by CueColor, so the getter gives back the exact System.Drawing color that was
        /// set, without converting the WPF color back.
        /// </summary>
        private Color _cueColor = Color.DarkGray;

        public LiciaCommentFieldHost()
        {
            _field = new LiciaCommentField();

            _host = new ElementHost
            {
                Dock = DockStyle.Fill,
                BackColor = Color.White,
                Child = _field
            };
            Controls.Add(_host);

            _field.TextChanged += _field_TextChanged;
            _field.GotFocus += _field_GotFocus;
            _field.LostFocus += _field_LostFocus;
        }

        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public LiciaCommentField Field => _field;

        // The WPF field lives on a separate WPF element, so WinForms' regular font
        // propagation cannot reach it.
        // Re-capture the host's font and apply it to the field.
        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            // Guards against a font change raised before the constructor has created the field.
            if (_field != null)
            {
                AppliquerPolice();
            }
        }

        private void AppliquerPolice()
        {
            Font f = Font;
            // A size under 1 point falls back to 9, e.g. 8.25 stays 8.25 while 0.5 becomes 9.
            // Underline and strikeout are not carried over.
            double sz = f.SizeInPoints;
            if (sz < 1) sz = 9;
            _field.FieldFontSize      = sz;
            _field.FieldFontFamily    = f.FontFamily.Name;
            // Only two values each reach the field: Bold or Normal, and Italic or Normal.
            _field.FieldFontWeight    = f.Bold ? "Bold" : "Normal";
            _field.FieldFontStyle     = f.Italic ? "Italic" : "Normal";
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            _host.Enabled = Enabled;
            // A disabled host also turns the field read-only; re-enabling clears that again.
            _field.IsReadOnly = !Enabled;
        }

        public override string Text
        {
            get => _field.Text;
            set => _field.Text = value;
        }

        public string Cue
        {
            get => _field.Cue;
            set => _field.Cue = value;
        }

        /// <summary>
        /// Zone logique du champ.
        /// </summary>
        public string Zone
        {
            get => _field.Zone;
            set => _field.Zone = value;
        }

        public Color CueColor
        {
            get => _cueColor;
            set { _cueColor = value; _field.CueColor = WpfColorConverter.ColorDepuisNet(value); }
        }

        public override Color BackColor
        {
            // Reads back from the field's background brush rather than a stored value, so the
            // result is whatever color the field ended up with after Couleur was set.
            get => WpfColorConverter.ColorVersNet(_field.BackgroundBrush);
            set => _field.Couleur = WpfColorConverter.ColorDepuisNet(value);
        }

        public bool IsSpellCheckProhibited
        {
            get => _field.IsSpellCheckProhibited;
            set => _field.IsSpellCheckProhibited = value;
        }

        public RichTextBoxScrollBars ScrollBars
        {
            get
            {
                return _scrollBars;
            }

            set
            {
                _scrollBars = value;
                ApplyScrollBars();
            }
        }

        public bool Multiline
        {
            get
            {
                return _multiline;
            }

            set
            {
                _multiline = value;
                _field.AcceptsReturn   = value;
                // A multiline field does not auto-size, so its height comes from the layout;
                // setting single-line turns AutoSize back on.
                AutoSize               = !value;
                // Overwrites both scroll-bar visibilities, so whatever ScrollBars set earlier is
                // replaced; set ScrollBars after Multiline to keep a particular choice.
                _field.VerticalScrollBarVisibility =
                    value ? ScrollBarVisibility.Auto : ScrollBarVisibility.Hidden;
                _field.HorizontalScrollBarVisibility =
                    value ? ScrollBarVisibility.Auto : ScrollBarVisibility.Hidden;
                _field.TextWrapping    = value ? TextWrapping.Wrap : TextWrapping.NoWrap;
            }
        }

        public new BorderStyle BorderStyle
        {
            get
            {
                return _borderStyle;
            }

            set
            {
                _borderStyle = value;
                // new hides the base UserControl property, so the value goes to the field and no
                // WinForms border is drawn.
                _field.BorderStyleEquivalent = value;
            }
        }

        public bool HasCue
        {
            get => !string.IsNullOrEmpty(_field.Cue);
        }

        public int MaxLength
        {
            get => _field.MaxLength;
            set => _field.MaxLength = value;
        }

        public int SelectionStart
        {
            get => _field.SelectionStart;
            set => _field.SelectionStart = value;
        }

        public int SelectionLength
        {
            get => _field.SelectionLength;
            set => _field.SelectionLength = value;
        }

        public void ManualSpellCheck()
        {
            _field.RunManualSpellCheck();
        }

        public void Clear()
        {
            // Goes through Text, which replaces the whole content of the field.
            Text = string.Empty;
        }

        public void AppendText(string text)
        {
            // Rebuilds the full text and assigns it in one go; appending null adds nothing,
            // because string concatenation treats null as empty.
            Text += text;
        }

        private void ApplyScrollBars()
        {
            // Maps WinForms options onto WPF. The plain options use Auto, where a bar shows only
            // when content overflows, and the Forced ones use Visible, where a bar always shows.
            // The axis not named is Hidden, e.g. ForcedVertical gives a Visible vertical bar and a
            // Hidden horizontal one.
            switch (_scrollBars)
            {
                case RichTextBoxScrollBars.Both:
                    _field.VerticalScrollBarVisibility   = ScrollBarVisibility.Auto;
                    _field.HorizontalScrollBarVisibility = ScrollBarVisibility.Auto;
                    break;
                case RichTextBoxScrollBars.Vertical:
                    _field.VerticalScrollBarVisibility   = ScrollBarVisibility.Auto;
                    _field.HorizontalScrollBarVisibility = ScrollBarVisibility.Hidden;
                    break;
                case RichTextBoxScrollBars.Horizontal:
                    _field.VerticalScrollBarVisibility   = ScrollBarVisibility.Hidden;
                    _field.HorizontalScrollBarVisibility = ScrollBarVisibility.Auto;
                    break;
                case RichTextBoxScrollBars.ForcedVertical:
                    _field.VerticalScrollBarVisibility   = ScrollBarVisibility.Visible;
                    _field.HorizontalScrollBarVisibility = ScrollBarVisibility.Hidden;
                    break;
                case RichTextBoxScrollBars.ForcedHorizontal:
                    _field.VerticalScrollBarVisibility   = ScrollBarVisibility.Hidden;
                    _field.HorizontalScrollBarVisibility = ScrollBarVisibility.Visible;
                    break;
                case RichTextBoxScrollBars.ForcedBoth:
                    _field.VerticalScrollBarVisibility   = ScrollBarVisibility.Visible;
                    _field.HorizontalScrollBarVisibility = ScrollBarVisibility.Visible;
                    break;
                default:
                    // None (and any value outside the enum) -> hide both bars.
                    _field.VerticalScrollBarVisibility   = ScrollBarVisibility.Hidden;
                    _field.HorizontalScrollBarVisibility = ScrollBarVisibility.Hidden;
                    break;
            }
        }

        private void _field_TextChanged(object sender, System.EventArgs e)
        {
            // Forward the WPF text change to the WinForms TextChanged event.
            OnTextChanged(e);
        }

        private void _field_GotFocus(object sender, System.EventArgs e)
        {
            // Re-raised with empty arguments so WinForms code watching the host's focus events
            // sees focus entering the WPF field.
            OnGotFocus(System.EventArgs.Empty);
        }

        private void _field_LostFocus(object sender, System.EventArgs e)
        {
            // Counterpart of the GotFocus relay, for focus leaving the field.
            OnLostFocus(System.EventArgs.Empty);
        }
    }
}

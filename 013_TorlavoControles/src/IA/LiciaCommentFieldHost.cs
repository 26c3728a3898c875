/*
 * Hosts LiciaCommentField inside an ElementHost so that WinForms forms can use it much like a text
 * box. Setters forward to the field, converting System.Drawing colours and fonts into WPF brushes
 * and font values. The field's TextChanged and FieldLostFocus come back as this control's own
 * TextChanged and LostFocus. Focus, font and Enabled changes on the host are pushed down to the
 * field, where Enabled also shows or hides its bar.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Integration;

namespace Torlavo.Controles.IA
{
    /// <summary>
    /// UserControl WinForms hébergeant <see cref="LiciaCommentField"/> par ElementHost.
    /// Membres calqués sur ceux d'une zone de texte : Text, Cue, Zone, CueColor, BackColor,
    /// ManualSpellCheck(), Clear(), AppendText(), IsSpellCheckProhibited, ScrollBars,
    /// Multiline, BorderStyle, HasCue, SelectionStart, SelectionLength, MaxLength.
    /// </summary>
    public class LiciaCommentFieldHost : UserControl
    {
        readonly ElementHost _host;
        readonly LiciaCommentField _field;

        BorderStyle _borderStyle;
        RichTextBoxScrollBars _scrollBars = RichTextBoxScrollBars.Vertical;
        bool _multiline = true;
        Color _cueColor = SystemColors.GrayText;

        public LiciaCommentFieldHost()
        {
            _field = new LiciaCommentField();
            _host = new ElementHost { Dock = DockStyle.Fill, Child = _field };
            Controls.Add(_host);
            // Field events are re-raised through the host's own On* methods, so WinForms
            // subscribers see ordinary TextChanged and LostFocus events.
            _field.TextChanged += (s, e) => this.OnTextChanged(EventArgs.Empty);
            _field.FieldLostFocus += (s, e) => this.OnLostFocus(EventArgs.Empty);
            // Focus given to the host moves to the inner RichTextBox, so typing starts at once.
            GotFocus += (s, e) => _field.FocusField();
            ApplyScrollBars();
            // Applied once here because OnFontChanged reacts only to later changes.
            AppliquerPolice();
        }

        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public LiciaCommentField Field => _field;

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            AppliquerPolice();
        }

        void AppliquerPolice()
        {
            var f = this.Font;
            // Calls made before the constructor has assigned _field do nothing.
            if (_field == null || f == null) return;
            // Points become WPF pixels at 96/72, so 9 pt gives 12 px; of the style flags only
            // italic and bold are passed on.
            _field.AppliquerPoliceHote(
                new System.Windows.Media.FontFamily(f.Name),
                f.SizeInPoints * 96.0 / 72.0,
                f.Italic ? System.Windows.FontStyles.Italic : System.Windows.FontStyles.Normal,
                f.Bold ? System.Windows.FontWeights.Bold : System.Windows.FontWeights.Normal);
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            // The field's IsEnabledChanged handler then collapses or restores its bar.
            if (_field != null) _field.IsEnabled = Enabled;
        }

        public override string Text
        {
            get => _field == null ? string.Empty : _field.Text;
            set { if (_field != null) _field.Text = value; }
        }

        public string Cue
        {
            get => _field == null ? string.Empty : _field.Cue;
            set { if (_field != null) _field.Cue = value; }
        }

        public string Zone
        {
            get => _field == null ? string.Empty : _field.Zone;
            set { if (_field != null) _field.Zone = value; }
        }

        public Color CueColor
        {
            get => _cueColor;
            set
            {
                _cueColor = value;
                // Alpha is kept, so a transparent colour gives a transparent cue.
                _field?.SetCueBrush(new System.Windows.Media.SolidColorBrush(
                    System.Windows.Media.Color.FromArgb(value.A, value.R, value.G, value.B)));
            }
        }

        public override Color BackColor
        {
            get => base.BackColor;
            set
            {
                base.BackColor = value;
                _field?.SetBackgroundBrush(new System.Windows.Media.SolidColorBrush(
                    System.Windows.Media.Color.FromArgb(value.A, value.R, value.G, value.B)));
            }
        }

        public bool IsSpellCheckProhibited
        {
            get => _field != null && _field.IsSpellCheckProhibited;
            set { if (_field != null) _field.IsSpellCheckProhibited = value; }
        }

        public RichTextBoxScrollBars ScrollBars
        {
            get => _scrollBars;
            set { _scrollBars = value; ApplyScrollBars(); }
        }

        // Un RichTextBox est toujours multiligne ; conservé pour la compatibilité d'API.
        // BorderStyle : la bordure est dessinée par LiciaCommentField (RootBorder) ; ces deux
        // réglages restent mémorisés pour la compatibilité d'API.
        public bool Multiline { get => _multiline; set => _multiline = value; }
        public BorderStyle BorderStyle { get => _borderStyle; set => _borderStyle = value; }

        public bool HasCue => _field != null && _field.HasCue;
        public int MaxLength { get; set; }
        public int SelectionStart { get; set; }
        public int SelectionLength { get; set; }

        public void ManualSpellCheck() => _field?.RunSpellCheck();
        /// <summary>
        /// Goes through the field's Text setter, so TextChanged fires only if the field was not
        /// already empty.
        /// </summary>
        public void Clear() { if (_field != null) _field.Text = string.Empty; }
        /// <summary>
        /// Appends by reassigning the whole text: the document is rebuilt, formatting is reset and
        /// a single TextChanged fires.
        /// </summary>
        public void AppendText(string text) { if (_field != null) _field.Text += text; }

        void ApplyScrollBars()
        {
            if (_field == null) return;
            // Forced variants map to the same Auto visibility as the plain ones: ForcedBoth gives
            // both true, None gives both false.
            bool h = _scrollBars == RichTextBoxScrollBars.Horizontal ||
                     _scrollBars == RichTextBoxScrollBars.Both ||
                     _scrollBars == RichTextBoxScrollBars.ForcedHorizontal ||
                     _scrollBars == RichTextBoxScrollBars.ForcedBoth;
            bool v = _scrollBars == RichTextBoxScrollBars.Vertical ||
                     _scrollBars == RichTextBoxScrollBars.Both ||
                     _scrollBars == RichTextBoxScrollBars.ForcedVertical ||
                     _scrollBars == RichTextBoxScrollBars.ForcedBoth;
            _field.SetScrollVisibility(h, v);
        }
    }
}

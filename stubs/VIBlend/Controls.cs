// Stand-in for VIBlend.WinForms.Controls (the VIBlend controls are not served): each control is the plain
// WinForms control it imitates, with the extra members that the parts' code sets or calls. Look-and-feel
// members (themes, colours, corners) are stored and not drawn.
using System;
using System.Drawing;
using System.Windows.Forms;
using VIBlend.Utilities;

namespace VIBlend.WinForms.Controls
{
    public enum enBorderStyle { None }
    public enum enButtonShapes { RoundedRectangle }
    public enum enColorStyle { Custom }
    public enum enThemes { Office2010Silver }
    public enum enumButtonStyle { Classic }
    public enum vBackgroundStyle { Image }
    public enum vButtonColors { Office2010Green }
    public enum vControlTextEffect { None }
    public enum vImageAlign { MiddleCenter }
    public enum DrawingAlignmentStyle { Center }
    public enum ProgressTextFormat { Percentage }

    [Flags]
    public enum vBackDrawModes { GradientFill = 1, GradientBorder = 2, InnerBorderColor = 4 }

    public class vButton : Button
    {
        /// <summary>Same values as <see cref="ContentAlignment"/>, so that either may be given to ImageAlign.</summary>
        public enum vButtonImageAlignment { MiddleLeft = ContentAlignment.MiddleLeft }

        public int BackColorAdjustment { get; set; }
        public vBackDrawModes BackDrawMode { get; set; }
        public Image BackImage { get => BackgroundImage; set => BackgroundImage = value; }
        /// <summary>Set either to a <see cref="vBackgroundStyle"/> or through its ImageAlign and ImageLayout.</summary>
        public object BackgroundStyle { get; set; } = new vButtonBackground();
        public Color BaseColor { get; set; }
        public LightStyle BaseStyle { get; set; }
        public new BorderStyle BorderStyle { get; set; }
        public Color ButtonClassicBorderColor { get; set; }
        public ButtonMode ButtonMode { get; set; }
        public enumButtonStyle ButtonStyle { get; set; }
        public vButtonColorScheme ColorScheme { get; } = new vButtonColorScheme();
        public vButtonColors ColorTable { get; set; }
        public int CornerRadiusBottomLeft { get; set; }
        public int CornerRadiusBottomRight { get; set; }
        public int CornerRadiusTopLeft { get; set; }
        public int CornerRadiusTopRight { get; set; }
        public int DesignerCornerRadius { get; set; }
        public bool DesignerSelectOnClick { get; set; }
        public Color GradientEndColor { get; set; }
        public Color GradientStartColor { get; set; }
        public bool ImageAlignToText { get; set; }
        public Color ImageBorderColor { get; set; }
        public int ImageListIndex { get => ImageIndex; set => ImageIndex = value; }
        public Size ImageSize { get; set; }
        public bool IsSplitButton { get; set; }
        public vButtonCorners RoundedConers { get; } = new vButtonCorners();
        public byte RoundedCornersMask { get; set; }
        public bool ScaleBackground { get; set; }
        public enButtonShapes Shape { get; set; }
        public vButtonShine Shine { get; } = new vButtonShine();
        public bool ShowArrow { get; set; }
        public bool ShowFocusBorders { get; set; }
        public bool ShowOnMouseOver { get; set; }
        public int SplitButtonSize { get; set; }
        public int SplitWidth { get; set; }
        /// <summary>Set either to a style enumeration value or through the members of <see cref="vButtonStyle"/>.</summary>
        public object Style { get; set; } = new vButtonStyle();
        public object SuperTip { get; set; }
        public Point TextLocation { get; set; }
        public enThemes Theme { get; set; }
        public string ThemeName { get; set; }
    }

    public class vButtonBackground
    {
        public vImageAlign ImageAlign { get; set; }
        public ImageLayout ImageLayout { get; set; }
    }

    public class vButtonColorScheme
    {
        public Color ButtonPressedBorderColor { get; set; }
        public Color ButtonPressedColor { get; set; }
        public Color ButtonSelectedColor { get; set; }
        public Color ButtonSelectedTextColor { get; set; }
        public Color FormTextColor { get; set; }
        public Color MdiButtonPressedBorderColor { get; set; }
        public Color MdiButtonPressedColor { get; set; }
        public Color MdiButtonSelectedColor { get; set; }
        public Color MdiButtonSelectedTextColor { get; set; }
        public bool UseFormColors { get; set; }
        public bool UseSystemColors { get; set; }
    }

    public class vButtonCorners
    {
        public bool BottomLeft { get; set; }
        public bool BottomRight { get; set; }
        public bool TopLeft { get; set; }
        public bool TopRight { get; set; }
        public int Radius { get; set; }
    }

    public class vButtonShine
    {
        public Color Color { get; set; }
    }

    public class vButtonStyle
    {
        public Color BackColorBegin { get; set; }
        public Color BackColorEnd { get; set; }
        public Color BorderColor { get; set; }
        public Color ForeColor { get; set; }
        public object ImageAlign { get; set; }
        public Color MouseOverBackColorBegin { get; set; }
        public Color MouseOverBackColorEnd { get; set; }
        public int ShapeRoundConerRadius { get; set; }
        public object TextAlign { get; set; }
    }

    public class vTabControl : TabControl
    {
        /// <summary>The pages, typed as <see cref="vTabPage"/>.</summary>
        public new vTabPageCollection TabPages => new vTabPageCollection(this);

        /// <summary>A page whose AllowSelection is false cannot be selected.</summary>
        protected override void OnSelecting(TabControlCancelEventArgs e)
        {
            if (e.TabPage is vTabPage page && !page.AllowSelection) e.Cancel = true;
            base.OnSelecting(e);
        }

        public vTabPage ActiveTabPage { get => SelectedTab as vTabPage; set => SelectedTab = value; }
        public Point BorderOffset { get; set; }
        public Font ButtonsFont { get; set; }
        public vTabControlColorTable ColorTable { get; set; }
        public vTabBarElementOrientation ElementOrientation { get; set; }
        public StringAlignment FullTextAlignment { get; set; }
    }

    public class vTabPage : TabPage
    {
        /// <summary>The panel that holds the page's controls: the page itself, so that a control shows and takes
        /// clicks whether it is added to the page or to its SurfaceArea.</summary>
        public Panel SurfaceArea => this;

        /// <summary>True makes this page the selected one of its tab control.</summary>
        public bool Active
        {
            get => Parent is TabControl tc && tc.SelectedTab == this;
            set { if (value && Parent is TabControl tc) tc.SelectedTab = this; }
        }

        public bool AllowSelection { get; set; } = true;
        public vTabPageAppearance Appearance { get; } = new vTabPageAppearance();
        public Point BorderOffset { get; set; }
        public Font ButtonFont { get; set; }
        public Color ButtonForeColor { get; set; }
        public string ButtonText { get => Text; set => Text = value; }
    }

    public class vTabPageCollection : System.Collections.IEnumerable
    {
        private readonly TabControl _owner;
        public vTabPageCollection(TabControl owner) { _owner = owner; }
        public int Count => _owner.TabPages.Count;
        public vTabPage this[int index] => (vTabPage)_owner.TabPages[index];
        public void Add(vTabPage page) => _owner.TabPages.Add(page);
        public System.Collections.IEnumerator GetEnumerator() => _owner.TabPages.GetEnumerator();
    }

    public class vTabPageAppearance
    {
        public bool AllowTextOverride { get; set; }
        public Color ForeColor { get; set; }
        public vTabPageImageTextRelation ImageTextRelation { get; set; }
    }

    public class vCircularProgressBar : ProgressBar
    {
        /// <summary>The ring is drawn over its parent: a transparent background is allowed.</summary>
        public vCircularProgressBar() => SetStyle(ControlStyles.SupportsTransparentBackColor, true);

        public event EventHandler ValueChanged;

        public new int Value
        {
            get => base.Value;
            set
            {
                if (base.Value == value) return;
                base.Value = value;
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>Ends the marquee spin that the bar shows while no value is known.</summary>
        public void StopSpin() => Style = ProgressBarStyle.Continuous;

        public Color BaseColor { get; set; }
        public FillStyles BaseFillStyle { get; set; }
        public Color BaseLineColor { get; set; }
        public float BaseRingWidth { get; set; }
        public Color BorderColor { get; set; }
        public int BorderWidth { get; set; }
        public Color CircleColor { get; set; }
        public int CircleWidth { get; set; }
        public FillStyles ColorificationFillStyle { get; set; }
        public bool EnableGlossyEffect { get; set; }
        public Color IndicatorColor { get; set; }
        public int IndicatorWidth { get; set; }
        public int InnerMargin { get; set; }
        public int InnerWidth { get; set; }
        public int OutterMargin { get; set; }
        public int OutterWidth { get; set; }
        public Color RingColor { get; set; }
        public int SecondCircleWidth { get; set; }
        public bool ShowPercentageSign { get; set; }
        public int SpinAccelleration { get; set; }
        public Color TextColor { get; set; }
        public ProgressTextFormat TextFormat { get; set; }
        public Padding TextMargin { get; set; }
        public bool TextVisible { get; set; }
        public enThemes Theme { get; set; }
    }

    public class vProgressBar : ProgressBar
    {
        public vControlTextEffect ControlTextEffect { get; set; }
        public bool EnableVisualStyles { get; set; }
        public vLookAndFeel LookAndFeel { get; } = new vLookAndFeel();
    }

    public class vLookAndFeel
    {
        public bool UseDefaultLookAndFeel { get; set; }
        public VIBlend.Theme.VIBlendTheme VIBlendTheme { get; set; }
    }

    public class SelectionEventArgs : EventArgs
    {
        public SelectionEventArgs(DateTime start, DateTime end) { Start = start; End = end; }
        public DateTime Start { get; }
        public DateTime End { get; }
    }

    public class vMonthCalendar : MonthCalendar
    {
        public event EventHandler<SelectionEventArgs> SelectionChanged;

        protected override void OnDateSelected(DateRangeEventArgs drevent)
        {
            base.OnDateSelected(drevent);
            SelectionChanged?.Invoke(this, new SelectionEventArgs(drevent.Start, drevent.End));
        }
    }

    public class vGroupBox : GroupBox
    {
        public enum Symbols { None }
        public Symbols Symbol { get; set; }
        public Size SymbolSize { get; set; }
        public System.Drawing.Drawing2D.DashStyle BorderStyle { get; set; }
        public int BorderThickness { get; set; }
        /// <summary>The font of the title; the box's Font stays that of its content.</summary>
        public Font TitleFont { get; set; }
    }

    public class vLabel : Label { }
    public class vListBox : ListBox { }
    public class vTextBox : TextBox { }
    public class vCheckBox : CheckBox { }
    public class vDateTimePicker : DateTimePicker { }

    public class vComboBox : ComboBox
    {
        /// <summary>A read-only combo keeps its value: the list does not open and typing is refused.</summary>
        public bool ReadOnly { get; set; }

        protected override void OnDropDown(EventArgs e)
        {
            if (ReadOnly) { DroppedDown = false; return; }
            base.OnDropDown(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (ReadOnly) e.Handled = true;
            base.OnKeyPress(e);
        }
    }
}

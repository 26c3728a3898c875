// Stand-in for the VIBlend WinForms controls library, which is not served. Each control is the
// matching WinForms control (a vButton is a Button, a vTabControl a TabControl...), with the
// appearance members that the designer code of parts 011 and 014 sets; they only hold their value.
using System.Drawing;
using System.Windows.Forms;

namespace VIBlend.Utilities
{
    public enum ButtonStyle { GroupBottom }
}

namespace VIBlend.WinForms.Controls
{
    public enum enThemes { Office2010Silver }
    public enum enColorStyle { Custom }
    public enum enButtonShapes { RoundedRectangle }
    public enum vImageAlign { MiddleCenter }
    public enum DrawingAlignmentStyle { Center }
    [System.Flags]
    public enum vBackDrawModes { GradientFill = 1, GradientBorder = 2, InnerBorderColor = 4 }

    /// <summary>A button's colours and shape. The designer code sets it from a style or a colour style.</summary>
    public class vButtonStyle
    {
        public Color BackColorBegin { get; set; }
        public Color BackColorEnd { get; set; }
        public Color BorderColor { get; set; }
        public Color ForeColor { get; set; }
        public Color MouseOverBackColorBegin { get; set; }
        public Color MouseOverBackColorEnd { get; set; }
        public DrawingAlignmentStyle ImageAlign { get; set; }
        public DrawingAlignmentStyle TextAlign { get; set; }
        public int ShapeRoundConerRadius { get; set; }
        public static implicit operator vButtonStyle(VIBlend.Utilities.ButtonStyle style) { return new vButtonStyle(); }
        public static implicit operator vButtonStyle(enColorStyle style) { return new vButtonStyle(); }
    }

    public class vColorScheme
    {
        public bool UseSystemColors { get; set; }
        public bool UseFormColors { get; set; }
        public Color FormTextColor { get; set; }
        public Color ButtonSelectedColor { get; set; }
        public Color ButtonSelectedTextColor { get; set; }
        public Color ButtonPressedColor { get; set; }
        public Color ButtonPressedBorderColor { get; set; }
        public Color MdiButtonSelectedColor { get; set; }
        public Color MdiButtonSelectedTextColor { get; set; }
        public Color MdiButtonPressedColor { get; set; }
        public Color MdiButtonPressedBorderColor { get; set; }
    }

    public class vRoundedCorners
    {
        public int Radius { get; set; }
        public bool TopLeft { get; set; }
        public bool TopRight { get; set; }
        public bool BottomLeft { get; set; }
        public bool BottomRight { get; set; }
    }

    public class vBackgroundStyle
    {
        public vImageAlign ImageAlign { get; set; }
        public ImageLayout ImageLayout { get; set; }
    }

    public class vButton : Button
    {
        private vButtonStyle _style = new vButtonStyle();
        public vButtonStyle Style { get { return _style; } set { _style = value ?? new vButtonStyle(); } }
        public enThemes Theme { get; set; }
        public enButtonShapes Shape { get; set; }
        public Color BaseColor { get; set; }
        public Color ImageBorderColor { get; set; }
        public byte RoundedCornersMask { get; set; }
        public object SuperTip { get; set; }
        public vBackDrawModes BackDrawMode { get; set; }
        public vColorScheme ColorScheme { get; } = new vColorScheme();
        public vRoundedCorners RoundedConers { get; } = new vRoundedCorners();
        public vBackgroundStyle BackgroundStyle { get; } = new vBackgroundStyle();
    }

    public class vTabControl : TabControl
    {
    }

    public class vTabPage : TabPage
    {
    }

    public class vListBox : ListBox
    {
    }
}

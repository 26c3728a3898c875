using System.Drawing;
using System.Drawing.Drawing2D;
using System.Xml;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// The names under which the shapes and the shape-name table read and write a parameter set,
    /// the colours and brush that only they use, and the two constructors they call: from a shape's
    /// styles (Extract_Styles) and from the XML of the saved parameters (Restauration_XML).
    /// The names of the first group stand for the fields of the class of the same meaning.
    /// </summary>
    internal partial class C__Sketch_Base_Shape_Parameters
    {
        public Color Color_Background_Color { get => BackgroundColor_Value; set => BackgroundColor_Value = value; }
        public Color Color_Contour { get => Line_Color_Value; set => Line_Color_Value = value; }
        public int Thickness_Line { get => Line_Thickness_Value; set => Line_Thickness_Value = value; }
        public string LabelString { get => Text_Value; set => Text_Value = value; }
        public double Text_Size { get => Font_Value; set => Font_Value = value; }
        public bool Text_Bold { get => Bold_Value; set => Bold_Value = value; }
        public bool Text_Italic { get => Italic_Value; set => Italic_Value = value; }
        public bool Text_Underline { get => Underline_Value; set => Underline_Value = value; }
        public HatchStyle Hatch_Select { get => (HatchStyle)HatchingPattern_Value; set => HatchingPattern_Value = (int)value; }

        /// <summary>The text font built from the family, size and bold/italic/underline flags.</summary>
        public Font Text_Font_Style
        {
            get
            {
                FontStyle style = FontStyle.Regular;
                if (Bold_Value) style |= FontStyle.Bold;
                if (Italic_Value) style |= FontStyle.Italic;
                if (Underline_Value) style |= FontStyle.Underline;
                return new Font(Font_Family_Value ?? FontFamily.GenericSansSerif.Name, (float)(Font_Value > 0 ? Font_Value : 12.0), style);
            }
            set
            {
                if (value == null) return;
                Font_Family_Value = value.FontFamily.Name;
                Font_Value = value.Size;
                Bold_Value = value.Bold;
                Italic_Value = value.Italic;
                Underline_Value = value.Underline;
            }
        }

        /// <summary>Background opacity in percent (0..100).</summary>
        public int Alfa_Value_Couleur_Fond { get; set; } = 100;
        public Color Text_Font_Color { get; set; } = Color.Black;
        public Color HatchBrushColor { get; set; } = Color.Black;
        /// <summary>Colours of the treads and risers of a staircase.</summary>
        public Color MarcheColor { get; set; } = Color.White;
        public Color ContreMarcheColor { get; set; } = Color.Gray;
        public Brush BrushToSet { get; set; }
        public C_Sketch_Properties ReadOnly_SketchProperties { get; set; }
        /// <summary>Width in pixels of the white zone drawn over a wall where a door opens.</summary>
        public int White_Zone_Mover_Size_In_Pixel_Forced { get; set; } = 10;

        /// <summary>
        /// Parameter set made from a shape's styles, in the order Extract_Styles gives them.
        /// </summary>
        public C__Sketch_Base_Shape_Parameters(bool _Mode_ReSize_Activated, bool _Mode_Dragg_Activated, bool _Is_Visible, int _Thickness_Line, int _Alfa_Value,
                                              Color _Color_Background, Color _Color_Contour, string _Text, double _Text_Size, Font _Text_Font,
                                              bool _Bold, bool _Italic, bool _Underline, HatchStyle _Hatch, C_Sketch_Properties _SketchProperties,
                                              DashStyle _DashStyle, Brush _Brush) : this()
        {
            Line_Thickness_Value = _Thickness_Line;
            Alfa_Value_Couleur_Fond = _Alfa_Value;
            BackgroundColor_Value = _Color_Background;
            Line_Color_Value = _Color_Contour;
            Text_Value = _Text;
            if (_Text_Font != null)
                Font_Family_Value = _Text_Font.FontFamily.Name;
            Font_Value = _Text_Size;
            Bold_Value = _Bold;
            Italic_Value = _Italic;
            Underline_Value = _Underline;
            HatchingPattern_Value = (int)_Hatch;
            ReadOnly_SketchProperties = _SketchProperties;
            DashStyle = _DashStyle;
            BrushToSet = _Brush;
        }

        /// <summary>
        /// Reads the next parameter element of the reader: its attributes name the values
        /// (colours as ARGB integers); a value that is absent keeps its default.
        /// </summary>
        public C__Sketch_Base_Shape_Parameters(XmlTextReader _XmlReader) : this()
        {
            while (_XmlReader.Read())
            {
                if (_XmlReader.NodeType != XmlNodeType.Element || !_XmlReader.HasAttributes)
                    continue;
                string v;
                if ((v = _XmlReader.GetAttribute("Color_Background_Color")) != null) BackgroundColor_Value = Color.FromArgb(int.Parse(v));
                if ((v = _XmlReader.GetAttribute("Color_Contour")) != null) Line_Color_Value = Color.FromArgb(int.Parse(v));
                if ((v = _XmlReader.GetAttribute("Text_Font_Color")) != null) Text_Font_Color = Color.FromArgb(int.Parse(v));
                if ((v = _XmlReader.GetAttribute("HatchBrushColor")) != null) HatchBrushColor = Color.FromArgb(int.Parse(v));
                if ((v = _XmlReader.GetAttribute("Thickness_Line")) != null) Line_Thickness_Value = int.Parse(v);
                if ((v = _XmlReader.GetAttribute("Alfa_Value_Couleur_Fond")) != null) Alfa_Value_Couleur_Fond = int.Parse(v);
                if ((v = _XmlReader.GetAttribute("DashStyle")) != null) DashStyle = (DashStyle)int.Parse(v);
                if ((v = _XmlReader.GetAttribute("LabelString")) != null) Text_Value = v;
                break;
            }
        }
    }
}

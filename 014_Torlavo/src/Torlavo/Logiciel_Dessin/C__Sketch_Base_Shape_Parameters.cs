/*
 * Holds the drawing style of a shape, in two groups: common settings (hatching index, background,
 * line and selection colours, line thickness, dash style) and text settings (text, font size and
 * family, bold, italic, underline). The parameterless constructor sets every field, taking the
 * colours from default_values.Current. The copy constructor copies only the line colour, selection
 * colour and thickness. It resets the dash style to solid, the text to empty and the font to its
 * fixed size and family. Hatching, background and the three text style flags are not set there, so
 * they keep their type defaults: 0, an empty Color and false.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Torlavo.Logiciel_Dessin
{
    internal partial class C__Sketch_Base_Shape_Parameters
    {
        /// <summary>
        /// Pramètres communs-------------
        /// </summary>
        int _HatchingPattern_Value;
        Color _BackgroundColor_Value;
        Color _Line_Color_Value;
        Color _Selection_Color_Value;
        int _Line_Thickness_Value;
        DashStyle _DashStyle;

        /// <summary>
        /// Parametres pour le text
        /// </summary>
        string _Text_Value;
        double _Font_Value;
        string _Font_Family_Value;
        bool _Bold_Value;
        bool _Italic_Value;
        bool _Underline_Value;

        /// <summary>
        /// Constructeurs
        /// </summary>
        public C__Sketch_Base_Shape_Parameters()
        {

            // Each default is set through its property, so it goes through the same setter as any
            // later change.
            HatchingPattern_Value = 0;
            BackgroundColor_Value = default_values.Current.BackgroundColor_Value_default;
            Line_Color_Value = default_values.Current.Line_Color_Value_default;
            Selection_Color_Value = default_values.Current.Selection_Color_Value_default;
            Line_Thickness_Value = 1;
            DashStyle = DashStyle.Solid;

            /// <summary>
            /// Parametres pour le text
            /// </summary>
            Text_Value = string.Empty;
            // The default font size is 12.0, with the family given by name.
            Font_Value = 12.0;
            Font_Family_Value = "Microsoft Sans Serif";
            Bold_Value = false;
            Italic_Value = false;
            Underline_Value = false;
        }

        /// <summary>
        /// Other shapes' drawing code, such as the sector's Draw_Shape, builds a copy with this
        /// constructor, so changing the copy's colour or thickness leaves the source object as it
        /// was.
        /// </summary>
        public C__Sketch_Base_Shape_Parameters(C__Sketch_Base_Shape_Parameters _C__Composant_Dessin_Parametres_Defauts)
        {

            Line_Color_Value = _C__Composant_Dessin_Parametres_Defauts.Line_Color_Value;
            Selection_Color_Value = _C__Composant_Dessin_Parametres_Defauts.Selection_Color_Value;
             Line_Thickness_Value = _C__Composant_Dessin_Parametres_Defauts.Line_Thickness_Value;
            // The dash style is not copied: it is always solid here.
            DashStyle = DashStyle.Solid;

            /// <summary>
            /// Parametres pour le text
            /// </summary>
            Text_Value = string.Empty;
            Font_Value = 12.0;
            Font_Family_Value = "Microsoft Sans Serif";
        }

        #region 'LES GETTERS ET SETTERS DES CARACTERISTIQUES'
        /// <summary>
        /// A plain int with no range check; the setter accepts any value.
        /// </summary>
        public int HatchingPattern_Value
        {
            get
            {
                return _HatchingPattern_Value;
            }

            set
            {
                _HatchingPattern_Value = value;
            }
        }

        public Color BackgroundColor_Value
        {
            get
            {
                return _BackgroundColor_Value;
            }

            set
            {
                _BackgroundColor_Value = value;
            }
        }

        public Color Line_Color_Value
        {
            get
            {
                return _Line_Color_Value;
            }

            set
            {
                _Line_Color_Value = value;
            }
        }

        public Color Selection_Color_Value
        {
            get
            {
                return _Selection_Color_Value;
            }

            set
            {
                _Selection_Color_Value = value;
            }
        }

        /// <summary>
        /// Stored as an int, so any fractional thickness computed by a caller is truncated before
        /// it is set.
        /// </summary>
        public int Line_Thickness_Value
        {
            get
            {
                return _Line_Thickness_Value;
            }

            set
            {
                _Line_Thickness_Value = value;
            }
        }

        public DashStyle DashStyle
        {
            get
            {
                return _DashStyle;
            }

            set
            {
                _DashStyle = value;
            }
        }

        public string Text_Value
        {
            get
            {
                return _Text_Value;
            }

            set
            {
                _Text_Value = value;
            }
        }

        /// <summary>
        /// A double with no range check.
        /// </summary>
        public double Font_Value
        {
            get
            {
                return _Font_Value;
            }

            set
            {
                _Font_Value = value;
            }
        }

        public string Font_Family_Value
        {
            get
            {
                return _Font_Family_Value;
            }

            set
            {
                _Font_Family_Value = value;
            }
        }

        public bool Bold_Value
        {
            get
            {
                return _Bold_Value;
            }

            set
            {
                _Bold_Value = value;
            }
        }

        public bool Italic_Value
        {
            get
            {
                return _Italic_Value;
            }

            set
            {
                _Italic_Value = value;
            }
        }

        public bool Underline_Value
        {
            get
            {
                return _Underline_Value;
            }

            set
            {
                _Underline_Value = value;
            }
        }
        #endregion


    }
}

using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

// The drawing engine's shared pieces that the shapes, the plan's properties and the program
// parameters name: the shape states, the default colours and the plan's origin, the geometry
// helpers, the constants of a plan, the measure units and the names of the hover handles, with
// only what those callers use.
namespace Torlavo.Logiciel_Dessin
{
    /// <summary>Where a shape stands in its life: being drawn, finished, or selected.</summary>
    internal enum C_Dessin_Status
    {
        Drawing_Started,
        Drawn_and_closed,
        Selected,
        Selection_On_Going
    }

    /// <summary>Handles and symbols of a shape that the mouse can be over.</summary>
    internal enum _enum_Parameter_Symbol_Hover
    {
        None,
        Symbol_Door_Left_Pt0,
        Symbol_Door_Left_Pt1,
        Door_Fixed_Width,
        Door_Garage_Opening_Length_Lock
    }

    /// <summary>How two straight shapes stand to each other.</summary>
    internal enum _enum_shape_relationship
    {
        none,
        colinear,
        parallel,
        perpendicular
    }

    internal enum _Suivi_Type_Mesure_
    {
        Millimetres,
        Inches
    }

    /// <summary>Default colours of the shapes and the origin of the plan.</summary>
    internal static class default_values
    {
        internal class C_Couleurs
        {
            public Color BackgroundColor_Value_default = Color.White;
            public Color Line_Color_Value_default = Color.Black;
            public Color Selection_Color_Value_default = Color.Purple;
            public Color Hint_Drawing_Color = Color.DodgerBlue;
        }

        internal class C_Adresse
        {
            /// <summary>
            /// Where, in pixels, the point (0 m, 0 m) of the shapes kept in metres (imported rooms)
            /// is drawn; their Y axis goes up from it.
            /// </summary>
            public Point Pt_sketch_Virtual;
        }

        public static C_Couleurs Current = new C_Couleurs();
        public static C_Adresse adresse_location = new C_Adresse();
    }

    /// <summary>Pen of the hint lines (lines and simple walls).</summary>
    internal static class UI_DamierColors
    {
        public static Pen Border_Hint_Pen = new Pen(Color.Black, 1);
    }

    /// <summary>The program's shared settings and helpers that the shapes reach.</summary>
    internal static class total_du_programme
    {
        internal class C_Fonctions
        {
            public int Min(int a, int b) { return Math.Min(a, b); }
            public int Max(int a, int b) { return Math.Max(a, b); }
            public Point Addition_Deux_Points(Point a, Point b) { return new Point(a.X + b.X, a.Y + b.Y); }
            public PointF AdditionDePoint(PointF a, PointF b) { return new PointF(a.X + b.X, a.Y + b.Y); }
            public PointF MultPointByNum(PointF a, float n) { return new PointF(a.X * n, a.Y * n); }
        }

        internal class C_Geometry
        {
            /// <summary>Angle in degrees (0..180) at c between the rays c->a and c->b.</summary>
            public double Points_Angle_Degree(Point a, Point b, Point c)
            {
                double a1 = Math.Atan2(a.Y - c.Y, a.X - c.X);
                double a2 = Math.Atan2(b.Y - c.Y, b.X - c.X);
                double d = Math.Abs(a1 - a2) * 180.0 / Math.PI;
                return d > 180.0 ? 360.0 - d : d;
            }
        }

        internal class C_Geo
        {
            public C_Geometry Geometry = new C_Geometry();
        }

        internal class C_Parametres_Plan
        {
            /// <summary>Pixels per metre of the walls and rooms drawn from measures.</summary>
            public double Echelle_Du_Plan_Des_Murs = Mdl_Plan_FonctionsPublics._Echelle_specifique_Formes_Carrrez_Dessinnes_dans_le_plan;
        }

        internal class C_Fenetre_Principale
        {
            public C_Parametres_Plan PARAMETRES_DU_PLAN = new C_Parametres_Plan();
        }

        public static C_Fonctions reference_Fonctions = new C_Fonctions();
        public static C_Geo Geo = new C_Geo();
        public static C_Fenetre_Principale TORLAVO_MAIN_FORM = new C_Fenetre_Principale();
    }

    /// <summary>Geometry of the drawing zone.</summary>
    internal static class _Sketch_Zone
    {
        /// <summary>Distance from p to the segment a-b.</summary>
        public static double Calcul_Distance_Seg_et_Pt(Point a, Point b, Point p)
        {
            double dx = b.X - a.X, dy = b.Y - a.Y;
            double l2 = dx * dx + dy * dy;
            double t = l2 == 0 ? 0 : Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / l2));
            double x = a.X + t * dx - p.X, y = a.Y + t * dy - p.Y;
            return Math.Sqrt(x * x + y * y);
        }

        /// <summary>
        /// True when pt lies within the circle of the given diameter around the centre and between
        /// the start angle and the start plus the sweep (degrees, clockwise on the screen as GDI+ draws).
        /// </summary>
        public static bool Is_Point_In_Sweep_Angle(Point centre, Point pt, int diametre, double startAngle, double sweepAngle)
        {
            double dx = pt.X - centre.X, dy = pt.Y - centre.Y;
            if (Math.Sqrt(dx * dx + dy * dy) > diametre / 2.0)
                return false;
            double angle = Math.Atan2(dy, dx) * 180.0 / Math.PI;
            double from = Math.Min(startAngle, startAngle + sweepAngle);
            double delta = ((angle - from) % 360 + 360) % 360;
            return delta <= Math.Abs(sweepAngle);
        }

        /// <summary>A point of the plan in pixels as whole metres from the plan's origin (Y up).</summary>
        public static Point Transpose_Pixel_En_Metre_2(Point pt)
        {
            double e = total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs;
            Point o = default_values.adresse_location.Pt_sketch_Virtual;
            return new Point((int)Math.Round((pt.X - o.X) / e), (int)Math.Round((o.Y - pt.Y) / e));
        }

        /// <summary>Horizontal distance of a point from the plan's origin, in whole metres.</summary>
        public static int Transpose_Pixel_En_Metre(Point pt)
        {
            return Transpose_Pixel_En_Metre_2(pt).X;
        }
    }

    /// <summary>Constants of a plan: default wall widths, cursor images, shape kinds.</summary>
    internal static class Class_Constantes_Sketch
    {
        internal static class Trace_Default
        {
            public const int Width_ExternalWalls = 20;
            public const int Width_InternalWalls = 10;
            public const int Maximum_WallThickness = 60;
        }

        /// <summary>Cursor images: both are blank.</summary>
        internal static class Image_Resources
        {
            public static Bitmap Image_Cursor_White = new Bitmap(32, 32);
            public static Bitmap Curseur_Image_Rotation = new Bitmap(32, 32);
        }

        internal class Shape_Type : C_Sketch_Shape_Type
        {
        }
    }

    /// <summary>Kinds of shape a tool draws.</summary>
    internal class C__Sketch_Shape_Names
    {
        internal enum ShapeChoice
        {
            Polyline
        }
    }

    /// <summary>
    /// Texts of the interface by class and number. No text table is held, so the
    /// key itself is given.
    /// </summary>
    internal static class Class_Multilingue
    {
        public static string Traduction(string _Classe, string _Numero)
        {
            return _Classe + "." + _Numero;
        }
    }

    /// <summary>Measure units and ranges.</summary>
    internal static class Mesure_Et_Echelle
    {
        internal class C_Systeme
        {
            /// <summary>Metres per unit of measure.</summary>
            public double Facteur_Multiplicatif;
        }

        public static C_Systeme Metric_System = new C_Systeme { Facteur_Multiplicatif = 0.001 };

        public static bool Is_Between_Both(double _min, double _max, double _valeur)
        {
            return _valeur >= _min && _valeur <= _max;
        }
    }

    internal static class __PUBLIC_FUNCTIONS
    {
        internal struct C_Angles
        {
            public double StartAngle;
            public double SweepAngle;
        }

        /// <summary>Unit of the lengths typed by the user (a _Suivi_Type_Mesure_).</summary>
        public static int enum_TYPE_MESURE_UTILISEE = (int)_Suivi_Type_Mesure_.Millimetres;

        /// <summary>
        /// An opening angle in degrees as the start of its quarter turn and the part of the
        /// quarter turn that is open (0..90): 135 gives 90 and 45.
        /// </summary>
        public static C_Angles Opening_Angle_Convert(int _angle)
        {
            int a = ((_angle % 360) + 360) % 360;
            int start = a / 90 * 90;
            return new C_Angles { StartAngle = start, SweepAngle = a - start };
        }
    }

    internal static class Mdl_Composants
    {
        public static string Get_Type_Composant(C__Sketch_Base_Shape _composant)
        {
            return _composant.Shape_Type_Name ?? _composant.GetType().Name;
        }
    }

    internal static class Controls_Extension
    {
        /// <summary>The colour of opposite hue, same saturation and lightness.</summary>
        public static Color ConvertHue(Color c)
        {
            int s = Math.Max(c.R, Math.Max(c.G, c.B)) + Math.Min(c.R, Math.Min(c.G, c.B));
            return Color.FromArgb(c.A, s - c.R, s - c.G, s - c.B);
        }
    }

    /// <summary>Values put into a text of the interface, by name.</summary>
    internal class DictionnaireObj : Dictionary<string, object>
    {
        public DictionnaireObj(System.Collections.IEnumerable _valeurs)
        {
            foreach (object o in _valeurs)
            {
                var kv = (KeyValuePair<string, object>)o;
                this[kv.Key] = kv.Value;
            }
        }
    }
}

namespace Torlavo
{
    /// <summary>The plan being edited and the mode it is in.</summary>
    internal static class O_SketchManager
    {
        internal enum C_Mode_Plan
        {
            Dessin
        }

        internal class C_Plan_Actif
        {
            public C_Mode_Plan SketchModeActuel = C_Mode_Plan.Dessin;
        }

        public static C_Plan_Actif ActiveSketch = new C_Plan_Actif();
    }

    /// <summary>The window the plan is drawn in.</summary>
    internal static class Sketch
    {
        public static Control Fenetre = new Control();

        public static IntPtr Handle
        {
            get { return Fenetre.Handle; }
        }

        public static void Refresh()
        {
            Fenetre.Refresh();
        }
    }
}

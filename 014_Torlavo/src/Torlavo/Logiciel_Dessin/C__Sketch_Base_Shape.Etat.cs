using System;
using System.Collections.Generic;
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// The members of the base shape that the shapes (the 20 shape classes) use: the construction
    /// from a parameter set, the drawing state, the reference points of an edit and the bounds.
    /// </summary>
    partial class C__Sketch_Base_Shape
    {
        /// <summary>Point where the last drag or edit started; every move is measured from it.</summary>
        public Point OldPt;
        /// <summary>Corners of the bounding box (smallest and largest X and Y).</summary>
        public Point MinP1;
        public Point MaxP1;
        /// <summary>Second point given while the shape was created (end direction of a sector).</summary>
        public Point secondpoint_for_creation;
        public int Index_du_point_selectionne;
        public C_Dessin_Status activeShapeStatus = C_Dessin_Status.Drawing_Started;
        public bool Is_Modified;
        public bool is_shape_Editable = true;
        /// <summary>Size in pixels of the handles drawn on the points of a selected shape.</summary>
        public int Diam_Noeuds = 10;
        /// <summary>Kind of the shape among C_Sketch_Shape_Type's names.</summary>
        public string Shape_Type { get; set; }
        /// <summary>Drawing style of this shape, set at construction.</summary>
        public C__Sketch_Base_Shape_Parameters C_shape_dessin_parametres;
        /// <summary>Plan the shape belongs to, for the drawing done outside Draw_Shape.</summary>
        protected C_Sketch_Properties __C_Sketch_Properties;

        // Mouse hover state of the editor: which handle or symbol of the shape is under the cursor.
        public _enum_Parameter_Symbol_Hover _Type_Temporal_Shape;
        public _enum_Parameter_Symbol_Hover Mouse_Hover_Point_Property;
        public _enum_Parameter_Symbol_Hover Mouse_Hover_ComplementaryProperty;
        public _enum_Parameter_Symbol_Hover Position_Relative_To;

        public C__Sketch_Base_Shape()
        {
            this.Points = new List<Point>();
            this.Is_Visible = true;
        }

        /// <summary>
        /// A shape made from a parameter set takes its style from it and keeps it.
        /// </summary>
        public C__Sketch_Base_Shape(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants) : this()
        {
            this.C_shape_dessin_parametres = __Parametres_Defaut_Composants;
            this.Apply_Style_From_Parameters(__Parametres_Defaut_Composants);
            this.Pen_Value = new Pen(this.Color_Foreground_Color, Math.Max(1, this.Thickness_Line_Value));
            this.__C_Sketch_Properties = this.ReadOnly_SketchProperties;
        }

        public C__Sketch_Base_Shape_Parameters Get_Sketch_Base_Shape_Parameter()
        {
            return this.C_shape_dessin_parametres;
        }

        /// <summary>The points in the order they were given.</summary>
        public List<Point> PointsFromBeginningToEnd
        {
            get { return this.Points; }
        }

        /// <summary>
        /// Adds a point given by the user; the shape is complete once it has two points.
        /// </summary>
        public bool Add_Point(ref Point pt)
        {
            this.Points.Add(pt);
            this.Calculate_MinMax_Coordinates();
            if (this.Points.Count < 2)
                return false;
            this.activeShapeStatus = C_Dessin_Status.Drawn_and_closed;
            return true;
        }

        /// <summary>
        /// True when pt lies on one of the handles drawn on the shape's points.
        /// </summary>
        public bool Is_Over_Edit_Zone(Point pt)
        {
            foreach (Point p in this.Points)
            {
                if (Math.Abs(p.X - pt.X) <= this.Diam_Noeuds / 2 && Math.Abs(p.Y - pt.Y) <= this.Diam_Noeuds / 2)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Rebuilds a two-point line from the point where the creation started (OldPt) in the
        /// direction of its second point.
        /// </summary>
        protected void Create_Line_In_Direction()
        {
            this.Points.Add(this.OldPt);
            this.Points.Add(this.secondpoint_for_creation);
            this.Calculate_MinMax_Coordinates();
        }
    }
}

using System;
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// What the door's resizing calls: the opening angle worked out
    /// from its points, a point brought back onto the door's line, and how the door stands to the
    /// shape it is linked to.
    /// </summary>
    partial class C_Shape_Door_Right
    {
        /// <summary>
        /// Opening angle from the hinge (first point), the closed leaf (second) and the open leaf
        /// (third point).
        /// </summary>
        private void Process_Automatic_Angle_Management()
        {
            if (this.Points.Count < 3)
                return;
            double angle = total_du_programme.Geo.Geometry.Points_Angle_Degree(this.Points[1], this.Points[2], this.Points[0]);
            this.opening_angle = (int)Math.Round(Math.Min(90.0, angle));
        }

        /// <summary>The point of the line a-b nearest to c, where c is brought after a move.</summary>
        private static Point Process_Relativity_After_Move(Point a, Point b, Point c)
        {
            double dx = b.X - a.X, dy = b.Y - a.Y;
            double l2 = dx * dx + dy * dy;
            if (l2 == 0)
                return a;
            double t = ((c.X - a.X) * dx + (c.Y - a.Y) * dy) / l2;
            return new Point((int)Math.Round(a.X + t * dx), (int)Math.Round(a.Y + t * dy));
        }

        /// <summary>
        /// Relation of the door's first segment to the other shape's: colinear, parallel,
        /// perpendicular (within a degree), or none.
        /// </summary>
        private _enum_shape_relationship Build_Object_Relationship(C__Sketch_Base_Shape _Autre)
        {
            if (this.Points.Count < 2 || _Autre == null || _Autre.Points.Count < 2)
                return _enum_shape_relationship.none;
            Point a = this.Points[0], b = this.Points[1], c = _Autre.Points[0], d = _Autre.Points[1];
            double a1 = Math.Atan2(b.Y - a.Y, b.X - a.X), a2 = Math.Atan2(d.Y - c.Y, d.X - c.X);
            double diff = Math.Abs((a1 - a2) * 180.0 / Math.PI) % 180.0;
            if (Math.Abs(diff - 90.0) < 1.0)
                return _enum_shape_relationship.perpendicular;
            if (diff < 1.0 || diff > 179.0)
                return _Sketch_Zone.Calcul_Distance_Seg_et_Pt(a, b, c) < 1.0 || Math.Abs((b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)) < 1.0
                    ? _enum_shape_relationship.colinear : _enum_shape_relationship.parallel;
            return _enum_shape_relationship.none;
        }
    }
}

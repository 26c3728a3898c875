using System.Collections.Generic;
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// What an imported room uses: the holes of the room, where the
    /// room stands on the plan (its origin, in pixels), its outline colours and the size
    /// Calculate_MinMax_Coordinates works out.
    /// </summary>
    partial class C_Shape_Imported_Room
    {
        public List<List<Point>> Pts_hole = new List<List<Point>>();
        public C_Adresse_Position _adresse_position = new C_Adresse_Position(default_values.adresse_location.Pt_sketch_Virtual);
        public int totalpourcentage;
        Color couleurs_na_resresh_dessin = Color.Black;
        Color couleurs_na_resresh_dessin_sol = Color.SaddleBrown;
    }

    /// <summary>A position on the plan, in pixels.</summary>
    internal struct C_Adresse_Position
    {
        public double x;
        public double y;

        public C_Adresse_Position(Point pt)
        {
            x = pt.X;
            y = pt.Y;
        }
    }
}

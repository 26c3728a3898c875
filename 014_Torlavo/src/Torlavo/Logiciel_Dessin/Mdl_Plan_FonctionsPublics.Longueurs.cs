using System;
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    internal sealed partial class Mdl_Plan_FonctionsPublics
    {
        /// <summary>
        /// Length of the stroke from one point to the other, in pixels.
        /// </summary>
        public static double Calculer_LongueurTrait(Point _point1, Point _point2)
        {
            double dx = _point2.X - _point1.X;
            double dy = _point2.Y - _point1.Y;
            return Math.Sqrt(dx * dx + dy * dy);
        }
    }
}

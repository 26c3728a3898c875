/*
 * Shape whose constructor keeps only its second point, as OldPt.
 */
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    class C_Shape_Line_Test : C__Sketch_Base_Shape
    {
        public C_Shape_Line_Test(Point Pt1, Point Pt2)
        {
            OldPt = Pt2;
        }
    }
}

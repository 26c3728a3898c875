/*
 * Groups public, writable fields holding several points and paired before/after values of one
 * corrected point. It also holds the raw MouseEventArgs behind the before value.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Torlavo.Logiciel_Dessin
{
    class C_Sketch_HistoryTrace
    {
            public Point Pt_Depart_PieceFermee;
            public Point Dernier_PointClique;
            public Point Previous_Point;
            public Point Point_Before_Correction_Filter_Grid_Scale_Resolution;
            public Point Point_After_Correction_Filter_Grid_Scale_Resolution;
            /// <summary>
            /// This keeps the event object itself, so its X and Y match the before point only if
            /// the caller stores both from the same event.
            /// </summary>
            public MouseEventArgs Point_Before_Correction_Filter_Grid_Scale_Resolution_MouseEventArgs;
        }
}

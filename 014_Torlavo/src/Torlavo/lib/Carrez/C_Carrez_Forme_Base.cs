/*
 * Holds the state the Carrez shape classes share: the room being worked on, a zoom factor and the
 * Is_From_Plan_Avacement flag, each behind a plain get/set property. C_Carrez_Forme_Avancement
 * sets the room in its constructor and reads it through Formes_ComplexesEnCours.
 */
using System;
using System.Windows.Forms;
using System.Drawing;


using Torlavo.Triangulation; 
using Torlavo.StructureDynamique; 
using Torlavo.GestionSqlXML;
using Torlavo.lib.Dashboard;
using Torlavo.ObjetsListe;


namespace Torlavo.lib.Carrez
{
    class C_Carrez_Forme_Base
    {
        /// <summary>
        /// As a double field, it is 0 until Zoom is set.
        /// </summary>
        private double _Zoom;

        private C_Formes_Complexes _Formes_ComplexesEnCours;
        private Boolean _Is_From_Plan_Avacement;


        public C_Carrez_Forme_Base()
        {

        }


        public double Zoom { get { return _Zoom; } set { _Zoom = value; } }
        public Boolean Is_From_Plan_Avacement { get { return _Is_From_Plan_Avacement; } set { _Is_From_Plan_Avacement = value; } }
        public C_Formes_Complexes Formes_ComplexesEnCours { get { return _Formes_ComplexesEnCours; } set { _Formes_ComplexesEnCours = value; } }


        internal void Graphic_Zoom_DrawEllipse(ref Graphics _Graphic, Pen _Pen, Point _point, int _width)
        {
        }

        internal void Graphic_Zoom_FillEllipse(ref Graphics _Graphic, Brush _Brush, Point _point, int _width)
        {
        }


        internal void Graphic_Zoom_DrawLine(ref Graphics _Graphic, Pen _Pen, Point _point1, Point _point2)
        {
        }
        internal void Graphic_Zoom_DrawLine(ref Graphics _Graphic, Pen _Pen, int _x1, int _y1, int _x2, int _y2)
        {
        }


        internal void Graphic_Zoom_DrawArc(ref Graphics _Graphic, Pen _Pen, Rectangle _Rectangle, float _StartAngle, float _SweepAngle)
        {
        }


        internal void Graphic_Zoom_DrawString(ref Graphics _Graphic, string _text, Font _Font, Brush _Brush, Point _point)
        {
        }

        /// <summary>
        /// Gives (0,0) whatever point is passed in.
        /// </summary>
        internal Point Zoom_traitement(Point _point)
        {
            return new Point();
        }

        /// <summary>
        /// Hands back the very event arguments it receives, so the mouse position reaches callers
        /// unchanged.
        /// </summary>
        public MouseEventArgs Graphic_Zoom_Mouse_Pointer(MouseEventArgs e)
        {
            return e;
        }

    }
}

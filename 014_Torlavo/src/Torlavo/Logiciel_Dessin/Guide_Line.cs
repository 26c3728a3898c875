/*
 * Holds a line segment as a start Point and an end Point, each read and replaced through its own
 * property.
 */
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    class Guide_Line
    {
        private Point _m_StartPoint;
        private Point _m_EndPoint;

        public Guide_Line(Point _p1, Point _p2) {}

        #region GET/SET METHODS_FOR_POINTS
        /// <summary>
        /// The setter stores the value with no check against EndPoint, so the two ends may be equal
        /// or in any order.
        /// </summary>
        public Point StartPoint
        {
            get
            {
                return this._m_StartPoint;
            }
            set
            {
                this._m_StartPoint = value;
            }
        }

        public Point EndPoint
        {
            get
            {
                return this._m_EndPoint;
            }
            set
            {
                this._m_EndPoint = value;
            }
        }
        #endregion
    }
}

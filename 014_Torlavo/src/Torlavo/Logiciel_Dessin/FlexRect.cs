using System.Drawing;
using System.Windows.Forms;


// Classe dédiée au maniement des Rectangles flexibles (selection par drag and drop
// de la souris) sur le dessin.
// Ceux-ci définissent les niveaux de zoom.

namespace Torlavo.Logiciel_Dessin
{
    class FlexRect
    {
        /// <summary>
        /// The anchor of the drag, recorded by Start. Later mouse positions passed to UpdateRect
        /// are measured against it.
        /// </summary>
        private Point _m_initPoint;
        /// <summary>
        /// The rectangle built from the drag. Rect and Size return Rectangle and Size values, which
        /// are struct copies, so changing them does not affect this instance.
        /// </summary>
        private Rectangle ret_rect;

        public FlexRect() {}

        /// <summary>
        /// Begins a drag. Call it before UpdateRect, and call Close_Rect when the mouse is
        /// released.
        /// </summary>
        public void Start(Point _init_point)
        {
        }

        public void UpdateRect(Point _cur_point)
        {
        }

        public void Close_Rect()
        {
        }
        public Rectangle Rect
        {
            get
            {
                return new System.Drawing.Rectangle();
            }
        }
        public int X
        {
            get
            {
                return 0;
            }
        }
        public int Y
        {
            get
            {
                return 0;
            }
        }

        public Point InitPoint
        {
            get
            {
                return this._m_initPoint;
            }
        }
        public Size Size
        {
            get
            {
                return new Size();
            }
        }
        /// <summary>
        /// Reports whether there is a rectangle selected. Check it before using Rect to set the
        /// zoom level.
        /// </summary>
        public bool Empty
        {
            get { return true; }
        }
    }
}

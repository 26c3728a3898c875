/*
 * Groups two base sketch shapes with a Point_Jonction. Each is a plain get/set property with no
 * checks, so both shapes start null and the point starts at (0,0).
 */
using System.Drawing;


namespace Torlavo.Logiciel_Dessin
{
    class C_Shapes_To_Be_Rounded
    {
            private C__Sketch_Base_Shape _Forme_1;
            private C__Sketch_Base_Shape _Forme_2;
            private Point _Point_Jonction;


            public C__Sketch_Base_Shape Forme_1
            {
                set
                {
                    _Forme_1 = value;
                }
                get
                {
                    return _Forme_1;
                }
            }

            /// <summary>
            /// Nothing here requires Forme_2 to differ from Forme_1; the same instance can be
            /// assigned to both.
            /// </summary>
            public C__Sketch_Base_Shape Forme_2
            {
                set
                {
                    _Forme_2 = value;
                }
                get
                {
                    return _Forme_2;
                }
            }

            /// <summary>
            /// Point is a struct, so the getter returns a copy. Changing X on the result leaves the
            /// stored value as it was, so assign a whole new Point instead.
            /// </summary>
            public Point Point_Jonction
            {
                set
                {
                    _Point_Jonction = value;
                }
                get
                {
                    return _Point_Jonction;
                }
            }
    }
}

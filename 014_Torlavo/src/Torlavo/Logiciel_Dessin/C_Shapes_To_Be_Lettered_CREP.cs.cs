/*
 * Pairs a base sketch shape with an integer Point_depart_Lettrage. Both are plain get/set
 * properties, so the shape is null and the integer is zero until they are set.
 */
namespace Torlavo.Logiciel_Dessin
{
    class C_Shapes_To_Be_Lettered_CREP
    {
            private C__Sketch_Base_Shape _Forme;
            private int _Point_depart_Lettrage;

            public C__Sketch_Base_Shape Forme
            {
                set
                {
                    _Forme = value;
                }
                get
                {
                    return _Forme;
                }
            }

            /// <summary>
            /// The value is not checked against the shape's points, and any int, including a
            /// negative one, is accepted.
            /// </summary>
            public int Point_depart_Lettrage
            {
                set
                {
                    _Point_depart_Lettrage = value;
                }
                get
                {
                    return _Point_depart_Lettrage;
                }
            }
    }

}

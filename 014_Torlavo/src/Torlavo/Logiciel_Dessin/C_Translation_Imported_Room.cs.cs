/*
 * Holds the state for one hovered imported room and up to two selected ones. For each of the
 * three, it keeps the room shape, a string Index_Droite and an integer Index_Point. A separate
 * double holds the spacing between two lines. Every property is a plain get/set with no checks, so
 * the three slots can be filled or cleared in any order. Nothing here compares the selections or
 * computes the spacing from them.
 */
namespace Torlavo.Logiciel_Dessin
{
    class C_Translation_Imported_Room
    {       
            /// <summary>
            /// Null until something is hovered; clearing the hover state means assigning null here.
            /// </summary>
            private C_Shape_Imported_Room _FormeCarrez_Survolee;
            /// <summary>
            /// Index_Droite is a string while Index_Point is an int, so the two cannot be compared
            /// directly.
            /// </summary>
            private string _FormeCarrez_Survolee_Index_Droite;
            /// <summary>
            /// Defaults to 0, which is also a valid first index, so zero alone does not mean that
            /// no point is set.
            /// </summary>
            private int _FormeCarrez_Survolee_Index_Point;
            /// <summary>
            /// Selection 1 and selection 2 are separate slots, and the same room may be assigned to
            /// both.
            /// </summary>
            private C_Shape_Imported_Room _FormeCarrez_Selectionnee1;
            private string _FormeCarrez_Selectionnee1_Index_Droite;
            private int _FormeCarrez_Selectionnee1_Index_Point;
            private C_Shape_Imported_Room _FormeCarrez_Selectionnee2;
            private string _FormeCarrez_Selectionnee2_Index_Droite;
            private int _FormeCarrez_Selectionnee2_Index_Point;
            /// <summary>
            /// Stays 0 until assigned, and is not recomputed when the selections change.
            /// </summary>
            private double _FormeCarrez_Ecartement_entre_les_droites;


            public C_Shape_Imported_Room FormeCarrez_Survolee
            {
                set
                {
                    _FormeCarrez_Survolee = value;
                }
                get
                {
                    return _FormeCarrez_Survolee;
                }
            }

            public string FormeCarrez_Survolee_Index_Droite
            {
                set
                {
                    _FormeCarrez_Survolee_Index_Droite = value;
                }
                get
                {
                    return _FormeCarrez_Survolee_Index_Droite;
                }
            }

            /// <summary>
            /// Accepts any double, including negative values, NaN and zero.
            /// </summary>
            public double FormeCarrez_Ecartement_entre_les_droites
            {
                set
                {
                    _FormeCarrez_Ecartement_entre_les_droites = value;
                }
                get
                {
                    return _FormeCarrez_Ecartement_entre_les_droites;
                }
            }

            public int FormeCarrez_Survolee_Index_Point
            {
                set
                {
                    _FormeCarrez_Survolee_Index_Point = value;
                }
                get
                {
                    return _FormeCarrez_Survolee_Index_Point;
                }
            }

            public C_Shape_Imported_Room FormeCarrez_Selectionnee1
            {
                set
                {
                    _FormeCarrez_Selectionnee1 = value;
                }
                get
                {
                    return _FormeCarrez_Selectionnee1;
                }
            }

            public string FormeCarrez_Selectionnee1_Index_Droite
            {
                set
                {
                    _FormeCarrez_Selectionnee1_Index_Droite = value;
                }
                get
                {
                    return _FormeCarrez_Selectionnee1_Index_Droite;
                }
            }

            public int FormeCarrez_Selectionnee1_Index_Point
            {
                set
                {
                    _FormeCarrez_Selectionnee1_Index_Point = value;
                }
                get
                {
                    return _FormeCarrez_Selectionnee1_Index_Point;
                }
            }

            /// <summary>
            /// Filling this slot does not require FormeCarrez_Selectionnee1 to be set first.
            /// </summary>
            public C_Shape_Imported_Room FormeCarrez_Selectionnee2
            {
                set
                {
                    _FormeCarrez_Selectionnee2 = value;
                }
                get
                {
                    return _FormeCarrez_Selectionnee2;
                }
            }

            public string FormeCarrez_Selectionnee2_Index_Droite
            {
                set
                {
                    _FormeCarrez_Selectionnee2_Index_Droite = value;
                }
                get
                {
                    return _FormeCarrez_Selectionnee2_Index_Droite;
                }
            }

            public int FormeCarrez_Selectionnee2_Index_Point
            {
                set
                {
                    _FormeCarrez_Selectionnee2_Index_Point = value;
                }
                get
                {
                    return _FormeCarrez_Selectionnee2_Index_Point;
                }
            }
    }

}

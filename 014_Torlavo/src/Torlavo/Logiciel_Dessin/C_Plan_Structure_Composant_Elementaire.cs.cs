/*
 * This is a plain data holder for one elementary plan component. Each public property is a bare
 * get/set over its own private field, with no validation, no defaults and no change notification.
 * The point list, the image and the extreme-points array are reference types, so they are stored
 * as the very objects passed in, and later changes the caller makes through those references show
 * through this instance. Color, Size and Point are structs and are copied on every get and set.
 * Members never assigned keep C# defaults: null references, zero doubles, an empty Color and a
 * zero Size.
 */
using System;
using System.Collections.Generic;
using System.Drawing;


namespace Torlavo.Logiciel_Dessin
{
    class C_Plan_Structure_Composant_Elementaire
    {
            /// <summary>
            /// Null until assigned, and no code in this class derives it from the other members.
            /// </summary>
            private C_Sketch_Structure_Shape_Simple _Type_Composant_Elt;
            /// <summary>
            /// The same List instance the caller assigned, shared rather than duplicated.
            /// </summary>
            private List<Point> _Points;
            /// <summary>
            /// _Point0 and _Point1 have no property, so only code inside this class can read or
            /// write them.
            /// </summary>
            private Point _Point0;
            private Point _Point1;
            private string _Text;
            private Double _Police;
            private Double _EpaisseurTrait;
            private C_Sketch_Structure_Shape_Simple_Type_Line _Type_Trait;
            private Color _Couleur;
            /// <summary>
            /// This class never disposes the Image, so releasing it stays with the code that
            /// created it.
            /// </summary>
            private System.Drawing.Image _DataImage;
            private System.Drawing.Size _DataImage_Size_Max;
            private System.Drawing.Point[] _DataImage_Pointsextremes;

            public C_Sketch_Structure_Shape_Simple Type_Composant_Elt
            {
                set
                {
                    _Type_Composant_Elt = value;
                }
                get
                {
                    return _Type_Composant_Elt;
                }
            }

            /// <summary>
            /// Returns the stored list itself, so Add or Remove on the result changes this
            /// component's points directly.
            /// </summary>
            public List<Point> Points
            {
                set
                {
                    _Points = value;
                }
                get
                {
                    return _Points;
                }
            }

            public string Text
            {
                set
                {
                    _Text = value;
                }
                get
                {
                    return _Text;
                }
            }

            public double Police
            {
                set
                {
                    _Police = value;
                }
                get
                {
                    return _Police;
                }
            }

            public double EpaisseurTrait
            {
                set
                {
                    _EpaisseurTrait = value;
                }
                get
                {
                    return _EpaisseurTrait;
                }
            }

            public C_Sketch_Structure_Shape_Simple_Type_Line Type_Trait
            {
                set
                {
                    _Type_Trait = value;
                }
                get
                {
                    return _Type_Trait;
                }
            }

            public Color Couleur
            {
                set
                {
                    _Couleur = value;
                }
                get
                {
                    return _Couleur;
                }
            }
   
            /// <summary>
            /// Handing in a new Image does not dispose the previous one; the caller must do that if
            /// it is no longer needed.
            /// </summary>
            public System.Drawing.Image DataImage
            {
                set
                {
                    _DataImage = value;
                }
                get
                {
                    return _DataImage;
                }
            }

            /// <summary>
            /// Assigning this does not resize DataImage; the value is only stored, and it reads as
            /// 0 x 0 until set.
            /// </summary>
            public System.Drawing.Size DataImage_Size_Max
            {
                set
                {
                    _DataImage_Size_Max = value;
                }
                get
                {
                    return _DataImage_Size_Max;
                }
            } 

            /// <summary>
            /// The array is stored and returned by reference, so writing
            /// dataImage_Pointsextremes[0] = p through either side changes what every holder sees.
            /// </summary>
            public System.Drawing.Point[] DataImage_Pointsextremes
            {
                set
                {
                    _DataImage_Pointsextremes = value;
                }
                get
                {
                    return _DataImage_Pointsextremes;
                }
            }       
    }

}

/*
 * A sketch shape that takes points one by one. Its point methods, drawing, dragging and resizing
 * change nothing. Every query here answers with a fixed value: true for the flags, hit tests and
 * point additions, and an empty rectangle for the lettering area.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;

namespace Torlavo.Logiciel_Dessin
{
    internal class C_Shape_Polygon : C__Sketch_Base_Shape
    {
        private bool _Is_Lettrage_CREP;
        private bool[] _point_reels;

        /// <summary>
        /// The getter answers true in every case, and the setter does not change what it returns.
        /// </summary>
        public bool Is_Lettrage_CREP
        {
            get
            {
                return true;
            }

            set
            {
            }
        }

       
        public C_Shape_Polygon(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants)
        {
        }

        /// <summary>
        /// Answers true at once, so a caller will treat the shape as large enough before any point
        /// is added.
        /// </summary>
        public bool MinimumSizeReady()
        {
            return true;
        }

        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
        }

        // Méthode de determiner lettre  
        public RectangleF Determiner_RectangleSelectionLettrageCREP_rectangle_Lettre(Graphics g, bool _txt_a_mettre_dans_la_forme, Point Point_1, Point Point_2, string Texte, Font Police)
        {
            // Returns an empty rectangle whatever the points, text and font are.
            return default(RectangleF);
        }

        public override void Drag_Shape(Point Pt)
        {
        }

        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
        }

        public override void Update_Sketch_Dimension_Zone()
        {
        }

        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            // Reports a hit for every cursor position and leaves the list of matching points
            // untouched.
            return true;
        }

        public override bool Add_Point_Permanent(ref Point _pt)
        {
            // Accepts each point, returning true without changing the point passed by reference.
            return true;
        }

        public override void Add_Point_Temporal(Point pt)
        {
        }

        /// <summary>
        /// Answers true whatever points have been added.
        /// </summary>
        public bool Is_Dernier_Point_Reel()
        {
            return true;
        }

        public void Definir_Dernier_Point_Reel()
        {
        }
    }
}

using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Drawing.Text;

namespace Torlavo.Logiciel_Dessin
{
    // classe Arc
    internal class C_Shape_Arc : C__Sketch_Base_Shape
    {
        // constructeur
        public C_Shape_Arc(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants)
        {
        }

        /// <summary>
        /// Draws the arc onto the given Graphics for the named layer. Export and selection
        /// highlighting are chosen through the optional flags.
        /// </summary>
        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
        }

        private RectangleF recttxt(Graphics g)
        {
            return default(RectangleF);
        }

        // fonction : Ajouter un nouveau point definitif
        public override bool Add_Point_Permanent(ref Point pt)
        {
            // The point is passed by ref, so the arc can change the caller's copy.
            return true;
        }

        // fonction : Ajouter nouveau point temporaire
        public override void Add_Point_Temporal(Point pt)
        {
        }

        // fonction de deplacement d'un dessin
        public override void Drag_Shape(Point Pt)
        {
        }

        // fonction de redimensionnement d un dessin
        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
        }

        public override void Update_Sketch_Dimension_Zone()
        {
        }


        // fonction tester la pertinence du curseur de la souris pour selection
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            return true;
        }

        // méthode pour avoir l'aspect modifié du dessin en mode sélected par rapport à sa position
        public override void Draw_Shape_In_Selected_Mode(Graphics graphic, C__Sketch_Base_Shape dessin, double marge)
        {
        }

        // fonction qui calcule l'angle de depart
        public double StartAngle()
        {
            // Start angle of the arc, to be paired with SweepAngle when drawing.
            return 0;
        }

        // fonction qui calcule l'angle de ballayage
        public double SweepAngle()
        {
            // Sweep angle measured from StartAngle.
            return 0;
        }
    }

}

using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Circle shape.
    /// </summary>
    internal class C_Shape_Circle : C__Sketch_Base_Shape
    {
        // constructeur
        public C_Shape_Circle(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants)
        { }

        /// <summary>
        /// Draws the circle for the named layer. The optional flags cover image export and
        /// highlighting when the circle is selected.
        /// </summary>
        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
        }

        private RectangleF recttxt(Graphics g)
        {
            return default(RectangleF);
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

        // Fonction Ajouter un nouveau point definitif avec modification du point
        public bool Ajouter_Un_Point_Permanent_avec_modif_point(ref Point pt)
        {
            // This takes the point by ref, unlike the plain add, so the caller receives the point
            // as the circle changed it.
            return true;
        }
    }

}

using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Straight stair shape. The step count can be computed or fixed by hand, and the arrow
    /// direction can be reversed.
    /// </summary>
    internal class C_Shape_Stair : C__Sketch_Base_Shape
    {
        
        private int _Steps_Count;
        private Point Point_Temp;
        private bool _Is_Inverted_Arrow;
        private int _Steps_Count_Manualy_Fixed;

        public bool Is_Inverted_Arrow
        {
            get
            {
                return true;
            }

            set
            {
            }
        }

        /// <summary>
        /// Step count entered by hand, kept apart from the computed count in Steps_Count.
        /// </summary>
        public int Steps_Count_Manualy_Fixed
        {
            get
            {
                return 0;
            }

            set
            {
            }
        }

        /// <summary>
        /// Read-only step count, with no setter.
        /// </summary>
        public int Steps_Count
        {
            get
            {
                return 0;
            }
        }

        // Constructeur
        public C_Shape_Stair(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants, int _Nombre_Marches = 0)
        {
        }

        /// <summary>
        /// Draws the stair for the named layer. The optional flags cover image export and
        /// highlighting when the stair is selected.
        /// </summary>
        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {

        }

        // calcul le rectangle du texte pour la selection du texte
        private RectangleF recttxt(Graphics g)
        {
            return default(RectangleF);
        }

        // Ajouter un nouveau point definitif
        public override bool Add_Point_Permanent(ref Point pt)
        {
            // The point is passed by ref, so the stair can change the caller's copy.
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

    }

}

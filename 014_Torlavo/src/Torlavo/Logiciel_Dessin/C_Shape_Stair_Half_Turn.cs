using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Classe C_Shape_Stair_Half_Turn
    /// </summary>
    internal class C_Shape_Stair_Half_Turn : C__Sketch_Base_Shape
    {
        #region "parametres"
        /// <summary>
        /// Half-turn stair shape. Its settings mirror the straight stair, plus an extra step-count
        /// flag and a third point, pt_3.
        /// </summary>
        private int _Steps_Count;
        private bool _Is_Inverted_Arrow;
        private int _Steps_Count_Manualy_Fixed;
        private bool _Steps_Count_For_Inter_Staires;
        private Point pt_3;
        #endregion

        #region "Property"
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
        /// Flag tied to the step count between flights.
        /// </summary>
        public bool Steps_Count_For_Inter_Staires
        {
            get
            {
                return true;
            }

            set
            {
            }
        }


        #endregion

        // Constructeur
        public C_Shape_Stair_Half_Turn(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants)
        {
        }

        /// <summary>
        /// Draws the half-turn stair for the named layer. The optional flags cover image export and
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

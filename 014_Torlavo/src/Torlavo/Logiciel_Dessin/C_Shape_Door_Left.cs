/*
 * Declares a sketch shape derived from C__Sketch_Base_Shape that holds door geometry: opening and
 * sweep angles, a fixed width, two fixed points, a construction typology, outline point lists with
 * and without margin, and a set of moving-part outlines. Instances are built either from default
 * shape parameters or from an existing C_Shape_Door_Right plus a flag. The class then plugs into
 * the base-class hooks for drawing, dragging, resizing, hit-testing and point entry. Permanent
 * point entry is handed to Add_Point, and text sizing goes through the shared Measure_Texte
 * helper.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Text;
using Torlavo.Mdl_Validation;
using System.Windows.Forms;
using Accord.Imaging;
using Accord.Imaging.Converters;
using Accord.Imaging.Filters;
using Accord.Math;
using DraviRen.Scene;

using WW.Cad.Drawing;
using WW.Cad.Drawing.GDI;
using WW.Cad.Model;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Tables;
using WW.Math;
using System.Drawing.Drawing2D;
using WW.Cad.Geometry2d;
using WW.Cad.IO;
using DraviRen.Scene.Elements;

namespace Torlavo.Logiciel_Dessin
{
    internal class C_Shape_Door_Left : C__Sketch_Base_Shape
    {
        bool _Do_Not_Draw;
        // ANGLE D'OUVERTURE 
        private double _StartAngle;
        private double _SweepAngle;
        // variable pour MAJ du composant
        private int _opening_angle;
        private int _door_fixed_Width;
        /// <summary>
        /// Both fixed points are System.Drawing.Point values with integer coordinates, so any
        /// position stored here is held in whole units with no fractional part.
        /// </summary>
        private Point _pt0_real_fixed_point;
        private Point _pt1_real_fixed_point;
        private Mdl_Fonctions_Portes_Fenetres.C_Menuiserie_typologie_de_construction _construction_typology;
        /// <summary>
        /// Each outline is an ordered point list, and the plain outline and the margin version are
        /// kept in separate fields so either can be read on its own.
        /// </summary>
        private List<Point> _WhiteZone;
        private List<Point> _WhiteZoneWithMargin;
        /// <summary>
        /// The list is nested so that several separate point sequences can be held at once, one per
        /// inner list.
        /// </summary>
        private List<List<Point>> _mobile_parts_list;

        /// <summary>
        /// This is a public reference field, not a property, so any caller can reassign it without
        /// the shape being told. The constructors shown do not set it, so it stays null until
        /// someone assigns it.
        /// </summary>
        public C__Sketch_Base_Shape Related_Shape;
        /// <summary>
        /// Like Related_Shape, this is a public field that starts as null, so readers must check it
        /// before walking the list.
        /// </summary>
        public List<Point> forme_liee_ligne_directrice;

        /// <summary>
        /// This is a value type holding a pair of points, so assigning or returning it copies both
        /// points. Changing the copy leaves the original pair unchanged.
        /// </summary>
        private struct Couple_de_solution_de_2_PT
        {
            public Point point1;
            public Point point2;
        }


        public int opening_angle
        {
            get {
                return default(int);
            }
            set {
            }
        }
    

        public double StartAngle
        {
            get {
                return default(double);
            }
            set {
            }
        }
   

        public double SweepAngle
        {
            get {
                return default(double);
            }
            set {
            }
        }

        public int Largeur_porte_imposee
        {
            get {
                return default(int);
            }
            set {
            }
        }
    

        public Mdl_Fonctions_Portes_Fenetres.C_Menuiserie_typologie_de_construction construction_typology
        {
            get {
                return default(Mdl_Fonctions_Portes_Fenetres.C_Menuiserie_typologie_de_construction);
            }
            set {
            }
        }
      

        public List<Point> WhiteZone
        {
            get {
                return default(List<Point>);
            }
            set {
            }
        }
    

        public List<Point> WhiteZoneWithMargin
        {
            get {
                return default(List<Point>);
            }
            set {
            }
        }
        public List<List<Point>> Mobile_Parts_List
        {
            get {
                return default(List<List<Point>>);
            }
            set {
            }
        }

  
        // DFE
        #region Définition du constructeur de la forme 'Porte'_ouverture_Droite
        public C_Shape_Door_Left(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants)
        {
        }
        #endregion
        #region Définition du constructeur pour le nouveau composant en fonction du premier

        public C_Shape_Door_Left(C_Shape_Door_Right __Composants, bool inverser_batant)
        {
        }
        #endregion
        #region Définition de la fonction 'Obtenir_Zone_Blanche'
        /// <summary>
        /// Both arguments are passed by reference, so the method can swap the caller's sketch
        /// properties and program parameter objects for new ones, not just edit their contents.
        /// </summary>
        public void Get_White_Zone(ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters)
        {
        }
        #endregion

        #region Fonction: Récupérer les points par défaut sur les bordures
        /// <summary>
        /// Point is a struct, so the caller receives its own copy of the edge point and may change
        /// it without affecting the shape.
        /// </summary>
        private Point Get_Default_Door_Edge_Point()
        {
            return default(Point);
        }

        #endregion

        #region GESTION DES FENETRES ET DES MENUISERIES FX23
        #region Définition de la fonction 'Draw_Shape'

        /// <summary>
        /// The two trailing flags default to false, so a caller that passes only the graphics, the
        /// two ref objects and the layer name gets the plain drawing path.
        /// </summary>
        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
        }

        #endregion
        #region Définition de la fonction 'recttxt'
        /// <summary>
        /// This measures the fixed sample "Txt" in 40-point regular Helvetica through the shared
        /// Measure_Texte helper. It returns that bounding box as the reference size for labels.
        /// </summary>
        private RectangleF recttxt(Graphics g)
        {
			string stringString = "Txt";
			// The Font(string, float, FontStyle) overload takes the size in points, so 40 here
			// means 40 pt and not 40 pixels.
			Font myFont = new Font("Helvetica", 40f, FontStyle.Regular);
			return Resources.Droite.Droite.Z_Z_Public_DLL.Measure_Texte(stringString, myFont);
        }

        #endregion
        #endregion

        #region Fonctions qui modifient la forme'Porte'_ouverture_Droite

        #region Définition de la fonction 'Deplacer_la_formeCercle'
        public override void Drag_Shape(Point Pt)
        {

        }

        #endregion
        #region Définition de la fonction 'Redimensionner_la_formeCercle'
        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
        }

        #endregion
        #region Définition de la fonction 'Mise à jour de la zone de dimensionnement'
        public override void Update_Sketch_Dimension_Zone()
        {

        }
        #endregion

        #endregion
        #region Fonctions tests du'Porte'_ouverture_Droite
        #region Définition de la fonction 'Tester_curseur_Dans_Shape'
        /// <summary>
        /// Any integer arithmetic placed in this checked block throws OverflowException instead of
        /// silently wrapping when coordinates plus margins overflow.
        /// </summary>
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            checked
            {
				return default(bool);
            }
        }

        #endregion
        #endregion
        #region Fonctions en rapport avec les calques de dessin
        #region Définition de la fonction 'Dessiner_la_Forme_En_Mode_Selection'
        /// <summary>
        /// The dessin parameter is typed as the base shape, so any sketch shape, not only this one,
        /// can be passed in to be drawn as selected.
        /// </summary>
        public override void Draw_Shape_In_Selected_Mode(Graphics graphic, C__Sketch_Base_Shape dessin, double marge)
        {

        }

        #endregion
        #endregion
        #region Fonctions en rapport avec le process de création du'Porte'_ouverture_Droite
        #region Définition de la fonction 'Ajouter_Point_Temporaire'
		public override void Add_Point_Temporal(Point pt)
		{
		}
		#endregion
		#region Définition de la fonction 'Ajouter_Point_Permanent'
		public override bool Add_Point_Permanent(ref Point pt)
		{
			// The point goes to Add_Point by reference, so any snapping or adjustment Add_Point
			// applies to pt reaches the caller too. Its bool result is returned unchanged.
			return this.Add_Point(ref pt);
		}
		#endregion
		#endregion
    }
}

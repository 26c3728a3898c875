/*
 * Defines part of an imported room shape. Its outline and holes are kept as "after transformation"
 * lists, which Draw_Shape treats as metres. Draw_Shape turns each outline point into pixels with
 * the main form's plan scale and the sketch origin, flipping Y, and draws the room name. It then
 * draws the outline in a style chosen by which marker of C_Imported_Room_Type appears in the room
 * name. Calculate_MinMax_Coordinates builds pixel bounds from the same list, and
 * Test_Cursor_In_Shape mirrors their Y about the origin to hit-test.
 * Change_CarrezRotation_CenterPoint refills Points and Pts_hole from the transformed lists.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Linq.Expressions;
using System.Security.Policy;
using Torlavo.New_Language_Interpreter;
using Torlavo.Triangulation;
using System.Drawing.Text;
using System.Runtime.CompilerServices;

namespace Torlavo.Logiciel_Dessin
{
    partial class C_Shape_Imported_Room : C__Sketch_Base_Shape
    {
        private bool _Is_Rotated = false;
        private bool _Is_Lined = false;
        private int _Point_Selected = -1;
        /// <summary>
        /// Rotation in degrees, read and written through Angle_Rotation_Degre.
        /// </summary>
        double _Angle_Rotation_Degree = 0.0;

        /// <summary>
        /// Outline after transformation. Draw_Shape, Calculate_MinMax_Coordinates and
        /// Determine_Carrez_Counter_Rotation read this list, the last two index its first element
        /// directly, and it stays null until assigned.
        /// </summary>
        List<Point> _List_points_after_transformation;
        List<List<Point>> _List_hooles_after_transformation;
        /// <summary>
        /// Holes before transformation. Change_CarrezRotation_CenterPoint replaces this list with
        /// the transformed holes.
        /// </summary>
        List<List<Point>> _List_hooles;

        string _RoomName;
        bool _Is_From_Plan_Avacement;
        double _Scale;
        /// <summary>
        /// A second scale, read and written through Echelle. Drawing and bounds here use the plan
        /// scale from the main form instead.
        /// </summary>
        double _Scale_Sketch;
        /// <summary>
        /// Index into the transformed outline that Get_Carrez_PointRotation reads.
        /// </summary>
        public int Index_in_Points_List;
        public bool Is_Shape_Not_To_Move = false;

        public double Echelle_du_plan
        {
            get
            {
                return _Scale;
            }

            set
            {
                _Scale = value;
            }
        }

        public bool Is_Rotated
        {
            get
            {
                return _Is_Rotated;
            }

            set
            {
                _Is_Rotated = value;
            }
        }

        public bool Is_From_Plan_Avacement
        {
            get
            {
                return _Is_From_Plan_Avacement;
            }

            set
            {
                _Is_From_Plan_Avacement = value;
            }
        }

        public double Angle_Rotation_Degre
        {
            get
            {
                return _Angle_Rotation_Degree;
            }

            set
            {
                _Angle_Rotation_Degree = value;
            }
        }

        /// <summary>
        /// The getter returns the stored list reference itself, so a caller that changes the list
        /// changes this shape's outline.
        /// </summary>
        public List<Point> Liste_de_points_apres_transformation
        {
            get
            {
                return Liste_de_points_apres_transformation_return();
            }

            set
            {
                _List_points_after_transformation = value;
            }
        }

        private List<Point> Liste_de_points_apres_transformation_return()
        {
            return _List_points_after_transformation;
        }

        public List<List<Point>> Liste_troues
        {
            get
            {
                return _List_hooles;
            }

            set
            {
                _List_hooles = value;
            }
        }

        public List<List<Point>> Liste_troues_apres_transformation
        {
            get
            {
                return Liste_troues_apres_transformation_return();
            }

            set
            {
                _List_hooles_after_transformation = value;
            }
        }

        private List<List<Point>> Liste_troues_apres_transformation_return()
        {
            return _List_hooles_after_transformation;

        }

        /// <summary>
        /// Returns a new list with each point passed through Transpose_Pixel_En_Metre_2, in the
        /// same order. The input list is not changed, and an empty input gives an empty list.
        /// </summary>
        public List<Point> Convert_to_Scale(List<Point> _liste_pt)
        {
            List<Point> l = new List<Point>();
            foreach (Point pt in _liste_pt)
            {
                l.Add(_Sketch_Zone.Transpose_Pixel_En_Metre_2(pt));
            }

            return l;
        }

        public string NomPiece
        {
            get
            {
                return _RoomName;
            }

            set
            {
                _RoomName = value;
            }
        }

        public double Echelle
        {
            get
            {
                return _Scale_Sketch;
            }

            set
            {
                _Scale_Sketch = value;
            }
        }

        /// <summary>
        /// Si Déjà traitée une fois, il ne faut plus intégrer l'image lors des envois de calques et des renversements avec les JSON
        /// </summary>
        public bool Is_Traitee { get; set; }

        /// <summary>
        /// Constructeurs de la forme 2D
        /// </summary>
        /// <param name="__Parametres_Defaut_Composants"></param>
        public C_Shape_Imported_Room(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants) :
            base(__Parametres_Defaut_Composants)
        {
        }

        //Méthode de traitement des forme spécifique pour des objests métiers
        public void Traitement_des_Formes_Specifiques(List<C_Triangulation_Formes_specifique> _Liste_de_Formes_Specifiques)
        {

        }

        /// <summary>
        /// The copy gets only the room name and the parameters passed in; its points, holes, scales
        /// and flags are not copied.
        /// </summary>
        public C_Shape_Imported_Room Create_A_copy(C__Sketch_Base_Shape_Parameters _Parametres_Defaut_Composants_F_Piece_importee)
        {
            C_Shape_Imported_Room _copy_object = new C_Shape_Imported_Room(_Parametres_Defaut_Composants_F_Piece_importee);

            _copy_object.NomPiece = this.NomPiece;
            return _copy_object;
        }

    /// <summary>
    /// Option d'affichage
    /// </summary>
    /// <param name="g"></param>
    /// <param name="__C_Sketch_Properties"></param>
    /// <param name="__C_Sketch_Program_Parameters"></param>
    /// <param name="_Nom_Calque_A_Tracer"></param>
    /// <param name="_SauvegardeImage"></param>
    /// <param name="_Mettre_en_relief_si_selectionne"></param>
    public override void Draw_Shape(
        Graphics g,
        ref C_Sketch_Properties __C_Sketch_Properties,
        ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters,
        string _Nom_Calque_A_Tracer,
        bool _SauvegardeImage = false,
        bool _Mettre_en_relief_si_selectionne = false
        )

        {   
            /// CONDITION D'AFFICHAGE
            if ((this.Points.Count < 1)
                || (this.activeShapeStatus == C_Dessin_Status.Selected))
            {   
                // An empty or selected room is not drawn here.
                return;
            }

            // Any exception, including one from a null room name in the marker checks, ends
            // drawing without a message.
            try
            {
                if (this.is_shape_Editable == false)
                {
                    return;
                }

                //Les points sont en metre et non en pixel
                List<Point> l_pts_pixel = new List<Point>();

                Point adresse_position = default_values.adresse_location.Pt_sketch_Virtual;

                double echelle_project = total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs;

                foreach (Point pt in this.Liste_de_points_apres_transformation)
                {
                    // Metres become pixels as X × scale + origin X and origin Y − Y × scale,
                    // truncated to int. Example: (2,3) with scale 50 and origin (100,400) gives
                    // (200,250).
                    l_pts_pixel.Add(
                        
                        new Point(  (int)(pt.X * echelle_project + adresse_position.X),
                                    (int)(adresse_position.Y - pt.Y * echelle_project )));
                }

                Point[] pts = l_pts_pixel.ToArray();

                 GraphicsPath myPath = new GraphicsPath();
                // AddPolygon adds a closed outline with straight edges between vertices.
                myPath.AddPolygon(pts);
                
                
                
                // A name carrying the flooring marker gets a 4-pixel pen in its own colour; every
                // other name gets a 2-pixel pen.
                Pen pen;
                if (this.Is_Shape_Created_for_Flooring())
                {
                    
                    pen = new Pen(couleurs_na_resresh_dessin_sol, 4);
                }
                else
                {
                    pen = new Pen(couleurs_na_resresh_dessin, 2);
                }
                pen.LineJoin = LineJoin.Round;

                {
                    pen.DashCap = DashCap.Round;
                    pen.DashStyle = DashStyle.Solid;
                }


                g.SmoothingMode = SmoothingMode.AntiAlias;
                g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;

                // The room name is drawn in white, bold generic sans-serif at 20 em, with its
                // origin 20 pixels up and left of the first vertex. It is drawn before the
                // outline, and whatever the marker.
                GraphicsPath gp = new GraphicsPath();
                gp.AddString(
                        this.NomPiece,             // text to draw
                        FontFamily.GenericSansSerif,  // or any other font family
                        (int)FontStyle.Bold,          // font style (bold, italic, etc.)
                        20f,                          // em size
                        new Point(pts[0].X - 20, pts[0].Y - 20),  // location where to draw text
                        new StringFormat());          // set options here (e.g. center alignment)

                g.FillPath(Brushes.White, gp);        // fill text

                // Keeps the pen's geometric width unscaled.
                pen.ScaleTransform(1, 1);
                // Flooring is checked first, then contour, then automatic, so a name holding
                // several markers takes the first match. A name with none of them gets its label
                // but no outline.
                if (this.Is_Shape_Created_for_Flooring())
                {
                    g.DrawPath(pen, myPath);
                    return;
                }
                else if (this.Is_Contour())
                {
                    pen.StartCap = LineCap.RoundAnchor;
                    pen.EndCap = LineCap.Triangle;
                    g.DrawPath(pen, myPath);
                    return;
                }

                else if (this.Is_Shape_Created_Automatically())
                {
                    pen.StartCap = LineCap.RoundAnchor;
                    pen.EndCap = LineCap.RoundAnchor;

                    g.DrawPath(pen, myPath);
                    return;
                }

            }

            catch (Exception)
            {
            }

        }

        public void Draw_To_Small_Image(
        Graphics g,
        ref C_Sketch_Properties __C_Sketch_Properties, Pen Stylo_Miniature,
        bool _SauvegardeImage = false
        )

        {

        }

        /// <summary>
        /// Every entry of Points moves by the offset from OldPt to Pt, but the bounds are rebuilt
        /// from the transformed list, which the drag does not move.
        /// </summary>
        public override void Drag_Shape(Point Pt)
        {
            {
                for (int i = 0; i < this.Points.Count; i++)
                {
                    Point pointdeplace = new Point(Points[i].X + (Pt.X - this.OldPt.X),
                      Points[i].Y + (Pt.Y - this.OldPt.Y));
                    Points[i] = pointdeplace;


                }

                this.Calculate_MinMax_Coordinates();
                this.Update_Sketch_Dimension_Zone();
                this.Is_Modified = true;

            }
        }

        /// <summary>
        /// A hover call does nothing. Otherwise the bounds are only recomputed: no point moves.
        /// </summary>
        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
            if (_Is_SelectionParSurvol)
            {
                return;
            }

            this.Calculate_MinMax_Coordinates();
        }

        public override void Update_Sketch_Dimension_Zone()
        {
            if (this.Points.Count < 1)
            {
                return;
            }
        }

        /// <summary>
        /// MinP1 and MaxP1 already include _adresse_position; Y is mirrored about it. Comparisons
        /// are strict, and the margin and point count are not used.
        /// </summary>
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            // Traced with the bounds example below: origin Y 400, MinP1.Y 600 and MaxP1.Y 350
            // accept a cursor Y strictly between 200 and 450.
            if ((pt.X > MinP1.X ) && 
                (pt.Y > this._adresse_position.y + (this._adresse_position.y - MinP1.Y)) && 
                (pt.X < MaxP1.X ) && 
                (pt.Y < this._adresse_position.y + (this._adresse_position.y - MaxP1.Y)))
            {
                _list_point_correspondants.Add(pt);
                return true;
            }

            return false;
        }

        /// <summary>
        /// The test is exact equality with the transformed point at Index_in_Points_List, so no
        /// margin applies.
        /// </summary>
        public bool Test_Point_On_Carrez_RotationPoint(Point _pt)
        {
            return (_pt == this.Get_Carrez_PointRotation());
        }

        private Point Get_Carrez_PointRotation()
        {
            return _List_points_after_transformation[this.Index_in_Points_List];
        }

        public void Change_CarrezRotation_CenterPoint(int _index_dans_liste_de_point)
        {
            // Index_in_Points_List takes the value Transpose_Pixel_En_Metre returns for the chosen
            // transformed point.
            this.Index_in_Points_List = _Sketch_Zone.Transpose_Pixel_En_Metre(_List_points_after_transformation[_index_dans_liste_de_point]);

            _List_points_after_transformation = this.Liste_de_points_apres_transformation;

            _List_points_after_transformation[this.Index_in_Points_List] = Get_Carrez_PointRotation();

            // The chosen transformed point is also stored as secondpoint_for_creation.
            this.secondpoint_for_creation = new Point((int)(_List_points_after_transformation[_index_dans_liste_de_point].X ),
                (int)(_List_points_after_transformation[_index_dans_liste_de_point].Y)); 

            // Each hole is rebuilt point by point into new lists, which become the transformed
            // holes.
            _List_hooles = this.Liste_troues_apres_transformation;
            List<List<Point>> _List_hooles_sketch_virtual = new List<List<Point>>();
            foreach (List<Point> lt in _List_hooles)
            {
                List<Point> _hole_virtual_local = new List<Point>();
                foreach (Point pt in lt)
                {
                    Point newpoint = new Point((int)pt.X, (int)pt.Y);
                    _hole_virtual_local.Add(newpoint);
                }

                _List_hooles_sketch_virtual.Add(_hole_virtual_local);
            }

            this._List_hooles_after_transformation = _List_hooles_sketch_virtual;

            // Points and Pts_hole are emptied and refilled, so they end up holding the same values
            // as the transformed outline and holes.
            this.Points.Clear();
            this.Pts_hole.Clear();

            foreach(Point pt in this._List_points_after_transformation)
            {
                this.Points.Add(pt);
            }

            foreach(List<Point> lpt in this._List_hooles_after_transformation)
            {
                this.Pts_hole.Add(new List<Point>());

                for (int i =0; i< lpt.Count;i++)
                {
                    this.Pts_hole[this.Pts_hole.Count - 1].Add(lpt[i]);
                }
            
            }

        }

        /// <summary>
        /// Returns the centre of the transformed outline's bounding box, as the integer average of
        /// its four corners. Example: (0,0) and (4,3) give corners (0,3), (4,3), (0,0) and (4,0),
        /// which sum to (8,6) and give (2,1). An empty list throws before the try. An exception
        /// inside it returns the point as far as it was set, starting from (0,0).
        /// </summary>
        public Point Determine_Carrez_Counter_Rotation(bool Forcer_Calcul_Min_Max = false)
        {
            //determine counter rotation for (échelle carrez)

            Point _Finale_Point_Counter_Rotation_Total = new Point(0,0);
            Point BotLeft = Point.Empty;
            Point BotRight = Point.Empty;
            Point TopLeft = Point.Empty;
            Point TopRight = Point.Empty;

            List<Point> _list_pt = this.Liste_de_points_apres_transformation_return();

            BotLeft = _list_pt[0];
            BotRight = _list_pt[0];
            TopLeft = _list_pt[0];
            TopRight = _list_pt[0];

            try
            {
                foreach (Point pt in _list_pt)
                {
                    // "Bot" corners take the largest Y and "Top" corners the smallest, matching
                    // metre coordinates where Y grows upward.
                    BotLeft.X = total_du_programme.reference_Fonctions.Min(BotLeft.X, pt.X);
                    BotLeft.Y = total_du_programme.reference_Fonctions.Max(BotLeft.Y, pt.Y);

                    BotRight.X = total_du_programme.reference_Fonctions.Max(BotRight.X, pt.X);
                    BotRight.Y = total_du_programme.reference_Fonctions.Max(BotRight.Y, pt.Y);

                    TopLeft.X = total_du_programme.reference_Fonctions.Min(TopLeft.X, pt.X);
                    TopLeft.Y = total_du_programme.reference_Fonctions.Min(TopLeft.Y, pt.Y);

                    TopRight.X = total_du_programme.reference_Fonctions.Max(TopRight.X, pt.X);
                    TopRight.Y = total_du_programme.reference_Fonctions.Min(TopRight.Y, pt.Y);
                }

                _Finale_Point_Counter_Rotation_Total.X =
                    total_du_programme.reference_Fonctions.Addition_Deux_Points(
                    total_du_programme.reference_Fonctions.Addition_Deux_Points(
                    total_du_programme.reference_Fonctions.Addition_Deux_Points(BotLeft,
                    BotRight), TopLeft), TopRight).X / 4;

                _Finale_Point_Counter_Rotation_Total.Y =
                    total_du_programme.reference_Fonctions.Addition_Deux_Points(
                    total_du_programme.reference_Fonctions.Addition_Deux_Points(
                    total_du_programme.reference_Fonctions.Addition_Deux_Points(BotLeft,
                    BotRight), TopLeft), TopRight).Y / 4;
            }
            catch
            {
                //Pas de carrez
            }

            return _Finale_Point_Counter_Rotation_Total;
        }

        public override void Calculate_MinMax_Coordinates()
        {
            // An empty transformed list throws here. The first point, scaled, seeds both bounds.
            this.MinP1 = this.Liste_de_points_apres_transformation_return()[0];
            this.MaxP1 = this.Liste_de_points_apres_transformation_return()[0];

            // The scale is truncated to int before every multiply in this method.
            MinP1.X = MinP1.X * (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);
            MinP1.Y = MinP1.Y * (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);

            MaxP1.X = MaxP1.X * (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);
            MaxP1.Y = MaxP1.Y * (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);

            // Worked from the first point's scaled coordinates, before the loop: with (0,0) and a
            // scale of 50 it is 0 + 0 + 15000.
            this.totalpourcentage =  (int)(MaxP1.X + MaxP1.Y + (300 * (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs)));

            for (int i = 0; i < this.Liste_de_points_apres_transformation_return().Count; i++)
            {
                Point pointtemp = this.Liste_de_points_apres_transformation_return()[i];
                
                pointtemp.X = pointtemp.X * (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);
                pointtemp.Y = pointtemp.Y * (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);

                // On the first pass the X range restarts from ±999999999.
                if (i == 0)
                {
                    MinP1.X = 999999999;
                    MaxP1.X = -999999999;
                }


                MinP1.X = Math.Min(MinP1.X, pointtemp.X);
                // MinP1.Y keeps the largest Y and MaxP1.Y the smallest, because the hit test
                // mirrors Y about the origin. The Y seeds equal the first point's values, so no
                // reset is needed on the first pass.
                MinP1.Y = Math.Max(MinP1.Y, pointtemp.Y);

                MaxP1.X = Math.Max(MaxP1.X, pointtemp.X);
                MaxP1.Y = Math.Min(MaxP1.Y, pointtemp.Y);
            }

            // Pads one scale unit on every side. Example: (0,0) and (4,3) at scale 50 give MinP1
            // (−50,200) and MaxP1 (250,−50); after the origin (100,400) is added they become
            // (50,600) and (350,350).
            MaxP1.X = MaxP1.X + (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);
            MaxP1.Y = MaxP1.Y - (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);
            MinP1.X = MinP1.X - (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);
            MinP1.Y = MinP1.Y + (int)(total_du_programme.TORLAVO_MAIN_FORM.PARAMETRES_DU_PLAN.Echelle_Du_Plan_Des_Murs);

            // Offset by _adresse_position. Example: a padded X of 10 with origin 100 gives 110.
            this.MaxP1 = Point.Round(total_du_programme.reference_Fonctions.AdditionDePoint(
                new PointF((int)_adresse_position.x, (int)_adresse_position.y),
                total_du_programme.reference_Fonctions.MultPointByNum(
                    total_du_programme.reference_Fonctions.MultPointByNum(this.MaxP1, 1f),
                    1)));

            this.MinP1 = Point.Round(total_du_programme.reference_Fonctions.AdditionDePoint(
                new PointF((int)_adresse_position.x, (int)_adresse_position.y),
                total_du_programme.reference_Fonctions.MultPointByNum(
                    total_du_programme.reference_Fonctions.MultPointByNum(this.MinP1, 1f),
                    1)));
        }

        public bool Is_Contour()
        {
            // The match is a case-insensitive substring test of the room name; a null name throws.
            return this._RoomName.ToUpper().Contains(C_Imported_Room_Type.Peau_contour_carrez.ToUpper());
        }

        public bool Is_Shape_Created_Automatically()
        {
            return this._RoomName.ToUpper().Contains(C_Imported_Room_Type.Forme_interieures_carrez.ToUpper());
        }

        public bool Is_Shape_Created_for_Flooring()
        {
            return this._RoomName.ToUpper().Contains(C_Imported_Room_Type.Forme_Sol3D.ToUpper());
        }
    }

    /// <summary>
    /// Marker substrings looked for in a room name to choose its drawing style.
    /// </summary>
    internal class C_Imported_Room_Type
    {
        public static string Forme_interieures_carrez = "carrez_interieur_";
        public static string Peau_contour_carrez = "MODELE_REPLANTABLE";
        public static string Forme_Exterieure_carrez = "shape_expanded";
        public static string Forme_Sol3D = "_sol3d_";

    }
}

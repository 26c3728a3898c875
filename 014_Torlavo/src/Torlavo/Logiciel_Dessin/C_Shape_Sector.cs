/*
 * Draws and edits an arc drawn inside the box set by the first two points, Points[0] and
 * Points[1]. The arc starts at the angle of OldPt and ends at the angle of
 * secondpoint_for_creation, both measured around the box centre. Draw_Shape checks layer
 * visibility, status and editability before drawing, and widens the pen for the screen but not
 * when an image is saved. Add_Point_Permanent closes the shape once a third point is added to the
 * first two. Hit testing and the selection markers work from the same centre, the integer midpoint
 * of the first two points. Every angle helper reads OldPt and the first two points, so at least
 * two points must exist before drawing or testing.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;

namespace Torlavo.Logiciel_Dessin
{
    class C_Shape_Sector : C__Sketch_Base_Shape
    {
        public C_Shape_Sector(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants) :
            base(__Parametres_Defaut_Composants)
        {
        }

        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
            // The layer check runs only when a layer name is given and the call is not an image
            // save, so a save draws the sector even on a hidden layer.
            if (_Nom_Calque_A_Tracer != null)
            {
                if (!_SauvegardeImage)
                {
                    if (!__C_Sketch_Properties.Is_Calque_Visible(_Nom_Calque_A_Tracer))
                    {
                        return;
                    }
                }
            }

            // Nothing is drawn for an empty shape, one still being drawn, one mid-selection, one
            // that is not editable, or one that is selected while point editing is off.
            if ((this.Points.Count < 1) ||
                (this.activeShapeStatus == C_Dessin_Status.Drawing_Started) ||
                ((this.activeShapeStatus == C_Dessin_Status.Selected) && (!__C_Sketch_Properties.Edition_Selected_Shape_Points_On)) ||
                (this.activeShapeStatus == C_Dessin_Status.Selection_On_Going) ||
                (!this.is_shape_Editable))
            {
                return;
            }

            // Works on a new parameter object built from the shape's own, so the highlight colour
            // and thickness changes below stay out of the stored parameters; that constructor
            // copies only the line colour, selection colour and thickness.
            C__Sketch_Base_Shape_Parameters PARAMETRES_SPECIFIQUES_C_Shape_SECTOR = new C__Sketch_Base_Shape_Parameters(this.C_shape_dessin_parametres);

            if (!_SauvegardeImage)
            {
                if (this.activeShapeStatus == C_Dessin_Status.Selected)
                {
                    if (_Mettre_en_relief_si_selectionne)
                    {
                        PARAMETRES_SPECIFIQUES_C_Shape_SECTOR.Line_Color_Value = __C_Sketch_Properties._Couleur_Mise_En_Relief;
                    }
                }

                // The added thickness is summed and then cast to int, and the zoom factor is
                // truncated before the multiply. Example: thickness 2 plus 1.5 gives 3, and a zoom
                // of 2.7 makes it 3 × 2 = 6.
                PARAMETRES_SPECIFIQUES_C_Shape_SECTOR.Line_Thickness_Value = (int)(PARAMETRES_SPECIFIQUES_C_Shape_SECTOR.Line_Thickness_Value +
                                            (__C_Sketch_Properties._Distance_Ajout_Epaisseur_Composants));

                
                PARAMETRES_SPECIFIQUES_C_Shape_SECTOR.Line_Thickness_Value =
                    PARAMETRES_SPECIFIQUES_C_Shape_SECTOR.Line_Thickness_Value * ((int)(__C_Sketch_Program_Parameters.Facteur_de_zoom));

            }

            Pen varStylo = new Pen(PARAMETRES_SPECIFIQUES_C_Shape_SECTOR.Line_Color_Value, PARAMETRES_SPECIFIQUES_C_Shape_SECTOR.Line_Thickness_Value);
            // Points[0] is the top-left of the ellipse's bounding box, and the width and height
            // are the absolute X and Y differences to Points[1]; both angles are in degrees.
            g.DrawArc(varStylo, this.Points[0].X , this.Points[0].Y , Math.Abs(this.Points[1].X - this.Points[0].X), Math.Abs(this.Points[1].Y - this.Points[0].Y), (float)StartAngle(), (float)SweepAngle());
            return;


        }

        RectangleF recttxt(Graphics g)
        {
            return new RectangleF();
        }

        /// <summary>
        /// If pt is over an edit zone, only OldPt moves and the point is refused (false). With
        /// exactly two points, pt becomes the third point and the shape is closed. With any other
        /// count the call returns true without adding anything, and an exception returns false.
        /// </summary>
        public override bool Add_Point_Permanent(ref Point pt)
        {

            if (this.Is_Over_Edit_Zone(pt))
            {
                this.OldPt = pt;
                return false;
            }

            try
            {
                if (this.Points.Count == 2)
                {
                    this.Add_Point_Temporal(pt);
                    this.activeShapeStatus = C_Dessin_Status.Drawn_and_closed;
                    return true;
                }

                return true;
            }

            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Appends with no count check, so the count rule lives in Add_Point_Permanent.
        /// </summary>
        public override void Add_Point_Temporal(Point pt)
        {
            this.Points.Add(pt);
        }

        /// <summary>
        /// Every point moves by the offset from OldPt to Pt. OldPt itself is not changed here, and
        /// the bounds are rebuilt afterwards.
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
                this.Is_Modified = true;

            }
        }

        /// <summary>
        /// A hover-selection call does nothing. Otherwise only the point at
        /// Index_du_point_selectionne moves, by the offset from OldPt to Pt; that index must lie
        /// within Points.
        /// </summary>
        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
            if (_Is_SelectionParSurvol)
            {
                return;
            }

            {
                Point pointdeplace = new Point(Points[this.Index_du_point_selectionne].X + (Pt.X - this.OldPt.X),
                  Points[this.Index_du_point_selectionne].Y + (Pt.Y - this.OldPt.Y));
                Points[this.Index_du_point_selectionne] = pointdeplace;
            }

            this.Calculate_MinMax_Coordinates();
        }

        /// <summary>
        /// With two or more points the point list is emptied. With fewer it is left as it is.
        /// </summary>
        public override void Update_Sketch_Dimension_Zone()
        {
            if (this.Points.Count < 2)
            {
                return;
            }

            this.Points.Clear();

        }

        /// <summary>
        /// The centre passed to the sweep test is the integer midpoint of the first two points, and
        /// the radius is the box width. Example: (0,0) and (100,60) give centre (50,30) and radius
        /// 100. On a hit, pt is appended to the caller's list.
        /// </summary>
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            if (this.Points.Count < 2)
            {
                return false;
            }

            if (_Sketch_Zone.Is_Point_In_Sweep_Angle(new Point(Points[0].X + ((Points[1].X - Points[0].X) / 2),
                Points[0].Y + ((Points[1].Y - Points[0].Y) / 2)),pt,
                Math.Abs(Points[1].X - Points[0].X),
                StartAngle(),
                SweepAngle()))
            {
                _list_point_correspondants.Add(pt);
                return true;
            }

            return false;
        }

        /// <summary>
        /// A selected dessin gets a filled dot at this shape's box centre. A closed dessin, while
        /// point editing is on, gets filled squares on its first and last points. Any exception
        /// ends the drawing without a message.
        /// </summary>
        public override void Draw_Shape_In_Selected_Mode(Graphics graphic, C__Sketch_Base_Shape dessin, double marge)
        {
            try
            {
                if (dessin == null)
                {
                    return;
                }

                if (dessin.activeShapeStatus == C_Dessin_Status.Selected)
                {
                    Color varcouleur = default_values.Current.Hint_Drawing_Color;

                    double Xtopleft = 0;
                    double Ytopleft = 0;



                    // The marker size is Diam_Noeuds capped at 64 and truncated to int, and the
                    // offset of half a size uses integer division, so a size of 15 is offset by 7.
                    int _diam_noeuds = (int)Math.Min(dessin.Diam_Noeuds, 64);



                    {
                        Xtopleft = Points[0].X + ((Points[1].X - Points[0].X) / 2) - (_diam_noeuds / 2);
                        Ytopleft = Points[0].Y + ((Points[1].Y - Points[0].Y) / 2) - (_diam_noeuds / 2);


                        graphic.FillEllipse(new SolidBrush(varcouleur),
                                                          (float)(Xtopleft),
                                                          (float)(Ytopleft),
                                                          (float)(_diam_noeuds),
                                                          (float)(_diam_noeuds));
                    }

                }

                if ((dessin.activeShapeStatus == C_Dessin_Status.Drawn_and_closed) && (( __C_Sketch_Properties.Edition_Selected_Shape_Points_On)))
                {
                    Color varcouleur = default_values.Current.Hint_Drawing_Color;


                    // The red colour depends on this shape's status, while the squares are placed
                    // from dessin's points.
                    if (this.activeShapeStatus == C_Dessin_Status.Selected)
                    {
                        varcouleur = Color.Red;
                    }
                    double Xtopleft = 0;
                    double Ytopleft = 0;

                    double Xtopleft2 = 0;
                    double Ytopleft2 = 0;

                    int _diam_noeuds = (int)Math.Min(dessin.Diam_Noeuds, 64);





                    // Each square is centred on its point: the top-left corner sits half a marker
                    // size up and to the left.
                    Xtopleft = dessin.Points[0].X - (_diam_noeuds / 2);
                    Ytopleft = dessin.Points[0].Y - (_diam_noeuds / 2);

                    Xtopleft2 = dessin.Points[dessin.Points.Count - 1].X - (_diam_noeuds / 2);
                    Ytopleft2 = dessin.Points[dessin.Points.Count - 1].Y - (_diam_noeuds / 2);


                    graphic.FillRectangle(new SolidBrush(varcouleur),
                                                          (float)(Xtopleft),
                                                          (float)(Ytopleft),
                                                          (float)(_diam_noeuds),
                                                          (float)(_diam_noeuds));

                    graphic.FillRectangle(new SolidBrush(varcouleur),
                                                          (float)(Xtopleft2),
                                                          (float)(Ytopleft2),
                                                          (float)(_diam_noeuds),
                                                          (float)(_diam_noeuds));



                }
            }
            catch { }
        }

        /// <summary>
        /// Angle at the box centre from the X axis's direction to OldPt. The helper's result is
        /// mirrored to 360 - angle when OldPt lies above the centre, so both halves map into 0..360,
        /// clockwise on the screen as DrawArc takes it.
        /// </summary>
        public double StartAngle()
        {
            Point a = new Point(1, 0);
            Point b = this.OldPt;
            Point c = new Point(Points[0].X + (Points[1].X - Points[0].X) / 2, Points[0].Y + (Points[1].Y - Points[0].Y) / 2);
            // a becomes one pixel right of the centre and gives the zero-degree direction.
            // Example: centre (50,30) gives a = (51,30).
            a.Offset(c);

            double angle = total_du_programme.Geo.Geometry.Points_Angle_Degree(a, b, c);

            // Example: a centre at Y 30 and an OldPt at Y 10 lie above it, so a helper angle of 45
            // becomes 315.
            if (this.OldPt.Y - c.Y <0)
            {
                angle = 360 - angle;
            }

            return angle;
        }

        /// <summary>
        /// The result depends on which side of the centre OldPt and secondpoint_for_creation fall;
        /// a point exactly on the centre's X counts as right of it.
        /// </summary>
        public double SweepAngle()
        {
            Point a = new Point(0, 1);
            Point b = this.secondpoint_for_creation;
            
            Point c = new Point(Points[0].X + (Points[1].X - Points[0].X) / 2, Points[0].Y + (Points[1].Y - Points[0].Y) / 2);

            // When both ends lie right of the centre, the sweep is the helper angle between OldPt
            // and the end point, taken at the centre.
            if ((b.X - c.X >= 0) && (OldPt.X - c.X >= 0))
            {
                double angle = total_du_programme.Geo.Geometry.Points_Angle_Degree(this.OldPt, b, c);
                return angle;
            }
            else if ((b.X - c.X < 0) && (OldPt.X - c.X < 0))
            {
                // When both ends lie left of the centre, the centre moves left by half the box
                // width. The end point and the reference point (0,1) move left by half the width
                // and down by half the height. Example: a box of 100 × 60 from (0,0) moves the
                // centre from (50,30) to (0,30), and the reference point to (-50,31).
                c.X = c.X - ((Points[1].X - Points[0].X) / 2);
                c.Y = Points[0].Y + (Points[1].Y - Points[0].Y) / 2;

                b.X = b.X - (Points[1].X - Points[0].X) / 2;
                b.Y = b.Y + (Points[1].Y - Points[0].Y) / 2;

                a.X = a.X - (Points[1].X - Points[0].X) / 2;
                a.Y = a.Y + (Points[1].Y - Points[0].Y) / 2;

                double angle = total_du_programme.Geo.Geometry.Points_Angle_Degree(a, b, c);
                return angle;
            }
            else if ((b.X - c.X < 0) && (OldPt.X - c.X >= 0))
            {
                // When the start is right of the centre and the end is left of it, the same left
                // shift is used. The start point's Y is set to the centre line, and the angle is
                // taken between the shifted reference point and the shifted start.
                c.X = c.X - ((Points[1].X - Points[0].X) / 2);
                c.Y = Points[0].Y + (Points[1].Y - Points[0].Y) / 2;

                // The start point is shifted on a copy, so OldPt itself stays as it was.
                Point d = this.OldPt;
                d.X = d.X - ((Points[1].X - Points[0].X) / 2);
                d.Y = Points[0].Y + (Points[1].Y - Points[0].Y) / 2;

                a.X = a.X - (Points[1].X - Points[0].X)/2;
                a.Y = a.Y + (Points[1].Y - Points[0].Y)/2;

                double angle = total_du_programme.Geo.Geometry.Points_Angle_Degree(a, d, c);
                return angle;
            }
            else if ((b.X - c.X >= 0) && (OldPt.X - c.X < 0))
            {
                // Start to the left, end to the right: the angle between them, measured at the centre.
                double angle = total_du_programme.Geo.Geometry.Points_Angle_Degree(this.OldPt, b, c);
                return angle;
            }

            return 0;
        }
    }

}

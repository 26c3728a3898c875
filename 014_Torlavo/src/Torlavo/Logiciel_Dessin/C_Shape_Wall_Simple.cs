/*
 * Treats the shape as an axis-aligned rectangle given by its bounds MinP1 and MaxP1, drawn with
 * the shared hint pen. A drag shifts the bounds and every point by the same offset, then rebuilds
 * the bounds from the points. Resize moves one selected point, and Update_Sketch_Dimension_Zone
 * only recomputes the bounds. Hit testing checks the cursor against the bounds alone.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;

namespace Torlavo.Logiciel_Dessin
{
    class C_Shape_Wall_Simple : C__Sketch_Base_Shape
    {
        public C_Shape_Wall_Simple(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants) :
            base(__Parametres_Defaut_Composants)
        {
        }

        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
            if ((this.Points.Count < 1) ||
                (this.activeShapeStatus == C_Dessin_Status.Drawing_Started))
            {
                return;
            }

            g.SmoothingMode = SmoothingMode.AntiAlias;

            // Uses MinP1 as the top-left corner, with the size given by the absolute differences
            // to MaxP1.
            g.DrawRectangle(UI_DamierColors.Border_Hint_Pen,this.MinP1.X, this.MinP1.Y, Math.Abs(this.MaxP1.X - this.MinP1.X), Math.Abs(this.MaxP1.Y - this.MinP1.Y));

            return;


        }

        RectangleF recttxt(Graphics g)
        {
            return new RectangleF();
        }

        public override void Drag_Shape(Point Pt)
        {
            {
                // The bounds are shifted by the drag offset along with the points, then
                // recalculated from the points.
                Point Op = this.MinP1;
                Point Oq = this.MaxP1;

                this.MinP1 = new Point(Op.X + (Pt.X - OldPt.X), Op.Y + (Pt.Y - OldPt.Y));
                this.MaxP1 = new Point(Oq.X + (Pt.X - OldPt.X), Oq.Y + (Pt.Y - OldPt.Y));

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

        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
            if (_Is_SelectionParSurvol)
            {
                return;
            }

            {
                // Only the point at Index_du_point_selectionne moves, by the offset from OldPt to
                // Pt; hover calls return before this.
                Point pointdeplace = new Point(Points[this.Index_du_point_selectionne].X + (Pt.X - this.OldPt.X),
                  Points[this.Index_du_point_selectionne].Y + (Pt.Y - this.OldPt.Y));
                Points[this.Index_du_point_selectionne] = pointdeplace;
            }

            this.Calculate_MinMax_Coordinates();
        }

        public override void Update_Sketch_Dimension_Zone()
        {
            if (this.Points.Count < 2)
            {
                return;
            }

            // Keeps the points and recomputes the bounds from them.
            this.Calculate_MinMax_Coordinates();

        }

        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            if (this.Points.Count < 2)
            {
                return false;
            }

            // The comparisons are strict, so a cursor exactly on an edge misses; marge_autorisee
            // is not used.
            if ((this.MinP1.X < pt.X) &&
                (this.MaxP1.X > pt.X) &&
                (this.MinP1.Y < pt.Y) &&
                (this.MaxP1.Y > pt.Y))
            {
                _list_point_correspondants.Add(pt);
                return true;
            }

            return false;
        }

        public bool Ajouter_Un_Point_Permanent_avec_modif_point(ref Point pt)
        {
            return false;
        }
    }
}

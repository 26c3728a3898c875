using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Open polyline shape. It is drawn segment by segment, and a cursor hit is tested against the
    /// segment nearest the cursor.
    /// </summary>
    class C_Shape_Line : C__Sketch_Base_Shape
    {
        public C_Shape_Line(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants) :
            base(__Parametres_Defaut_Composants)
        {
        }

        /// <summary>
        /// Nothing is drawn when there are no points or while the shape is still being drawn. The
        /// pen always comes from the shared UI_DamierColors, not from this shape's own colour
        /// parameters.
        /// </summary>
        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
            if ((this.Points.Count < 1) ||
                (this.activeShapeStatus == C_Dessin_Status.Drawing_Started))
            {
                return;
            }

            // Border_Hint_Pen is shared, so this width of 3 stays on it for every later drawing
            // that uses the same pen.
            UI_DamierColors.Border_Hint_Pen.Width = 3;

            g.SmoothingMode = SmoothingMode.AntiAlias;
            // With exactly two points a single segment is drawn and the method returns.
            if (this.Points.Count == 2)
            {
                g.DrawLine(UI_DamierColors.Border_Hint_Pen, this.Points[0].X, this.Points[0].Y, this.Points[1].X, this.Points[1].Y);
                return;
            }

            // N points give N-1 segments. The last point is never joined back to the first, so the
            // polyline stays open.
            for (int i = 1; i < this.Points.Count; i++)
            {
                g.DrawLine(UI_DamierColors.Border_Hint_Pen, this.Points[i - 1].X, this.Points[i - 1].Y, this.Points[i].X, this.Points[i].Y);
            }

        }

        RectangleF recttxt(Graphics g)
        {
            return new RectangleF();
        }

        /// <summary>
        /// True when the two values differ by less than 20 either way. For example, 100 and 119
        /// give true, while 100 and 120 give false, because the bound is strict.
        /// </summary>
        private bool Valeur_preseques_egales(int __pt0, int __pt2)
        {
            int distanceMax = 20;

            if ((((__pt0 - __pt2)) > -distanceMax) && ((__pt0 - __pt2) < distanceMax))
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Every point moves by the offset (Pt - OldPt). OldPt is not changed here, so the offset
        /// is always measured from OldPt as it stands.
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

                // Bounds are recomputed after the move so that later hit tests and selection boxes
                // follow the new position.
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
        }

        /// <summary>
        /// With fewer than two points the shape is left as is. Otherwise the points are discarded
        /// and rebuilt by Create_Line_In_Direction.
        /// </summary>
        public override void Update_Sketch_Dimension_Zone()
        {
            if (this.Points.Count < 2)
            {
                return;
            }

            this.Points.Clear();
            Create_Line_In_Direction();

        }

        /// <summary>
        /// Needs at least two points; with fewer this always reports a miss. On a hit, pt
        /// is appended to the caller's list.
        /// </summary>
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            if (Points.Count < 2)
            {
                return false;
            }

            //Trouver le segment le plus proche du point
            int index_min = 0;
            double distance_min = 9999999999.0;

            // The comparison is strict, so when two segments are equally close the earlier one
            // keeps index_min.
            for (int i = 0; i < Points.Count - 1; i++)
            {
                if (_Sketch_Zone.Calcul_Distance_Seg_et_Pt(Points[i],Points[i + 1],pt) < distance_min)
                {
                    index_min = i;
                    distance_min = _Sketch_Zone.Calcul_Distance_Seg_et_Pt(Points[i], Points[i + 1], pt);
                }
            }

            //Reorganiser liste de points
            List<Point> listtemp = new List<Point>(Points);

            // This removes Count - index_min items from the front, then appends
            // Points[0..index_min]. Example: 5 points with index_min = 1 leaves [P4], then appends
            // P0 and P1, giving [P4, P0, P1].
            for (int i = 0;i <= ((Points.Count -1 - index_min)); i++)
            {
                listtemp.RemoveAt(0);
            }
            for (int i = 0; i <= index_min ; i++)
            {
                listtemp.Add(Points[i]);
            }

            //initialiser communément la valeur min et max
            Point min = listtemp[listtemp.Count - 1];
            Point max = listtemp[listtemp.Count - 1];

            //Générer le min et le max pour le rectangle de delimination
            for (int i = 0; i < listtemp.Count - 1; i++)
            {
                // Segments shorter than 20 on both axes do not widen the box.
                if ((Math.Abs(listtemp[i + 1].X - listtemp[i].X) > 20) ||
                    (Math.Abs(listtemp[i + 1].Y - listtemp[i].Y) > 20))
                {
                    min.X = total_du_programme.reference_Fonctions.Min(listtemp[i].X, min.X);
                    min.Y = total_du_programme.reference_Fonctions.Min(listtemp[i].Y, min.Y);
                    max.X = total_du_programme.reference_Fonctions.Max(listtemp[i].X, max.X);
                    max.Y = total_du_programme.reference_Fonctions.Max(listtemp[i].Y, max.Y);
                }
            }

            //Test dans le rectangle élargi d'une marge
            int _marge_ph = 25;
            // The box is grown by 25 on every side. The comparisons are strict, so a cursor
            // exactly on the grown edge is a miss.
            if ((pt.X > (min.X - _marge_ph)) &&
                (pt.Y > (min.Y - _marge_ph)) &&
                (pt.X < (max.X + _marge_ph)) &&
                (pt.Y < (max.Y + _marge_ph)))
            {
                
                //Si le rectangle élargit, on fait de nouveaux le test total dessus
                if (!(_Sketch_Zone.Calcul_Distance_Seg_et_Pt(Points[index_min], Points[index_min + 1], pt) < marge_autorisee))
                {
                    return false;
                }

            }
            else
            {
                //On exclut le reste si le point n'est pas dans le rectangle élargi.
                return false;
            }
            

            //Si le rectangle incluant la marge établit la bonne sélection, 
            //Et seulement ici, on ajoute le point selectionné à la liste passée en paramètres
            _list_point_correspondants.Add(pt);

            return true;
        }

        public bool Ajouter_Un_Point_Permanent_avec_modif_point(ref Point pt)
        {
            return false;
        }
    }
}

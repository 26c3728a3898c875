/*
 * Geometry helpers for the plan: a fan of triangles fitted along a segment, tests for a cursor
 * near a segment or inside a polygon, and the signed angle at a corner. The four-argument
 * Calculer_PositionPoint_Encombre splits the segment into 50-pixel stretches and calls the
 * five-argument overload on each to find interior points. It appends triangles as consecutive
 * point triples and carries leftover lengths in locals from one pass to the next. GetAngle
 * combines the private dot product with CrossProductLength, and lengths come from
 * Calculer_LongueurTrait.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using static Torlavo.Logiciel_Dessin.Mdl_Plan_FonctionsPublics;

namespace Torlavo.Triangulation
{
    internal static class Mdl_Triangulation
    {
        /// <summary>
        /// Walks a distance A in 0.1 steps up to half of distance13 and keeps A only where the four
        /// derived lengths are all positive, that is above distance12 - distance23 and below
        /// distance13. Qualifying steps alternate: one adds the triple (point at A on
        /// Point1→Point2, Point1, Point2), the next moves the local Point2 onto that point. No
        /// qualifying step gives an empty list. Example: distance12 = 100, distance13 = 40 and
        /// distance23 = 90 admit A from just past 10 up to 20.
        /// </summary>
        public static List<Point> Calculer_PositionPoint_Encombre(Point Point1, Point Point2, double distance12, double distance13, double distance23)
        {
            List<Point> liste_points_triangles = new List<Point>();
            int index = 0;

            // Repeated 0.1 additions accumulate floating error, so the last step may land just
            // short of or past distance13 / 2. The first step, A = 0, never qualifies.
            for (double index_distance1 = 0; index_distance1 <= distance13 / 2d; index_distance1 += 0.1d)
            {
                double distance_actuelle_A = index_distance1;
                double distance_actuelle_B = distance12 - distance_actuelle_A;
                double distance_actuelle_C = distance13 - distance_actuelle_A;
                double distance_actuelle_D = distance23 - distance_actuelle_B;

                if (distance_actuelle_A > 0d & distance_actuelle_B > 0d & distance_actuelle_C > 0d & distance_actuelle_D > 0d)
                {
                    // The fraction still divides by the original distance12 after Point2 has
                    // moved, so later points fall closer to Point1. Convert.ToInt32 rounds to the
                    // nearest pixel, with ties going to even.
                    Point pt1 = new Point(Convert.ToInt32(Point1.X + distance_actuelle_A / distance12 * (Point2.X - Point1.X)), Convert.ToInt32(Point1.Y + distance_actuelle_A / distance12 * (Point2.Y - Point1.Y)));

                    if (index == 0)
                    {
                        liste_points_triangles.Add(pt1);
                        liste_points_triangles.Add(Point1);
                        liste_points_triangles.Add(Point2);
                        index = 1;
                    }
                    else if (index == 1)
                    {
                        // Point is a struct, so only the local copy moves and the caller's point
                        // is unchanged.
                        Point2 = pt1;
                        index = 0;
                    }
                }
            }

            return liste_points_triangles;
        }
        /// <summary>
        /// Returns triangles as a flat list of point triples, or null if anything throws, including
        /// indexing an empty helper list.
        /// </summary>
        public static List<Point> Calculer_PositionPoint_Encombre(Point Point1, Point Point2, int distance13_en_pixel, int distance23_en_pixel)
        {
            int epaisseur_mur_pixel = 50;
            try
            {
                List<Point> list_pts = new List<Point>();
                double distance12 = Calculer_LongueurTrait(Point1, Point2);
                // Gives one segment per 50 pixels, rounded, plus one: a length of 230 gives 4.6,
                // which rounds to 5, so 6 segments.
                int nbe_segments = Convert.ToInt32(distance12 / Convert.ToDouble(epaisseur_mur_pixel)) + 1;
                double distance13;
                double distance23;

                bool test = true;
                double distance13_restant = 0d;
                double distance23_restant = 0d;

                for (int index = 1; index <= nbe_segments; index++)
                {
                    distance13 = 0d;
                    distance23 = 0d;
                    // Odd passes keep the full distance13 and shorten distance23 by the last
                    // remainder; even passes do the reverse.
                    if (test)
                    {
                        //--- Test s'il reste une distance au triangle précédent --//
                        distance13 = distance13_en_pixel;
                        distance23 = distance23_en_pixel - distance23_restant;

                        test = false;
                    }
                    else
                    {
                        //--- Test s'il reste une distance au triangle précédent --//
                        distance13 = distance13_en_pixel - Convert.ToInt32(distance13_restant);
                        distance23 = distance23_en_pixel;

                        test = true;
                    }

                    List<Point> lst_point_calcul = Calculer_PositionPoint_Encombre(Point1, Point2, distance12, distance13, distance23);

                    // When nothing fits, retries once with distance13 nudged up by 0.1, then once
                    // nudged down.
                    if (lst_point_calcul.Count == 0)
                    {
                        lst_point_calcul = Calculer_PositionPoint_Encombre(Point1, Point2, distance12, distance13 + 0.1d, distance23);
                    }
                    if (lst_point_calcul.Count == 0)
                    {
                        lst_point_calcul = Calculer_PositionPoint_Encombre(Point1, Point2, distance12, distance13 - 0.1d, distance23);
                    }

                    Point pt1 = new Point();
                    Point pt2 = new Point();

                    // Entry 0 is the first interior point found and entry 1 is the Point1 passed
                    // in, following the helper's triple order.
                    pt1 = lst_point_calcul[0];
                    pt2 = lst_point_calcul[1];
                    // The first segment emits two triangles, the last emits two and each middle
                    // one emits three. With a single segment this branch wins and the last-segment
                    // branch never runs.
                    if (index == 1)
                    {
                        list_pts.Add(new Point(pt1.X, pt1.Y));
                        list_pts.Add(new Point(Point1.X, Point1.Y));
                        list_pts.Add(new Point(Point2.X, Point2.Y));

                        list_pts.Add(new Point(pt1.X, pt1.Y));
                        list_pts.Add(new Point(Point1.X, Point1.Y));
                        list_pts.Add(new Point(pt2.X, pt2.Y));
                    }
                    else if (index == nbe_segments)
                    {
                        list_pts.Add(new Point(pt1.X, pt1.Y));
                        list_pts.Add(new Point(Point1.X, Point1.Y));
                        list_pts.Add(new Point(Point2.X, Point2.Y));
                        list_pts.Add(new Point(pt1.X, pt1.Y));
                        list_pts.Add(new Point(Point2.X, Point2.Y));
                        list_pts.Add(new Point(pt2.X, pt2.Y));
                    }
                    else
                    {
                        // Searches along Point2→pt2 with the same lengths. An empty result makes
                        // the index below throw, and the method then returns null.
                        List<Point> list_pts_complementaire = Calculer_PositionPoint_Encombre(Point2, pt2, distance12, distance13, distance23);
                        Point point_complementaire = new Point();
                        point_complementaire = list_pts_complementaire[0];

                        list_pts.Add(new Point(pt1.X, pt1.Y));
                        list_pts.Add(new Point(Point1.X, Point1.Y));
                        list_pts.Add(new Point(Point2.X, Point2.Y));
                        list_pts.Add(new Point(pt1.X, pt1.Y));
                        list_pts.Add(new Point(Point2.X, Point2.Y));
                        list_pts.Add(new Point(pt2.X, pt2.Y));

                        list_pts.Add(new Point(pt2.X, pt2.Y));
                        list_pts.Add(new Point(point_complementaire.X, point_complementaire.Y));
                        list_pts.Add(new Point(Point2.X, Point2.Y));
                    }


                    // A remainder is updated only when its point differs, so an unchanged point
                    // keeps the previous pass's value.
                    if (pt1 != Point1)
                    {
                        distance13_restant = Convert.ToInt32(Calculer_LongueurTrait(pt1, Point1));
                    }


                    if (pt2 != Point2)
                    {
                        distance23_restant = Convert.ToInt32(Calculer_LongueurTrait(pt2, Point2));
                    }
                }

                return list_pts;
            }
            catch (Exception)
            {
                return null;
            }
        }
        /// <summary>
        /// Accepts pt when its distances to A and B sum to at most AB plus twice marge, an ellipse
        /// around the segment. With A = (0,0), B = (100,0) and marge 20 the limit is 140: (50,20)
        /// sums to about 107.7 and passes, while (50,50) sums to about 141.4 and fails.
        /// </summary>
        public static bool Tester_CurseurEntreDeuxPoints(Point pt, Point A, Point B, double marge = 20d)
        {
            double longueur_ref = Calculer_LongueurTrait(A, B);

            double longueur1 = Calculer_LongueurTrait(pt, A);
            double longueur2 = Calculer_LongueurTrait(pt, B);

            if (longueur1 + longueur2 <= longueur_ref + (marge * 2d))
            {
                if (longueur1 + longueur2 >= longueur_ref)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                return false;
            }
        }
        public static bool PointInPolygon(List<Point> points, int X, int Y)
        {
            return PointInPolygon(points.Select(p => new PointF(p.X, p.Y)).ToList(), X, Y);
        }

        /// <summary>
        /// Even-odd ray casting: each edge that straddles the horizontal line at Y flips the result
        /// when its crossing lies right of X, and the closing edge runs from the last point back to
        /// the first. Horizontal edges never straddle, so the division never sees zero. An empty
        /// list returns false.
        /// </summary>
        public static bool PointInPolygon(List<PointF> points, float X, float Y)
        {
            int j = points.Count;
            bool c = false;

            for (int i = 0, i_ = 1; i < j; i++, i_++)
            {
                PointF pi = points[i];
                PointF pj = points[i_ == j ? 0 : i_];
                if ((pi.Y > Y) != (pj.Y > Y) && (X < (pj.X - pi.X) * (Y - pi.Y) / (double)(pj.Y - pi.Y) + pi.X))
                    c = !c;
            }
            return c;
        }

        /// <summary>
        /// Gives the signed angle ABC at corner B in degrees, from -180 to 180. Example: A = (1,0),
        /// B = (0,0), C = (0,1) gives dot 0 and cross 1, so 90; swapping A and C gives -90.
        /// </summary>
        public static double GetAngle(float Ax, float Ay, float Bx, float By, float Cx, float Cy)
        {
            // Get the dot product.
            float dot_product = DotProduct(Ax, Ay, Bx, By, Cx, Cy);

            // Get the cross product.
            float cross_product = CrossProductLength(Ax, Ay, Bx, By, Cx, Cy);

            // Calculate the angle.

            double angle = (float)((Math.Atan2(cross_product, dot_product) * 180) / System.Math.PI);

            return angle;
        }
        /// <summary>
        /// The sign gives the turn direction at B and the magnitude is twice the area of triangle
        /// ABC.
        /// </summary>
        public static float CrossProductLength(float Ax, float Ay, float Bx, float By, float Cx, float Cy)
        {
            float BAx = Ax - Bx;
            float BAy = Ay - By;
            float BCx = Cx - Bx;
            float BCy = Cy - By;

            // Calculate the Z coordinate of the cross product.
            return (BAx * BCy - BAy * BCx);
        }


        // if B is the corner

        private static float DotProduct(float Ax, float Ay, float Bx, float By, float Cx, float Cy)
        {
            // Get the vectors' coordinates.
            float BAx = Ax - Bx;
            float BAy = Ay - By;
            float BCx = Cx - Bx;
            float BCy = Cy - By;

            // Calculate the dot product.
            return (float)(BAx * BCx + BAy * BCy);
        }
    }

}

using System;
using System.Collections.Generic;
using System.Drawing;

namespace Torlavo.Triangulation
{
    /// <summary>
    /// A room's triangulation from its measured lengths: the points of its outline as drawn (pixels),
    /// the triangles cut from it (three point indexes each) and the lengths of their sides, in metres,
    /// named by the letters of their points.
    /// </summary>
    internal class C_Triangulation
    {
        public List<Point> Points = new List<Point>();
        /// <summary>The points' positions in metres, where the measures place them (the cluttered room).</summary>
        public List<PointF> Points_Reels = new List<PointF>();
        public List<int[]> Triangles = new List<int[]>();
        public List<LongueursCarrez> Longueurs = new List<LongueursCarrez>();
        /// <summary>The surface in m², as last computed.</summary>
        public double Surface;

        /// <summary>A point's letter: A to Z, then A1 to Z1, and so on.</summary>
        public static string Nom_Point(int index)
        {
            return ((char)('A' + index % 26)).ToString() + (index >= 26 ? (index / 26).ToString() : "");
        }

        /// <summary>The length between two points, whichever way round, or null.</summary>
        public LongueursCarrez Longueur(int point1, int point2)
        {
            return Longueurs.Find(l => (l.Point1 == point1 && l.Point2 == point2) || (l.Point1 == point2 && l.Point2 == point1));
        }

        /// <summary>Adds the length between two points unless it is there; returns it.</summary>
        public LongueursCarrez Ajouter_Longueur(int point1, int point2)
        {
            LongueursCarrez l = Longueur(point1, point2);
            if (l == null)
            {
                l = new LongueursCarrez { Point1 = point1, Point2 = point2, Nom = Nom_Point(point1) + Nom_Point(point2) };
                Longueurs.Add(l);
            }
            return l;
        }

        /// <summary>
        /// The surface from the lengths of each triangle's sides (Heron's formula). Returns false when
        /// a triangle has a side not entered or sides that cannot close; that triangle counts for nothing.
        /// </summary>
        public bool Calculer_Surface()
        {
            bool complet = true;
            Surface = 0d;
            foreach (int[] t in Triangles)
            {
                double a = Longueur(t[0], t[1])?.Longueur ?? 0d, b = Longueur(t[1], t[2])?.Longueur ?? 0d, c = Longueur(t[2], t[0])?.Longueur ?? 0d;
                double s = (a + b + c) / 2d;
                double q = s * (s - a) * (s - b) * (s - c);
                if (a <= 0d || b <= 0d || c <= 0d || q < 0d)
                {
                    complet = false;
                    continue;
                }
                Surface += Math.Sqrt(q);
            }
            return complet;
        }

        /// <summary>The surface of the outline whose points stand at their real positions (shoelace formula).</summary>
        public double Calculer_Surface_Points_Reels()
        {
            double double_aire = 0d;
            for (int i = 0; i < Points_Reels.Count; i++)
            {
                PointF p = Points_Reels[i], q = Points_Reels[(i + 1) % Points_Reels.Count];
                double_aire += (double)p.X * q.Y - (double)q.X * p.Y;
            }
            Surface = Math.Abs(double_aire) / 2d;
            return Surface;
        }
    }

    /// <summary>A measured length of a room: between two points (their indexes), in metres (0 until entered).</summary>
    internal class LongueursCarrez
    {
        public int Point1;
        public int Point2;
        public string Nom;
        public double Longueur;
        /// <summary>Entered by the user (not worked out).</summary>
        public bool Contrainte_manuelle;
    }

    /// <summary>A shape of a triangulation other than a triangle (an arc).</summary>
    internal class C_Triangulation_Formes_specifique
    {
    }

    /// <summary>A room drawn as a set of shapes: its outline, then each obstacle, one triangulation each.</summary>
    internal class C_Formes_Complexes
    {
        public List<C_Triangulation> Triangulations = new List<C_Triangulation> { new C_Triangulation() };
    }
}

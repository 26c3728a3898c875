using System.Collections.Generic;
using System.Linq;
using TriangleNet.Data;
using TriangleNet.Geometry;

namespace TriangleNet
{
    /// <summary>
    /// A triangle mesh. Triangulate cuts a simple polygon into triangles by clipping its ears; each
    /// triangle knows its neighbours, and the polygon's sides are the mesh's segments.
    /// </summary>
    internal class Mesh
    {
        internal Dictionary<int, Triangle> triangles = new Dictionary<int, Triangle>();
        internal int[] plus1mod3 = { 1, 2, 0 };
        /// <summary>Number of edges on the outer boundary.</summary>
        internal int hullsize;
        private List<Vertex> vertices = new List<Vertex>();
        private int nextId;

        /// <summary>The triangles of the mesh, those removed left out.</summary>
        public IEnumerable<Triangle> Triangles
        {
            get { return triangles.Values.Where(t => !t.deadkey); }
        }

        /// <summary>
        /// Triangulates the polygon whose vertices the input gives in order (either way round);
        /// returns the number of triangles, n - 2 for a polygon of n vertices.
        /// </summary>
        public int Triangulate(InputGeometry input)
        {
            triangles.Clear();
            vertices.Clear();
            for (int i = 0; i < input.Points.Count; i++)
                vertices.Add(new Vertex(input.Points[i].X, input.Points[i].Y, i));
            if (vertices.Count < 3)
                throw new System.ArgumentException("A polygon needs at least three vertices.");

            List<Vertex> reste = new List<Vertex>(vertices);
            if (SignedArea(reste) < 0)
                reste.Reverse();

            var cotes = new Dictionary<long, Otri>();
            while (reste.Count > 3)
            {
                int oreille = -1;
                for (int i = 0; i < reste.Count && oreille < 0; i++)
                    if (IsEar(reste, i))
                        oreille = i;
                if (oreille < 0)
                    throw new System.ArgumentException("The polygon crosses itself.");
                int n = reste.Count;
                AddTriangle(reste[(oreille + n - 1) % n], reste[oreille], reste[(oreille + 1) % n], cotes);
                reste.RemoveAt(oreille);
            }
            AddTriangle(reste[0], reste[1], reste[2], cotes);
            hullsize = vertices.Count;
            return triangles.Count;
        }

        /// <summary>
        /// True when the edge of the oriented triangle is a side of the input polygon, so the
        /// Carver does not spread across it.
        /// </summary>
        internal bool CheckPoly(Otri otri)
        {
            int a = otri.tri.vertices[plus1mod3[otri.orient]].id;
            int b = otri.tri.vertices[plus1mod3[plus1mod3[otri.orient]]].id;
            int n = vertices.Count;
            return (a + 1) % n == b || (b + 1) % n == a;
        }

        /// <summary>
        /// Removes a triangle from the mesh; its neighbours lose it. It stays in the dictionary,
        /// marked dead, as the Carver deallocates while it walks the dictionary.
        /// </summary>
        internal void TriangleDealloc(Triangle tri)
        {
            tri.deadkey = true;
            foreach (Triangle voisin in tri.neighbors)
            {
                if (voisin == null) continue;
                for (int i = 0; i < 3; i++)
                    if (voisin.neighbors[i] == tri) voisin.neighbors[i] = null;
            }
        }

        private void AddTriangle(Vertex a, Vertex b, Vertex c, Dictionary<long, Otri> cotes)
        {
            var tri = new Triangle { id = nextId++ };
            tri.vertices[0] = a; tri.vertices[1] = b; tri.vertices[2] = c;
            triangles.Add(tri.id, tri);
            // The edge opposite vertex k joins the two others; its twin runs the other way.
            for (int k = 0; k < 3; k++)
            {
                Vertex p = tri.vertices[plus1mod3[k]], q = tri.vertices[plus1mod3[plus1mod3[k]]];
                Otri twin;
                if (cotes.TryGetValue(Key(q, p), out twin))
                {
                    tri.neighbors[k] = twin.tri;
                    twin.tri.neighbors[twin.orient] = tri;
                }
                cotes[Key(p, q)] = new Otri { tri = tri, orient = k };
            }
        }

        private static long Key(Vertex p, Vertex q)
        {
            return ((long)p.id << 32) | (uint)q.id;
        }

        private static double SignedArea(List<Vertex> poly)
        {
            double s = 0;
            for (int i = 0; i < poly.Count; i++)
            {
                Vertex p = poly[i], q = poly[(i + 1) % poly.Count];
                s += p.X * q.Y - q.X * p.Y;
            }
            return s / 2;
        }

        private static double Cross(Point a, Point b, Point c)
        {
            return (b.X - a.X) * (c.Y - a.Y) - (c.X - a.X) * (b.Y - a.Y);
        }

        /// <summary>
        /// Vertex i of a counterclockwise polygon is an ear when its corner is convex and no other
        /// vertex lies inside the triangle it makes with its two neighbours.
        /// </summary>
        private static bool IsEar(List<Vertex> poly, int i)
        {
            int n = poly.Count;
            Vertex a = poly[(i + n - 1) % n], b = poly[i], c = poly[(i + 1) % n];
            if (Cross(a, b, c) <= 0)
                return false;
            foreach (Vertex p in poly)
            {
                if (p == a || p == b || p == c) continue;
                if (Cross(a, b, p) >= 0 && Cross(b, c, p) >= 0 && Cross(c, a, p) >= 0)
                    return false;
            }
            return true;
        }
    }
}

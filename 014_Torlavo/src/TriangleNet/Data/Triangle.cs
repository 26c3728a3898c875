using TriangleNet.Geometry;

namespace TriangleNet.Data
{
    /// <summary>A vertex of the mesh: an input point with its number.</summary>
    internal class Vertex : Point
    {
        internal int id;

        public Vertex(double x, double y, int id) : base(x, y)
        {
            this.id = id;
        }
    }

    /// <summary>
    /// A triangle of the mesh: its three vertices in counterclockwise order and, across the edge
    /// opposite each vertex, the neighbouring triangle (null on the outer boundary).
    /// </summary>
    internal class Triangle
    {
        internal int id;
        internal Vertex[] vertices = new Vertex[3];
        internal Triangle[] neighbors = new Triangle[3];
        /// <summary>Marked for removal by the Carver.</summary>
        internal bool infected;
        /// <summary>Removed from the mesh.</summary>
        internal bool deadkey;

        /// <summary>
        /// True when the triangle lies on the outer boundary: one of its edges has no neighbour,
        /// the side where the "ghost" vertex at infinity stands.
        /// </summary>
        public bool HasGhostVertex()
        {
            return neighbors[0] == null || neighbors[1] == null || neighbors[2] == null;
        }

        public double Area
        {
            get
            {
                return 0.5 * ((vertices[1].X - vertices[0].X) * (vertices[2].Y - vertices[0].Y)
                            - (vertices[2].X - vertices[0].X) * (vertices[1].Y - vertices[0].Y));
            }
        }
    }

    /// <summary>An oriented triangle: a triangle and one of its three edges (orient 0, 1 or 2).</summary>
    internal struct Otri
    {
        internal Triangle tri;
        internal int orient;
    }
}

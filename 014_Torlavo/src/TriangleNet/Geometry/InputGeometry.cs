using System.Collections.Generic;

namespace TriangleNet.Geometry
{
    /// <summary>A point of the plane.</summary>
    internal class Point
    {
        public Point(double x, double y)
        {
            X = x;
            Y = y;
        }

        public double X { get; }

        public double Y { get; }
    }

    /// <summary>The input of a triangulation: the vertices of a polygon, in order around it.</summary>
    internal class InputGeometry
    {
        private readonly List<Point> points = new List<Point>();

        public IList<Point> Points
        {
            get { return points; }
        }

        public void AddPoint(double x, double y)
        {
            points.Add(new Point(x, y));
        }
    }
}

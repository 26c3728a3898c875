using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// A displacement in two dimensions, added to or taken from a <see cref="Point"/>.
    /// </summary>
    internal struct Vector : IEquatable<Vector>
    {
        public Vector(double x, double y)
        {
            X = x;
            Y = y;
        }

        public double X { get; set; }

        public double Y { get; set; }

        public override int GetHashCode() => X.GetHashCode() ^ Y.GetHashCode();

        public bool Equals(Vector other) => X == other.X && Y == other.Y;

        public override bool Equals(object obj) => obj is Vector vector && Equals(vector);

        public static Vector operator /(Vector vector, double scalar) => new Vector(vector.X / scalar, vector.Y / scalar);

        public static Point operator +(Point point, Vector vector) => new Point(point.X + vector.X, point.Y + vector.Y);

        public static Point operator -(Point point, Vector vector) => new Point(point.X - vector.X, point.Y - vector.Y);
    }
}

using System;
using System.Diagnostics;
using GdiPlus = System.Drawing;
using WindowsPrecursors = System.Windows;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// A resolution-independent point, beside <see cref="Size"/>.
    /// </summary>
    [DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal struct Point : IEquatable<Point>, IFormattable
    {
        public Point(double x, double y)
        {
            X = x;
            Y = y;
        }

        public double X { get; set; }

        public double Y { get; set; }

        public void Offset(double offsetX, double offsetY)
        {
            X += offsetX;
            Y += offsetY;
        }

        public static bool AreClose(double value1, double value2, double epsilon) => Math.Abs(value1 - value2) <= epsilon;

        public bool IsCloseTo(Point other, double epsilon) => AreClose(X, other.X, epsilon) && AreClose(Y, other.Y, epsilon);

        public override int GetHashCode() => X.GetHashCode() ^ Y.GetHashCode();

        public bool Equals(Point other) => X == other.X && Y == other.Y;

        public override bool Equals(object obj) => obj is Point point && Equals(point);

        public override string ToString() => ToString(null, null);

        public string ToString(string format, IFormatProvider formatProvider) => "(" + X.ToString(format, formatProvider) + Util.GetNumericListSeparator(formatProvider) + " " + Y.ToString(format, formatProvider) + ")";

        public static bool operator ==(Point point1, Point point2) => point1.Equals(point2);

        public static bool operator !=(Point point1, Point point2) => !point1.Equals(point2);

        public static implicit operator WindowsPrecursors.Point(Point value) => new WindowsPrecursors.Point(value.X, value.Y);

        public static implicit operator Point(WindowsPrecursors.Point value) => new Point(value.X, value.Y);

        public static implicit operator GdiPlus.PointF(Point value) => new GdiPlus.PointF((float)value.X, (float)value.Y);

        public static implicit operator Point(GdiPlus.PointF value) => new Point(value.X, value.Y);
    }
}

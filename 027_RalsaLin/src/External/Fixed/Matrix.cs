// The affine transform of the fixed-content reader, in the PDF form [a b c d e f]
// (x' = a*x + c*y + e, y' = b*x + d*y + f).
using System;
using System.Globalization;

namespace External.Fixed
{
    internal readonly struct Matrix : IEquatable<Matrix>
    {
        public static readonly Matrix Identity = new Matrix(1, 0, 0, 1, 0, 0);

        private readonly double a, b, c, d, e, f;

        public Matrix(double a, double b, double c, double d, double e, double f)
        {
            this.a = a;
            this.b = b;
            this.c = c;
            this.d = d;
            this.e = e;
            this.f = f;
        }

        public double ScaleX => a;

        public double ScaleY => d;

        public double TranslateX => e;

        public double TranslateY => f;

        /// <summary>
        /// Whether text drawn with this transform stays upright and unskewed (no rotation or
        /// shear, positive horizontal scale), the only text the structure recognition reads.
        /// </summary>
        public bool IsSupportedText => b == 0 && c == 0 && a > 0 && d != 0;

        /// <summary>
        /// The product other × this: other is applied first, as a PDF cm operator applies its
        /// matrix before the current transform.
        /// </summary>
        public Matrix Prepend(Matrix other)
        {
            return new Matrix(
                other.a * a + other.b * c,
                other.a * b + other.b * d,
                other.c * a + other.d * c,
                other.c * b + other.d * d,
                other.e * a + other.f * c + e,
                other.e * b + other.f * d + f);
        }

        /// <summary>The point transformed by this matrix.</summary>
        public Point Prepend(Point point)
        {
            return new Point(point.X * a + point.Y * c + e, point.X * b + point.Y * d + f);
        }

        /// <summary>The transform moved by tx along its own horizontal axis (a text advance).</summary>
        public Matrix TranslateHorizontal(double tx)
        {
            return Prepend(new Matrix(1, 0, 0, 1, tx, 0));
        }

        public bool Equals(Matrix other)
        {
            return a == other.a && b == other.b && c == other.c && d == other.d && e == other.e && f == other.f;
        }

        public override bool Equals(object obj) => obj is Matrix other && Equals(other);

        public static bool operator ==(Matrix left, Matrix right) => left.Equals(right);

        public static bool operator !=(Matrix left, Matrix right) => !left.Equals(right);

        public override int GetHashCode()
        {
            return a.GetHashCode() ^ (b.GetHashCode() << 1) ^ (c.GetHashCode() << 2) ^ (d.GetHashCode() << 3) ^ (e.GetHashCode() << 4) ^ (f.GetHashCode() << 5);
        }

        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "[{0} {1} {2} {3} {4} {5}]", a, b, c, d, e, f);
        }
    }
}

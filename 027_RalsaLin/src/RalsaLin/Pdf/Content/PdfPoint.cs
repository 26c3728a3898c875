using System;
using RalsaLin.Drawing;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
    /// <summary>
    /// Describes a point in a PDF page.
    /// </summary>
    internal readonly struct PdfPoint : IEquatable<PdfPoint>
    {
        /// <summary>
        /// Gets the point's X coordinate.
        /// </summary>
        public double X { get; }
        /// <summary>
        /// Gets the point's Y coordinate.
        /// </summary>
        public double Y { get; }



        /// <summary>
        /// Initializes a new instance of the <see cref="PdfPoint"/> structure.
        /// </summary>
        /// <exception cref="ArgumentException">One of the arguments isn't a PDF-compatible floating-point value. See <see cref="PdfNumber.Verify(double)"/>.</exception>
        public PdfPoint(double x, double y)
        {
            // Each coordinate is checked on construction, so every PdfPoint holds values that can
            // be written as PDF numbers, including those made with FromDrawing.
            X = PdfNumber.Verify(x);
            Y = PdfNumber.Verify(y);
        }



        /// <summary>
        /// Returns a textual representation of this instance.
        /// </summary>
        public override string ToString() => "(" + X.ToString(provider: null) + "; " + Y.ToString(provider: null) + ")";
        /// <summary>
        /// Determines whether the current instance is equal to the specified other value.
        /// </summary>
        public bool Equals(PdfPoint other) => PdfDoubleComparer.Default.Equals(X, other.X) && PdfDoubleComparer.Default.Equals(Y, other.Y);
        /// <summary>
        /// Determines whether the current instance is equal to the specified other value.
        /// </summary>
        public override bool Equals(object obj) => obj is PdfPoint other && Equals(other);
        /// <summary>
        /// Returns the hash code for this instance.
        /// </summary>
        public override int GetHashCode() => HashCode.Combine(PdfDoubleComparer.Default.GetHashCode(X), PdfDoubleComparer.Default.GetHashCode(Y));
        /// <summary>
        /// Determines whether the first object is equal to the second.
        /// </summary>
        public static bool operator ==(PdfPoint first, PdfPoint second) => first.Equals(second);
        /// <summary>
        /// Determines whether the first object is not equal to the second.
        /// </summary>
        public static bool operator !=(PdfPoint first, PdfPoint second) => !(first == second);



        internal Point ToDrawing() => new Point(X, Y);
        internal static PdfPoint FromDrawing(Point value) => new PdfPoint(value.X, value.Y);
    }
}

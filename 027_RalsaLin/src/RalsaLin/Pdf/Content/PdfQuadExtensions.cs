namespace RalsaLin.Pdf.Content
{
    /// <summary>The edges of a quadrilateral, and whether points lie on them.</summary>
    internal static class PdfQuadExtensions
    {
        /// <summary>A straight line between two points.</summary>
        internal readonly struct PdfLine
        {
            public PdfLine(PdfPoint start, PdfPoint end)
            {
                Start = start;
                End = end;
            }

            public PdfPoint Start { get; }

            public PdfPoint End { get; }

            /// <summary>Whether the point lies on the line between its ends (to 7 digits).</summary>
            public bool Contains(PdfPoint point)
            {
                double dx = End.X - Start.X, dy = End.Y - Start.Y;
                var comparer = PdfDoubleComparer.Default;
                // The cross product is zero for a point on the infinite line through both ends.
                if (!comparer.Equals((point.X - Start.X) * dy - (point.Y - Start.Y) * dx, 0))
                    return false;
                return InRange(point.X, Start.X, End.X, comparer) && InRange(point.Y, Start.Y, End.Y, comparer);
            }

            private static bool InRange(double value, double a, double b, PdfDoubleComparer comparer)
            {
                double min = System.Math.Min(a, b), max = System.Math.Max(a, b);
                return (value >= min || comparer.Equals(value, min)) && (value <= max || comparer.Equals(value, max));
            }
        }

        /// <summary>The four edges, from point 0 round to point 3 and back.</summary>
        public static PdfLine[] GetLines(this PdfQuad quad) => new[]
        {
            new PdfLine(quad.Point0, quad.Point1),
            new PdfLine(quad.Point1, quad.Point2),
            new PdfLine(quad.Point2, quad.Point3),
            new PdfLine(quad.Point3, quad.Point0),
        };

        /// <summary>
        /// Whether the point's lying on one of the lines is <paramref name="onLine"/>: with false,
        /// true for a point that lies on none of them.
        /// </summary>
        public static bool Contains(this PdfLine[] lines, PdfPoint point, bool onLine)
        {
            foreach (var line in lines)
                if (line.Contains(point))
                    return onLine;
            return !onLine;
        }
    }
}

using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
    /// <summary>
    /// Describes a quadilateral in a PDF page.
    /// </summary>
    internal struct PdfQuad : IEquatable<PdfQuad>
    {
        /// <summary>State</summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPoint point0, point1, point2, point3;



        /// <summary>
        /// Initializes a new instance of the <see cref="PdfQuad"/> structure.
        /// </summary>
        public PdfQuad(PdfPoint point0, PdfPoint point1, PdfPoint point2, PdfPoint point3)
        {
            this.point0 = point0;
            this.point1 = point1;
            this.point2 = point2;
            this.point3 = point3;
        }



        /// <summary>
        /// Returns the first point of this quadrilateral.
        /// </summary>
        public PdfPoint Point0 => point0;
        /// <summary>
        /// Returns the second point of this quadrilateral.
        /// </summary>
        public PdfPoint Point1 => point1;
        /// <summary>
        /// Returns the third point of this quadrilateral.
        /// </summary>
        public PdfPoint Point2 => point2;
        /// <summary>
        /// Returns the fourth point of this quadrilateral.
        /// </summary>
        public PdfPoint Point3 => point3;
        /// <summary>
        /// Gets the lowest value of X in this quadrilateral.
        /// </summary>
        public double Left => Math.Min(Math.Min(point0.X, point1.X), Math.Min(point2.X, point3.X));
        /// <summary>
        /// Gets the lowest value of Y in this quadrilateral.
        /// </summary>
        public double Bottom => Math.Min(Math.Min(point0.Y, point1.Y), Math.Min(point2.Y, point3.Y));
        /// <summary>
        /// Gets the highest value of X in this quadrilateral.
        /// </summary>
        public double Right => Math.Max(Math.Max(point0.X, point1.X), Math.Max(point2.X, point3.X));
        /// <summary>
        /// Gets the highest value of Y in this quadrilateral.
        /// </summary>
        public double Top => Math.Max(Math.Max(point0.Y, point1.Y), Math.Max(point2.Y, point3.Y));



        /// <summary>
        /// Returns a textual representation of this instance.
        /// </summary>
        public override string ToString() => $"{point0}, {point1}, {point2}, {point3}";
        /// <summary>
        /// Determines whether the current instance is equal to the specified other value.
        /// </summary>
        public bool Equals(PdfQuad other) => point0.Equals(other.point0) && point1.Equals(other.point1) && point2.Equals(other.point2) && point3.Equals(other.point3);
        /// <summary>
        /// Determines whether the current instance is equal to the specified other value.
        /// </summary>
        public override bool Equals(object obj) => obj is PdfQuad other && Equals(other);
        /// <summary>
        /// Returns the hash code for this instance.
        /// </summary>
        public override int GetHashCode() => HashCode.Combine(PdfDoubleComparer.Default.GetHashCode(point0.X), PdfDoubleComparer.Default.GetHashCode(point0.Y), PdfDoubleComparer.Default.GetHashCode(point1.X), PdfDoubleComparer.Default.GetHashCode(point1.Y), PdfDoubleComparer.Default.GetHashCode(point2.X), PdfDoubleComparer.Default.GetHashCode(point2.Y), PdfDoubleComparer.Default.GetHashCode(point3.X), PdfDoubleComparer.Default.GetHashCode(point3.Y));
        /// <summary>
        /// Determines whether the first object is equal to the second.
        /// </summary>
        public static bool operator ==(PdfQuad first, PdfQuad second) => first.Equals(second);
        /// <summary>
        /// Determines whether the first object is not equal to the second.
        /// </summary>
        public static bool operator !=(PdfQuad first, PdfQuad second) => !(first == second);



        /// <summary>
        /// Moves every corner outward by padding on both axes. This assumes the order bottom-left,
        /// bottom-right, top-right, top-left with Y pointing up. For example, corners
        /// (0,0),(10,0),(10,5),(0,5) with padding 1 become (-1,-1),(11,-1),(11,6),(-1,6). With any
        /// other corner order the points shift without growing the box.
        /// </summary>
        internal void InflateSimple(double padding)
        {
            point0 = new PdfPoint(point0.X - padding, point0.Y - padding);
            point1 = new PdfPoint(point1.X + padding, point1.Y - padding);
            point2 = new PdfPoint(point2.X + padding, point2.Y + padding);
            point3 = new PdfPoint(point3.X - padding, point3.Y + padding);
        }
        /// <summary>
        /// Each corner is transformed before it is added, so the figure is built in target space.
        /// The stroke flag is also given as the figure's closed argument, so a stroked quad closes
        /// its outline.
        /// </summary>
        internal Drawing.Path.Context AddToDrawingPathContext(Drawing.Path.Context context, bool isFilled, bool isStroked, Drawing.Matrix transform) => context.BeginFigure(transform.Transform(point0.ToDrawing()), isFilled, isStroked).LineTo(transform.Transform(point1.ToDrawing()), isStroked).LineTo(transform.Transform(point2.ToDrawing()), isStroked).LineTo(transform.Transform(point3.ToDrawing()), isStroked);
        /// <summary>
        /// The default is a filled, unstroked figure with the nonzero rule and no transform.
        /// </summary>
        internal Drawing.Path ToDrawingPath() => ToDrawingPath(Drawing.FillRule.Nonzero, true, false, Drawing.Matrix.Identity);
        internal Drawing.Path ToDrawingPath(Drawing.FillRule fillRule, bool isFilled, bool isStroked, Drawing.Matrix transform) => AddToDrawingPathContext(new Drawing.Path().Open().SetFillRule(fillRule), isFilled, isStroked, transform).Close();
    }
}

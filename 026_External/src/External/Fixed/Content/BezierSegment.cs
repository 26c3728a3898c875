using System.Windows;

namespace External.Fixed.Content
{
    /// <summary>
    /// Represents a Bézier spline.
    /// </summary>
    sealed partial class BezierSegment : PathSegment
    {
        /// <summary>
        /// The first control point of the curve.
        /// </summary>
        Point controlPoint1;

        /// <summary>
        /// The second control point of the curve.
        /// </summary>
        Point controlPoint2;

        /// <summary>
        /// Gets or sets the first control point of the Bézier spline.
        /// </summary>
        public Point ControlPoint1
        {
            // Control points are stored apart from EndPoint and from each other; setting one never
            // moves the others.
            get { return this.controlPoint1; }
            set { this.controlPoint1 = value; }
        }

        /// <summary>
        /// Gets or sets the second control point of the Bézier spline.
        /// </summary>
        public Point ControlPoint2
        {
            get { return this.controlPoint2; }
            set { this.controlPoint2 = value; }
        }

        /// <summary>
        /// Returns true because the end point belongs to this geometrical line segment.
        /// </summary>
        public override bool IsLine
        {
            // Always true for a curve segment.
            get { return true; }
        }

        /// <summary>
        /// Converts this instance into a string for debugging purposes.
        /// </summary>
        public override string ToString()
        {
            // Only the end point appears, not the control points. Numbers use the current culture,
            // so (1.5, 2) may read "Curve(1,5, 2)" where the comma is the decimal separator.
            return "Curve(" + this.EndPoint.X.ToString() + ", " + this.EndPoint.Y.ToString() + ")";
        }
    }
}

/*
 * A cubic Bézier path segment: two control points plus the end point kept by the base PathSegment,
 * and it reports itself as not a line.
 */
using System.Globalization;

namespace External.Fixed.Content {
    sealed class BezierSegment : PathSegment {
        public Point ControlPoint1 { get; set; }
        public Point ControlPoint2 { get; set; }
        public BezierSegment(Point controlPoint1, Point controlPoint2, Point endPoint) : base(endPoint) {
            ControlPoint1 = controlPoint1;
            ControlPoint2 = controlPoint2;
        }
        public override bool IsLine {
            get { return false; }
        }
        public override string ToString() {
            // Formats with the invariant culture, so the text does not change with the current
            // culture.
            return string.Format(CultureInfo.InvariantCulture, "Bézier {0}, {1}, {2}", ControlPoint1, ControlPoint2, EndPoint);
        }
    }
}

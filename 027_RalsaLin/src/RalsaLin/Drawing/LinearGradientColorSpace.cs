/*
 * Linear gradient color space defined by its stops, a start point and an end point, plus a
 * transform handled by the base class. The angle constructor builds a two-stop gradient, from the
 * start color at offset 0 to the end color at offset 1. FromAngle places that axis through the
 * center of the unit square.
 */
namespace RalsaLin.Drawing
{
    internal sealed class LinearGradientColorSpace : GradientColorSpace
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly double root2 = System.Math.Sqrt(2);

        public LinearGradientColorSpace(Color startColor, Color endColor, double angle) : base(new GradientStop[] { new GradientStop(startColor, 0), new GradientStop(endColor, 1) }, Matrix.Identity)
        {
            FromAngle(angle, out Point startPoint, out Point endPoint);
            this.StartPoint = startPoint;
            this.EndPoint = endPoint;
        }
        
        public LinearGradientColorSpace(GradientStop[] gradientStops, Point startPoint, Point endPoint, Matrix transform) : base(gradientStops, transform)
        {
            this.StartPoint = startPoint;
            this.EndPoint = endPoint;
        }

        private LinearGradientColorSpace(LinearGradientColorSpace source, Matrix transform) : base(source, transform)
        {
            this.StartPoint = source.StartPoint;
            this.EndPoint = source.EndPoint;
        }

        public override ColorSpaceType SpaceType => ColorSpaceType.LinearGradient;

        public Point StartPoint { get; }

        public Point EndPoint { get; }

        /// <summary>
        /// A zero-length axis, where the start and end points are equal, counts as empty.
        /// </summary>
        public override bool IsEmpty => this.StartPoint == this.EndPoint || base.IsEmpty;

        public static void FromAngle(double angle, out Point startPoint, out Point endPoint)
        {
            double fromAngle = angle * MathHelper.DegToRad;
            double cos = System.Math.Cos(fromAngle);
            double sin = System.Math.Sin(fromAngle);
            // Each axis component is scaled by √2 and capped at 1 before halving, so the axis
            // reaches the square's edge or corner. Cosine 1 and sine 0 give start (0, 0.5) and end
            // (1, 0.5). Cosine and sine both near 0.707 give √2·0.707 = 1 on both axes, so the
            // axis runs from (0, 0) to (1, 1).
            Vector axis = new Vector(System.Math.Sign(cos) * System.Math.Min(root2 * System.Math.Abs(cos), 1), System.Math.Sign(sin) * System.Math.Min(root2 * System.Math.Abs(sin), 1)) / 2;
            Point center = new Point(0.5, 0.5);
            startPoint = center - axis;
            endPoint = center + axis;
        }

        /// <summary>
        /// Returns this same instance when the transform is unchanged; otherwise it returns a copy
        /// with the same start and end points.
        /// </summary>
        public override PatternColorSpace SetTransform(Matrix transform) => transform == this.Transform ? this : new LinearGradientColorSpace(this, transform);

        public override int GetHashCode() => base.GetHashCode() ^ this.StartPoint.GetHashCode() ^ this.EndPoint.GetHashCode();

        public override bool Equals(ColorSpace other) => other is LinearGradientColorSpace linearGradientColorSpace && this.Equals(linearGradientColorSpace);

        private bool Equals(LinearGradientColorSpace other) => base.Equals(other) && this.StartPoint == other.StartPoint && this.EndPoint == other.EndPoint;

        public override string ToString(string format, System.IFormatProvider formatProvider) => this.SpaceType.ToString() + " " + this.StartPoint.ToString(format, formatProvider) + " " + this.EndPoint.ToString(format, formatProvider) + " " + base.ToString(format, formatProvider);
    }
}

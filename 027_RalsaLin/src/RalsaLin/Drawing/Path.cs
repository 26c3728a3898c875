using System;
using System.Collections.Generic;
using System.Linq;
using Media = System.Windows.Media;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// A resolution-independent geometry: figures of line and cubic Bezier segments, a fill rule
    /// and a transform. It is built through the <see cref="Context"/> that <see cref="Open"/>
    /// returns, and replayed into other contexts (PDF content, WPF geometry).
    /// </summary>
    internal sealed class Path
    {
        private readonly List<Figure> figures = new List<Figure>();

        public FillRule FillRule { get; set; } = FillRule.EvenOdd;

        public Matrix Transform { get; set; } = Matrix.Identity;

        public bool IsEmpty => figures.Count == 0;

        internal IReadOnlyList<Figure> Figures => figures;

        /// <summary>Opens a context that appends figures to this path; its Close returns the path.</summary>
        public Context Open() => new BuilderContext(this);

        public Path Clone()
        {
            var clone = new Path { FillRule = FillRule, Transform = Transform };
            foreach (var figure in figures)
                clone.figures.Add(figure.Clone());
            return clone;
        }

        /// <summary>A copy of the path drawn through the given transform after its own.</summary>
        public Path SetTransform(Matrix transform)
        {
            var clone = Clone();
            clone.Transform = Transform * transform;
            return clone;
        }

        /// <summary>The bounds of all points (control points included) after the transform.</summary>
        public Rect Bounds
        {
            get
            {
                var bounds = Rect.Empty;
                foreach (var figure in figures)
                {
                    bounds.Union(Transform.Transform(figure.StartPoint));
                    foreach (var segment in figure.Segments)
                        foreach (var point in segment.Points)
                            bounds.Union(Transform.Transform(point));
                }
                return bounds;
            }
        }

        /// <summary>
        /// Whether the figures are filled and whether their segments are stroked: true or false
        /// when all agree, null when they differ (false for an empty path).
        /// </summary>
        public void IsFilledOrStroked(out bool? isFilled, out bool? isStroked)
        {
            bool anyFilled = false, anyNotFilled = false, anyStroked = false, anyNotStroked = false;
            foreach (var figure in figures)
            {
                if (figure.IsFilled) anyFilled = true; else anyNotFilled = true;
                foreach (var segment in figure.Segments)
                    if (segment.IsStroked) anyStroked = true; else anyNotStroked = true;
            }
            isFilled = anyFilled && anyNotFilled ? (bool?)null : anyFilled;
            isStroked = anyStroked && anyNotStroked ? (bool?)null : anyStroked;
        }

        /// <summary>The bounds widened by half the pen width on every side.</summary>
        public Rect GetRenderBounds(Pen pen) => Rect.Inflate(Bounds, pen.IsEmpty ? 0 : pen.Width / 2);

        /// <summary>The figures of a GDI+ path (as the SVG package draws them), point types read as start, line and Bezier.</summary>
        public static implicit operator Path(System.Drawing.Drawing2D.GraphicsPath value)
        {
            if (value == null)
                return null;
            var path = new Path { FillRule = value.FillMode == System.Drawing.Drawing2D.FillMode.Winding ? FillRule.Nonzero : FillRule.EvenOdd };
            if (value.PointCount == 0)
                return path;
            var points = value.PathPoints;
            var types = value.PathTypes;
            var context = path.Open();
            for (int i = 0; i < points.Length; i++)
            {
                var type = (System.Drawing.Drawing2D.PathPointType)(types[i] & (byte)System.Drawing.Drawing2D.PathPointType.PathTypeMask);
                if (type == System.Drawing.Drawing2D.PathPointType.Start)
                    context.BeginFigure(points[i], true, false);
                else if (type == System.Drawing.Drawing2D.PathPointType.Bezier && i + 2 < points.Length)
                {
                    context.BezierTo(points[i], points[i + 1], points[i + 2]);
                    i += 2;
                }
                else
                    context.LineTo(points[i]);
                if ((types[i] & (byte)System.Drawing.Drawing2D.PathPointType.CloseSubpath) != 0)
                    context.CloseFigure();
            }
            return context.Close();
        }

        public static implicit operator Media.Geometry(Path path)
        {
            if (path == null)
                return null;
            var geometry = new Media.StreamGeometry { FillRule = path.FillRule == FillRule.Nonzero ? Media.FillRule.Nonzero : Media.FillRule.EvenOdd };
            using (var context = geometry.Open())
            {
                foreach (var figure in path.figures)
                {
                    context.BeginFigure(figure.StartPoint, figure.IsFilled, figure.IsClosed);
                    foreach (var segment in figure.Segments)
                    {
                        if (segment.Points.Length == 1)
                            context.LineTo(segment.Points[0], segment.IsStroked, segment.IsSmoothJoin);
                        else
                            context.BezierTo(segment.Points[0], segment.Points[1], segment.Points[2], segment.IsStroked, segment.IsSmoothJoin);
                    }
                }
            }
            if (!path.Transform.IsIdentity)
                geometry.Transform = new Media.MatrixTransform(path.Transform);
            geometry.Freeze();
            return geometry;
        }

        internal sealed class Figure
        {
            public Point StartPoint;
            public bool IsFilled;
            public bool IsClosed;
            public readonly List<Segment> Segments = new List<Segment>();

            public Figure Clone()
            {
                var clone = new Figure { StartPoint = StartPoint, IsFilled = IsFilled, IsClosed = IsClosed };
                clone.Segments.AddRange(Segments);
                return clone;
            }
        }

        /// <summary>A line (one point) or a cubic Bezier (two control points and the end point).</summary>
        internal readonly struct Segment
        {
            public Segment(Point[] points, bool isStroked, bool isSmoothJoin)
            {
                Points = points;
                IsStroked = isStroked;
                IsSmoothJoin = isSmoothJoin;
            }

            public Point[] Points { get; }

            public bool IsStroked { get; }

            public bool IsSmoothJoin { get; }

            public Point EndPoint => Points[Points.Length - 1];
        }

        /// <summary>
        /// Receives figures. Derived contexts write them somewhere (a path, PDF content); the
        /// shapes below are built from BeginFigure, LineTo, BezierTo and CloseFigure.
        /// </summary>
        internal abstract class Context
        {
            /// <summary>The magic number for a quarter ellipse drawn with one cubic Bezier.</summary>
            private const double Kappa = 0.5522847498307936;

            public abstract Context SetFillRule(FillRule value);

            public abstract Context BeginFigure(Point startPoint, bool filled = true, bool closed = false);

            public abstract Context CloseFigure();

            public abstract Context LineTo(Point endPoint, bool filled = true, bool closed = false);

            public abstract Context BezierTo(Point controlPoint1, Point controlPoint2, Point endPoint, bool isStroked = true, bool isSmoothJoin = false);

            public abstract Context QuadraticBezierTo(Point controlPoint, Point endPoint, bool isStroked = true, bool isSmoothJoin = false);

            /// <summary>
            /// An elliptic arc from the current point, which lies on the ellipse at startAngle
            /// (degrees); current becomes the end point. Points are mapped by the matrix.
            /// </summary>
            public abstract Context ArcTo(ref Point current, Size radius, double startAngle, double sweepAngle, Matrix matrix, bool isStroked = true, bool isSmoothJoin = false);

            /// <summary>The end of the last segment, where a context tracks it; null where it does not.</summary>
            internal virtual Point? CurrentPoint => null;

            /// <summary>
            /// An elliptic arc from the current point to the end point, given as in SVG: the radii,
            /// the sweep direction (clockwise in this y-down space), whether the larger of the two
            /// possible arcs is taken, and the rotation of the ellipse's x axis in degrees. Radii
            /// too small to reach the end point are scaled up; a zero radius gives a line.
            /// </summary>
            public Context ArcTo(Size radius, Point endPoint, bool isSweepDirectionClockwise, bool isLargeArc, double rotationAngle, bool isStroked = true, bool isSmoothJoin = false)
            {
                Point start = CurrentPoint ?? throw new InvalidOperationException("The context has no current point to start the arc from.");
                double rx = Math.Abs(radius.Width), ry = Math.Abs(radius.Height);
                if (start.X == endPoint.X && start.Y == endPoint.Y)
                    return this;
                if (rx == 0 || ry == 0)
                    return LineTo(endPoint, isStroked, isSmoothJoin);
                double phi = rotationAngle * Math.PI / 180, cos = Math.Cos(phi), sin = Math.Sin(phi);
                // Endpoint to center parameterization (SVG 1.1, F.6.5).
                double dx = (start.X - endPoint.X) / 2, dy = (start.Y - endPoint.Y) / 2;
                double x1 = cos * dx + sin * dy, y1 = -sin * dx + cos * dy;
                double lambda = x1 * x1 / (rx * rx) + y1 * y1 / (ry * ry);
                if (lambda > 1)
                {
                    rx *= Math.Sqrt(lambda);
                    ry *= Math.Sqrt(lambda);
                }
                double numerator = rx * rx * ry * ry - rx * rx * y1 * y1 - ry * ry * x1 * x1;
                double denominator = rx * rx * y1 * y1 + ry * ry * x1 * x1;
                double coefficient = Math.Sqrt(Math.Max(0, numerator / denominator)) * (isLargeArc != isSweepDirectionClockwise ? 1 : -1);
                double cx1 = coefficient * rx * y1 / ry, cy1 = -coefficient * ry * x1 / rx;
                double cx = cos * cx1 - sin * cy1 + (start.X + endPoint.X) / 2;
                double cy = sin * cx1 + cos * cy1 + (start.Y + endPoint.Y) / 2;
                double theta1 = Math.Atan2((y1 - cy1) / ry, (x1 - cx1) / rx);
                double theta2 = Math.Atan2((-y1 - cy1) / ry, (-x1 - cx1) / rx);
                double sweep = theta2 - theta1;
                if (isSweepDirectionClockwise && sweep < 0)
                    sweep += 2 * Math.PI;
                else if (!isSweepDirectionClockwise && sweep > 0)
                    sweep -= 2 * Math.PI;
                // The arc is built on the ellipse centred at the origin, then rotated and moved.
                var local = new Point(rx * Math.Cos(theta1), ry * Math.Sin(theta1));
                return ArcTo(ref local, new Size(rx, ry), theta1 * 180 / Math.PI, sweep * 180 / Math.PI,
                    new Matrix(cos, sin, -sin, cos, cx, cy), isStroked, isSmoothJoin);
            }

            /// <summary>Ends the building; a context that builds a path returns it.</summary>
            public virtual Path Close() => null;

            /// <summary>A context that maps every point by a transform before handing it on.</summary>
            public Context BeginTransform(Matrix transform) => transform.IsIdentity ? this : new TransformContext(this, transform);

            public TransformContext BeginTransform() => new TransformContext(this, Matrix.Identity);

            public Context PolyLineTo(IList<Point> points, int count, bool isStroked = true, bool isSmoothJoin = false)
            {
                for (int i = 0; i < count; i++)
                    LineTo(points[i], isStroked, isSmoothJoin);
                return this;
            }

            public Context AddLine(Point point0, Point point1) => BeginFigure(point0, false).LineTo(point1);

            public Context AddPolyline(IList<Point> points, int count)
            {
                if (count == 0)
                    return this;
                BeginFigure(points[0], false);
                for (int i = 1; i < count; i++)
                    LineTo(points[i]);
                return this;
            }

            public Context AddPolygon(IList<Point> points, int count, bool filled = true, bool closed = true)
            {
                if (count == 0)
                    return this;
                BeginFigure(points[0], filled, closed);
                for (int i = 1; i < count; i++)
                    LineTo(points[i]);
                return closed ? CloseFigure() : this;
            }

            public virtual Context AddRectangle(Rect rect, bool filled = true, bool closed = true) =>
                AddPolygon(new[] { rect.TopLeft, rect.TopRight, rect.BottomRight, rect.BottomLeft }, 4, filled, closed);

            public Context AddRoundedRectangle(Rect rect, Size radius, bool filled = true, bool closed = true) =>
                AddRoundedRectangle(rect, radius, radius, radius, radius, filled, closed);

            /// <summary>Corner radii clockwise from the top left; an empty or zero radius gives a sharp corner.</summary>
            public Context AddRoundedRectangle(Rect rect, Size topLeft, Size topRight, Size bottomRight, Size bottomLeft, bool filled = true, bool closed = true)
            {
                Size Fit(Size size) => size.IsEmpty ? new Size(0, 0) : new Size(Math.Min(Math.Max(size.Width, 0), rect.Width / 2), Math.Min(Math.Max(size.Height, 0), rect.Height / 2));
                topLeft = Fit(topLeft);
                topRight = Fit(topRight);
                bottomRight = Fit(bottomRight);
                bottomLeft = Fit(bottomLeft);
                BeginFigure(new Point(rect.Left + topLeft.Width, rect.Top), filled, closed);
                LineTo(new Point(rect.Right - topRight.Width, rect.Top));
                Corner(new Point(rect.Right - topRight.Width, rect.Top), new Point(rect.Right, rect.Top + topRight.Height), new Point(rect.Right, rect.Top));
                LineTo(new Point(rect.Right, rect.Bottom - bottomRight.Height));
                Corner(new Point(rect.Right, rect.Bottom - bottomRight.Height), new Point(rect.Right - bottomRight.Width, rect.Bottom), new Point(rect.Right, rect.Bottom));
                LineTo(new Point(rect.Left + bottomLeft.Width, rect.Bottom));
                Corner(new Point(rect.Left + bottomLeft.Width, rect.Bottom), new Point(rect.Left, rect.Bottom - bottomLeft.Height), new Point(rect.Left, rect.Bottom));
                LineTo(new Point(rect.Left, rect.Top + topLeft.Height));
                Corner(new Point(rect.Left, rect.Top + topLeft.Height), new Point(rect.Left + topLeft.Width, rect.Top), new Point(rect.Left, rect.Top));
                return closed ? CloseFigure() : this;
            }

            private void Corner(Point from, Point to, Point corner)
            {
                if (from == to)
                    return;
                BezierTo(
                    new Point(from.X + (corner.X - from.X) * Kappa, from.Y + (corner.Y - from.Y) * Kappa),
                    new Point(to.X + (corner.X - to.X) * Kappa, to.Y + (corner.Y - to.Y) * Kappa),
                    to);
            }

            public Context AddEllipse(Point center, Size radius, bool filled = true, bool closed = true)
            {
                double rx = radius.Width, ry = radius.Height, kx = rx * Kappa, ky = ry * Kappa;
                BeginFigure(new Point(center.X + rx, center.Y), filled, closed);
                BezierTo(new Point(center.X + rx, center.Y + ky), new Point(center.X + kx, center.Y + ry), new Point(center.X, center.Y + ry));
                BezierTo(new Point(center.X - kx, center.Y + ry), new Point(center.X - rx, center.Y + ky), new Point(center.X - rx, center.Y));
                BezierTo(new Point(center.X - rx, center.Y - ky), new Point(center.X - kx, center.Y - ry), new Point(center.X, center.Y - ry));
                BezierTo(new Point(center.X + kx, center.Y - ry), new Point(center.X + rx, center.Y - ky), new Point(center.X + rx, center.Y));
                return closed ? CloseFigure() : this;
            }

            /// <summary>A pie of the ellipse inscribed in rect; angles in degrees, clockwise from the x axis.</summary>
            public Context AddPie(Rect rect, double startAngle, double sweepAngle, bool filled = true, bool closed = true)
            {
                var center = new Point(rect.X + rect.Width / 2, rect.Y + rect.Height / 2);
                var radius = new Size(rect.Width / 2, rect.Height / 2);
                double start = startAngle * Math.PI / 180;
                var current = new Point(center.X + radius.Width * Math.Cos(start), center.Y + radius.Height * Math.Sin(start));
                BeginFigure(center, filled, closed);
                LineTo(current);
                ArcTo(ref current, radius, startAngle, sweepAngle, Matrix.Identity);
                LineTo(center);
                return closed ? CloseFigure() : this;
            }

            /// <summary>Replays the figures of a path (its transform is the caller's, through BeginTransform).</summary>
            public Context AddFigures(Path path) => AddFigures(path, false);

            /// <summary>Replays only the figures that are filled.</summary>
            public Context AddFilledFigures(Path path) => AddFigures(path, true);

            private Context AddFigures(Path path, bool filledOnly)
            {
                foreach (var figure in path.figures)
                {
                    if (filledOnly && !figure.IsFilled)
                        continue;
                    BeginFigure(figure.StartPoint, figure.IsFilled, figure.IsClosed);
                    foreach (var segment in figure.Segments)
                        AddSegment(segment, true);
                    if (figure.IsClosed)
                        CloseFigure();
                }
                return this;
            }

            /// <summary>Replays only the stroked segments, as open figures.</summary>
            public Context AddStrokedSegments(Path path)
            {
                foreach (var figure in path.figures)
                {
                    var current = figure.StartPoint;
                    bool open = false;
                    foreach (var segment in figure.Segments)
                    {
                        if (segment.IsStroked)
                        {
                            if (!open)
                                BeginFigure(current, false);
                            AddSegment(segment, true);
                            open = true;
                        }
                        else
                            open = false;
                        current = segment.EndPoint;
                    }
                    if (figure.IsClosed && open && current != figure.StartPoint)
                        LineTo(figure.StartPoint);
                }
                return this;
            }

            private void AddSegment(Segment segment, bool isStroked)
            {
                if (segment.Points.Length == 1)
                    LineTo(segment.Points[0], isStroked && segment.IsStroked, segment.IsSmoothJoin);
                else
                    BezierTo(segment.Points[0], segment.Points[1], segment.Points[2], isStroked && segment.IsStroked, segment.IsSmoothJoin);
            }
        }

        /// <summary>
        /// A context that tracks the current point and turns quadratic curves and arcs into cubic
        /// Bezier segments, so derived contexts only handle lines and cubic curves.
        /// </summary>
        internal abstract class BezierFlattenContext : Context
        {
            protected Point currentPoint;

            internal override Point? CurrentPoint => currentPoint;

            public override Context QuadraticBezierTo(Point controlPoint, Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
            {
                var start = currentPoint;
                return BezierTo(
                    new Point(start.X + 2.0 / 3 * (controlPoint.X - start.X), start.Y + 2.0 / 3 * (controlPoint.Y - start.Y)),
                    new Point(endPoint.X + 2.0 / 3 * (controlPoint.X - endPoint.X), endPoint.Y + 2.0 / 3 * (controlPoint.Y - endPoint.Y)),
                    endPoint, isStroked, isSmoothJoin);
            }

            public override Context ArcTo(ref Point current, Size radius, double startAngle, double sweepAngle, Matrix matrix, bool isStroked = true, bool isSmoothJoin = false)
            {
                double rx = radius.Width, ry = radius.Height;
                double start = startAngle * Math.PI / 180, sweep = sweepAngle * Math.PI / 180;
                var center = new Point(current.X - rx * Math.Cos(start), current.Y - ry * Math.Sin(start));
                int parts = Math.Max(1, (int)Math.Ceiling(Math.Abs(sweep) / (Math.PI / 2) - 1e-9));
                double step = sweep / parts, k = 4.0 / 3 * Math.Tan(step / 4);
                double angle = start;
                for (int i = 0; i < parts; i++)
                {
                    double a0 = angle, a1 = angle + step;
                    var p0 = new Point(center.X + rx * Math.Cos(a0), center.Y + ry * Math.Sin(a0));
                    var p3 = new Point(center.X + rx * Math.Cos(a1), center.Y + ry * Math.Sin(a1));
                    var p1 = new Point(p0.X - k * rx * Math.Sin(a0), p0.Y + k * ry * Math.Cos(a0));
                    var p2 = new Point(p3.X + k * rx * Math.Sin(a1), p3.Y - k * ry * Math.Cos(a1));
                    BezierTo(matrix.Transform(p1), matrix.Transform(p2), matrix.Transform(p3), isStroked, isSmoothJoin);
                    angle = a1;
                }
                current = new Point(center.X + rx * Math.Cos(start + sweep), center.Y + ry * Math.Sin(start + sweep));
                return this;
            }
        }

        /// <summary>
        /// Collects the bounds of the figures drawn on it; curves are flattened to lines that
        /// stay within the tolerance of them.
        /// </summary>
        internal sealed class BoundsContext : BezierFlattenContext
        {
            private readonly double tolerance;
            private Rect bounds = Rect.Empty;

            public BoundsContext(double tolerance)
            {
                this.tolerance = tolerance > 0 ? tolerance : 0.25;
            }

            public Rect Bounds => bounds;

            public override Context SetFillRule(FillRule value) => this;

            public override Context BeginFigure(Point startPoint, bool isFilled = true, bool isClosed = false)
            {
                currentPoint = startPoint;
                bounds.Union(startPoint);
                return this;
            }

            public override Context CloseFigure() => this;

            public override Context LineTo(Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
            {
                currentPoint = endPoint;
                bounds.Union(endPoint);
                return this;
            }

            public override Context BezierTo(Point controlPoint1, Point controlPoint2, Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
            {
                Point p0 = currentPoint;
                // Enough steps that the chords stay within the tolerance of the curve.
                double ddx = Math.Max(Math.Abs(p0.X - 2 * controlPoint1.X + controlPoint2.X), Math.Abs(controlPoint1.X - 2 * controlPoint2.X + endPoint.X));
                double ddy = Math.Max(Math.Abs(p0.Y - 2 * controlPoint1.Y + controlPoint2.Y), Math.Abs(controlPoint1.Y - 2 * controlPoint2.Y + endPoint.Y));
                int steps = Math.Max(1, Math.Min(1000, (int)Math.Ceiling(Math.Sqrt(0.75 * Math.Sqrt(ddx * ddx + ddy * ddy) / tolerance))));
                for (int i = 1; i <= steps; i++)
                {
                    double t = (double)i / steps, u = 1 - t;
                    double a = u * u * u, b = 3 * u * u * t, c = 3 * u * t * t, d = t * t * t;
                    bounds.Union(new Point(a * p0.X + b * controlPoint1.X + c * controlPoint2.X + d * endPoint.X,
                        a * p0.Y + b * controlPoint1.Y + c * controlPoint2.Y + d * endPoint.Y));
                }
                currentPoint = endPoint;
                return this;
            }
        }

        /// <summary>Maps points by a transform and hands them to another context.</summary>
        internal sealed class TransformContext : BezierFlattenContext
        {
            private readonly Context inner;
            private Matrix transform;

            public TransformContext(Context inner, Matrix transform)
            {
                this.inner = inner;
                this.transform = transform;
            }

            public TransformContext SetTransform(Matrix value)
            {
                transform = value;
                return this;
            }

            public override Context SetFillRule(FillRule value)
            {
                inner.SetFillRule(value);
                return this;
            }

            public override Context BeginFigure(Point startPoint, bool isFilled = true, bool isClosed = false)
            {
                currentPoint = startPoint;
                inner.BeginFigure(transform.Transform(startPoint), isFilled, isClosed);
                return this;
            }

            public override Context CloseFigure()
            {
                inner.CloseFigure();
                return this;
            }

            public override Context LineTo(Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
            {
                currentPoint = endPoint;
                inner.LineTo(transform.Transform(endPoint), isStroked, isSmoothJoin);
                return this;
            }

            public override Context BezierTo(Point controlPoint1, Point controlPoint2, Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
            {
                currentPoint = endPoint;
                inner.BezierTo(transform.Transform(controlPoint1), transform.Transform(controlPoint2), transform.Transform(endPoint), isStroked, isSmoothJoin);
                return this;
            }

            public override Path Close() => inner.Close();
        }

        /// <summary>Appends to a path.</summary>
        private sealed class BuilderContext : BezierFlattenContext
        {
            private readonly Path path;
            private Figure figure;

            public BuilderContext(Path path)
            {
                this.path = path;
            }

            public override Context SetFillRule(FillRule value)
            {
                path.FillRule = value;
                return this;
            }

            public override Context BeginFigure(Point startPoint, bool isFilled = true, bool isClosed = false)
            {
                currentPoint = startPoint;
                figure = new Figure { StartPoint = startPoint, IsFilled = isFilled, IsClosed = isClosed };
                path.figures.Add(figure);
                return this;
            }

            public override Context CloseFigure()
            {
                if (figure != null)
                {
                    figure.IsClosed = true;
                    currentPoint = figure.StartPoint;
                }
                return this;
            }

            public override Context LineTo(Point endPoint, bool isStroked = true, bool isSmoothJoin = false) =>
                Add(new[] { endPoint }, isStroked, isSmoothJoin);

            public override Context BezierTo(Point controlPoint1, Point controlPoint2, Point endPoint, bool isStroked = true, bool isSmoothJoin = false) =>
                Add(new[] { controlPoint1, controlPoint2, endPoint }, isStroked, isSmoothJoin);

            private Context Add(Point[] points, bool isStroked, bool isSmoothJoin)
            {
                if (figure == null)
                    BeginFigure(currentPoint);
                figure.Segments.Add(new Segment(points, isStroked, isSmoothJoin));
                currentPoint = points[points.Length - 1];
                return this;
            }

            public override Path Close() => path;
        }
    }
}

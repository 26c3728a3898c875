using System;
using System.Collections.Generic;
using System.Linq;
using Media = System.Windows.Media;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// A resolution-independent geometry: figures of line and cubic Bezier segments, a fill rule
    /// and a transform. It is built through the <see cref="Context"/> that <see cref="Open"/>
    /// returns, and replayed into other contexts (PDF content, WPF geometry). Written from its
    /// callers.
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

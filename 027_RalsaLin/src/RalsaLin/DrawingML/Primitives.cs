/*
 * Defines the geometry pieces of a shape description, whose numbers are AdjustValue expressions
 * resolved against an AdjustContext only when needed. AdjustPath stores its segments as one byte
 * per segment plus a single flat point array. Its Context builder appends to both arrays, and
 * Close publishes them into the path. The struct Enumerator then walks them, moving the point
 * offset on by a fixed count for each segment type. ToPath resolves every segment, scales it by
 * the ratio of context size to path size and emits an even-odd Path. AdjustGuideFormula parses and
 * evaluates an operator-plus-arguments formula, and the remaining structs are immutable value
 * groups with memberwise equality and formatting.
 */
using RalsaLin.Drawing;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.DrawingML
{
    /// <summary>
    /// A segment does not store its own point offset. The offset is recovered only by walking from
    /// the first segment (see Enumerator). The segment and point arrays are assigned only through
    /// Context.Close.
    /// </summary>
    internal sealed class AdjustPath : IEnumerable<AdjustPath.Segment>, System.Collections.IEnumerable
    {
        /// <summary>
        /// Points used per segment, indexed by the masked SegmentType byte. Slot 0 is unused,
        /// Figure and Line take 1, QuadraticBezier 2, Bezier 3, and Arc 2 (a radii pair, then an
        /// angle pair). It must stay in step with how many points each Context method appends.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly int[] segmentParameterCount = new int[] { 0, 1, 1, 2, 3, 2 };
        /// <summary>
        /// The low four bits of a stored segment byte hold the SegmentType; the enum values 1 to 5
        /// fit inside them.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const SegmentType SegmentTypeMask = (SegmentType)15;
        /// <summary>
        /// High bit that CloseFigure sets on a Figure entry. It shares the byte with the type, so
        /// the type must always be read through SegmentTypeMask.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const SegmentType IsClosedFlag = (SegmentType)128;
        /// <summary>
        /// One byte per segment: the type plus an optional closed flag. The array may be longer
        /// than segmentCount, and only the first segmentCount entries are meaningful.
        /// </summary>
        private SegmentType[] segments;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int segmentCount;
        /// <summary>
        /// The points of all segments, back to back in enumeration order. Only the first pointCount
        /// entries are meaningful.
        /// </summary>
        private AdjustPoint[] points;
        private int pointCount;

        /// <summary>
        /// The path's own coordinate extent. ToPath divides the context size by it, and a value of
        /// zero means no scaling on that axis.
        /// </summary>
        public long Width { get; private set; }
        public long Height { get; private set; }
        /// <summary>
        /// None turns off filling for every figure in ToPath, while Stroke is passed for every
        /// non-figure segment. Stroke and ExtrusionAllowed start as true, and a new Context copies
        /// all of these values.
        /// </summary>
        public AdjustPathFillMode Fill { get; private set; }
        public bool Stroke { get; private set; } = true;
        public bool ExtrusionAllowed { get; private set; } = true;

        /// <summary>
        /// Resolves every segment against context and records it into a new Path. Each axis is
        /// scaled by context size over path size and then divided by PtToEmuFactor. For example, a
        /// context width of 914400 with a path Width of 457200 gives 2 / 12700 on x. The offset is
        /// the matrix translation, so it is expressed in output units, not path units.
        /// </summary>
        public Path ToPath(AdjustContext context, Vector offset)
        {
            Matrix matrix = new Matrix((Width != 0 ? context.Width / Width : 1.0) / AdjustGuideFormula.PtToEmuFactor, 0, 0, (Height != 0 ? context.Height / Height : 1.0) / AdjustGuideFormula.PtToEmuFactor, offset.X, offset.Y);
            Path path = new Path();
            Path.Context context2 = path.Open();
            // Set once for the whole path, so overlapping figures cut holes instead of merging.
            context2.SetFillRule(FillRule.EvenOdd);
            // The last end point, in untransformed path coordinates. Each case updates it so that
            // an arc knows where it starts. It begins at the origin, which matters only if an arc
            // comes before any figure.
            Point current = default;
            foreach (Segment segment in this)
            {
                switch (segment.SegmentType)
                {
                    case SegmentType.Figure:
                        // A figure is filled unless Fill is None. It is closed when its stored
                        // byte carries IsClosedFlag, which CloseFigure may have set after later
                        // segments were added.
                        context2.BeginFigure(matrix.Transform(current = segment[0].ToPoint(context)), Fill != AdjustPathFillMode.None, segment.IsClosed);
                        break;
                    case SegmentType.Line:
                        context2.LineTo(matrix.Transform(current = segment[0].ToPoint(context)), Stroke, false);
                        break;
                    case SegmentType.QuadraticBezier:
                        // Only the end point updates current; a control point never becomes the
                        // start of the next segment.
                        context2.QuadraticBezierTo(matrix.Transform(segment[0].ToPoint(context)), matrix.Transform(current = segment[1].ToPoint(context)), Stroke, false);
                        break;
                    case SegmentType.Bezier:
                        context2.BezierTo(matrix.Transform(segment[0].ToPoint(context)), matrix.Transform(segment[1].ToPoint(context)), matrix.Transform(current = segment[2].ToPoint(context)), Stroke, false);
                        break;
                    case SegmentType.Arc:
                        // An arc has no stored end point: its first point holds the two radii and
                        // its second holds the start and swing angles. Current is passed by
                        // reference, untransformed, together with the matrix, so the next segment
                        // starts from wherever ArcTo leaves it.
                        AdjustPoint radius = segment[0];
                        AdjustPoint angle = segment[1];
                        context2.ArcTo(ref current, new Size(radius.X.GetValue(context), radius.Y.GetValue(context)), angle.X.GetAngle(context), angle.Y.GetAngle(context), matrix, Stroke, false);
                        break;
                }
            }
            return context2.Close();
        }

        private int SegmentCount => segmentCount;

        /// <summary>
        /// Returns the raw stored byte, including any closed flag.
        /// </summary>
        private SegmentType this[int index] => segments[index];

        private AdjustPoint GetPoint(int index)
        {
            return points[index];
        }

        /// <summary>
        /// Starts a builder seeded with this path's size and flags but with no segments. Its Close
        /// therefore replaces any segments and points the path already had.
        /// </summary>
        public Context Open()
        {
            return new Context(this);
        }

        /// <summary>
        /// Returns the struct enumerator directly, so a foreach over AdjustPath avoids boxing.
        /// </summary>
        public Enumerator GetEnumerator()
        {
            return new Enumerator(this);
        }

        IEnumerator<Segment> IEnumerable<Segment>.GetEnumerator()
        {
            return GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// Values start at 1, so each one doubles as an index into segmentParameterCount, and all
        /// of them fit under SegmentTypeMask.
        /// </summary>
        public enum SegmentType : byte
        {
            Figure = 1,
            Line,
            QuadraticBezier,
            Bezier,
            Arc
        }

        /// <summary>
        /// A view of one segment: the owning path, the offset of the segment's first point in that
        /// path's points array, and the raw type byte. Points are fetched from the path on each
        /// indexer access.
        /// </summary>
        [DebuggerDisplay(@"{ToString(""0.###"", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
        public readonly struct Segment : IFormattable
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly AdjustPath path;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int pointIndex;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly SegmentType segmentType;

            internal Segment(AdjustPath path, int pointIndex, SegmentType segmentType)
            {
                this.path = path;
                this.pointIndex = pointIndex;
                this.segmentType = segmentType;
                // The exposed type drops the closed flag, so callers can switch on plain enum
                // values, while IsClosed still reads the flag from the raw byte.
                SegmentType = this.segmentType & SegmentTypeMask;
            }

            public SegmentType SegmentType { get; }

            public bool IsClosed => (segmentType & IsClosedFlag) != 0;

            /// <summary>
            /// The index is relative to this segment's first point; on a Bezier, 0 and 1 are the
            /// control points and 2 is the end point. The index is not limited to the segment's
            /// point count, so a larger value reads into the next segment's points.
            /// </summary>
            public AdjustPoint this[int index] => path.GetPoint(pointIndex + index);

            public override string ToString()
            {
                return ToString(null, null);
            }

            /// <summary>
            /// Renders the segment as a compact command, with an arc's radii and angles printed by
            /// name. A default Segment has type 0 and reaches the default case, which throws.
            /// </summary>
            public string ToString(string format, IFormatProvider formatProvider)
            {
                switch (SegmentType)
                {
                    case SegmentType.Figure:
                        // The close marker belongs to the figure's start segment, because that is
                        // where the flag is stored.
                        return string.Format(formatProvider, "moveTo {0}", this[0].ToString(format, formatProvider)) + (IsClosed ? " close" : string.Empty);
                    case SegmentType.Line:
                        return string.Format(formatProvider, "lnTo {0}", this[0].ToString(format, formatProvider));
                    case SegmentType.QuadraticBezier:
                        return string.Format(formatProvider, "quadBezTo {0} {1}", this[0].ToString(format, formatProvider), this[1].ToString(format, formatProvider));
                    case SegmentType.Bezier:
                        return string.Format(formatProvider, "cubicBezTo {0} {1} {2}", this[0].ToString(format, formatProvider), this[1].ToString(format, formatProvider), this[2].ToString(format, formatProvider));
                    case SegmentType.Arc:
                        AdjustPoint radius = this[0];
                        AdjustPoint angle = this[1];
                        return string.Format(formatProvider, "arcTo wR={0} hR={1} stAng={2} swAng={3}", radius.X.ToString(format, formatProvider), radius.Y.ToString(format, formatProvider), angle.X.ToString(format, formatProvider), angle.Y.ToString(format, formatProvider));
                    default:
                        throw new InvalidOperationException();
                }
            }
        }

        /// <summary>
        /// Recomputes point offsets while walking: each step builds the segment at the current
        /// point offset, then advances the offset by that segment's point count. For example,
        /// Figure, Line and Bezier start at points 0, 1 and 2, and the following offset would be 5.
        /// </summary>
        public struct Enumerator : IEnumerator<Segment>
        {
            private readonly AdjustPath path;
            private int segmentIndex;
            private int pointIndex;

            internal Enumerator(AdjustPath path)
            {
                this.path = path;
                segmentIndex = 0;
                pointIndex = 0;
                Current = default;
            }

            public Segment Current { get; private set; }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object System.Collections.IEnumerator.Current => Current;

            public bool MoveNext()
            {
                if (segmentIndex < path.SegmentCount)
                {
                    Current = new Segment(path, pointIndex, path[segmentIndex]);
                    segmentIndex++;
                    // The masked type is used as the index, so the closed flag (bit 128) cannot
                    // push the lookup past the six-entry table.
                    pointIndex += segmentParameterCount[(byte)Current.SegmentType];
                    return true;
                }
                // Past the end, Current becomes a default Segment with no path.
                Current = default;
                return false;
            }

            /// <summary>
            /// Rewinds to before the first segment, so the next MoveNext yields segment 0 again.
            /// </summary>
            public void Reset()
            {
                segmentIndex = 0;
                pointIndex = 0;
                Current = default;
            }

            public void Dispose()
            {
            }
        }

        /// <summary>
        /// Fluent builder. Setters and drawing calls change only the context's own copies, and
        /// nothing reaches the path until Close writes everything back at once. Both arrays start
        /// with room for four entries and grow on demand.
        /// </summary>
        public sealed class Context
        {
            private readonly AdjustPath path;
            private long width;
            private long height;
            private AdjustPathFillMode fill;
            private bool stroke;
            private bool extrusionAllowed;
            private int segmentCount;
            private int pointCount;
            private SegmentType[] segments = new SegmentType[4];
            private AdjustPoint[] points = new AdjustPoint[4];
            /// <summary>
            /// Segment index of the most recent BeginFigure, read by CloseFigure; it stays -1 until
            /// a figure has begun.
            /// </summary>
            private int currentFigureSegmentIndex = -1;

            internal Context(AdjustPath path)
            {
                this.path = path;
                width = this.path.Width;
                height = this.path.Height;
                fill = this.path.Fill;
                stroke = this.path.Stroke;
                extrusionAllowed = this.path.ExtrusionAllowed;
            }

            public Context SetWidth(long value)
            {
                width = value;
                return this;
            }

            public Context SetHeight(long value)
            {
                height = value;
                return this;
            }

            public Context SetFill(AdjustPathFillMode value)
            {
                fill = value;
                return this;
            }

            public Context SetStroke(bool value)
            {
                stroke = value;
                return this;
            }

            public Context SetExtrusionAllowed(bool value)
            {
                extrusionAllowed = value;
                return this;
            }

            /// <summary>
            /// Records where the figure starts before appending, so a later CloseFigure marks this
            /// entry even after more segments have been added.
            /// </summary>
            public Context BeginFigure(AdjustPoint startPoint)
            {
                currentFigureSegmentIndex = segmentCount;
                EnsureSegmentCapacity(1);
                segments[segmentCount++] = SegmentType.Figure;
                EnsurePointCapacity(1);
                points[pointCount++] = startPoint;

                return this;
            }

            /// <summary>
            /// Sets the closed flag on the latest figure's entry instead of adding a segment, so no
            /// points are used. It needs a prior BeginFigure, because at index -1 the array access
            /// throws. A second call leaves the flag unchanged.
            /// </summary>
            public Context CloseFigure()
            {
                segments[currentFigureSegmentIndex] |= IsClosedFlag;
                return this;
            }

            public Context LineTo(AdjustPoint endPoint)
            {
                EnsureSegmentCapacity(1);
                segments[segmentCount++] = SegmentType.Line;
                EnsurePointCapacity(1);
                points[pointCount++] = endPoint;
                return this;
            }

            /// <summary>
            /// Control point first, then end point, which is the order ToPath and Segment.ToString
            /// read them in.
            /// </summary>
            public Context QuadraticBezierTo(AdjustPoint controlPoint, AdjustPoint endPoint)
            {
                EnsureSegmentCapacity(1);
                segments[segmentCount++] = SegmentType.QuadraticBezier;
                EnsurePointCapacity(2);
                points[pointCount] = controlPoint;
                points[pointCount + 1] = endPoint;
                pointCount += 2;
                return this;
            }

            public Context BezierTo(AdjustPoint controlPoint1, AdjustPoint controlPoint2, AdjustPoint endPoint)
            {
                EnsureSegmentCapacity(1);
                segments[segmentCount++] = SegmentType.Bezier;
                EnsurePointCapacity(3);
                points[pointCount] = controlPoint1;
                points[pointCount + 1] = controlPoint2;
                points[pointCount + 2] = endPoint;
                pointCount += 3;
                return this;
            }

            /// <summary>
            /// Packs the four values into two points, radii then angles, so arcs share the point
            /// array with the other kinds and take the 2 slots segmentParameterCount assigns them.
            /// </summary>
            public Context ArcTo(AdjustValue widthRadius, AdjustValue heightRadius, AdjustValue startAngle, AdjustValue swingAngle)
            {
                EnsureSegmentCapacity(1);
                segments[segmentCount++] = SegmentType.Arc;
                EnsurePointCapacity(2);
                points[pointCount] = new AdjustPoint(widthRadius, heightRadius);
                points[pointCount + 1] = new AdjustPoint(startAngle, swingAngle);
                pointCount += 2;
                return this;
            }

            /// <summary>
            /// Trims both arrays, then moves every setting and both arrays into the path the
            /// context was opened on, and returns that same instance. The context keeps referring
            /// to the same arrays afterwards.
            /// </summary>
            public AdjustPath Close()
            {
                TrimSegmentExcess();
                TrimPointExcess();
                path.Width = width;
                path.Height = height;
                path.Fill = fill;
                path.Stroke = stroke;
                path.ExtrusionAllowed = extrusionAllowed;
                path.segments = segments;
                path.segmentCount = segmentCount;
                path.points = points;
                path.pointCount = pointCount;
                return path;
            }

            /// <summary>
            /// Grows to double the current length, or to exactly what is needed if doubling falls
            /// short. For example, a length of 4 with 4 used and 3 to add needs 7, and doubling
            /// gives 8.
            /// </summary>
            private void EnsureSegmentCapacity(int addCount)
            {
                int minRequired = segmentCount + addCount;
                if (segments.Length < minRequired)
                {
                    int newCapacity = segments.Length * 2;
                    if (newCapacity < minRequired)
                        newCapacity = minRequired;
                    Array.Resize(ref segments, newCapacity);
                }
            }

            /// <summary>
            /// Same growth rule as for segments. A Bezier added when the array has length 4 and 2
            /// points are used needs 5, so the array grows to 8.
            /// </summary>
            private void EnsurePointCapacity(int addCount)
            {
                int minRequired = pointCount + addCount;
                if (points.Length < minRequired)
                {
                    int newCapacity = points.Length * 2;
                    if (newCapacity < minRequired)
                        newCapacity = minRequired;
                    Array.Resize(ref points, newCapacity);
                }
            }

            /// <summary>
            /// Shrinks to the exact count only when under 90 percent full, using the truncated
            /// product as the threshold. Length 8 with 5 used has a threshold of 7, so it shrinks
            /// to 5; length 4 with 4 used has a threshold of 3 and is kept. A context with no
            /// segments is trimmed to a zero-length array.
            /// </summary>
            private void TrimSegmentExcess()
            {
                if (segmentCount < (int)(segments.Length * 0.9))
                    Array.Resize(ref segments, segmentCount);
            }

            private void TrimPointExcess()
            {
                if (pointCount < (int)(points.Length * 0.9))
                    Array.Resize(ref points, pointCount);
            }
        }
    }

    /// <summary>
    /// A pair of AdjustValue coordinates, resolved to numbers only when ToPoint is called. Arcs
    /// also reuse it to hold two radii or two angles.
    /// </summary>
    [DebuggerDisplay(@"{ToString(""0.###"", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct AdjustPoint : IEquatable<AdjustPoint>, IFormattable
    {
        public AdjustValue X { get; }
        public AdjustValue Y { get; }

        public AdjustPoint(AdjustValue x, AdjustValue y)
        {
            X = x;
            Y = y;
        }

        /// <summary>
        /// Emptiness is judged from X alone; Y is not consulted.
        /// </summary>
        public bool IsEmpty => X.IsEmpty;

        public Point ToPoint(AdjustContext context)
        {
            return new Point(X.GetValue(context), Y.GetValue(context));
        }

        public override int GetHashCode()
        {
            // XOR of both hashes, so a point and its mirror with X and Y swapped hash alike;
            // Equals still tells them apart.
            return X.GetHashCode() ^ Y.GetHashCode();
        }

        public bool Equals(AdjustPoint other)
        {
            if (X.Equals(other.X))
                return Y.Equals(other.Y);
            return false;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is AdjustPoint))
                return false;
            return Equals((AdjustPoint)obj);
        }

        public override string ToString()
        {
            return ToString(null, null);
        }

        public string ToString(string format, IFormatProvider formatProvider)
        {
            return "(" + X.ToString(format, formatProvider) + ", " + Y.ToString(format, formatProvider) + ")";
        }

        public static bool operator ==(AdjustPoint x, AdjustPoint y)
        {
            return x.Equals(y);
        }

        public static bool operator !=(AdjustPoint x, AdjustPoint y)
        {
            return !(x == y);
        }
    }

    /// <summary>
    /// A rectangle described by four edge expressions; ToRect turns them into an origin and a size.
    /// </summary>
    [DebuggerDisplay(@"{ToString(""0.###"", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct AdjustRect : IEquatable<AdjustRect>, IFormattable
    {
        public AdjustValue Left { get; }
        public AdjustValue Top { get; }
        public AdjustValue Right { get; }
        public AdjustValue Bottom { get; }
        /// <summary>
        /// As with AdjustPoint, only Left decides emptiness, and an empty rectangle becomes
        /// Rect.Empty without evaluating anything.
        /// </summary>
        public bool IsEmpty => Left.IsEmpty;

        public AdjustRect(AdjustValue left, AdjustValue top, AdjustValue right, AdjustValue bottom)
        {
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
        }

        /// <summary>
        /// Resolves the edges with GetCoordinate rather than GetValue, then derives the size as
        /// Right minus Left and Bottom minus Top; the offset moves only the origin. For example,
        /// Left 10, Top 20, Right 110 and Bottom 70 with offset (5, 5) give origin (15, 25) and
        /// size 100 by 50. No scaling matrix is applied here.
        /// </summary>
        public Rect ToRect(AdjustContext context, Vector offset)
        {
            if (IsEmpty)
                return Rect.Empty;
            double left = Left.GetCoordinate(context);
            double top = Top.GetCoordinate(context);
            return new Rect(left + offset.X, top + offset.Y, Right.GetCoordinate(context) - left, Bottom.GetCoordinate(context) - top);
        }

        public override int GetHashCode()
        {
            return Left.GetHashCode() ^ Top.GetHashCode() ^ Right.GetHashCode() ^ Bottom.GetHashCode();
        }

        public bool Equals(AdjustRect other)
        {
            if (Left.Equals(other.Left))
            {
                if (Top.Equals(other.Top))
                {
                    if (Right.Equals(other.Right))
                        return Bottom.Equals(other.Bottom);
                }
            }
            return false;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is AdjustRect))
                return false;
            return Equals((AdjustRect)obj);
        }

        public override string ToString()
        {
            return ToString(null, null);
        }

        public string ToString(string format, IFormatProvider formatProvider)
        {
            return string.Format(formatProvider, "Left = {0}, Top = {1}, Right = {2}, Bottom = {3}", Left.ToString(format, formatProvider), Top.ToString(format, formatProvider), Right.ToString(format, formatProvider), Bottom.ToString(format, formatProvider));
        }

        public static bool operator ==(AdjustRect x, AdjustRect y)
        {
            return x.Equals(y);
        }

        public static bool operator !=(AdjustRect x, AdjustRect y)
        {
            return !(x == y);
        }
    }

    /// <summary>
    /// A guide formula: one operator and up to three AdjustValue arguments, evaluated on demand
    /// against a context. Arguments that are not given keep their default value.
    /// </summary>
    [DebuggerDisplay(@"{ToString(""0.###"", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct AdjustGuideFormula : IEquatable<AdjustGuideFormula>, IFormattable
    {
        /// <summary>
        /// Maps the operator token, the first word of a formula string, to its type. The lookup
        /// uses exact, case-sensitive string matching.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Dictionary<string, AdjustGuideFormulaType> prefixes = new Dictionary<string, AdjustGuideFormulaType>
        {
            { "*/", AdjustGuideFormulaType.MultiplyDivide },
            { "+-", AdjustGuideFormulaType.AddSubtract },
            { "+/", AdjustGuideFormulaType.AddDivide },
            { "?:", AdjustGuideFormulaType.IfElse },
            { "abs", AdjustGuideFormulaType.AbsoluteValue },
            { "at2", AdjustGuideFormulaType.ArcTan },
            { "cat2", AdjustGuideFormulaType.CosineArcTan },
            { "cos", AdjustGuideFormulaType.Cosine },
            { "max", AdjustGuideFormulaType.MaximumValue },
            { "min", AdjustGuideFormulaType.MinimumValue },
            { "mod", AdjustGuideFormulaType.Modulo },
            { "pin", AdjustGuideFormulaType.PinTo },
            { "sat2", AdjustGuideFormulaType.SineArcTan },
            { "sin", AdjustGuideFormulaType.Sine },
            { "sqrt", AdjustGuideFormulaType.SquareRoot },
            { "tan", AdjustGuideFormulaType.Tangent },
            { "val", AdjustGuideFormulaType.LiteralValue }
        };
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly char[] separator = { ' ' };
        /// <summary>
        /// Factor between points and the larger path unit: FromPoints multiplies by it, while
        /// ToPoints and ToPath divide by it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public const double PtToEmuFactor = 12700.0;
        /// <summary>
        /// Readable template for each formula type, looked up as formats[(int)FormulaType]. The
        /// entries follow the order of the prefixes table, and that order has to match the enum's
        /// numeric values.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string[] formats = new string[]
        {
            "({0} * {1}) / {2}",
            "({0} + {1}) - {2}",
            "({0} + {1}) / {2}",
            "{0} > 0 ? {1} : {2}",
            "abs({0})",
            "arctan({1} / {0})",
            "{0} * cos(arctan({2} / {1}))",
            "{0} * cos({1})",
            "max({0}, {1})",
            "min({0}, {1})",
            "sqrt({0}^2 + {1}^2 + {2}^2)",
            "{0} > {1} ? {0} : ({2} < {1} ? {2} : {1})",
            "{0} * sin(arctan({2} / {1}))",
            "{0} * sin({1})",
            "sqrt({0})",
            "{0} * tan({1})",
            "{0}"
        };
        /// <summary>
        /// Converts radians to an angle unit of 1/60000 degree (180/π degrees per radian, times
        /// 60000). For example, π/2 radians becomes 5,400,000.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const double radToAngFactor = 60000.0 * 180.0 / Math.PI;

        public AdjustGuideFormulaType FormulaType { get; }
        public AdjustValue Argument1 { get; }
        public AdjustValue Argument2 { get; }
        public AdjustValue Argument3 { get; }

        public AdjustGuideFormula(AdjustGuideFormulaType formulaType, AdjustValue argument1, AdjustValue argument2 = default, AdjustValue argument3 = default)
        {
            FormulaType = formulaType;
            Argument1 = argument1;
            Argument2 = argument2;
            Argument3 = argument3;
        }

        public static AdjustGuideFormula Parse(string value)
        {
            string[] segments = value.Split(separator, StringSplitOptions.RemoveEmptyEntries);
            return new AdjustGuideFormula(prefixes[segments[0]], AdjustValue.Parse(segments[1]), AdjustValue.Parse(segments.Length > 2 ? segments[2] : null), AdjustValue.Parse(segments.Length > 3 ? segments[3] : null));
        }

        /// <summary>
        /// Resolves only the arguments the operator uses and applies it in double arithmetic.
        /// Division by zero therefore yields infinity or NaN instead of throwing.
        /// </summary>
        public double Calculate(AdjustContext context)
        {
            switch (FormulaType)
            {
                case AdjustGuideFormulaType.MultiplyDivide:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context), arg3 = Argument3.GetValue(context);
                        return (arg1 * arg2) / arg3;
                    }
                case AdjustGuideFormulaType.AddSubtract:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context), arg3 = Argument3.GetValue(context);
                        return (arg1 + arg2) - arg3;
                    }
                case AdjustGuideFormulaType.AddDivide:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context), arg3 = Argument3.GetValue(context);
                        return (arg1 + arg2) / arg3;
                    }
                case AdjustGuideFormulaType.IfElse:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context), arg3 = Argument3.GetValue(context);
                        // Only a strictly positive first argument picks the second; zero or a
                        // negative value picks the third.
                        return arg1 > 0 ? arg2 : arg3;
                    }
                case AdjustGuideFormulaType.AbsoluteValue:
                    {
                        double arg1 = Argument1.GetValue(context);
                        return arg1 >= 0 ? arg1 : -arg1;
                    }
                case AdjustGuideFormulaType.ArcTan:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context);
                        // Atan2 takes y first, so arg2 is the y component and arg1 the x
                        // component. The result is converted to the angle unit: arg1 1 and arg2 1
                        // give π/4, which is 2,700,000.
                        return FromRadians(Math.Atan2(arg2, arg1));
                    }
                case AdjustGuideFormulaType.CosineArcTan:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context), arg3 = Argument3.GetValue(context);
                        // Uses the radian angle of the vector (arg2, arg3) directly, with no unit
                        // conversion, to scale arg1 by its cosine. For example, 10, 3, 4 gives 10
                        // * 3/5 = 6.
                        return arg1 * Math.Cos(Math.Atan2(arg3, arg2));
                    }
                case AdjustGuideFormulaType.Cosine:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context);
                        // arg2 is in the angle unit and is converted to radians first. For
                        // example, 100 at 5,400,000 gives 100 * cos(π/2), which is about zero.
                        return arg1 * Math.Cos(ToRadians(arg2));
                    }
                case AdjustGuideFormulaType.MaximumValue:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context);
                        // When the values are equal, arg2 is returned; min follows the same tie
                        // rule.
                        return arg1 > arg2 ? arg1 : arg2;
                    }
                case AdjustGuideFormulaType.MinimumValue:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context);
                        return arg1 < arg2 ? arg1 : arg2;
                    }
                case AdjustGuideFormulaType.Modulo:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context), arg3 = Argument3.GetValue(context);
                        // Returns the length of the vector (arg1, arg2, arg3); for example, 3, 4,
                        // 0 gives 5.
                        return Math.Sqrt(arg1 * arg1 + arg2 * arg2 + arg3 * arg3);
                    }
                case AdjustGuideFormulaType.PinTo:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context), arg3 = Argument3.GetValue(context);
                        // Clamps arg2 into the range from arg1 to arg3, checking the lower bound
                        // first. If arg1 exceeds arg3 and arg2 is below arg1, the result is arg1.
                        // For example, 0, 150, 100 gives 100.
                        return arg2 < arg1 ? arg1 : (arg2 > arg3 ? arg3 : arg2);
                    }
                case AdjustGuideFormulaType.SineArcTan:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context), arg3 = Argument3.GetValue(context);
                        return arg1 * Math.Sin(Math.Atan2(arg3, arg2));
                    }
                case AdjustGuideFormulaType.Sine:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context);
                        return arg1 * Math.Sin(ToRadians(arg2));
                    }
                case AdjustGuideFormulaType.SquareRoot:
                    {
                        double arg1 = Argument1.GetValue(context);
                        // A negative argument yields NaN.
                        return Math.Sqrt(arg1);
                    }
                case AdjustGuideFormulaType.Tangent:
                    {
                        double arg1 = Argument1.GetValue(context), arg2 = Argument2.GetValue(context);
                        return arg1 * Math.Tan(ToRadians(arg2));
                    }
                case AdjustGuideFormulaType.LiteralValue:
                    {
                        double arg1 = Argument1.GetValue(context);
                        return arg1;
                    }
                default:
                    throw new InvalidOperationException();
            }
        }

        private static double FromRadians(double value)
        {
            return radToAngFactor * value;
        }

        /// <summary>
        /// Converts the angle unit to radians. Sine, Cosine and Tangent use it, and it is available
        /// to other code in the assembly.
        /// </summary>
        internal static double ToRadians(double value)
        {
            return value / radToAngFactor;
        }

        internal static double FromPoints(double value)
        {
            return PtToEmuFactor * value;
        }

        internal static double ToPoints(double value)
        {
            return value / PtToEmuFactor;
        }

        public override int GetHashCode()
        {
            return FormulaType.GetHashCode() ^ Argument1.GetHashCode() ^ Argument2.GetHashCode() ^ Argument3.GetHashCode();
        }

        public bool Equals(AdjustGuideFormula other)
        {
            if (FormulaType == other.FormulaType)
            {
                if (Argument1.Equals(other.Argument1))
                {
                    if (Argument2.Equals(other.Argument2))
                        return Argument3.Equals(other.Argument3);
                }
            }
            return false;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is AdjustGuideFormula))
                return false;
            return Equals((AdjustGuideFormula)obj);
        }

        public override string ToString()
        {
            return ToString(null, null);
        }

        public string ToString(string format, IFormatProvider formatProvider)
        {
            // Each argument is formatted to a string first, so format applies to the arguments
            // rather than the template. Placeholders a template does not use simply leave the text
            // of unused default arguments out.
            return string.Format(formatProvider, formats[(int)FormulaType], Argument1.ToString(format, formatProvider), Argument2.ToString(format, formatProvider), Argument3.ToString(format, formatProvider));
        }

        public static bool operator ==(AdjustGuideFormula x, AdjustGuideFormula y)
        {
            return x.Equals(y);
        }

        public static bool operator !=(AdjustGuideFormula x, AdjustGuideFormula y)
        {
            return !(x == y);
        }
    }

    /// <summary>
    /// A handle made of two bounded, named components plus a position. HandleType decides only how
    /// ToString labels the components: XY prints them as X and Y, any other type as R and Ang.
    /// </summary>
    [DebuggerDisplay(@"{ToString(""0.###"", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct AdjustHandle : IEquatable<AdjustHandle>, IFormattable
    {
        public AdjustHandleType HandleType { get; }
        public AdjustHandleComponent Component1 { get; }
        public AdjustHandleComponent Component2 { get; }
        public AdjustPoint Position { get; }

        public AdjustHandle(AdjustHandleType handleType, AdjustHandleComponent component1, AdjustHandleComponent component2, AdjustPoint position)
        {
            HandleType = handleType;
            Component1 = component1;
            Component2 = component2;
            Position = position;
        }

        public override int GetHashCode()
        {
            return HandleType.GetHashCode() ^ Component1.GetHashCode() ^ Component2.GetHashCode() ^ Position.GetHashCode();
        }

        public bool Equals(AdjustHandle other)
        {
            if (HandleType == other.HandleType)
            {
                if (Component1.Equals(other.Component1))
                {
                    if (Component2.Equals(other.Component2))
                        return Position.Equals(other.Position);
                }
            }
            return false;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is AdjustHandle))
                return false;
            return Equals((AdjustHandle)obj);
        }

        public override string ToString()
        {
            return ToString(null, null);
        }

        public string ToString(string format, IFormatProvider formatProvider)
        {
            // Doubled braces are literal braces, so each component prints wrapped in { } ahead of
            // the position, for example X = {name = [min, max]}, Y = {...}, Position = (x, y).
            return string.Format(formatProvider, (HandleType == AdjustHandleType.XY ? @"X = {{{0}}}, Y = {{{1}}}" : @"R = {{{0}}}, Ang = {{{1}}}") + ", Position = {2}", Component1.ToString(format, formatProvider), Component2.ToString(format, formatProvider), Position.ToString(format, formatProvider));
        }

        public static bool operator ==(AdjustHandle x, AdjustHandle y)
        {
            return x.Equals(y);
        }

        public static bool operator !=(AdjustHandle x, AdjustHandle y)
        {
            return !(x == y);
        }
    }

    /// <summary>
    /// A named adjust value with minimum and maximum bounds. Name, equality and hashing treat a
    /// null name as the empty string, and a component with such a name counts as empty.
    /// </summary>
    [DebuggerDisplay(@"{ToString(""0.###"", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct AdjustHandleComponent : IEquatable<AdjustHandleComponent>, IFormattable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly string name;

        public string Name => name ?? string.Empty;
        public AdjustValue Min { get; }
        public AdjustValue Max { get; }
        public bool IsEmpty => string.IsNullOrEmpty(name);

        public AdjustHandleComponent(string name, AdjustValue min, AdjustValue max)
        {
            this.name = name;
            Min = min;
            Max = max;
        }

        public override int GetHashCode()
        {
            // Hashes Name rather than the raw field, so null and empty names, which compare as
            // equal, also hash alike.
            return Name.GetHashCode() ^ Min.GetHashCode() ^ Max.GetHashCode();
        }

        public bool Equals(AdjustHandleComponent other)
        {
            // Ordinal string comparison through ==, so names that differ only in case are
            // different components.
            if (Name == other.Name)
            {
                if (Min.Equals(other.Min))
                    return Max.Equals(other.Max);
            }
            return false;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is AdjustHandleComponent))
                return false;
            return Equals((AdjustHandleComponent)obj);
        }

        public override string ToString()
        {
            return ToString(null, null);
        }

        public string ToString(string format, IFormatProvider formatProvider)
        {
            return string.Format(formatProvider, "{0} = [{1}, {2}]", Name, Min.ToString(format, formatProvider), Max.ToString(format, formatProvider));
        }

        public static bool operator ==(AdjustHandleComponent x, AdjustHandleComponent y)
        {
            return x.Equals(y);
        }

        public static bool operator !=(AdjustHandleComponent x, AdjustHandleComponent y)
        {
            return !(x == y);
        }
    }
}

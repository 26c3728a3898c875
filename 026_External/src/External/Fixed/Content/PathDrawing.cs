/*
 * Turns path figures into axis-aligned RectangleVisual boxes by matching a few fixed point layouts
 * and rejecting every other figure. ToVisuals walks this drawing's own Path, composes its matrix
 * with the caller's ctm and colors each box from the path brush. The two static converters take
 * the path, transform and color from the caller and handle filled outlines and stroked lines.
 * Every route ends in one of two geometry helpers, ConvertPointsToNotRotatedRectangle for
 * five-point outlines and ConvertLineToNotRotatedRectangle for a line with width and caps, and
 * each returns a box whose corners have been mapped through the matrix. All three enumerators are
 * lazy, so no figure is inspected until the result is iterated.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using External.Fixed.StructureRecognition;

namespace External.Fixed.Content
{
    internal sealed partial class PathDrawing : ContentDrawing
    {

        /// <summary>
        /// Source geometry for ToVisuals, which reads its Data.Figures, its Matrix and its Brush;
        /// it can only be replaced from inside the class.
        /// </summary>
        public Path Path { get; private set; }

        /// <summary>
        /// Always reports the default value of DrawingType and is hidden from debugger variable
        /// views.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DrawingType DrawingType => default(DrawingType);

        /// <summary>
        /// Yields a box for a figure only if it is closed, has exactly three segments, starts with
        /// a four-point polyline whose third point repeats its first and whose last point is the
        /// figure's end point, and has a LineSegment second segment that returns to StartPoint. The
        /// box is built from the start point, the first three polyline points and the end point
        /// under Path.Matrix composed with ctm. A figure that fails any test is skipped without
        /// error, so the sequence may be empty.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1502", Justification = "The complexity is due to the nature of path processing. It's not very easy to break into smaller pieces.")]
        public IEnumerable<RectangleVisual> ToVisuals(Matrix ctm)
        {
            foreach (PathFigure fig in Path.Data.Figures)
            {
                if (fig.IsClosed &&
                    fig.Segments.Count == 3)
                {
                    var lineSegment = fig.Segments[0] as PolyLineSegment;
                    if (lineSegment != null &&
                        lineSegment.Points.Count == 4 &&
                        lineSegment.Points[3] == fig.EndPoint &&
                        lineSegment.Points[2] == lineSegment.Points[0]) // here we know that EndPoint == (last) Points[3] == Points[0]
                    {
                        // The box is converted only when the composed matrix's Type has the
                        // ScaleXY or UnscaledRotateXY bit set; under any other matrix type the
                        // figure yields nothing.
                        var matrix = Matrix.Multiply(Path.Matrix, ctm);
                        // Considering the byte of the transformation matrix.
                        if ((matrix.Type & (MatrixTypes.ScaleXY | MatrixTypes.UnscaledRotateXY)) != 0)
                        {
                            var rect = ConvertPointsToNotRotatedRectangle(fig.StartPoint, lineSegment.Points[0], lineSegment.Points[1], lineSegment.Points[2], fig.EndPoint, matrix);
                            if (rect != null)
                            {
                                // The second segment is checked only after the box has been
                                // computed; a figure whose second segment is not a LineSegment
                                // ending at StartPoint yields nothing.
                                LineSegment lastSeg = fig.Segments[1] as LineSegment;
                                if (lastSeg != null &&
                                    lastSeg.Point == fig.StartPoint)
                                {
                                    // -1 is passed as the fallback when the brush gives no RGB
                                    // value, and the same -1 is passed as the third
                                    // RectangleVisual argument.
                                    var color = GetRgbIntColorOrDefault(Path.Brush, -1);
                                    yield return new RectangleVisual((Rectangle)rect, color, -1);
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Accepts two layouts of a filled outline. One is a closed three-segment figure led by a
        /// four-point polyline, with StartPoint put in front to make five points. The other is an
        /// open single-segment figure holding a five-point polyline whose last point equals
        /// StartPoint. Unlike ToVisuals, the caller supplies the transform and the color, and the
        /// matrix type is not tested.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1502", Justification = "The complexity is due to the nature of path processing. It's not very easy to break into smaller pieces.")]
        static IEnumerable<RectangleVisual> ConvertFilledLinesToVisuals(Path path, Matrix transform, int color)
        {
            foreach (PathFigure fig in path.Data.Figures)
            {
                PointCollection points = null;
                if (fig.IsClosed &&
                    fig.Segments.Count == 3)
                {
                    var lineSegment = fig.Segments[0] as PolyLineSegment;
                    if (lineSegment != null &&
                        lineSegment.Points.Count == 4 &&
                        lineSegment.Points[3] == fig.EndPoint &&
                        lineSegment.Points[0] == lineSegment.Points[2]) // fig.StartPoint == lineSegment.Points[1]
                    {
                        points = lineSegment.Points;
                        // When the second segment is a LineSegment, it must end at StartPoint or
                        // the figure is dropped; any other segment type leaves the points
                        // accepted.
                        LineSegment lastSeg = fig.Segments[1] as LineSegment;
                        if (lastSeg != null &&
                            lastSeg.Point != fig.StartPoint)
                        {
                            points = null;
                        }
                    }
                }
                else if (fig.IsClosed == false &&
                    fig.Segments.Count == 1)
                {
                    var lineSegment = fig.Segments[0] as PolyLineSegment;
                    if (lineSegment != null &&
                        lineSegment.Points.Count == 5 &&
                        lineSegment.Points[4] == fig.StartPoint && // here we know that EndPoint == (last) Points[4] == Points[0]
                        lineSegment.Points[0] == lineSegment.Points[3]) // fig.StartPoint == Points[1] && Points[2] == Points[4]
                    {
                        points = lineSegment.Points;
                    }
                }

                if (points != null)
                {
                    // The point count tells the two layouts apart. Five points come from the open
                    // form and are used as they are, while four come from the closed form and get
                    // StartPoint in front.
                    Rectangle? rect = points.Count == 5
                        ? ConvertPointsToNotRotatedRectangle(points[0], points[1], points[2], points[3], points[4], transform)
                        : ConvertPointsToNotRotatedRectangle(fig.StartPoint, points[0], points[1], points[2], points[3], transform);
                    // Only boxes of zero width or zero height are yielded, that is, outlines that
                    // collapse to a line once converted. On null, both comparisons are false, so
                    // the cast below never receives null.
                    if (rect != null && rect?.Width == 0 || rect?.Height == 0)
                    {
                        yield return new RectangleVisual((Rectangle)rect, color, -1);
                    }
                }
            }
        }

        /// <summary>
        /// Matches open figures that describe one straight stroke and widens each into a box
        /// extending half the line width to either side; closed figures are skipped. A lineCapStyle
        /// of 2 adds no cap, and any other value adds 0.5 past each end. For example, lineWidth 3
        /// with style 0 gives halfLineWidth 1.5 and an end extension of 2 once the helper adds the
        /// half width.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1502", Justification = "The complexity is due to the nature of path processing. It's not very easy to break into smaller pieces.")]
        static IEnumerable<RectangleVisual> ConvertStrokedLinesToVisuals(Path path, Matrix transform, double lineWidth, int lineCapStyle, int color)
        {
            foreach (PathFigure fig in path.Data.Figures)
            {
                if (fig.IsClosed)
                {
                    continue; // We ignore closed paths.
                }

                // Any segment count or segment kind not matched below falls through and yields
                // nothing for that figure.
                if (fig.Segments.Count == 1)
                {
                    PathSegment seg = fig.Segments[0];
                    var lineSegment = seg as PolyLineSegment;
                    if (lineSegment != null &&
                        lineSegment.Points.Count == 2)
                    {
                        // The line runs from StartPoint to the first polyline point; the
                        // polyline's second point is not read.
                        Rectangle? rect = ConvertLineToNotRotatedRectangle(fig.StartPoint, lineSegment.Points[0], transform, lineWidth / 2, lineCapStyle == 2 ? 0 : 0.5);
                        if (rect != null)
                        {
                            yield return new RectangleVisual((Rectangle)rect, color, -1);
                        }

                        continue;
                    }

                    var qSeg = seg as QuadraticBezierSegment;
                    if (qSeg != null)
                    {
                        // The curve is taken as the straight chord from StartPoint to its end
                        // point Point2, and the control point is ignored.
                        Rectangle? rect = ConvertLineToNotRotatedRectangle(fig.StartPoint, qSeg.Point2, transform, lineWidth / 2, lineCapStyle == 2 ? 0 : 0.5);
                        if (rect != null)
                        {
                            yield return new RectangleVisual((Rectangle)rect, color, -1);
                        }

                        continue;
                    }
                }
                else if (fig.Segments.Count == 2)
                {
                    // LineTo Point (akin to qSeg)
                    if (fig.Segments[0] is QuadraticBezierSegment && fig.Segments[1] is QuadraticBezierSegment)
                    {
                        // The line joins the first curve's end point to the second curve's end
                        // point, and StartPoint and both control points are unused.
                        Rectangle? rect = ConvertLineToNotRotatedRectangle(((QuadraticBezierSegment)fig.Segments[0]).Point2, ((QuadraticBezierSegment)fig.Segments[1]).Point2, transform, lineWidth / 2, lineCapStyle == 2 ? 0 : 0.5);
                        if (rect != null)
                        {
                            yield return new RectangleVisual((Rectangle)rect, color, -1);
                        }
                    }
                    else if (fig.Segments[0] is PolyLineSegment && fig.Segments[1] is PolyLineSegment
                        && ((PolyLineSegment)fig.Segments[0]).Points.Count == 2 && ((PolyLineSegment)fig.Segments[1]).Points.Count == 2)
                    {
                        // For two two-point polylines, the line joins the first one's last point
                        // to the second one's first point.
                        var p1 = ((PolyLineSegment)fig.Segments[0]).Points[1];
                        var p2 = ((PolyLineSegment)fig.Segments[1]).Points[0];
                        Rectangle? rect = ConvertLineToNotRotatedRectangle(p1, p2, transform, lineWidth / 2, lineCapStyle == 2 ? 0 : 0.5);
                        if (rect != null)
                        {
                            yield return new RectangleVisual((Rectangle)rect, color, -1);
                        }
                    }
                }
            }
        }

        // Convert four points to Rectangle if:
        // 1. up and down; or left and right pairs of points are horitions or vertical
        // 1. two pairs of parallel lines => rectangle
        // 2. one pair of parallel lines, two pairs of normal lines => isosceles trapezoid
        // 3. two pairs of normal lines => can be a rectangle => calculate three lengths and angles
        //             angle1
        //             /    \
        //            /      \ rad    ?:the biggest angle isn't in the middle.  something wrong
        //           /        \ 
        //     len1 /          \len2 or len3
        //          \          /
        //      rad  \        / rad
        //            \      /
        //             \    /
        //              \  /
        //             angle0
        static Rectangle? ConvertPointsToNotRotatedRectangle(Point p1, Point p2, Point p3, Point p4, Point p5, Matrix transform)
        {
            // Fast path for an axis-aligned outline. Either p1→p2 is vertical, p2→p3 horizontal,
            // p3→p4 vertical and p5 level with p1, or the same holds with X and Y swapped. The
            // closing point p5 is compared only with p1.
            if (((p1.X == p2.X && p3.X == p4.X) && (p1.Y == p5.Y && p2.Y == p3.Y)) ||
                ((p1.Y == p2.Y && p3.Y == p4.Y) && (p1.X == p5.X && p2.X == p3.X)))
            {
                // Remember that PDF has the upper-left corner as the point of origin.
                Point[] points = { p1, p2, p3, p4, p5 };
                // All five points are transformed, but only points[0] and points[2], the opposite
                // corners, set the box, so a rotating transform still yields the axis-aligned
                // bounding box of that diagonal.
                transform.Transform(points);

                Point min = new Point(Math.Min(points[0].X, points[2].X), Math.Min(points[0].Y, points[2].Y));
                Point max = new Point(Math.Max(points[0].X, points[2].X), Math.Max(points[0].Y, points[2].Y));
                // Example: corners mapped to (10.2, 20) and (30.7, 25) give X floor(9.7)=9, Y
                // floor(19.5)=19, width (int)21=21 and height (int)5.5=5. The left and top edges
                // move out half a unit before flooring, while the sizes are rounded to nearest.
                return new Rectangle((int)Math.Floor(min.X - 0.5), (int)Math.Floor(min.Y - 0.5), (int)(max.X - min.X + 0.5), (int)(max.Y - min.Y + 0.5));
            }
            else
            {
                // Slanted outline: side1 to side4 are the lengths of the four edges p1→p2 through
                // p4→p5.
                var side1 = Math.Sqrt(Math.Pow(p1.X - p2.X, 2) + Math.Pow(p1.Y - p2.Y, 2));// Ignore gravity(subtract y+0.5)
                var side2 = Math.Sqrt(Math.Pow(p2.X - p3.X, 2) + Math.Pow(p2.Y - p3.Y, 2));
                var side3 = Math.Sqrt(Math.Pow(p3.X - p4.X, 2) + Math.Pow(p3.Y - p4.Y, 2));
                var side4 = Math.Sqrt(Math.Pow(p4.X - p5.X, 2) + Math.Pow(p4.Y - p5.Y, 2));

                // These are edge directions in radians with Y negated, so angles are measured as
                // if Y pointed up, and each lies in (-π, π].
                var angle1 = Math.Atan2(-(p1.Y - p2.Y), (p1.X - p2.X));
                var angle2 = Math.Atan2(-(p2.Y - p3.Y), (p2.X - p3.X));
                var angle3 = Math.Atan2(-(p3.Y - p4.Y), (p3.X - p4.X));
                var angle4 = Math.Atan2(-(p4.Y - p5.Y), (p4.X - p5.X));

                const double tolerance = 0.2;
                Rectangle rect;
                // If edges one and three point within 0.2 rad of each other, they are treated as
                // the parallel pair and edge two sets the width. Otherwise the else branch uses
                // edges two and four as the pair and edge three for the width.
                if ((angle1 - angle3 <= tolerance) && (angle1 - angle3 >= -tolerance))
                {
                    var angle = (angle1 + angle3) / 2;
                    var sideLen = side1 + side3;
                    var diff = Math.PI - 2 * angle;
                    Func<double, int> ceil;
                    // diff is near zero when the averaged direction is near π/2; for example, an
                    // angle of 1.55 gives diff ≈ 0.04. In that case the pair's mean length becomes
                    // the side length and MyCeiling rounds. Otherwise edge two's length is used
                    // and Math.Ceiling rounds.
                    if (diff <= tolerance && diff >= -tolerance)
                    {
                        sideLen = sideLen / 2;
                        ceil = MyCeiling;
                    }
                    else
                    {
                        sideLen = side2;
                        ceil = value => (int)Math.Ceiling(value);
                    }

                    // mid-point, or lowest/leftest point
                    var width = Math.Round(side2) * Math.Cos(angle); // width(upper side of the shape, not including rad) 
                                                                // bottom-left corner
                    var ray = side2 - width; // |,rad = ray/2
                    // Left takes whichever is smaller: a point stepped back from p2 along the
                    // direction by half the side length and half of ray, or the lesser of p1.X and
                    // p3.X. Bottom takes the same kind of minimum against p1.Y and p3.Y.
                    var left = Math.Min(p2.X - sideLen / 2 * Math.Cos(angle) - ray / 2, Math.Min(p1.X, p3.X));
                    var bottom = Math.Min(p2.Y - width / 2 - ray / 2, Math.Min(p1.Y, p3.Y));
                    // This box is built and rounded in untransformed coordinates and mapped
                    // afterwards, whereas the axis-aligned branch transforms first and rounds
                    // last.
                    rect = new Rectangle(ceil(left), ceil(bottom), ceil(sideLen + ray), ceil(width));
                }
                else
                {
                    // Mirror of the branch above, with edges two and four as the pair, edge three
                    // for the width, and p3 as the anchor, stepping in the +cos direction.
                    var angle = (angle2 + angle4) / 2;
                    var sideLen = side2 + side4;
                    var diff = Math.PI - 2 * angle;
                    Func<double, int> ceil;
                    if (diff <= tolerance && diff >= -tolerance)
                    {
                        sideLen = sideLen / 2; ;
                        ceil = MyCeiling;
                    }
                    else
                    {
                        sideLen = side3;
                        ceil = value => (int)Math.Ceiling(value);
                    }

                    // mid-point, or lowest/leftest point
                    var width = Math.Round(side3) * Math.Cos(angle); // width(upper side of the shape, not including rad) 
                    // bottom-left corner
                    var ray = side3 - width; // |,rad = ray/2
                    var left = Math.Min(p3.X + sideLen / 2 * Math.Cos(angle) - ray / 2, Math.Min(p2.X, p4.X));
                    var bottom = Math.Min(p3.Y - width / 2 - ray / 2, Math.Min(p2.Y, p4.Y));
                    rect = new Rectangle(ceil(left), ceil(bottom), ceil(sideLen + ray), ceil(width));
                }

                // Only the rectangle's location and its opposite corner are transformed, and the
                // result is their bounding box.
                Point[] points = { rect.Location, new Point(rect.X + rect.Width, rect.Y + rect.Height) };
                transform.Transform(points);

                Point min = new Point(Math.Min(points[0].X, points[1].X), Math.Min(points[0].Y, points[1].Y));
                Point max = new Point(Math.Max(points[0].X, points[1].X), Math.Max(points[0].Y, points[1].Y));
                return new Rectangle(min, new Size(max.X - min.X, max.Y - min.Y));
            }
        }

        //        angle0
        //        /    \
        //       /      \ rad
        //      /        \
        // len / angle1   \
        //     \          /
        //      \        / rad
        //       \      /
        //        \    /
        //         \  /
        //         angle2
        static Rectangle? ConvertLineToNotRotatedRectangle(Point p1, Point p2, Matrix transform, double halfLineWidth, double lineCap)
        {
            // Half widths below 0.5 are raised to 0.5, so every box is at least one unit thick
            // before it is transformed.
            if (halfLineWidth < 0.5)
            {
                halfLineWidth = 0.5;
            }

            // Remember that PDF has the upper-left corner as the point of origin.
            lineCap += halfLineWidth;
            // This tolerance is in degrees (angle0 is compared against 45 and 135), unlike the
            // radian tolerance of the five-point helper.
            const double tolerance = 0.2;

            // From here on, lineCap is the whole extension past each end, the cap plus half the
            // width. Vertical example: (10,5) to (10,25) with half width 1.5 and extension 2 gives
            // X (int)8.5=8, Y 3, width 3 and height 24. The casts truncate toward zero.
            if (p1.X == p2.X)
            {
                Rectangle rect;
                // The endpoint with the smaller Y is the anchor, so the two points may arrive in
                // either order.
                if (p1.Y <= p2.Y)
                {
                    rect = new Rectangle((int)(p1.X - halfLineWidth), (int)(p1.Y - lineCap), (int)(halfLineWidth * 2), (int)((p2.Y - p1.Y) + lineCap * 2));
                }
                else
                {
                    rect = new Rectangle((int)(p2.X - halfLineWidth), (int)(p2.Y - lineCap), (int)(halfLineWidth * 2), (int)((p1.Y - p2.Y) + lineCap * 2));
                }

                // Apply transform to existing points
                Point[] transformPoints = { rect.Location, new Point(rect.X + rect.Width, rect.Y + rect.Height) };
                transform.Transform(transformPoints);

                // Return corrected rect
                Point min = new Point(Math.Min(transformPoints[0].X, transformPoints[1].X), Math.Min(transformPoints[0].Y, transformPoints[1].Y));
                Point max = new Point(Math.Max(transformPoints[0].X, transformPoints[1].X), Math.Max(transformPoints[0].Y, transformPoints[1].Y));
                return new Rectangle(min, new Size(max.X - min.X, max.Y - min.Y));
            }
            else if (p1.Y == p2.Y)
            {
                Rectangle rect;
                if (p1.X <= p2.X)
                {
                    rect = new Rectangle((int)(p1.X - lineCap), (int)(p1.Y - halfLineWidth), (int)(p2.X - p1.X + lineCap * 2), (int)(halfLineWidth * 2));
                }
                else
                {
                    rect = new Rectangle((int)(p2.X - lineCap), (int)(p2.Y - halfLineWidth), (int)(p1.X - p2.X + lineCap * 2), (int)(halfLineWidth * 2));
                }

                Point[] points = { rect.Location, new Point(rect.X + rect.Width, rect.Y + rect.Height) };
                transform.Transform(points);
                // As in the other branches, both position and size follow the transform.
                Point min = new Point(Math.Min(points[0].X, points[1].X), Math.Min(points[0].Y, points[1].Y));
                Point max = new Point(Math.Max(points[0].X, points[1].X), Math.Max(points[0].Y, points[1].Y));
                return new Rectangle(min, new Size(max.X - min.X, max.Y - min.Y));
            }
            else
            {
                // PDF treats x asis as just an axis.
                var dx = (p1.X <= p2.X) ? p2.X - p1.X : p1.X - p2.X;
                // dx is the absolute X distance, while dy is the negated absolute Y distance;
                // angle0 below converts the atan2 result to degrees.
                var dy = (p1.Y <= p2.Y) ? p1.Y - p2.Y : p2.Y - p1.Y;

                var angle0 = Math.Atan2(dy, dx) / Math.PI * 180.0;

                var len = Math.Sqrt(dx * dx + dy * dy);
                // lenx and leny are the X and Y projections of the line lengthened by the
                // extension at both ends, each widened by the full line width and rounded by
                // MyCeiling.
                var lenx = MyCeiling(Math.Abs(Math.Cos(angle0 / 180.0 * Math.PI) * (len + lineCap * 2)) + halfLineWidth * 2);
                var leny = MyCeiling(Math.Abs(Math.Sin(angle0 / 180.0 * Math.PI) * (len + lineCap * 2)) + halfLineWidth * 2);

                Rectangle rect;
                // Each branch picks the box's origin by comparing angle0 with 45 and 135 degrees.
                // The near-45 and near-135 cases compute the origin from halfLineWidth and len
                // alone, without the endpoint coordinates, and every branch uses lenx and leny as
                // the size.
                if (Math.Abs(angle0 - 45) <= tolerance)
                {
                    rect = new Rectangle(MyCeiling(-halfLineWidth), MyCeiling(-halfLineWidth), lenx, leny);
                }
                else if (Math.Abs(angle0 - 135) <= tolerance)
                {
                    rect = new Rectangle(MyCeiling(-(len * Math.Cos(angle0 / 180.0 * Math.PI) + halfLineWidth)), MyCeiling(-halfLineWidth), lenx, leny);
                }
                else if (angle0 < 45)
                {
                    rect = new Rectangle((int)(Math.Min(p1.X, p2.X) - lineCap), (int)(Math.Min(p1.Y, p2.Y) - Math.Cos(angle0 / 180.0 * Math.PI) * halfLineWidth),
                        (int)lenx, (int)leny);
                }
                else if (angle0 < 135)
                {
                    rect = new Rectangle((int)(Math.Min(p1.X, p2.X) + Math.Sin(angle0 / 180.0 * Math.PI) * halfLineWidth), (int)(Math.Min(p1.Y, p2.Y) - lineCap), (int)lenx, (int)leny);
                }
                else
                {
                    rect = new Rectangle((int)(Math.Min(p1.X, p2.X) - len * Math.Cos(angle0 / 180.0 * Math.PI) - lineCap),
                        (int)(Math.Min(p1.Y, p2.Y) - Math.Cos(angle0 / 180.0 * Math.PI) * halfLineWidth),
                        (int)lenx, (int)leny);
                }

                Point[] points = { rect.Location, new Point(rect.X + rect.Width, rect.Y + rect.Height) };
                transform.Transform(points);

                Point min = new Point(Math.Min(points[0].X, points[1].X), Math.Min(points[0].Y, points[1].Y));
                Point max = new Point(Math.Max(points[0].X, points[1].X), Math.Max(points[0].Y, points[1].Y));
                return new Rectangle(min, new Size(max.X - min.X, max.Y - min.Y));
            }
        }
    }
}

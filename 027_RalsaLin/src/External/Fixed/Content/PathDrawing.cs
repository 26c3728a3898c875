/*
 * Converts a path drawing into RectangleVisual values, one per axis-aligned rectangle found in it.
 * ToVisuals combines the caller's transformation matrix with the drawing state's transform and
 * yields rectangles from the fill first, then from the stroke. For a filled path, a rectangle is
 * found wherever consecutive line segments trace four sides that are parallel to the axes after
 * transformation. For a stroked path, each horizontal or vertical line becomes a rectangle that is
 * widened by half the line width and lengthened by any line cap. Curves and diagonal lines yield
 * nothing.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using External.Fixed.StructureRecognition;
using RalsaLin.Drawing;

namespace External.Fixed.Content
{
    /// <summary>
    /// Represents a drawing that is composed of a <see cref="Path"/>.
    /// </summary>
    internal sealed class PathDrawing : ContentDrawing
    {
        /// <summary>
        /// Constructs a new instance of the <see cref="PathDrawing"/> class.
        /// </summary>
        public PathDrawing(Path path, DrawingState state)
            : base(state)
        {
            // A path is required because ToVisuals reads its figures without a null check.
            if (path == null)
                throw new ArgumentNullException("path");
            this.Path = path;
        }

        /// <summary>
        /// Gets the path that is to be drawn.
        /// </summary>
        public Path Path { get; private set; }

        /// <summary>
        /// Gets the type of the drawing.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DrawingType DrawingType
        {
            get { return DrawingType.Path; }
        }

        /// <summary>
        /// Runs lazily as an iterator, so nothing is computed until the result is enumerated. If no
        /// fill color is set, the fill uses the default int value; if no stroke color is set, the
        /// stroke uses the fixed value passed below.
        /// </summary>
        public IEnumerable<RectangleVisual> ToVisuals(Matrix ctm)
        {
            // Every point is mapped through this combined matrix, so the rectangle tests below run
            // in the caller's space, not in path space.
            Matrix transform = ctm.Prepend(this.State.Transform);
            Path path = this.Path;
            if (path.IsFilled)
                foreach (RectangleVisual result in ConvertFilledLinesToVisuals(path, transform, this.State.ToFillColor().GetValueOrDefault()))
                    yield return result;
            if (path.IsStroked)
                foreach (RectangleVisual result in ConvertStrokedLinesToVisuals(path, transform, this.State.LineWidth, this.State.LineCap, this.State.ToStrokeColor().GetValueOrDefault(-16777216)))
                    yield return result;
        }

        /// <summary>
        /// Moves a window of three segments, plus the following one, along each figure. p2 always
        /// holds the start point of the window's first segment. Example: start S with four line
        /// segments L1 to L4 gives the points S, L1.end, L2.end, L3.end, L4.end.
        /// </summary>
        private static IEnumerable<RectangleVisual> ConvertFilledLinesToVisuals(Path path, Matrix transform, int color)
        {
            foreach (PathFigure figure in path.Figures)
            {
                Point p2 = figure.StartPoint;
                PathSegmentCollection segments = figure.Segments;
                int index = 2;
                while (index < segments.Count)
                {
                    PathSegment p3 = segments[index - 2];
                    PathSegment p4 = segments[index - 1];
                    PathSegment p5 = segments[index];
                    // When p5 is the last segment, there is no fourth edge, and the window closes
                    // back to the figure's start point. This is accepted only for closed figures.
                    PathSegment p6 = (index == (segments.Count - 1)) ? null : segments[index + 1];
                    if (p3.IsLine && p4.IsLine && p5.IsLine && (((null == p6) && figure.IsClosed) || ((p6 != null) && p6.IsLine)))
                    {
                        Rectangle? nullable = ConvertPointsToNotRotatedRectangle(p2, p3.EndPoint, p4.EndPoint, p5.EndPoint, (p6 != null) ? p6.EndPoint : p2, transform);
                        if (nullable.HasValue)
                        {
                            yield return new RectangleVisual(nullable.Value, color);
                            // On a match, skip ahead so that the next window starts at the segment
                            // after p5. p2 becomes that segment's start point.
                            p2 = p5.EndPoint;
                            index += 3;
                            continue;
                        }
                    }
                    // On no match, slide the window by one segment.
                    p2 = p3.EndPoint;
                    index++;
                }
            }
        }

        private static IEnumerable<RectangleVisual> ConvertStrokedLinesToVisuals(Path path, Matrix transform, double lineWidth, int lineCapStyle, int color)
        {
            double halfLineWidth = lineWidth / 2.0;
            // A cap style of 0 leaves the line's ends as they are. Any other style extends each
            // end by half the width. Example: width 2 with a nonzero style pads every side by 1.
            double lineCap = (lineCapStyle == 0) ? 0.0 : halfLineWidth;
            foreach (PathFigure figure in path.Figures)
            {
                Point p2 = figure.StartPoint;
                foreach (PathSegment segment in figure.Segments)
                {
                    if (segment.IsLine)
                    {
                        Rectangle? nullable = ConvertLineToNotRotatedRectangle(p2, segment.EndPoint, transform, halfLineWidth, lineCap);
                        if (nullable.HasValue)
                            yield return new RectangleVisual(nullable.Value, color);
                    }
                    // Advanced for every segment, including curves, so that the next line starts
                    // at the right point.
                    p2 = segment.EndPoint;
                }
                if (figure.IsClosed && figure.Segments.Count > 0)
                {
                    // A closed figure also gets its implied closing edge. Last is read only when
                    // the figure holds segments.
                    Rectangle? nullable2 = ConvertLineToNotRotatedRectangle(figure.Segments.Last.EndPoint, figure.StartPoint, transform, halfLineWidth, lineCap);
                    if (nullable2.HasValue)
                        yield return new RectangleVisual(nullable2.Value, color);
                }
            }
        }

        /// <summary>
        /// Tests two orientations: the first edge vertical or the first edge horizontal. p5 must
        /// lie on p4's row or column and reach or pass p1 along it. p5 is only checked and is left
        /// out of the bounds. Example: (0,0), (0,5), (3,5), (3,0), (0,0) passes the first test and
        /// gives min/max bounds (0,0,3,5).
        /// </summary>
        private static Rectangle? ConvertPointsToNotRotatedRectangle(Point p1, Point p2, Point p3, Point p4, Point p5, Matrix transform)
        {
            p1 = transform.Prepend(p1);
            p2 = transform.Prepend(p2);
            p3 = transform.Prepend(p3);
            p4 = transform.Prepend(p4);
            p5 = transform.Prepend(p5);
            if (((DoubleComparer.Equals(p1.X, p2.X) && DoubleComparer.Equals(p2.Y, p3.Y)) && (DoubleComparer.Equals(p4.X, p3.X) && DoubleComparer.Equals(p4.Y, p1.Y))) && (DoubleComparer.Equals(p5.Y, p4.Y) && ((DoubleComparer.Compare(p4.X, p1.X) <= 0) ? (DoubleComparer.Compare(p5.X, p1.X) >= 0) : (DoubleComparer.Compare(p5.X, p1.X) <= 0))))
            {
                return new Rectangle(Math.Min(Math.Min(p1.X, p2.X), Math.Min(p3.X, p4.X)), Math.Min(Math.Min(p1.Y, p2.Y), Math.Min(p3.Y, p4.Y)), Math.Max(Math.Max(p1.X, p2.X), Math.Max(p3.X, p4.X)), Math.Max(Math.Max(p1.Y, p2.Y), Math.Max(p3.Y, p4.Y)));
            }
            if (((DoubleComparer.Equals(p1.Y, p2.Y) && DoubleComparer.Equals(p2.X, p3.X)) && (DoubleComparer.Equals(p4.Y, p3.Y) && DoubleComparer.Equals(p4.X, p1.X))) && (DoubleComparer.Equals(p5.X, p4.X) && ((DoubleComparer.Compare(p4.Y, p1.Y) <= 0) ? (DoubleComparer.Compare(p5.Y, p1.Y) >= 0) : (DoubleComparer.Compare(p5.Y, p1.Y) <= 0))))
            {
                return new Rectangle(Math.Min(Math.Min(p1.X, p2.X), Math.Min(p3.X, p4.X)), Math.Min(Math.Min(p1.Y, p2.Y), Math.Min(p3.Y, p4.Y)), Math.Max(Math.Max(p1.X, p2.X), Math.Max(p3.X, p4.X)), Math.Max(Math.Max(p1.Y, p2.Y), Math.Max(p3.Y, p4.Y)));
            }
            return null;
        }

        /// <summary>
        /// Example of a vertical line: (2,1) to (2,7) with half width 0.5 and cap 0.5 gives
        /// (1.5,0.5,2.5,7.5). A zero-length line takes the vertical branch. A diagonal line returns
        /// null.
        /// </summary>
        private static Rectangle? ConvertLineToNotRotatedRectangle(Point p1, Point p2, Matrix transform, double halfLineWidth, double lineCap)
        {
            p1 = transform.Prepend(p1);
            p2 = transform.Prepend(p2);
            if (DoubleComparer.Equals(p1.X, p2.X))
            {
                double newP1X = (p1.X + p2.X) / 2.0;
                double newP1Y;
                double newP2Y;
                // The ends are ordered so that the rectangle's first corner holds the smaller
                // coordinates.
                if (p1.Y <= p2.Y)
                {
                    newP1Y = p1.Y;
                    newP2Y = p2.Y;
                }
                else
                {
                    newP1Y = p2.Y;
                    newP2Y = p1.Y;
                }
                return new Rectangle(newP1X - halfLineWidth, newP1Y - lineCap, newP1X + halfLineWidth, newP2Y + lineCap);
            }
            // This is the horizontal case, which mirrors the vertical case above with the roles of
            // X and Y swapped.
            if (DoubleComparer.Equals(p1.Y, p2.Y))
            {
                double newP1Y = (p1.Y + p2.Y) / 2.0;
                double newP1X;
                double newP2X;
                if (p1.X <= p2.X)
                {
                    newP1X = p1.X;
                    newP2X = p2.X;
                }
                else
                {
                    newP1X = p2.X;
                    newP2X = p1.X;
                }
                return new Rectangle(newP1X - lineCap, newP1Y - halfLineWidth, newP2X + lineCap, newP1Y + halfLineWidth);
            }
            return null;
        }
    }
}

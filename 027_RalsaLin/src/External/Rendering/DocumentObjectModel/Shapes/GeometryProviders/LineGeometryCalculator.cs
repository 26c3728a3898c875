/*
 * Builds a straight line from (l, t) to (r, b) and, when HeadEnd or TailEnd is set, adds a
 * decoration figure (arrow, triangle, stealth, oval or diamond) at that end of the same path. Each
 * decoration is laid out in an unrotated frame: the line end is the tip and the body extends
 * toward smaller Y. It is then turned about the end point by an angle taken from the line's
 * direction, so it lies back along the line. The text bounds are the whole guide box, and the size
 * is the text size unchanged.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;
    using System;
    using System.Collections.Generic;

    internal sealed class LineGeometryCalculator : GeometryCalculator
    {
        /// <summary>
        /// Drawn at (l, t) with its body pointing back toward (r, b); null means no decoration at
        /// that end.
        /// </summary>
        public LineEndProperties HeadEnd { get; set; }

        /// <summary>
        /// Drawn at (r, b); null means no decoration at that end.
        /// </summary>
        public LineEndProperties TailEnd { get; set; }

        public LineGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            return new Rect(guides.l, guides.t, guides.w, guides.h);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Every figure goes into this one open context, so the decorations must be added
            // before Close.
            Path.Context context = new Path()
                .Open()
                .SetFillRule(FillRule.Nonzero)
                .AddLine(new Point(guides.l, guides.t), new Point(guides.r, guides.b));

            // The angle is -atan2(dx, dy) with dx = r - l and dy = b - t. For a line pointing
            // toward larger Y (dx 0) the angle is 0, and the body at Y - Length already lies back
            // along the line. For dx = w, dy = 0 the angle is -π/2, and the offset (0, -Length)
            // rotates to (-Length, 0), which is again back along the line.
            if (TailEnd != null)
                AddLineEndPath(context, TailEnd, new Point(guides.r, guides.b), -Math.Atan2(guides.r - guides.l, guides.b - guides.t));

            // The direction vector is reversed here, so the head's body points back toward the
            // tail.
            if (HeadEnd != null)
                AddLineEndPath(context, HeadEnd, new Point(guides.l, guides.t), -Math.Atan2(guides.l - guides.r, guides.t - guides.b));

            return context.Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            return textSize;
        }

        private static void AddLineEndPath(Path.Context context, LineEndProperties lineEnd, Point end, double angle)
        {
            // There is no default branch, so any other LineEndType adds no figure.
            switch (lineEnd.Type)
            {
                case LineEndType.Arrow:
                    {
                        // These are the two barb corners, Width/2 to either side of the axis and
                        // Length behind the tip.
                        var pt1 = new Point(end.X + lineEnd.Width / 2, end.Y - lineEnd.Length);
                        var pt2 = new Point(end.X - lineEnd.Width / 2, end.Y - lineEnd.Length);

                        // The figure goes back to the tip between the two barbs, so it traces two
                        // strokes meeting at the tip instead of a closed triangle.
                        context.BeginFigure(end, true, false)
                            .LineTo(Rotate(end, pt1, angle), filled: true, closed: false)
                            .LineTo(end, true, false)
                            .LineTo(Rotate(end, pt2, angle), filled: true, closed: false);
                    }
                    return;

                case LineEndType.Triangle:
                    {
                        var pt1 = new Point(end.X + lineEnd.Width / 2, end.Y - lineEnd.Length);
                        var pt2 = new Point(end.X - lineEnd.Width / 2, end.Y - lineEnd.Length);

                        // Same barbs as the arrow, but the figure goes straight from one barb to
                        // the other, giving a triangle.
                        context.BeginFigure(end, true, true)
                            .LineTo(Rotate(end, pt1, angle), filled: true, closed: false)
                            .LineTo(Rotate(end, pt2, angle), filled: true, closed: false);
                    }
                    return;

                case LineEndType.Stealth:
                    {
                        var pt1 = new Point(end.X + lineEnd.Width / 2, end.Y - lineEnd.Length);
                        // This notch lies on the axis at half the length, so the outline is a dart
                        // with a concave back.
                        var pt2 = new Point(end.X, end.Y - lineEnd.Length / 2);
                        var pt3 = new Point(end.X - lineEnd.Width / 2, end.Y - lineEnd.Length);

                        context.BeginFigure(end, true, true)
                            .LineTo(Rotate(end, pt1, angle), filled: true, closed: false)
                            .LineTo(Rotate(end, pt2, angle), filled: true, closed: false)
                            .LineTo(Rotate(end, pt3, angle), filled: true, closed: false);
                    }
                    return;

                case LineEndType.Oval:
                    {
                        // A circle centred on the end point with radius min(Length, Width) / 2,
                        // for example 2 for Length 6 and Width 4. It gets no rotation because it
                        // is round.
                        context.AddEllipse(end, new Size(Math.Min(lineEnd.Length, lineEnd.Width) / 2, Math.Min(lineEnd.Length, lineEnd.Width) / 2), filled: true, closed: true);
                    }
                    return;

                case LineEndType.Diamond:
                    {
                        // The four points sit half the length along the axis and half the width
                        // across it, so the diamond is centred on the end point rather than placed
                        // behind it.
                        var pt1 = new Point(end.X, end.Y - lineEnd.Length / 2);
                        var pt2 = new Point(end.X + lineEnd.Width / 2, end.Y);
                        var pt3 = new Point(end.X, end.Y + lineEnd.Length / 2);
                        var pt4 = new Point(end.X - lineEnd.Width / 2, end.Y);

                        // The figure starts at the centre and ends by returning to pt1.
                        context.BeginFigure(end, true, true)
                            .LineTo(Rotate(end, pt1, angle), filled: true, closed: false)
                            .LineTo(Rotate(end, pt2, angle), filled: true, closed: false)
                            .LineTo(Rotate(end, pt3, angle), filled: true, closed: false)
                            .LineTo(Rotate(end, pt4, angle), filled: true, closed: false)
                            .LineTo(Rotate(end, pt1, angle), filled: true, closed: false);
                    }
                    return;
            }
        }

        /// <summary>
        /// Moves the point so the base is at the origin, applies the standard 2D rotation, and
        /// moves it back. Example: base (10,10), point (10,4), angle -π/2 gives offset (0,-6), then
        /// (-6,0), then the result (4,10).
        /// </summary>
        private static Point Rotate(Point rotationBase, Point pointToRotate, double angle)
        {
            var translatedPoint = new Point(pointToRotate.X - rotationBase.X, pointToRotate.Y - rotationBase.Y);

            var rotatedPoint = new Point(
            translatedPoint.X * Math.Cos(angle) - translatedPoint.Y * Math.Sin(angle),
            translatedPoint.X * Math.Sin(angle) + translatedPoint.Y * Math.Cos(angle));

            return new Point(rotatedPoint.X + rotationBase.X, rotatedPoint.Y + rotationBase.Y);
        }
    }
}

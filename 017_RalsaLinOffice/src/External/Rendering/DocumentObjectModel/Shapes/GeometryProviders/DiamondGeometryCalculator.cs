/*
 * Builds a diamond whose four corners sit at the midpoints of the bounding box's edges. Text goes
 * in a central rectangle of half the box's width and height. CalculateSize doubles the text size,
 * which undoes that halving, so the text fills the central rectangle exactly.
 */
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class DiamondGeometryCalculator : GeometryCalculator
    {
        public DiamondGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Example: a box at (0,0) sized 100×80 gives text bounds at (25,20) sized 50×40.
            double left = guides.l + guides.w / 4;
            double top = guides.t + guides.h / 4;
            double width = guides.w / 2;
            double height = guides.h / 2;
            var newRect = new Rect(left, top, width, height);
            return newRect;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // The corners are listed in order around the outline: left, bottom, right, then top
            // midpoint.
            var points = new[]
            {
                new Point(guides.l,               guides.t + guides.h / 2),
                new Point(guides.l + guides.w / 2,guides.t + guides.h),
                new Point(guides.l + guides.w,    guides.t + guides.h / 2),
                new Point(guides.l + guides.w / 2,guides.t)
            };
            return GetPathGeometryFromPoints(points);
        }

        public override Size CalculateSize(Size textSize)
        {
            return new Size(
                textSize.Width * 2,
                textSize.Height * 2);
        }
    }
}

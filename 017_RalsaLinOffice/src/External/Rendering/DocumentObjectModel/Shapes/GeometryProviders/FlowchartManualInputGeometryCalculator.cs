/*
 * Draws a four-sided shape with vertical left and right sides and a flat bottom. Its top slopes
 * from a point 20% down the left edge up to the top-right corner. Text fills the box below that
 * 20% line, and CalculateSize reverses this by dividing the text height by 0.8, which is 1 −
 * ShorterSideRatio.
 */
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal class FlowchartManualInputGeometryCalculator : GeometryCalculator
    {
        private const double ShorterSideRatio = 0.2;

        public FlowchartManualInputGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double left = guides.l;
            // Example: a height of 50 gives a text area that starts 10 down and is 40 tall.
            double top = guides.t + guides.h * ShorterSideRatio;
            double width = guides.w;
            double height = guides.h - guides.h * ShorterSideRatio;

            var newRect = new Rect(left,top, width, height);
            return newRect;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // The points run from bottom-left, up the short left side, to top-right, then down to
            // bottom-right.
            var points = new[]
            {
                new Point(guides.l,               guides.t + guides.h),
                new Point(guides.l, guides.t + guides.h * ShorterSideRatio),
                new Point(guides.l + guides.w,              guides.t),
                new Point(guides.l + guides.w, guides.t + guides.h)
            };
            var geometry = GetPathGeometryFromPoints(points);
            return geometry;
        }

        public override Size CalculateSize(Size textSize)
        {
            return new Size(
                Math.Max(textSize.Width, 0),
                    Math.Max(textSize.Height / 0.8, 0));
        }
    }
}

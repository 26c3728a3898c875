/*
 * Builds a four-sided shape whose left side is shorter, with the top edge sloping up from one
 * fifth of the way down the left side to the top-right corner. The text area is the part of the
 * box below that slope's lowest point. CalculateSize grows the height so that this lower part
 * holds the text.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal class FlowchartManualInputGeometryCalculator : GeometryCalculator
    {
        /// <summary>
        /// Fraction of the height between the box top and the top of the left side.
        /// </summary>
        const double ShorterSideRatio = 0.2;

        public FlowchartManualInputGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double textWidthLeftMargin = guides.l;
            // For a 200 x 100 box at (0,0) the text rectangle is (0, 20, 200, 80).
            double textHeightTopMargin = guides.t + guides.h * ShorterSideRatio;
            double textAreaWidth = guides.w;
            double textAreaHeight = guides.h - guides.h * ShorterSideRatio;

            return new Rect(textWidthLeftMargin, textHeightTopMargin, textAreaWidth, textAreaHeight);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Corners run bottom-left, top of the short left side, top-right, bottom-right.
            return GetPathGeometryFromPoints(new Point[]
                                                 {
                                                     new Point(guides.l, guides.t + guides.h),
                                                     new Point(guides.l, guides.t + guides.h * ShorterSideRatio),
                                                     new Point(guides.l + guides.w, guides.t),
                                                     new Point(guides.l + guides.w, guides.t + guides.h)
                                                 });
        }

        public override Size CalculateSize(Size textSize)
        {
            double width = Math.Max(textSize.Width, 0);
            // Inverse of the text-area height: text 80 tall gives 80 / 0.8 = 100. Both sizes are
            // clamped to zero or more.
            double height = Math.Max(textSize.Height / (1 - ShorterSideRatio), 0);

            return new Size(width, height);
        }
    }
}

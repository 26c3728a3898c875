/*
 * Builds a triangle whose base runs along the box bottom and whose apex lies on the top edge at
 * the adj fraction of the width. The default 0.5 centres the apex. The text area is a rectangle
 * half the box in each direction, in the lower half and shifted with the apex. CalculateSize
 * doubles the text size to match.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class IsoscelesTriangleGeometryCalculator : GeometryCalculator
    {
        public IsoscelesTriangleGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // The shift is half the apex offset. For a 200 x 100 box at (0,0) with the default
            // this gives (50, 50, 100, 50); with adj 100000 the left edge moves to 100.
            double textWidthLeftMargin = guides.l + GetProportionalAdjustValue() * guides.w / 2;
            double textHeightTopMargin = guides.t + guides.h / 2;
            double textAreaWidth = guides.w / 2;
            double textAreaHeight = guides.h / 2;

            return new Rect(textWidthLeftMargin, textHeightTopMargin, textAreaWidth, textAreaHeight);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Starts at the apex, then draws to bottom-left and bottom-right; closing the figure
            // draws the third side.
            return new Path().Open()
                             .SetFillRule(FillRule.Nonzero)
                             .BeginFigure(new Point(guides.l + GetProportionalAdjustValue() * guides.w, guides.t), true, true)
                             .LineTo(new Point(guides.l, guides.t + guides.h), true, false)
                             .LineTo(new Point(guides.l + guides.w, guides.t + guides.h), true, false)
                             .Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            // Text of 100 x 50 gives a 200 x 100 box, whose text area is 100 x 50 again.
            return new Size(textSize.Width * 2, textSize.Height * 2);
        }

        private double GetProportionalAdjustValue()
        {
            const double ProportionalGuideLimit = 100000.0;
            const double DefaultProportionalAdjustValue = 50000.0;
            const string ProportionalAdjustValueName = "adj";

            // Default 50000 / 100000 = 0.5.
            return GetAdjustValueOrDefault(ProportionalAdjustValueName, DefaultProportionalAdjustValue) / ProportionalGuideLimit;
        }
    }
}

/*
 * Draws a triangle with its base along the bottom edge and its apex on the top edge, placed across
 * the width by adj. Text sits in a rectangle half the box's width and height, in the lower half.
 * CalculateSize doubles the text size to match that halving.
 */
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class IsoscelesTriangleGeometryCalculator : GeometryCalculator
    {
        public IsoscelesTriangleGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // The text's left edge is halfway from the box's left edge to the apex. Example: width
            // 100 and adj 50000 put the apex at x 50 and the text from x 25 to 75.
            var left = guides.l + GetProportionalAdjustValue() * guides.w / 2;
            var top = guides.t + guides.h / 2;
            var width = guides.w / 2;
            var height = guides.h / 2;
            var rect = new Rect(left, top, width, height);
            return rect;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return new Path()
                .Open()
                .SetFillRule(FillRule.Nonzero)
                .BeginFigure(new Point(
                    guides.l + GetProportionalAdjustValue() * guides.w,
                    guides.t), true, true)
                .LineTo(new Point(
                    guides.l,
                    guides.t + guides.h), true, false)
                .LineTo(new Point(
                    guides.l + guides.w,
                    guides.t + guides.h), true, false)
                .Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            return new Size(
                    textSize.Width * 2,
                    textSize.Height * 2);
        }

        private double GetProportionalAdjustValue()
        {
            // adj is in 1/100000 units; the default of 50000 puts the apex at the centre.
            return GetAdjustValueOrDefault("adj", 50000) / 100000;
        }
    }
    
}

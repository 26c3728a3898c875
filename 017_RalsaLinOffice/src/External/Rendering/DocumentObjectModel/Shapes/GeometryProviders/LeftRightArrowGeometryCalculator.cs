/*
 * Concrete double-sided arrow laid out horizontally. The shared base builds the outline, and this
 * class centres text on the bar while letting it reach into both heads by the overlap.
 */
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class LeftRightArrowGeometryCalculator : DoubleSidedArrowGeometryCalculator
    {
        public LeftRightArrowGeometryCalculator(IDictionary<string, double> adjustValues) 
            : base(adjustValues, new RightOrientedDrawingContext())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Example with length 200, thickness 100 and default adjust values: the head is 50 and
            // the overlap 25, so text spans x 25 to 175, with top 25 and height 50.
            double left = guides.l + GetTriangleWidth(guides) - GetTextBoundTraingleOverlap(guides);
            double top = guides.t + GetWhiteSpaceHeightAboveRectangle(guides);
            double width = GetRectangleWidth(guides) + 2 * GetTextBoundTraingleOverlap(guides);
            double height = GetRectangleHeight(guides);
            var bounds = new Rect(left, top, Math.Max(width, 0), Math.Max(height, 0));
            return bounds;
        }

        public override Size CalculateSize(Size textSize)
        {
            double width = textSize.Width;
            // Only the height grows, by a factor of one over the adj1 ratio.
            double height = textSize.Height / GetRectangleProportionalAdjustValue();
            return new Size(width, height);
        }

        protected override bool IsHorizontal
        {
            get { return true; }
        }
    }
}

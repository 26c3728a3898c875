/*
 * Vertical one-sided arrow. The base class draws it through a downward-oriented drawing context,
 * and this class places the text and sizes the shape using the base helpers.
 */
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class DownArrowGeometryCalculator : OneSidedArrowGeometryCalculator
    {
        public DownArrowGeometryCalculator(IDictionary<string, double> adjustValues): base(adjustValues, new DownOrientedDrawingContext())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Text starts at the top edge and is inset sideways by the base's space-beside-bar
            // helper. Both sizes are clamped so a negative helper result gives 0.
            double left = guides.l + GetWhiteSpaceHeightAboveRectangle(guides);
            double top = guides.t;
            double height = GetRectangleHeight(guides);
            double width = GetRectangleWidth(guides) + GetTextBoundTraingleOverlap(guides);
            var bounds = new Rect(left, top, Math.Max(height, 0), Math.Max(width, 0));
            return bounds;
        }

        public override Size CalculateSize(Size textSize)
        {
            // Dividing by the adj1 ratio widens the shape so the bar, rather than the whole
            // thickness, matches the text width. A ratio of 0.5 doubles it.
            double width = textSize.Width / GetRectangleProportionalAdjustValue();
            double height = textSize.Height;
            return new Size(width, height);
        }

        protected override bool IsHorizontal
        {
            get { return false; }
        }
    }
}

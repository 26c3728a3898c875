/*
 * Horizontal one-sided arrow, drawn by the base class through a left-oriented drawing context.
 * This class places text against the right edge and sizes the shape from the text.
 */
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class LeftArrowGeometryCalculator : OneSidedArrowGeometryCalculator
    {
        public LeftArrowGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues, new LeftOrientedDrawingContext())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // The text's right edge is the box's right edge. It extends leftward over the bar plus
            // the allowed overlap into the head.
            double left = guides.l + guides.w - GetRectangleWidth(guides) - GetTextBoundTraingleOverlap(guides);
            double top = guides.t + GetWhiteSpaceHeightAboveRectangle(guides);
            double width = GetRectangleWidth(guides) + GetTextBoundTraingleOverlap(guides);
            double height = GetRectangleHeight(guides);
            var bounds = new Rect(left, top, Math.Max(width, 0), Math.Max(height, 0));
            return bounds;
        }

        public override Size CalculateSize(Size textSize)
        {
            double width = textSize.Width;
            // Only the height grows: it is divided by the adj1 ratio, so a ratio of 0.5 doubles
            // it.
            double height = textSize.Height / GetRectangleProportionalAdjustValue();
            return new Size(width, height);
        }

        protected override bool IsHorizontal
        {
            get { return true; }
        }
    }
}

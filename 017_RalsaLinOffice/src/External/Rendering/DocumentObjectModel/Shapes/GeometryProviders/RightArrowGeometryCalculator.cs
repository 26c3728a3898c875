/*
 * Horizontal one-sided arrow, drawn by the base class through a right-oriented drawing context.
 * This class places text from the left edge and sizes the shape from the text.
 */
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class RightArrowGeometryCalculator : OneSidedArrowGeometryCalculator
    {
        public RightArrowGeometryCalculator(IDictionary<string, double> adjustValues) 
            : base(adjustValues, new RightOrientedDrawingContext())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Text begins at the box's left edge and reaches over the bar plus the allowed overlap
            // into the head. It is offset down by the space above the bar.
            double left = guides.l;
            double top = guides.t + GetWhiteSpaceHeightAboveRectangle(guides);
            double width = GetRectangleWidth(guides) + GetTextBoundTraingleOverlap(guides);
            double height = GetRectangleHeight(guides);
            var bounds = new Rect(left, top, Math.Max(width, 0), Math.Max(height, 0));
            return bounds;
        }

        public override Size CalculateSize(Size textSize)
        {
            double width = textSize.Width;
            double height = textSize.Height / GetRectangleProportionalAdjustValue();
            return new Size(width, height);
        }

        protected override bool IsHorizontal
        {
            get { return true; }
        }
    }
}

/*
 * Text box and fitted size for an arrow with heads at both top and bottom, built on the
 * double-sided arrow base with a down-oriented drawing context and IsHorizontal false.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    internal sealed class UpDownArrowGeometryCalculator : DoubleSidedArrowGeometryCalculator
    {
        public UpDownArrowGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues, new DownOrientedDrawingContext())
        {

        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double left = guides.l + this.GetWhiteSpaceHeightAboveRectangle(guides);
            double top = guides.t + this.GetTriangleWidth(guides) - this.GetTextBoundTraingleOverlap(guides);
            double height = GetRectangleHeight(guides);
            double width = this.GetRectangleWidth(guides) + 2 * this.GetTextBoundTraingleOverlap(guides);
            // As in the one-sided up arrow, the Rect takes height and width swapped. The vertical
            // extent adds the overlap twice, once per head, and starts one overlap above the end
            // of the first triangle.
            return new Rect(left, top, Math.Max(height, 0), Math.Max(width, 0));
        }

        public override Size CalculateSize(Size textSize)
        {
            double width = textSize.Width / this.GetRectangleProportionalAdjustValue();
            double height = textSize.Height;
            return new Size(width, height);
        }

        protected override bool IsHorizontal { get { return false; } }
    }
}

/*
 * Text box and fitted size for an upward arrow, built on the one-sided arrow base with an
 * up-oriented drawing context and IsHorizontal false.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    internal sealed class UpArrowGeometryCalculator : OneSidedArrowGeometryCalculator
    {
        public UpArrowGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues, new UpOrientedDrawingContext())
        {

        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double left = guides.l + this.GetWhiteSpaceHeightAboveRectangle(guides);
            double top = guides.t + guides.h - this.GetRectangleWidth(guides) - this.GetTextBoundTraingleOverlap(guides);
            double height = GetRectangleHeight(guides);
            double width = this.GetRectangleWidth(guides) + this.GetTextBoundTraingleOverlap(guides);
            // The Rect receives the value named height as its width and the one named width as its
            // height. Its bottom edge therefore lands at guides.t + guides.h, and it reaches up by
            // the rectangle width plus the triangle overlap.
            return new Rect(left, top, Math.Max(height, 0), Math.Max(width, 0));
        }

        protected override bool IsHorizontal { get { return false; } }
        public override Size CalculateSize(Size textSize)
        {
            double width = textSize.Width / this.GetRectangleProportionalAdjustValue();
            double height = textSize.Height;
            return new Size(width, height);
        }
    }
}

/*
 * One-sided arrow pointing left, drawn through a left-oriented drawing context. Text sits over the
 * shaft at the right end of the box and reaches partway into the head. CalculateSize makes the box
 * tall enough that the shaft is at least as thick as the text is tall.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class LeftArrowGeometryCalculator : OneSidedArrowGeometryCalculator
    {
        public LeftArrowGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues, new LeftOrientedDrawingContext())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // The text area is anchored to the right edge: it starts the shaft length plus the
            // overlap in from there.
            double textWidthLeftMargin = guides.l + guides.w - GetRectangleWidth(guides) - GetTextBoundTraingleOverlap(guides);
            // Vertically the text matches the shaft, starting below the gap.
            double textHeightTopMargin = guides.t + GetWhiteSpaceHeightAboveRectangle(guides);
            double textAreaWidth = GetRectangleWidth(guides) + GetTextBoundTraingleOverlap(guides);
            double textAreaHeight = GetRectangleHeight(guides);

            return new Rect(textWidthLeftMargin,
                            textHeightTopMargin,
                            Math.Max(textAreaWidth, 0),
                            Math.Max(textAreaHeight, 0));
        }

        public override Size CalculateSize(Size textSize)
        {
            double triangleAndRectangleTotalWidth = textSize.Width;
            // The shaft takes adj1/100000 of the height, so text 40 tall with the default 0.5
            // gives a box 80 tall.
            double triangleAndRectangleTotalHeight = textSize.Height / GetRectangleProportionalAdjustValue();

            return new Size(triangleAndRectangleTotalWidth, triangleAndRectangleTotalHeight);
        }

        protected override bool IsHorizontal
        {
            get { return true; }
        }
    }
}

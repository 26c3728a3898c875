/*
 * One-sided arrow pointing right, drawn through a right-oriented drawing context. Text starts at
 * the box's left edge and covers the shaft, reaching partway into the head. CalculateSize makes
 * the box tall enough that the shaft is at least as thick as the text is tall.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class RightArrowGeometryCalculator : OneSidedArrowGeometryCalculator
    {
        public RightArrowGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues, new RightOrientedDrawingContext())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // The shaft starts at the left edge, so the text has no horizontal inset.
            double textWidthLeftMargin = guides.l;
            double textHeightTopMargin = guides.t + GetWhiteSpaceHeightAboveRectangle(guides);
            // Shaft length plus the overlap into the head, clamped below at zero.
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
            // gives a box 80 tall. The width is kept as given.
            double triangleAndRectangleTotalHeight = textSize.Height / GetRectangleProportionalAdjustValue();

            return new Size(triangleAndRectangleTotalWidth, triangleAndRectangleTotalHeight);
        }

        protected override bool IsHorizontal
        {
            get { return true; }
        }
    }
}

/*
 * Horizontal arrow with heads at both ends. Text covers the shaft and runs into each head by the
 * same overlap. CalculateSize makes the box tall enough that the shaft is at least as thick as the
 * text is tall.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class LeftRightArrowGeometryCalculator : DoubleSidedArrowGeometryCalculator
    {
        public LeftRightArrowGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues, new RightOrientedDrawingContext())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // For a 400 x 100 box at (0,0) with defaults, the head is 50 and the overlap 25, so
            // the text starts at x = 25.
            double textWidthLeftMargin = guides.l + GetTriangleWidth(guides) - GetTextBoundTraingleOverlap(guides);
            double textHeightTopMargin = guides.t + GetWhiteSpaceHeightAboveRectangle(guides);
            // Shaft plus both overlaps: 300 + 2 * 25 = 350 in that example, with a top of 25 and a
            // height of 50.
            double textAreaWidth = GetRectangleWidth(guides) + 2 * GetTextBoundTraingleOverlap(guides);
            double textAreaHeight = GetRectangleHeight(guides);

            return new Rect(textWidthLeftMargin,
                            textHeightTopMargin,
                            Math.Max(textAreaWidth, 0),
                            Math.Max(textAreaHeight, 0));
        }

        public override Size CalculateSize(Size textSize)
        {
            double triangleAndRectangleTotalWidth = textSize.Width;
            // Text 50 tall with the default 0.5 gives a box 100 tall; the width is kept as given.
            double triangleAndRectangleTotalHeight = textSize.Height / GetRectangleProportionalAdjustValue();

            return new Size(triangleAndRectangleTotalWidth, triangleAndRectangleTotalHeight);
        }

        protected override bool IsHorizontal
        {
            get { return true; }
        }
    }
}

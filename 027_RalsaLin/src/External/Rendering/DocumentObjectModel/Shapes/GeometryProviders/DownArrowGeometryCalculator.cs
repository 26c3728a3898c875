/*
 * One-sided arrow pointing down, drawn through a down-oriented drawing context. Its measurements
 * are in the arrow's own frame, so the text rectangle swaps them into box axes: the shaft
 * thickness becomes the text width. CalculateSize widens the box so the shaft is at least as thick
 * as the text is wide.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class DownArrowGeometryCalculator : OneSidedArrowGeometryCalculator
    {
        public DownArrowGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues, new DownOrientedDrawingContext())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Read in the arrow's frame, the "height" helpers measure across the box, so the gap
            // gives the horizontal inset and the shaft thickness gives the text width.
            double textWidthLeftMargin = guides.l + GetWhiteSpaceHeightAboveRectangle(guides);
            double textHeightTopMargin = guides.t;
            double textAreaWidth = GetRectangleHeight(guides);
            // Runs from the top edge down the shaft and partway into the head.
            double textAreaHeight = GetRectangleWidth(guides) + GetTextBoundTraingleOverlap(guides);

            return new Rect(textWidthLeftMargin,
                            textHeightTopMargin,
                            Math.Max(textAreaWidth, 0),
                            Math.Max(textAreaHeight, 0));
        }

        public override Size CalculateSize(Size textSize)
        {
            // The shaft takes adj1/100000 of the width, so dividing widens the box to fit the
            // text: text 50 wide with the default 0.5 gives 100.
            double triangleAndRectangleTotalWidth = textSize.Width / GetRectangleProportionalAdjustValue();
            double triangleAndRectangleTotalHeight = textSize.Height;

            return new Size(triangleAndRectangleTotalWidth, triangleAndRectangleTotalHeight);
        }

        protected override bool IsHorizontal
        {
            get { return false; }
        }
    }
}

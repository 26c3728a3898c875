/*
 * Computes a diamond whose four corners sit at the midpoints of the box's sides. Text goes in a
 * centred rectangle half as wide and half as tall as the box. CalculateSize doubles the text size,
 * which undoes that halving, so a sized box holds the text exactly.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class DiamondGeometryCalculator : GeometryCalculator
    {
        public DiamondGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Insets a quarter of the box on each side. For a 200 x 100 box at (0,0) this gives a
            // text rectangle of (50, 25, 100, 50).
            double textWidthLeftMargin = guides.l + guides.w / 4;
            double textHeightTopMargin = guides.t + guides.h / 4;
            double textAreaWidth = guides.w / 2;
            double textAreaHeight = guides.h / 2;
            return new Rect(textWidthLeftMargin, textHeightTopMargin, textAreaWidth, textAreaHeight);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Both ratios are 0.5, which places the side corners at mid-height and the top and
            // bottom corners at mid-width.
            double wideStickOutHeightRatioRelativeToGuideHeight = 0.5;
            double wideSideWidthRatioRelativeToGuideWidth = 0.5;

            // Vertices run left-middle, bottom-middle, right-middle, top-middle; the polygon
            // helper closes the figure.
            return GetPathGeometryFromPoints(new Point[]
                                                 {
                                                     new Point(guides.l, guides.t + guides.h * wideStickOutHeightRatioRelativeToGuideHeight),
                                                     new Point(guides.l + guides.w * wideSideWidthRatioRelativeToGuideWidth, guides.t + guides.h),
                                                     new Point(guides.l + guides.w, guides.t + guides.h * wideStickOutHeightRatioRelativeToGuideHeight),
                                                     new Point(guides.l + guides.w * wideSideWidthRatioRelativeToGuideWidth, guides.t)
                                                 });
        }

        public override Size CalculateSize(Size textSize)
        {
            // Inverse of CalculateTextBounds: text of 100 x 50 gives a 200 x 100 box, whose text
            // area is 100 x 50 again.
            return new Size(textSize.Width * 2, textSize.Height * 2);
        }
    }
}

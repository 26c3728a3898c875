/*
 * Builds a five-corner pentagon from fixed ratios of the box. The text area starts part way down
 * and is inset by the bottom corners' offset on each side. CalculateSize divides the text size by
 * the same fractions, so a sized box holds the text exactly.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class RegularPentagonGeometryCalculator : GeometryCalculator
    {
        /// <summary>
        /// Fraction of the height at which the left and right corners sit.
        /// </summary>
        private const double LeftPointHeightRatio = 0.3821839;
        /// <summary>
        /// Fraction of the width by which each bottom corner is inset from its side.
        /// </summary>
        private const double BottomPointWidthRatio = 0.191057;
        /// <summary>
        /// Fraction of the height above the text area.
        /// </summary>
        private const double TextBoundsTopPointHeightRatio = 0.2370690;

        public RegularPentagonGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // For a 1000 x 1000 box at (0,0) the text rectangle is about (191.1, 237.1, 617.9,
            // 762.9).
            double textWidthLeftMargin = guides.l + guides.w * BottomPointWidthRatio;
            double textHeightTopMargin = guides.t + guides.h * TextBoundsTopPointHeightRatio;
            double textAreaWidth = guides.w - 2 * guides.w * BottomPointWidthRatio;
            double textAreaHeight = guides.h - guides.h * TextBoundsTopPointHeightRatio;

            return new Rect(textWidthLeftMargin, textHeightTopMargin, textAreaWidth, textAreaHeight);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Corners run bottom-left inset, bottom-right inset, right side, top centre, left
            // side.
            return GetPathGeometryFromPoints(new Point[]
                                                 {
                                                     new Point(guides.l + guides.w * BottomPointWidthRatio, 
                                                               guides.t + guides.h),
                                                     new Point(guides.l + guides.w - guides.w * BottomPointWidthRatio,
                                                               guides.t + guides.h),
                                                     new Point(guides.l + guides.w, 
                                                               guides.t + guides.h * LeftPointHeightRatio),
                                                     new Point(guides.l + guides.w / 2, guides.t),
                                                     new Point(guides.l,
                                                               guides.t + guides.h * LeftPointHeightRatio)
                                                 });
        }

        public override Size CalculateSize(Size textSize)
        {           
            // 0.6178859999999999 equals 1 - 2 * BottomPointWidthRatio, so both divisions undo the
            // text-area fractions: text of 617.886 x 762.931 gives a 1000 x 1000 box.
            return new Size(textSize.Width / 0.6178859999999999, textSize.Height / (1 - TextBoundsTopPointHeightRatio));
        }
    }
}

/*
 * Draws a pentagon from five points placed at fixed fractions of the bounding box, with the apex
 * at the top centre. Text goes in an inset rectangle below the TextBoundsTopPointHeightRatio line,
 * and CalculateSize reverses that inset so the text fits.
 */
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class RegularPentagonGeometryCalculator : GeometryCalculator
    {        
        public RegularPentagonGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
        }
        private const double LeftPointHeightRatio = 0.3821839;
        private const double BottomPointWidthRatio = 0.191057;
        private const double TextBoundsTopPointHeightRatio = 0.237069;

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Example: a 100×100 box at the origin gives text from (19.1057, 23.7069), sized
            // 61.7886×76.2931.
            double left = guides.l + guides.w * BottomPointWidthRatio;
            double top = guides.t + guides.h * TextBoundsTopPointHeightRatio;
            double width = guides.w - 2 * guides.w * BottomPointWidthRatio;
            double height = guides.h - guides.h * TextBoundsTopPointHeightRatio;
            var rect = new Rect(left, top, width, height);
            return rect;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // The points run bottom-left, bottom-right, right, apex, then left.
            var points = new[]
            {
                new Point(guides.l + guides.w * BottomPointWidthRatio, guides.t + guides.h),
                new Point(guides.l + guides.w - guides.w * BottomPointWidthRatio, guides.t + guides.h),
                new Point(guides.l + guides.w,  guides.t + guides.h * LeftPointHeightRatio),
                new Point(guides.l + guides.w / 2, guides.t),
                new Point(guides.l, guides.t + guides.h * LeftPointHeightRatio)
            };
            return GetPathGeometryFromPoints(points);
        }

        public override Size CalculateSize(Size textSize)
        {
            // The width divisor equals 1 − 2×BottomPointWidthRatio, which is the text's share of
            // the width. The height divisor is the text's share of the height.
            return new Size(
                        textSize.Width / 0.6178859999999999,
                        textSize.Height / (1 - TextBoundsTopPointHeightRatio));
        }
    }    
}

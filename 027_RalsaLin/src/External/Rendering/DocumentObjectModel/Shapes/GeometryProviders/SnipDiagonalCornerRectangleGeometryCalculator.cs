/*
 * Rectangle with two opposite pairs of corners cut at 45°. "adj1" (default 0) cuts the corners at
 * (l, t) and (l + w, t + h); "adj2" (default 16667) cuts those at (l + w, t) and (l, t + h). Each
 * cut length is w times adj / 100000, divided by max(w/h, 1), so on wide shapes it equals h times
 * adj / 100000. Text bounds narrow the box by the larger cut, split evenly across both sides, and
 * keep the full height. The size widens the text by 1.333333 whatever the adjust values are.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;
    using System;
    using System.Collections.Generic;

    internal sealed class SnipDiagonalCornerRectangleGeometryCalculator : GeometryCalculator
    {
        public SnipDiagonalCornerRectangleGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Half of the larger cut goes on each side, so the width loses the whole cut.
            var x = guides.l + Math.Max(LeftTopCutLength(guides), RightTopCutLength(guides)) / 2;
            var y = guides.t;
            var width = guides.w - Math.Max(LeftTopCutLength(guides), RightTopCutLength(guides));
            var height = guides.h;

            return new Rect(x, y, width, height);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Eight vertices, two per corner; a cut of 0 places both vertices of that corner on
            // the corner itself.
            return GetPathGeometryFromPoints(new[] {
                new Point(guides.l, guides.t + guides.h - RightTopCutLength(guides)),
                new Point(guides.l + RightTopCutLength(guides), guides.t + guides.h),
                new Point(guides.l + guides.w - LeftTopCutLength(guides), guides.t + guides.h),
                new Point(guides.l + guides.w, guides.t + guides.h - LeftTopCutLength(guides)),
                new Point(guides.l + guides.w, guides.t + RightTopCutLength(guides)),
                new Point(guides.l + guides.w - RightTopCutLength(guides), guides.t),
                new Point(guides.l + LeftTopCutLength(guides), guides.t),
                new Point(guides.l, guides.t + LeftTopCutLength(guides))
            });
        }

        public override Size CalculateSize(Size textSize)
        {
            // Fixed widening factor; the height is kept.
            return new Size(textSize.Width * 1.333333, textSize.Height);
        }

        private double GetProportionalLeftTopAdjustValue(PresetGuides guides)
        {
            // The proportion is at least 1, so the cut shrinks only when w > h. With w 200, h 100
            // and adj2 16667, the fraction is about 0.0833 and the cut is about 16.7.
            var proportion = Math.Max(guides.w / guides.h, 1);

            return GetAdjustValueOrDefault("adj1", 0) / (100000 * proportion);
        }

        private double GetProportionalRightTopAdjustValue(PresetGuides guides)
        {
            var proportion = Math.Max(guides.w / guides.h, 1);

            return GetAdjustValueOrDefault("adj2", 16667) / (100000 * proportion);
        }

        private double LeftTopCutLength(PresetGuides guides)
        {
            return guides.w * GetProportionalLeftTopAdjustValue(guides);
        }

        private double RightTopCutLength(PresetGuides guides)
        {
            return guides.w * GetProportionalRightTopAdjustValue(guides);
        }
    }
}

/*
 * Builds a parallelogram whose top edge is shifted right and whose bottom edge is shifted left by
 * the same offset. The text area is the full height, with that offset trimmed from both sides. The
 * offset is adj/100000 times the box's shorter side, with a default fraction of 0.25.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class ParallelogramGeometryCalculator : GeometryCalculator
    {
        public ParallelogramGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Using the existing 400 x 100 case, the offset is 25, so the text rectangle is (25,
            // 0, 350, 100).
            double textLeftMargin = guides.l + guides.w * GetProportionalAdjustValue(guides);
            double textHeightTopMargin = guides.t;
            // Clamped at zero for when twice the offset exceeds the width.
            double textAreaWidth = Math.Max(guides.w - 2 * guides.w * GetProportionalAdjustValue(guides), 0);
            double textAreaHeight = guides.h;

            return new Rect(textLeftMargin, textHeightTopMargin, textAreaWidth, textAreaHeight);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Corners run bottom-left, bottom-right pulled in by the offset, top-right, and
            // top-left pushed in by the offset.
            return GetPathGeometryFromPoints(new Point[]
                                                 {
                                                     new Point(guides.l, guides.t + guides.h),
                                                     new Point(guides.l + guides.w - guides.w * GetProportionalAdjustValue(guides), guides.t + guides.h),
                                                     new Point(guides.l + guides.w, guides.t),
                                                     new Point(guides.l + guides.w * GetProportionalAdjustValue(guides), guides.t)
                                                 });
        }

        public override Size CalculateSize(Size textSize)
        {
            // With the default adj the offset is at most a quarter of the width. Doubling the
            // width therefore leaves a text area at least as wide as the text. The height is
            // unchanged because the text uses the full height.
            return new Size(textSize.Width * 2, textSize.Height);
        }

        private double GetProportionalAdjustValue(PresetGuides guides)
        {
            const double ProportionalGuideLimit = 100000.0;
            const double DefaultProportionalAdjustValue = 25000.0;
            const string ProportionalAdjustValueName = "adj";
            const double GuideWidthHeightRatioRelativeToSquare = 1.0;
            // For a 400 x 100 box and the default 25000 the offset fraction is 0.0625, 25 units,
            // which equals a quarter of the height.
            double limit = Math.Max(guides.w / guides.h, GuideWidthHeightRatioRelativeToSquare);

            // Dividing by max(w/h, 1) turns the width fraction into adj/100000 of the shorter
            // side.
            return GetAdjustValueOrDefault(ProportionalAdjustValueName, DefaultProportionalAdjustValue) / (ProportionalGuideLimit * limit);
        }
    }
}

/*
 * Rectangle with only the corner at (l + w, t) cut at 45°, by a length of w times "adj" / 100000
 * (default 16667), divided by max(w/h, 1). Text bounds keep the start at (l, t), lose the cut from
 * the width (clamped to zero) and keep the full height. The size scales the text width by 1.16667.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class SnipSingleCornerRectangleGeometryCalculator : GeometryCalculator
    {
        public SnipSingleCornerRectangleGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            var x = guides.l;
            var y = guides.t;
            var width = Math.Max(guides.w - guides.w * GetProportionalAdjustValue(guides), 0);
            var height = guides.h;

            return new Rect(x, y, width, height);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Five vertices, with only the corner at (l + w, t) replaced by two points.
            return GetPathGeometryFromPoints(new[] {
                    new Point(guides.l, guides.t + guides.h),
                    new Point(guides.l + guides.w, guides.t + guides.h),
                    new Point(guides.l + guides.w, guides.t + guides.w * GetProportionalAdjustValue(guides)),
                    new Point(guides.l + guides.w - guides.w * GetProportionalAdjustValue(guides), guides.t),
                    new Point(guides.l, guides.t)
            });
        }

        public override Size CalculateSize(Size textSize)
        {
            return new Size(textSize.Width * 1.16667, textSize.Height);
        }

        private double GetProportionalAdjustValue(PresetGuides guides)
        {
            // The proportion is at least 1. For example, w 300 and h 100 give a fraction of about
            // 0.0556 and a cut of about 16.7.
            var proportion = Math.Max(guides.w / guides.h, 1);

            return GetAdjustValueOrDefault("adj", 16667) / (100000 * proportion);
        }
    }
}

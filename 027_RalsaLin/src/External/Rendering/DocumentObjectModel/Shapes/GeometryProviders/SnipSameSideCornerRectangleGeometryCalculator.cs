/*
 * Rectangle with the corners at (l + w, t) and (l, t) cut by "adj1" (default 16667) and those at
 * (l, t + h) and (l + w, t + h) cut by "adj2" (default 0), all at 45°. Each cut length is w times
 * adj / 100000, divided by max(w/h, 1), which makes it h times adj / 100000 on wide shapes. Text
 * bounds remove the larger cut from the width, half on each side, and keep the full height. The
 * size scales the text width by 1.333333.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;
    using System;
    using System.Collections.Generic;

    internal sealed class SnipSameSideCornerRectangleGeometryCalculator : GeometryCalculator
    {
        public SnipSameSideCornerRectangleGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Half of the larger cut goes on each side; the height is kept.
            var x = guides.l + Math.Max(TopCutLength(guides), BottomCutLength(guides)) / 2;
            var y = guides.t;
            var width = guides.w - Math.Max(TopCutLength(guides), BottomCutLength(guides));
            var height = guides.h;

            return new Rect(x, y, width, height);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Eight vertices, two per corner; with the default adj2 of 0, the first four coincide
            // in pairs at the corners at t + h.
            return GetPathGeometryFromPoints(new[] {
                    new Point(guides.l, guides.t + guides.h - BottomCutLength(guides)),
                    new Point(guides.l + BottomCutLength(guides), guides.t + guides.h),
                    new Point(guides.l + guides.w - BottomCutLength(guides), guides.t + guides.h),
                    new Point(guides.l + guides.w, guides.t + guides.h - BottomCutLength(guides)),
                    new Point(guides.l + guides.w, guides.t + TopCutLength(guides)),
                    new Point(guides.l + guides.w - TopCutLength(guides), guides.t),
                    new Point(guides.l + TopCutLength(guides), guides.t),
                    new Point(guides.l, guides.t + TopCutLength(guides))
            });
        }

        public override Size CalculateSize(Size textSize)
        {
            // Fixed widening factor, independent of the adjust values.
            return new Size(textSize.Width * 1.333333, textSize.Height);
        }

        private double GetProportionalTopAdjustValue(PresetGuides guides)
        {
            // The proportion is at least 1. For example, w 300, h 100 and adj1 16667 give a cut of
            // about 16.7.
            var proportion = Math.Max(guides.w / guides.h, 1);

            return GetAdjustValueOrDefault("adj1", 16667) / (100000 * proportion);
        }

        private double GetProportionalBottomAdjustValue(PresetGuides guides)
        {
            var proportion = Math.Max(guides.w / guides.h, 1);

            return GetAdjustValueOrDefault("adj2", 0) / (100000 * proportion);
        }

        private double BottomCutLength(PresetGuides guides)
        {
            return guides.w * GetProportionalBottomAdjustValue(guides);
        }

        private double TopCutLength(PresetGuides guides)
        {
            return guides.w * GetProportionalTopAdjustValue(guides);
        }
    }
}

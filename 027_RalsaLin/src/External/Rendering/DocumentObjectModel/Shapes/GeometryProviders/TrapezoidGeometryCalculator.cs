/*
 * Computes the outline, text box and fitted size of a trapezoid. It has a full-width edge at
 * guides.t + guides.h and a shorter edge at guides.t, inset equally at both ends; the text box
 * uses that same inset on both sides, and the fitted size doubles the text width.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    internal sealed class TrapezoidGeometryCalculator : GeometryCalculator
    {
        public TrapezoidGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double left = guides.l + guides.w * GetProportionalAdjustValue(guides);
            double top = guides.t;
            double width = Math.Max(guides.w - 2 * guides.w * this.GetProportionalAdjustValue(guides), 0);
            double height = guides.h;
            return new Rect(left, top, width, height);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            var ptList = new[]
            {
                new Point(guides.l, guides.t + guides.h),
                new Point(guides.l + guides.w, guides.t + guides.h),
                new Point(guides.l + guides.w - guides.w * this.GetProportionalAdjustValue(guides), guides.t),
                new Point(guides.l + guides.w * this.GetProportionalAdjustValue(guides), guides.t)
            };
            return GetPathGeometryFromPoints(ptList);
        }

        public override Size CalculateSize(Size textSize)
        {
            return new Size(textSize.Width * 2, textSize.Height);
        }

        private double GetProportionalAdjustValue(PresetGuides guides)
        {
            // Dividing by the width-to-height ratio, floored at 1, makes the inset equal to adj
            // times guides.h once w exceeds h. With w 200, h 100 and the default adj of 50000, the
            // value is 0.25, an inset of 50 at each end.
            double ratio = Math.Max(guides.w / guides.h, 1);
            return GetAdjustValueOrDefault("adj", 50000) / (100000 * ratio);
        }
    }
}

/*
 * Draws a parallelogram whose top edge is shifted right and bottom edge shifted left by the same
 * offset. Text fills the band between the slanted sides. The offset comes from adj scaled down by
 * the aspect ratio, and CalculateSize doubles only the width.
 */
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class ParallelogramGeometryCalculator : GeometryCalculator
    {
        public ParallelogramGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            var left = guides.l + guides.w * GetProportionalAdjustValue(guides);
            var top = guides.t;
            // The width is clamped to 0 when the two offsets together exceed the box width.
            var width = Math.Max(guides.w - 2 * guides.w * GetProportionalAdjustValue(guides), 0);
            var height = guides.h;
            var newRect = new Rect(left, top, width, height);
            return newRect;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            var points = new[]
            {
                new Point(guides.l,guides.t + guides.h),
                new Point(guides.l + guides.w - guides.w * GetProportionalAdjustValue(guides),guides.t + guides.h),
                new Point(guides.l + guides.w,guides.t),
                new Point(guides.l + guides.w * GetProportionalAdjustValue(guides),guides.t),
            };
            var geometry = GetPathGeometryFromPoints(points);
            return geometry;
        }

        public override Size CalculateSize(Size textSize)
        {
            return new Size(
                textSize.Width * 2,
                textSize.Height);
        }
        private double GetProportionalAdjustValue(PresetGuides guides)
        {
            // For a wide box the offset is adj as a fraction of the height. Example: width 200,
            // height 100 and the default 25000 give 25000/(100000×2)=0.125, an offset of 25, and
            // text from x 25 to 175.
            var shapeAspect = Math.Max(guides.w / guides.h, 1);
            return GetAdjustValueOrDefault("adj", 25000) / (100000 * shapeAspect);
        }
    }
    
}

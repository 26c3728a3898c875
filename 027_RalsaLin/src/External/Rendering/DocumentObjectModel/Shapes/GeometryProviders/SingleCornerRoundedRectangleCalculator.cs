/*
 * Rectangle with one rounded corner. The path uses the AddRoundedRectangle overload that takes one
 * size per corner; only the second slot is non-zero, with radius equal to the clamped "adj"
 * fraction times guides.ss. Text bounds and size still use the inset on all four sides, as the
 * fully rounded rectangle does.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal class SingleCornerRoundedRectangleCalculator : GeometryCalculator
    {
        public SingleCornerRoundedRectangleCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            var radius = CalculateRoundedRectangleRadius(guides);
            // The 45° point of the arc is about 0.2929 × radius in from each edge; here it is
            // applied to all four sides.
            var distanceFromEdge = (1 - 1 / Math.Sqrt(2)) * radius;
            double left = guides.l + distanceFromEdge;
            double top = guides.t + distanceFromEdge;
            double right = guides.r - distanceFromEdge;
            double bottom = guides.b - distanceFromEdge;

            return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            var radius = CalculateRoundedRectangleRadius(guides);
            return new Path()
                 .Open()
                 .AddRoundedRectangle(new Rect(guides.l, guides.t, guides.w, guides.h), new Size(), new Size(radius, radius), new Size(), new Size(), true, true)
                 .Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            // About 0.0976 at the default adjust value, covering the inset on both sides.
            var constant = 2 * (1 - 1 / Math.Sqrt(2)) * GetRoundedRectangleAdjustValue();

            double totalWidth, totalHeight;
            // The smaller text side is solved first. Example: text 90 × 200 gives width ≈ 99.7 and
            // height ≈ 209.7.
            if (textSize.Width <= textSize.Height)
            {
                totalWidth = textSize.Width / (1 - constant);
                totalHeight = textSize.Height + constant * totalWidth;
            }
            else
            {
                totalHeight = textSize.Height / (1 - constant);
                totalWidth = textSize.Width + constant * totalHeight;
            }

            return new Size(Math.Max(totalWidth, 0), Math.Max(totalHeight, 0));
        }

        private double GetRoundedRectangleAdjustValue()
        {
            // Converts from 1/100000 units and clamps to [0, 0.5]; the default is about 0.16667.
            return Math.Min(Math.Max(GetAdjustValueOrDefault("adj", 16667) / 100000, 0), 0.5);
        }

        private double CalculateRoundedRectangleRadius(PresetGuides guides)
        {
            return GetRoundedRectangleAdjustValue() * guides.ss;
        }
    }
}

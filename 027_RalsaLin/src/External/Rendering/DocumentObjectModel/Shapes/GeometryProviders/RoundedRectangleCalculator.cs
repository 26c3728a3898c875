/*
 * Rounded rectangle whose corner radius is the "adj" fraction, clamped to 0–0.5, times guides.ss.
 * Text bounds are inset on every side by the gap between a box edge and the 45° point of a corner
 * arc. CalculateSize reverses that inset to find the outline size that holds a given text size.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class RoundedRectangleCalculator : GeometryCalculator
    {
        public RoundedRectangleCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            var radius = CalculateRoundedRectangleRadius(guides);
            // The 45° point of an arc with radius r lies r/√2 from the arc centre, which is r −
            // r/√2 ≈ 0.2929r from each edge; r = 20 gives about 5.86.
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
                 .AddRoundedRectangle(new Rect(guides.l, guides.t, guides.w, guides.h), new Size(radius, radius), true, true)
                 .Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            // The inset from both sides together, as a fraction of the radius base; the default
            // adjust value 0.16667 gives about 0.0976.
            var constant = 2 * (1 - 1 / Math.Sqrt(2)) * GetRoundedRectangleAdjustValue();

            double totalWidth, totalHeight;
            // Solves the smaller text side first, where text = total − constant·total, so total =
            // text / (1 − constant). That total then sets the inset added to the other side.
            // Example: text 90 × 200 gives width ≈ 99.7 and height ≈ 209.7.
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
            // Converts from 1/100000 units and clamps to [0, 0.5]; the default 16667 gives about
            // 0.16667.
            return Math.Min(Math.Max(GetAdjustValueOrDefault("adj", 16667) / 100000, 0), 0.5);
        }

        private double CalculateRoundedRectangleRadius(PresetGuides guides)
        {
            return GetRoundedRectangleAdjustValue() * guides.ss;
        }
    }
}

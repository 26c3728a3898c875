/*
 * Callout shape whose outline comes from the base class's CalculateGeometry overload for the
 * RoundedRectangularCallout type. Text bounds and size use the same corner-inset math as the
 * rounded rectangle, but with a fixed radius fraction of 0.16667 that ignores the adjust values.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.DrawingML;
    using RalsaLin.Drawing;

    internal sealed class RoundedRectangleCalloutGeometryCalculator : GeometryCalculator
    {
        public RoundedRectangleCalloutGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            var radius = CalculateRoundedRectangleRadius(guides);
            // The 45° point of a corner arc is about 0.2929 × radius in from each edge.
            var distanceFromEdge = (1 - 1 / Math.Sqrt(2)) * radius;
            double left = guides.l + distanceFromEdge;
            double top = guides.t + distanceFromEdge;
            double right = guides.r - distanceFromEdge;
            double bottom = guides.b - distanceFromEdge;

            return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Passes the callout type to the base-class overload, which builds the path.
            return CalculateGeometry(guides, AdjustGeometryType.RoundedRectangularCallout);
        }

        public override Size CalculateSize(Size textSize)
        {
            // With the fixed 0.16667 this is about 0.0976, so 1 − constant ≈ 0.9024.
            var constant = 2 * (1 - 1 / Math.Sqrt(2)) * GetRoundedRectangleAdjustValue();

            double totalWidth, totalHeight;
            // The smaller text side is solved first. Example: text 300 × 100 gives height ≈ 110.8,
            // then width ≈ 300 + 10.8 = 310.8.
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

        private double CalculateRoundedRectangleRadius(PresetGuides guides)
        {
            return GetRoundedRectangleAdjustValue() * guides.ss;
        }

        private double GetRoundedRectangleAdjustValue()
        {
            // Fixed fraction; this shape never reads "adj".
            return 0.16667;
        }
    }
}

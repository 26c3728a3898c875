/*
 * Builds a rectangular callout outline from the RectangularCallout preset through the base class.
 * The text area is the whole guide box, and CalculateSize returns the text size unchanged, with
 * both values clamped to zero or more.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.DrawingML;
    using RalsaLin.Drawing;

    internal sealed class RectangleCalloutGeometryCalculator : GeometryCalculator
    {
        public RectangleCalloutGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double l = guides.l;
            double t = guides.t;
            double r = guides.r;
            double b = guides.b;

            // r - l and b - t equal the width and height; Math.Max keeps them from going negative.
            return new Rect(l, t, Math.Max(r - l, 0), Math.Max(b - t, 0));
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return CalculateGeometry(guides, AdjustGeometryType.RectangularCallout);
        }

        public override Size CalculateSize(Size textSize)
        {
            return new Size(Math.Max(textSize.Width, 0), Math.Max(textSize.Height, 0));
        }
    }
}

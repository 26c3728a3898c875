/*
 * Rectangular callout whose text uses the whole bounding box. Its outline comes from the stored
 * RectangularCallout preset, evaluated with this shape's adjust values.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Drawing;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.DrawingML;

    internal sealed class RectangleCalloutGeometryCalculator : GeometryCalculator
    {
        public RectangleCalloutGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double left = guides.l;
            double top = guides.t;
            double right = guides.r;
            double bottom = guides.b;
            // Right minus left is the width, and clamping turns a negative result into 0.
            double width = Math.Max(right - left, 0);
            double height = Math.Max(bottom - top, 0);
            var rect = new Rect(left, top, width, height);
            return rect;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return CalculateGeometry(guides, AdjustGeometryType.RectangularCallout);
        }

        public override Size CalculateSize(Size textSize)
        {
            // Shape size equals text size, with negative values clamped to 0.
            return new Size(
                    Math.Max(textSize.Width, 0),
                    Math.Max(textSize.Height, 0));
        }
    }
}

/*
 * Plain rectangle: a filled path over the guide box, text bounds equal to the whole box, and a
 * size equal to the text size, with negative extents clamped to zero in both calculations.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;
    using System;
    using System.Collections.Generic;

    internal sealed class RectangleGeometryCalculator : GeometryCalculator
    {
        public RectangleGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double left = guides.l;
            double top = guides.t;
            double right = guides.r;
            double bottom = guides.b;

            // If r < l or b < t the extent is 0 rather than negative.
            return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return new Path()
                .Open()
                .AddRectangle(new Rect(guides.l, guides.t, guides.w, guides.h), true, true)
                .Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            // Negative text dimensions are clamped, so the shape never gets a negative size.
            return new Size(Math.Max(textSize.Width, 0), Math.Max(textSize.Height, 0));
        }
    }
}

/*
 * Fallback calculator that marks its geometry as hidden but still produces a filled rectangle over
 * the guide box. Its text bounds are that box and its size is the text size, each with negative
 * extents clamped to zero.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;
    using System;
    using System.Collections.Generic;

    internal sealed class NotSupportedGeometryCalculator : GeometryCalculator
    {
        /// <summary>
        /// Overrides the base flag to true; CalculateGeometry still returns a full rectangle.
        /// </summary>
        public override bool IsGeometryHidden => true;

        public NotSupportedGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double left = guides.l;
            double top = guides.t;
            double right = guides.r;
            double bottom = guides.b;

            // If r < l or b < t the extent becomes 0 rather than negative.
            return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return new Path()
                .Open()
                .AddRectangle(new Rect(guides.l, guides.t, guides.w, guides.h), filled: true, closed: true)
                .Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            // Negative text dimensions are clamped to zero.
            return new Size(Math.Max(textSize.Width, 0), Math.Max(textSize.Height, 0));
        }
    }
}

/*
 * Draws a filled ellipse centred at (hc, vc) with radii wd2 and hd2. The text bounds are the box
 * through the ellipse points at 45°, and CalculateSize inverts that relation to find the ellipse
 * size that holds a given text box.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;
    using System;
    using System.Collections.Generic;

    internal sealed class OvalGeometryCalculator : GeometryCalculator
    {
        public OvalGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        { }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // Each offset is the radius times about 0.7071. With wd2 100 and hd2 50 the bounds are
            // ±70.7 by ±35.4 around (hc, vc).
            var yStep = guides.hd2 * Math.Sin(Math.PI / 4);
            var xStep = guides.wd2 * Math.Cos(Math.PI / 4);
            var left = guides.hc - xStep;
            var right = guides.hc + xStep;
            var top = guides.vc - yStep;
            var bottom = guides.vc + yStep;
            return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return new Path()
                .Open()
                .AddEllipse(new Point(guides.hc, guides.vc), new Size(guides.wd2, guides.hd2), true, true)
                .Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            // Dividing by about 0.7071 scales by about 1.414, so text 100 × 50 needs an ellipse
            // 141.4 × 70.7.
            double width = textSize.Width / Math.Cos(Math.PI / 4);
            double height = textSize.Height / Math.Sin(Math.PI / 4);

            return new Size(Math.Max(width, 0), Math.Max(height, 0));
        }
    }
}

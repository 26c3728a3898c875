/*
 * Builds an oval callout outline from the OvalCallout preset through the base class. Text goes in
 * the rectangle whose corners lie on the ellipse at 45 degrees. CalculateSize scales text up by
 * the matching factor, so the ellipse fits around it.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.DrawingML;
    using RalsaLin.Drawing;

    internal sealed class OvalCalloutGeometryCalculator : GeometryCalculator
    {
        private const double QuarterPi = Math.PI / 4;

        public OvalCalloutGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // For a 200 x 100 box the offsets are about 70.7 and 35.4, which gives a text area of
            // about 141.4 x 70.7 centred in the box.
            double xOffset = guides.wd2 * Math.Cos(QuarterPi);
            double yOffset = guides.hd2 * Math.Sin(QuarterPi);

            double x1 = guides.hc - xOffset;
            double x2 = guides.hc + xOffset;
            double y1 = guides.vc - yOffset;
            double y2 = guides.vc + yOffset;

            return new Rect(x1, y1, Math.Max(x2 - x1, 0), Math.Max(y2 - y1, 0));
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return CalculateGeometry(guides, AdjustGeometryType.OvalCallout);
        }

        public override Size CalculateSize(Size textSize)
        {
            // Dividing by cos 45° (about 0.707) inverts the text-area width: 141.4 becomes 200.
            double width = textSize.Width / Math.Cos(QuarterPi);
            double height = textSize.Height / Math.Sin(QuarterPi);

            return new Size(Math.Max(width, 0), Math.Max(height, 0));
        }
    }
}

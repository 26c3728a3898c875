using System;
using System.Collections.Generic;
using RalsaLin.Office.Drawing;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.DrawingML;

    internal sealed class OvalCalloutGeometryCalculator : GeometryCalculator
    {
        public OvalCalloutGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
        }

        /// <summary>
        /// Text sits in the rectangle inscribed in the ellipse at 45 degrees, about 0.707 of each
        /// half axis from the centre.
        /// </summary>
        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // From http://msdn.microsoft.com/en-us/library/aa970409:
            // Some shapes have an inscribed rectangle or square (see Appendix A) that indicates the area within a 
            // shape where text should be displayed. If there is no inscribed rectangle, then an application may use 
            // the bounding box as the text area.
            double sin = Math.Sin(Math.PI / 4);
            double cos = Math.Cos(Math.PI / 4);
            double offsetW = guides.wd2 * cos;
            double offsetH = guides.hd2 * sin;
            double left = guides.hc - offsetW;
            double right = guides.hc + offsetW;
            double top = guides.vc - offsetH;
            double bottom = guides.vc + offsetH;
            // Clamped so a box with negative size yields an empty text area, not a negative one.
            double width = Math.Max(right - left, 0);
            double height = Math.Max(bottom - top, 0);
            var rect = new Rect(left, top, width, height);
            return rect;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return CalculateGeometry(guides, AdjustGeometryType.OvalCallout);
        }

        public override Size CalculateSize(Size textSize)
        {
            double sin = Math.Sin(Math.PI / 4);
            double cos = Math.Cos(Math.PI / 4);
            // Inverse of the inscribed rectangle: each text dimension is divided by about 0.707,
            // so 70.7 wide text needs a 100 wide oval.
            double w = textSize.Width / cos;
            double h = textSize.Height / sin;
            return new Size(Math.Max(w, 0), Math.Max(h, 0));
        }
    }
}

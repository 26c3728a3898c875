/*
 * Computes the outline, text box and fitted size for a rectangle whose top and bottom corner pairs
 * each get their own radius. Both radii come from the adjust values adj1 and adj2. Each is scaled
 * down from a 0 to 100000 range, clamped to 0 through 0.5, then multiplied by guides.ss.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    internal class TopCornersRoundedRectangleCalculator : GeometryCalculator
    {
        public TopCornersRoundedRectangleCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            double topRadius = CalculateTopRoundedRectangleRadius(guides);
            double bottomRadius = CalculateBottomRoundedRectangleRadius(guides);
            double biggerRadius = Math.Max(topRadius, bottomRadius);
            // The inset is (1 - 1/√2) times the larger radius, applied on all four sides. With the
            // default adj1 of 0.16667 and a guides.ss of 100, the radius is 16.667 and the inset
            // about 4.88.
            double textBoundInsetX = (1 - 1 / Math.Sqrt(2.0)) * biggerRadius;
            double left = guides.l + textBoundInsetX;
            double top = guides.t + textBoundInsetX;
            double right = guides.r - textBoundInsetX;
            double bottom = guides.b - textBoundInsetX;
            return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            double topRadius = CalculateTopRoundedRectangleRadius(guides);
            double bottomRadius = CalculateBottomRoundedRectangleRadius(guides);
            // The first two corner sizes get the top radius and the last two get the bottom
            // radius.
            return new Path().Open().AddRoundedRectangle(new Rect(guides.l, guides.t, guides.w, guides.h), new Size(topRadius, topRadius), new Size(topRadius, topRadius), new Size(bottomRadius, bottomRadius), new Size(bottomRadius, bottomRadius), true, true).Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            // Because each adjust value is at most 0.5, normalizedMargin is at most about 0.293,
            // so 1 - normalizedMargin never reaches zero. With the default 0.16667 it is about
            // 0.0976: text 90 wide and 100 high gives a width of about 99.7 and a height of about
            // 109.7.
            double normalizedMargin = 2 * (1 - 1 / Math.Sqrt(2.0)) * Math.Max(GetTopRoundedRectangleAdjustValue(), GetBottomRoundedRectangleAdjustValue());
            if (textSize.Width <= textSize.Height)
            {
                double width = textSize.Width / (1 - normalizedMargin);
                double height = textSize.Height + normalizedMargin * width;
                return new Size(Math.Max(width, 0), Math.Max(height, 0));
            }
            else
            {
                double height = textSize.Height / (1 - normalizedMargin);
                double width = textSize.Width + normalizedMargin * height;
                return new Size(Math.Max(width, 0), Math.Max(height, 0));
            }
        }

        private double GetTopRoundedRectangleAdjustValue()
        {
            return Math.Min(Math.Max(this.GetAdjustValueOrDefault("adj1", 16667) / 100000, 0), .5);
        }

        private double GetBottomRoundedRectangleAdjustValue()
        {
            return Math.Min(Math.Max(this.GetAdjustValueOrDefault("adj2", 0) / 100000, 0), .5);
        }

        private double CalculateTopRoundedRectangleRadius(PresetGuides guides)
        {
            return GetTopRoundedRectangleAdjustValue() * guides.ss;
        }

        private double CalculateBottomRoundedRectangleRadius(PresetGuides guides)
        {
            return GetBottomRoundedRectangleAdjustValue() * guides.ss;
        }
    }
}

// Made by ParagraphConverter.CreateGeometryProvider; it works like TopCornersRoundedRectangleCalculator
// beside it.
using System;
using System.Collections.Generic;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    /// <summary>
    /// A rectangle with its diagonal corners rounded (preset "round2DiagRect"): adj1 rounds the
    /// top-left and bottom-right corners, adj2 the top-right and bottom-left ones.
    /// </summary>
    internal sealed class DiagonalCornersRoundedRectangleCalculator : GeometryCalculator
    {
        public DiagonalCornersRoundedRectangleCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            // The text keeps clear of the 45° point of the larger corner arc on every side.
            double inset = (1 - 1 / Math.Sqrt(2.0)) * Math.Max(CalculateMainDiagonalRadius(guides), CalculateOtherDiagonalRadius(guides));
            double left = guides.l + inset;
            double top = guides.t + inset;
            double right = guides.r - inset;
            double bottom = guides.b - inset;
            return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            double mainRadius = CalculateMainDiagonalRadius(guides);
            double otherRadius = CalculateOtherDiagonalRadius(guides);
            return new Path().Open().AddRoundedRectangle(new Rect(guides.l, guides.t, guides.w, guides.h),
                new Size(mainRadius, mainRadius), new Size(otherRadius, otherRadius),
                new Size(mainRadius, mainRadius), new Size(otherRadius, otherRadius), true, true).Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            // Solved from w = text + m·w on the shorter side, as for the other rounded rectangles.
            double normalizedMargin = 2 * (1 - 1 / Math.Sqrt(2.0)) * Math.Max(GetMainDiagonalAdjustValue(), GetOtherDiagonalAdjustValue());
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

        private double GetMainDiagonalAdjustValue()
        {
            // Adjust values are in 1/100000 of the shorter side, clamped to half of it.
            return Math.Min(Math.Max(this.GetAdjustValueOrDefault("adj1", 16667) / 100000, 0), .5);
        }

        private double GetOtherDiagonalAdjustValue()
        {
            return Math.Min(Math.Max(this.GetAdjustValueOrDefault("adj2", 0) / 100000, 0), .5);
        }

        private double CalculateMainDiagonalRadius(PresetGuides guides)
        {
            return GetMainDiagonalAdjustValue() * guides.ss;
        }

        private double CalculateOtherDiagonalRadius(PresetGuides guides)
        {
            return GetOtherDiagonalAdjustValue() * guides.ss;
        }
    }
}

/*
 * Rounds one corner of the guide box with radius adj × guides.ss and leaves the other three
 * square, while text bounds and size reuse the inset arithmetic of a fully rounded rectangle.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System;
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;

	internal class SingleCornerRoundedRectangleCalculator : GeometryCalculator
	{
		public SingleCornerRoundedRectangleCalculator(IDictionary<string, double> adjustValues)
			: base(adjustValues)
		{
		}

		public override Rect CalculateTextBounds(PresetGuides guides)
		{
			double roundedRectangleRadius = CalculateRoundedRectangleRadius(guides);
			// Insets all four sides by r − r/√2, the depth of the 45° point on a corner arc;
			// radius 12 gives about 3.5.
			double margin = (1 - 1 / Math.Sqrt(2)) * roundedRectangleRadius;
			double left = guides.l + margin;
			double top = guides.t + margin;
			double right = guides.r - margin;
			double bottom = guides.b - margin;
			return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			double roundedRectangleRadius = CalculateRoundedRectangleRadius(guides);
			// Of the four corner sizes only the second carries the radius; the empty sizes leave
			// those corners sharp.
			return new Path().Open().AddRoundedRectangle(new Rect(guides.l, guides.t, guides.w, guides.h), new Size(), new Size(roundedRectangleRadius, roundedRectangleRadius), new Size(), new Size(), true, true).Close();
		}

		public override Size CalculateSize(Size textSize)
		{
			// Size calculation cannot be done directly since only a part of (x, y) coordinate space is used by
			// text: for a 16667/100000 adjust value, (16667, 83333) coordinate is the point farthest away from
			// (h/2, v/2), but it lies outside the text bounds.
			double width, height;
			// Fraction of the shorter side lost to both insets on one axis; the default adj gives
			// about 0.0976.
			double adjustComponent = 2 * (1 - 1 / Math.Sqrt(2)) * GetRoundedRectangleAdjustValue();
			// Text 150 × 80 takes the else branch: height ≈ 80 / 0.9024 ≈ 88.7 and width ≈ 150 +
			// 0.0976 × 88.7 ≈ 158.7.
			if (textSize.Width <= textSize.Height)
			{
				width = textSize.Width / (1 - adjustComponent);
				height = textSize.Height + adjustComponent * width;
			}
			else
			{
				height = textSize.Height / (1 - adjustComponent);
				width = textSize.Width + adjustComponent * height;
			}

			return new Size(Math.Max(width, 0), Math.Max(height, 0));
		}

		private double GetRoundedRectangleAdjustValue()
		{
			// Clamped to [0, 0.5] with 16667 as the default, so 1 − component stays above zero.
			return Math.Min(Math.Max(GetAdjustValueOrDefault("adj", 16667) / 100000d, 0), 0.5);
		}

		private double CalculateRoundedRectangleRadius(PresetGuides guides)
		{
			return GetRoundedRectangleAdjustValue() * guides.ss;
		}
	}
}

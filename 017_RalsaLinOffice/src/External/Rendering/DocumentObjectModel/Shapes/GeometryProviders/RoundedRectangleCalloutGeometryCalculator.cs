namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System;
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;
	using RalsaLin.Office.DrawingML;

	/// <summary>
	/// Uses the rounded-rectangle text inset with a fixed radius fraction. The outline comes from
	/// the base callout path.
	/// </summary>
	internal sealed class RoundedRectangleCalloutGeometryCalculator : GeometryCalculator
	{
		public RoundedRectangleCalloutGeometryCalculator(IDictionary<string, double> adjustValues)
			: base(adjustValues)
		{
		}

		public override Rect CalculateTextBounds(PresetGuides guides)
		{
			double roundedRectangleRadius = CalculateRoundedRectangleRadius(guides);
			double margin = (1 - 1 / Math.Sqrt(2)) * roundedRectangleRadius;
			double left = guides.l + margin;
			double top = guides.t + margin;
			double right = guides.r - margin;
			double bottom = guides.b - margin;
			return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			return CalculateGeometry(guides, AdjustGeometryType.RoundedRectangularCallout);
		}

		public override Size CalculateSize(Size textSize)
		{
			// Size calculation cannot be done directly since only a part of (x, y) coordinate space is used by
			// text: for a 16667/100000 adjust value, (16667, 83333) coordinate is the point farthest away from
			// (h/2, v/2), but it lies outside the text bounds.
			double width, height;
			// This is the same inset inversion as the rounded rectangle, with the fraction fixed
			// at 16667/100000.
			double adjustComponent = 2 * (1 - 1 / Math.Sqrt(2)) * GetRoundedRectangleAdjustValue();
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

		private double CalculateRoundedRectangleRadius(PresetGuides guides)
		{
			return GetRoundedRectangleAdjustValue() * guides.ss;
		}

		private double GetRoundedRectangleAdjustValue()
		{
			return 16667d / 100000d;
		}
	}
}

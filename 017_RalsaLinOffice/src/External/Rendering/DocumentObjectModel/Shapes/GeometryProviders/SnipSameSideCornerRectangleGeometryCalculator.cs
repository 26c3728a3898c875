/*
 * Draws the guide box with both top corners snipped by the adj1 length and both bottom corners by
 * the adj2 length, as eight points for GetPathGeometryFromPoints going down the left edge, along
 * the bottom, up the right edge and across the top. Text keeps full height but is narrowed
 * symmetrically by the larger cut, and size from text is a fixed 4/3 widening.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System;
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;
	internal sealed class SnipSameSideCornerRectangleGeometryCalculator : GeometryCalculator
	{
		public SnipSameSideCornerRectangleGeometryCalculator(IDictionary<string, double> adjustValues)
			: base(adjustValues)
		{
		}

		public override Rect CalculateTextBounds(PresetGuides guides)
		{
			// Half the larger cut comes off each side; with default cuts of 16.7 and 0 on a 300 ×
			// 100 box, text starts at l + 8.3 with width 283.3.
			double left = guides.l + Math.Max(TopCutLength(guides), BottomCutLength(guides)) / 2;
			double top = guides.t;
			double width = guides.w - Math.Max(TopCutLength(guides), BottomCutLength(guides));
			double height = guides.h;
			return new Rect(left, top, width, height);
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			return GetPathGeometryFromPoints(new Point[] {
				new Point(guides.l, guides.t + guides.h - BottomCutLength(guides)),
				new Point(guides.l + BottomCutLength(guides), guides.t + guides.h),
				new Point(guides.l + guides.w - BottomCutLength(guides), guides.t + guides.h),
				new Point(guides.l + guides.w, guides.t + guides.h - BottomCutLength(guides)),
				new Point(guides.l + guides.w, guides.t + TopCutLength(guides)),
				new Point(guides.l + guides.w - TopCutLength(guides), guides.t),
				new Point(guides.l + TopCutLength(guides), guides.t),
				new Point(guides.l, guides.t + TopCutLength(guides)) });
		}

		public override Size CalculateSize(Size textSize)
		{
			return new Size(textSize.Width * 1.333333, textSize.Height);
		}

		private double GetProportionalTopAdjustValue(PresetGuides guides)
		{
			double proportion = Math.Max(guides.w / guides.h, 1);
			// Multiplied by w in TopCutLength, this makes the top cut adj1 times the shorter side;
			// a 300 × 100 box gives 0.0556 × 300 ≈ 16.7.
			return GetAdjustValueOrDefault("adj1", 16667) / (100000d * proportion);
		}

		private double GetProportionalBottomAdjustValue(PresetGuides guides)
		{
			double proportion = Math.Max(guides.w / guides.h, 1);
			// A default of 0 keeps the bottom corners square unless adj2 is set.
			return GetAdjustValueOrDefault("adj2", 0) / (100000d * proportion);
		}

		private double BottomCutLength(PresetGuides guides)
		{
			return guides.w * GetProportionalBottomAdjustValue(guides);
		}

		private double TopCutLength(PresetGuides guides)
		{
			return guides.w * GetProportionalTopAdjustValue(guides);
		}
	}
}

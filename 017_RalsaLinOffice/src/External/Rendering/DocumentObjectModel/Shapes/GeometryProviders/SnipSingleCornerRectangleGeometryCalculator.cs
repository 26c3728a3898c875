/*
 * Draws the guide box with only its top-right corner snipped at 45°, as five points for
 * GetPathGeometryFromPoints running from bottom-left round to top-left, and narrows text by the
 * cut.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System;
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;
	internal sealed class SnipSingleCornerRectangleGeometryCalculator : GeometryCalculator
	{
		public SnipSingleCornerRectangleGeometryCalculator(IDictionary<string, double> adjustValues)
			: base(adjustValues)
		{
		}

		public override Rect CalculateTextBounds(PresetGuides guides)
		{
			double left = guides.l;
			double top = guides.t;
			// Text keeps the left edge and full height and gives up the cut length on the right,
			// clamped at zero.
			double width = Math.Max(guides.w - guides.w * GetProportionalAdjustValue(guides), 0);
			double height = guides.h;
			return new Rect(left, top, width, height);
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			return GetPathGeometryFromPoints(new Point[] {
				new Point(guides.l, guides.t + guides.h),
				new Point(guides.l + guides.w, guides.t + guides.h),
				new Point(guides.l + guides.w, guides.t + guides.w * GetProportionalAdjustValue(guides)),
				new Point(guides.l + guides.w - guides.w * GetProportionalAdjustValue(guides), guides.t),
				new Point(guides.l, guides.t) });
		}

		public override Size CalculateSize(Size textSize)
		{
			// Size calculation cannot be done directly since only a part of (x, y) coordinate space is used by
			// text: for a 16667/100000 adjust value, (16667, 83333) points lies outside the text bounds.
			return new Size(textSize.Width * 1.16667, textSize.Height);
		}

		private double GetProportionalAdjustValue(PresetGuides guides)
		{
			// Multiplied by w, this makes the cut adj times the shorter side: a 200 × 100 box with
			// the default gives fraction 0.0833 and a cut of 16.7.
			double proportion = Math.Max(guides.w / guides.h, 1);
			return GetAdjustValueOrDefault("adj", 16667) / (100000d * proportion);
		}
	}
}

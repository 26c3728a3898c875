/*
 * Draws the guide box with opposite corners snipped at 45°: top-left and bottom-right by the adj1
 * length, top-right and bottom-left by the adj2 length. The outline is eight points handed to
 * GetPathGeometryFromPoints, running down the left edge, along the bottom, up the right edge and
 * back along the top.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System;
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;
	internal sealed class SnipDiagonalCornerRectangleGeometryCalculator : GeometryCalculator
	{
		public SnipDiagonalCornerRectangleGeometryCalculator(IDictionary<string, double> adjustValues)
			: base(adjustValues)
		{
		}

		public override Rect CalculateTextBounds(PresetGuides guides)
		{
			// Half the larger cut comes off each side horizontally while the full height is kept;
			// cuts of 0 and 16.7 shift left by about 8.3 and narrow the width by 16.7.
			double left = guides.l + Math.Max(LeftTopCutLength(guides), RightTopCutLength(guides)) / 2;
			double top = guides.t;
			double width = guides.w - Math.Max(LeftTopCutLength(guides), RightTopCutLength(guides));
			double height = guides.h;
			return new Rect(left, top, width, height);
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			return GetPathGeometryFromPoints(new Point[] {
				new Point(guides.l, guides.t + guides.h - RightTopCutLength(guides)),
				new Point(guides.l + RightTopCutLength(guides), guides.t + guides.h),
				new Point(guides.l + guides.w - LeftTopCutLength(guides), guides.t + guides.h),
				new Point(guides.l + guides.w, guides.t + guides.h - LeftTopCutLength(guides)),
				new Point(guides.l + guides.w, guides.t + RightTopCutLength(guides)),
				new Point(guides.l + guides.w - RightTopCutLength(guides), guides.t),
				new Point(guides.l + LeftTopCutLength(guides), guides.t),
				new Point(guides.l, guides.t + LeftTopCutLength(guides)) });
		}

		public override Size CalculateSize(Size textSize)
		{
			// Widens text by a fixed factor of about 4/3 and keeps its height, without reading the
			// adjust values.
			return new Size(textSize.Width * 1.333333, textSize.Height);
		}

		private double GetProportionalLeftTopAdjustValue(PresetGuides guides)
		{
			double proportion = Math.Max(guides.w / guides.h, 1);
			// A default of 0 leaves the top-left and bottom-right corners square unless adj1 is
			// set.
			return GetAdjustValueOrDefault("adj1", 0) / (100000d * proportion);
		}

		private double GetProportionalRightTopAdjustValue(PresetGuides guides)
		{
			double proportion = Math.Max(guides.w / guides.h, 1);
			// After the multiply by w in RightTopCutLength the cut is adj2 times the shorter side:
			// w = 300, h = 100 gives fraction 0.0556 and a cut of 16.7.
			return GetAdjustValueOrDefault("adj2", 16667) / (100000d * proportion);
		}

		private double LeftTopCutLength(PresetGuides guides)
		{
			return guides.w * GetProportionalLeftTopAdjustValue(guides);
		}

		private double RightTopCutLength(PresetGuides guides)
		{
			return guides.w * GetProportionalRightTopAdjustValue(guides);
		}
	}
}

/*
 * Draws an ellipse filling the guide box around its centre (hc, vc) and places text in the
 * rectangle inscribed at 45°, whose corners touch the ellipse; CalculateSize inverts that mapping.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System;
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;

	internal sealed class OvalGeometryCalculator : GeometryCalculator
	{
		public OvalGeometryCalculator(IDictionary<string, double> adjustValues)
			: base(adjustValues)
		{
		}

		public override Rect CalculateTextBounds(PresetGuides guides)
		{
			// cos and sin of π/4 are both about 0.7071, so a half-width of 100 gives dx ≈ 70.7 and
			// text spans 141.4 of a 200-wide ellipse.
			double dx = guides.wd2 * Math.Cos(Math.PI / 4);
			double dy = guides.hd2 * Math.Sin(Math.PI / 4);

			double left = guides.hc - dx;
			double right = guides.hc + dx;
			double top = guides.vc - dy;
			double bottom = guides.vc + dy;
			return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			return new Path().Open().AddEllipse(new Point(guides.hc, guides.vc), new Size(guides.wd2, guides.hd2), true, true).Close();
		}

		public override Size CalculateSize(Size textSize)
		{
			// Inverse of CalculateTextBounds: text 100 wide needs an ellipse about 141.4 wide.
			double width = textSize.Width / Math.Cos(Math.PI / 4);
			double height = textSize.Height / Math.Sin(Math.PI / 4);
			return new Size(Math.Max(width, 0), Math.Max(height, 0));
		}
	}
}

/*
 * Lays out a shape as a plain rectangle while IsGeometryHidden reports true, so callers checking
 * that flag can skip drawing it; text fills the guide box and the size is the text size with
 * negative parts clamped to zero.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System;
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;

	internal sealed class NotSupportedGeometryCalculator : GeometryCalculator
	{
		public override bool IsGeometryHidden
		{
			get
			{
				return true;
			}
		}

		public NotSupportedGeometryCalculator(IDictionary<string, double> adjustValues)
			: base(adjustValues)
		{
		}

		public override Rect CalculateTextBounds(PresetGuides guides)
		{
			double left = guides.l;
			double top = guides.t;
			double right = guides.r;
			double bottom = guides.b;
			// Max keeps width and height at zero when r < l or b < t.
			return new Rect(left, top, Math.Max(right - left, 0), Math.Max(bottom - top, 0));
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			return new Path().Open().AddRectangle(new Rect(guides.l, guides.t, guides.w, guides.h), true, true).Close();
		}

		public override Size CalculateSize(Size textSize)
		{
			return new Size(Math.Max(textSize.Width, 0), Math.Max(textSize.Height, 0));
		}
	}
}

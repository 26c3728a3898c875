/*
 * Traces a single-headed block arrow through a ShapeDrawingContext, whose subclass decides which
 * way it points on screen. Shaft thickness comes from adj1 and head length from adj2.
 * CalculateGeometry clears the shared context, walks the outline with logical moves and AddLine
 * calls, and turns the recorded start and points into one filled polyline figure. Subclasses
 * supply IsHorizontal so width and height swap when logical right runs along the screen's vertical
 * axis.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System;
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;

	internal abstract class OneSidedArrowGeometryCalculator : GeometryCalculator
	{
		/// <summary>
		/// Mutable and reused, since each CalculateGeometry call clears it and refills it.
		/// </summary>
		protected ShapeDrawingContext DrawingContext;

		protected OneSidedArrowGeometryCalculator(IDictionary<string, double> adjustValues, ShapeDrawingContext drawingContext)
			: base(adjustValues)
		{
			this.DrawingContext = drawingContext;
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			DrawingContext.Clear();

			DrawingContext.StartDrawing(guides);
			// Start is on the shaft's top edge, one whitespace band below the box top. The walk
			// then records shaft end, upper barb, tip at mid height, lower barb, shaft bottom end
			// and shaft bottom start, six points, and the figure closes back to Start.
			DrawingContext.MoveDown(GetWhiteSpaceHeightAboveRectangle(guides));

			DrawingContext.MarkStart();

			DrawingContext.MoveRight(GetRectangleWidth(guides));
			DrawingContext.AddLine();

			DrawingContext.MoveUp(GetWhiteSpaceHeightAboveRectangle(guides));
			DrawingContext.AddLine();

			DrawingContext.MoveRight(GetWidth(guides) - GetRectangleWidth(guides));
			DrawingContext.MoveDown(GetHeight(guides) / 2);
			DrawingContext.AddLine();

			DrawingContext.MoveLeft(GetWidth(guides) - GetRectangleWidth(guides));
			DrawingContext.MoveDown(GetHeight(guides) / 2);
			DrawingContext.AddLine();

			DrawingContext.MoveUp(GetWhiteSpaceHeightAboveRectangle(guides));
			DrawingContext.AddLine();

			DrawingContext.MoveLeft(GetRectangleWidth(guides));
			DrawingContext.AddLine();

			Path path = new Path().Open().SetFillRule(FillRule.Nonzero).BeginFigure(DrawingContext.Start, true, true).PolyLineTo(DrawingContext.Lines, DrawingContext.Lines.Count, true, false).Close();
			return path;
		}

		private double GetWidth(PresetGuides guides)
		{
			return this.IsHorizontal ? guides.w : guides.h;
		}

		private double GetHeight(PresetGuides guides)
		{
			return this.IsHorizontal ? guides.h : guides.w;
		}

		protected double GetRectangleProportionalAdjustValue()
		{
			return GetAdjustValueOrDefault("adj1", 50000) / 100000d;
		}

		private double GetTriangleProportionalAdjustValue(PresetGuides guides)
		{
			// Dividing by max(W/H, 1) makes the head length adj2 times the shorter side: W = 200,
			// H = 100 gives proportion 2, fraction 0.25 and head length 50.
			double proportion = Math.Max(GetWidth(guides) / GetHeight(guides), 1);
			return GetAdjustValueOrDefault("adj2", 50000) / (100000d * proportion);
		}

		protected double GetRectangleHeight(PresetGuides guides)
		{
			return GetHeight(guides) * GetRectangleProportionalAdjustValue();
		}

		protected double GetRectangleWidth(PresetGuides guides)
		{
			// Continuing the example, the shaft length is 200 − 50 = 150.
			return GetWidth(guides) - GetWidth(guides) * GetTriangleProportionalAdjustValue(guides);
		}

		protected double GetWhiteSpaceHeightAboveRectangle(PresetGuides guides)
		{
			// With the adj1 default of 0.5, H = 100 gives shaft thickness 50 and a band of 25
			// above and below it.
			return (GetHeight(guides) - GetRectangleHeight(guides)) / 2;
		}

		protected double GetTextBoundTraingleOverlap(PresetGuides guides)
		{
			// tan is head length over half height; the result is how far past the shaft end the
			// head's slanted edge crosses the shaft's top edge, 25 × 1 = 25 in the example.
			double tan = (GetWidth(guides) - GetRectangleWidth(guides)) / (GetHeight(guides) / 2);
			return GetWhiteSpaceHeightAboveRectangle(guides) * tan;
		}

		/// <summary>
		/// True when logical right runs along the screen's horizontal axis; false swaps width and
		/// height in every measurement above.
		/// </summary>
		protected abstract bool IsHorizontal
		{
			get;
		}
	}
}

/*
 * Hands every calculation to an IsoscelesTriangleGeometryCalculator pinned to an adjust value of
 * 0, so text bounds, outline and size all come from it; this class's own adjust values reach only
 * its base constructor.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;

	internal sealed class RightTriangleGeometryCalculator : GeometryCalculator
	{
		private IsoscelesTriangleGeometryCalculator isoscelesTriangleGeometryCalculator;

		public RightTriangleGeometryCalculator(IDictionary<string, double> adjustValues)
			: base(adjustValues)
		{
			// A fresh dictionary keeps the inner calculator independent of the shape's adjust
			// values.
			Dictionary<string, double> zeroAdjustValues = new Dictionary<string, double>();
			zeroAdjustValues["adj"] = 0;
			this.isoscelesTriangleGeometryCalculator = new IsoscelesTriangleGeometryCalculator(zeroAdjustValues);
		}

		public override Rect CalculateTextBounds(PresetGuides guides)
		{
			return this.isoscelesTriangleGeometryCalculator.CalculateTextBounds(guides);
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			return this.isoscelesTriangleGeometryCalculator.CalculateGeometry(guides);
		}

		public override Size CalculateSize(Size textSize)
		{
			return this.isoscelesTriangleGeometryCalculator.CalculateSize(textSize);
		}
	}
}

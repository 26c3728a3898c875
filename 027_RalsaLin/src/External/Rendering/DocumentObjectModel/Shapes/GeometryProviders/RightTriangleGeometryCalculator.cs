/*
 * Forwards all three calculations to a private isosceles-triangle calculator built with "adj"
 * fixed at 0.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class RightTriangleGeometryCalculator : GeometryCalculator
    {
        private IsoscelesTriangleGeometryCalculator isoscelesTriangleGeometryCalculator;

        public RightTriangleGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
            // This calculator gets its own dictionary, so the adjustValues passed to this
            // constructor reach only the base class and have no effect on the results.
            isoscelesTriangleGeometryCalculator = new IsoscelesTriangleGeometryCalculator(new Dictionary<string, double> { { "adj", 0 } });
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            return isoscelesTriangleGeometryCalculator.CalculateTextBounds(guides);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return isoscelesTriangleGeometryCalculator.CalculateGeometry(guides);
        }

        public override Size CalculateSize(Size textSize)
        {
            return isoscelesTriangleGeometryCalculator.CalculateSize(textSize);
        }
    }
}

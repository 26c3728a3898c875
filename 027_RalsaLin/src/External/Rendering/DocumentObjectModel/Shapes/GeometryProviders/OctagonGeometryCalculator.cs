/*
 * Builds an octagon by handing every call to a snip-same-side-corner rectangle calculator. Both of
 * that calculator's adjust values are set to the octagon's single value.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class OctagonGeometryCalculator : GeometryCalculator
    {
        private SnipSameSideCornerRectangleGeometryCalculator snipSameSideCornerRectangleGeometryCalculator;

        public OctagonGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
            Dictionary<string, double> snipSameSideCornerRectangleAdjustValues = new Dictionary<string, double>();
            // Uses the octagon's adj if present, otherwise 30000.
            double adjustValue = adjustValues.ContainsKey("adj") ? adjustValues["adj"] : 30000;
            snipSameSideCornerRectangleAdjustValues["adj1"] = adjustValue;
            snipSameSideCornerRectangleAdjustValues["adj2"] = adjustValue;

            snipSameSideCornerRectangleGeometryCalculator = new SnipSameSideCornerRectangleGeometryCalculator(snipSameSideCornerRectangleAdjustValues);
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            return snipSameSideCornerRectangleGeometryCalculator.CalculateTextBounds(guides);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return snipSameSideCornerRectangleGeometryCalculator.CalculateGeometry(guides);
        }

        public override Size CalculateSize(Size textSize)
        {
            return snipSameSideCornerRectangleGeometryCalculator.CalculateSize(textSize);
        }
    }
}

/*
 * Renders an octagon through a snip-same-side-corner rectangle calculator, giving it the same
 * value for both adj1 and adj2. Text bounds, outline and size are taken from that calculator
 * unchanged.
 */
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class OctagonGeometryCalculator : GeometryCalculator
    {
        private SnipSameSideCornerRectangleGeometryCalculator snipSameSideCornerRectangleGeometryCalculator;

        public OctagonGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
            var snipSameSideCornerRectangleAdjustValues = new Dictionary<string, double>();
            // The value comes from the caller's adj entry, or 30000 when adj is absent. It is
            // copied into a new dictionary, so later edits to the caller's dictionary have no
            // effect.
            var adjustValue = adjustValues.ContainsKey("adj") ? adjustValues["adj"] : 30000;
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

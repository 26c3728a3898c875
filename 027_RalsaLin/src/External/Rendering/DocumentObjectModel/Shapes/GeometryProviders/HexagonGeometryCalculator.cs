/*
 * Builds a hexagon by handing every call to a left-right double arrow. The arrow's shaft is set to
 * the box's full height, so the gap around it is zero and each head is a slanted end meeting the
 * shaft's corners. The hexagon's own adjust value sets how long those ends are.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class HexagonGeometryCalculator : GeometryCalculator
    {
        private LeftRightArrowGeometryCalculator leftRightArrowGeometryCalculator;

        public HexagonGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
            Dictionary<string, double> leftRightArrowAdjustValues = new Dictionary<string, double>();
            // 100000 makes the shaft as thick as the box is tall. The gap above it is then zero,
            // and so the text overlap into the heads is zero too.
            leftRightArrowAdjustValues["adj1"] = 100000;
            // The hexagon's "adj" becomes the head width; 25000 when absent. The constructor
            // also accepts a null dictionary.
            leftRightArrowAdjustValues["adj2"] = adjustValues != null && adjustValues.ContainsKey("adj") ? adjustValues["adj"] : 25000;

            // Built once, so every later call reuses the same adjust values.
            leftRightArrowGeometryCalculator = new LeftRightArrowGeometryCalculator(leftRightArrowAdjustValues);
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            return leftRightArrowGeometryCalculator.CalculateTextBounds(guides);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            return leftRightArrowGeometryCalculator.CalculateGeometry(guides);
        }

        public override Size CalculateSize(Size textSize)
        {
            return leftRightArrowGeometryCalculator.CalculateSize(textSize);
        }
    }
}

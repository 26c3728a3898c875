/*
 * Renders a hexagon as a left-right arrow whose bar spans the full thickness, so each head becomes
 * a pointed end. Text bounds, outline and sizing are all passed through to that inner calculator.
 */
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class HexagonGeometryCalculator : GeometryCalculator
    {
        private LeftRightArrowGeometryCalculator leftRightArrowGeometryCalculator;

        public HexagonGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
            var leftRightArrowAdjustValues = new Dictionary<string, double>();
            // 100000 is the full scale, so the bar is as thick as the shape itself.
            leftRightArrowAdjustValues["adj1"] = 100000;
            // The hexagon's adj sets the head length; without it 25000 is used. The constructor
            // reads adjustValues directly and also accepts a null dictionary.
            leftRightArrowAdjustValues["adj2"] = adjustValues != null && adjustValues.ContainsKey("adj") ? adjustValues["adj"] : 25000;
            // The inner calculator is built once from a new dictionary, so later edits to the
            // caller's dictionary do not reach it.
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

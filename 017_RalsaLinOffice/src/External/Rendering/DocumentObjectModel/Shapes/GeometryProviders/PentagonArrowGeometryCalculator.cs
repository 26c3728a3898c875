/*
 * Renders a pentagon arrow as a right arrow whose bar fills the full thickness, leaving only the
 * pointed head. All three results are passed through to that inner calculator.
 */
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class PentagonArrowGeometryCalculator : GeometryCalculator
    {
        private RightArrowGeometryCalculator rightArrowGeometryCalculator;

        public PentagonArrowGeometryCalculator(IDictionary<string, double> adjustValues)
            : base(adjustValues)
        {
            var rightArrowAdjustValues = new Dictionary<string, double>();
            rightArrowAdjustValues["adj1"] = 100000;
            // adj is copied to adj2 only when present. Otherwise adj2 is left out, and the inner
            // calculator uses whatever default it reads.
            if (adjustValues.ContainsKey("adj")) {
                rightArrowAdjustValues["adj2"] = adjustValues["adj"];
            }
            rightArrowGeometryCalculator = new RightArrowGeometryCalculator(rightArrowAdjustValues);
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            return rightArrowGeometryCalculator.CalculateTextBounds(guides);
        }
     
        public override Path CalculateGeometry(PresetGuides guides)
        {
            return rightArrowGeometryCalculator.CalculateGeometry(guides);
        }

        public override Size CalculateSize(Size textSize)
        {
            return rightArrowGeometryCalculator.CalculateSize(textSize);
        }
    }
}

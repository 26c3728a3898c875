/*
 * Builds a pentagon arrow by handing every call to a right arrow. That arrow's shaft is set to the
 * full box height, so the head is a pointed end with no step. The pentagon's adj sets the head
 * length.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal sealed class PentagonArrowGeometryCalculator : GeometryCalculator
    {
        private RightArrowGeometryCalculator rightArrowGeometryCalculator;

        public PentagonArrowGeometryCalculator(IDictionary<string, double> adjustValues) : base(adjustValues)
        {
            Dictionary<string, double> rightArrowAdjustValues = new Dictionary<string, double>();
            // 100000 makes the shaft as thick as the box is tall.
            rightArrowAdjustValues["adj1"] = 100000;
            // When adj is absent, adj2 stays unset and the right arrow's own default head length
            // applies.
            if (adjustValues.ContainsKey("adj"))
            {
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

/*
 * Fallback calculator that treats the shape as its plain bounding box. The text area is the whole
 * box, the outline is one rectangle over that same box, and text size maps to shape size
 * unchanged.
 */
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class DefaultGeometryCalculator : GeometryCalculator
    {        
        public DefaultGeometryCalculator()
            : base(new Dictionary<string, double>())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            return new Rect(guides.l, guides.t, guides.w, guides.h);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            var result = new Path()
                .Open()
                .AddRectangle(new Rect(guides.l, guides.t, guides.w, guides.h), true, true)
                .Close();

            return result;
        }

        public override Size CalculateSize(Size textSize)
        {
            return textSize;
        }
    }
}

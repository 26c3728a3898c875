/*
 * Base for shape calculators. Each subclass maps a bounding box, given as PresetGuides, to a text
 * rectangle and an outline Path, and maps a text size back to a shape size. Adjust values are
 * stored here and read through GetAdjustValueOrDefault. The protected CalculateGeometry overload
 * instead evaluates a stored preset definition.
 */
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.DrawingML;

    internal abstract class GeometryCalculator
    {
        private readonly IDictionary<string, double> adjustValues;

        protected GeometryCalculator(IDictionary<string, double> adjustValues)
        {
            this.adjustValues = adjustValues;
        }

        protected double GetAdjustValueOrDefault(string name, double @default)
        {
            return (adjustValues == null || !adjustValues.TryGetValue(name, out var adjust))
                ? @default
                : adjust;
        }

        public abstract Rect CalculateTextBounds(PresetGuides guides);

        public virtual bool IsGeometryHidden
        {
            get { return false; }
        }

        public abstract Path CalculateGeometry(PresetGuides guides);

        public static Path GetPathGeometryFromPoints(Point[] points)
        {
            return new Path()
            .Open()
            .SetFillRule(FillRule.Nonzero)
            .AddPolygon(points, points.Length, true, true)
            .Close();
        }

        public abstract Size CalculateSize(Size textSize);

        protected Path CalculateGeometry(PresetGuides guides, AdjustGeometryType geometryType)
        {
            AdjustGeometry geometry = AdjustGeometries.Get(geometryType);
            var adjustContext = new AdjustContext(guides.w, guides.h);
            adjustContext.Set(geometry.Values);
            // Order matters here. Preset defaults are set first, then the caller's values
            // overwrite any matching names, and only then are guides evaluated, so they see the
            // final adjust values.
            if (adjustValues != null)
                foreach (var adjust in adjustValues)
                    adjustContext[adjust.Key] = adjust.Value;

            adjustContext.Set(geometry.Guides);
            // Only the preset's first path is used, shifted so its origin is the box's top-left
            // corner.
            return geometry.Paths[0].ToPath(adjustContext, new Vector(guides.l, guides.t));
        }
    }
}

/*
 * Abstract base for per-shape calculators. Each subclass maps a guide box to a text rectangle and
 * an outline, and maps a text size back to a box size. The base holds the shape's named adjust
 * values, looks them up with fallbacks, builds polygon paths, and can build an outline from a
 * stored preset with those values applied.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System.Collections.Generic;
    using RalsaLin.DrawingML;
    using RalsaLin.Drawing;

    internal abstract class GeometryCalculator
    {
        /// <summary>
        /// May be null; both readers check for null before using it.
        /// </summary>
        private readonly IDictionary<string, double> adjustValues;

        public abstract Rect CalculateTextBounds(PresetGuides guides);

        public abstract Path CalculateGeometry(PresetGuides guides);

        public abstract Size CalculateSize(Size textSize);

        protected GeometryCalculator(IDictionary<string, double> adjustValues)
        {
            this.adjustValues = adjustValues;
        }

        protected double GetAdjustValueOrDefault(string name, double @default)
        {
            double value;
            // A null dictionary and a missing name both yield the supplied default.
            return adjustValues == null || !adjustValues.TryGetValue(name, out value) ? @default : value;
        }

        /// <summary>
        /// Subclasses may override this to report that the outline is not drawn.
        /// </summary>
        public virtual bool IsGeometryHidden
        {
            get { return false; }
        }

        /// <summary>
        /// Builds one closed, nonzero-filled polygon from all the points given.
        /// </summary>
        public static Path GetPathGeometryFromPoints(Point[] points)
        {
            return new Path().Open()
                             .SetFillRule(FillRule.Nonzero)
                             .AddPolygon(points, points.Length, true, true)
                             .Close();
        }

        protected Path CalculateGeometry(PresetGuides guides, AdjustGeometryType geometryType)
        {
            AdjustGeometry preset = AdjustGeometries.Get(geometryType);

            // The context is sized from the guide box; position is added only when the path is
            // built.
            AdjustContext context = new AdjustContext(guides.w, guides.h);
            // Preset defaults go in first so that the caller's values below overwrite entries with
            // the same names.
            context.Set(preset.Values);

            if (adjustValues != null)
            {
                foreach (KeyValuePair<string, double> pair in adjustValues)
                {
                    context[pair.Key] = pair.Value;
                }
            }

            // Guides are applied after the overrides, so any guide built from an adjust value sees
            // the caller's value and not the preset default.
            context.Set(preset.Guides);

            // Only the preset's first path is built, offset to the box's top-left corner.
            return preset.Paths[0].ToPath(context, new Vector(guides.l, guides.t));
        }
    }
}

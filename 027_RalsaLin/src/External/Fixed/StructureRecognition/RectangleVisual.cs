/*
 * A content visual for a rectangle that carries its bounds and an integer colour. It reports the
 * Rectangle visual type, adds nothing to extracted text, and orders itself by the base visual
 * comparison.
 */
using External.Fixed.Structure;
using System;

namespace External.Fixed.StructureRecognition
{
    internal sealed class RectangleVisual : ContentVisual, IComparable<RectangleVisual>
    {
        public int Color { get; private set; }

        public RectangleVisual(Rectangle bounds, int color)
            : base(bounds)
        {
            this.Color = color;
        }

        public override VisualType VisualType
        {
            get
            {
                return VisualType.Rectangle;
            }
        }

        /// <summary>
        /// Rectangles hold no characters, so they add an empty string to any text built from a
        /// page.
        /// </summary>
        public override string ToText()
        {
            return string.Empty;
        }

        public override string ToString()
        {
            return string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0} {1}", this.VisualType, this.Bounds);
        }

        #region IComparable<RectangleVisual> Members

        /// <summary>
        /// Ordering ignores Color and relies only on the base comparison.
        /// </summary>
        public int CompareTo(RectangleVisual other)
        {
            return base.CompareTo(other);
        }

        #endregion
    }
}

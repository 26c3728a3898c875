/*
 * Holds a border's style, width and color as an immutable value, with equality defined over all
 * three fields. It adds helpers that substitute black for an empty color and read the width in
 * points. CompareTo orders borders: default borders come lowest, then higher style values win,
 * then larger widths.
 */
using System;
namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents an immutable border of an area on a document page.
    /// </summary>
    internal struct Border : System.IEquatable<Border>, System.IComparable<Border>
    {
        /// <summary>
        /// Creates a new border.
        /// </summary>
        public Border(BorderStyle style, Unit width, Color color)
        {
            this.style = style;
            this.width = width;
            this.color = color;
        }
        /// <summary>
        /// Left at its default value, so IsEmpty and the default(Border) checks in CompareTo test
        /// the same thing.
        /// </summary>
        public static readonly Border Empty;
        public static readonly Border None = new Border(BorderStyle.None, 0, Color.Empty);
        /// <summary>
        /// Gets the border style.
        /// </summary>
        public BorderStyle Style => style;
        private readonly BorderStyle style;
        /// <summary>
        /// Gets the width of the border.
        /// </summary>
        public Unit Width => width;
        private readonly Unit width;
        /// <summary>
        /// Gets the color of the border.
        /// </summary>
        public Color Color => color;
        private readonly Color color;
        public bool IsEmpty => Equals(Empty);
        /// <summary>
        /// Converts any width to points, whatever its unit or size, unlike GetWidth.
        /// </summary>
        public double GetEffectiveWidth()
        {
            return width.Point;
        }
        /// <summary>
        /// Renders unless the border equals None; the color check uses the effective color, in
        /// which an empty color has already become black.
        /// </summary>
        public bool ShouldRender() => !Equals(None) && !GetEffectiveColor().Equals(Color.Empty);
        /// <summary>
        /// Only point-typed widths of at least 1 count: 0.5pt, or a width given in another unit,
        /// yields 0.
        /// </summary>
        public double GetWidth()
        {
            if (Width.Type == UnitType.Point && Width.Point >= 1.0)
            {
                return Width.Point;
            }
            return 0.0;
        }
        public Color GetEffectiveColor()
        {
            if (!color.IsEmpty)
            {
                return color;
            }
            return Color.Black;
        }
        public bool Equals(Border other)
        {
            if (style == other.style && color.Equals(other.color))
            {
                return width.Equals(other.width);
            }
            return false;
        }
        public override bool Equals(object obj)
        {
            if (!(obj is Border))
            {
                return false;
            }
            return Equals((Border)obj);
        }
        public override int GetHashCode()
        {
            // Combines the same three fields that Equals compares, so equal borders hash alike.
            return ((17 * 37 + style.GetHashCode()) * 37 + width.GetHashCode()) * 37 + color.GetHashCode();
        }
        public override string ToString()
        {
            // None is printed without its color.
            if (Equals(None))
            {
                return string.Format("{0} {1}", style, width);
            }
            return string.Format("{0} {1} {2}", style, width, GetEffectiveColor());
        }
        /// <summary>
        /// The numeric style value, accepted only from 0 to 4; any other style throws, including
        /// from CompareTo.
        /// </summary>
        private int StylePriority
        {
            get
            {
                int priority = (int)style;
                if (priority < 0 || priority > 4)
                {
                    throw new ArgumentOutOfRangeException();
                }
                return priority;
            }
        }
        /// <summary>
        /// Widths are compared through GetWidth, so two borders of the same style with 0.5pt and
        /// 0.8pt both read as 0 and compare equal.
        /// </summary>
        public int CompareTo(Border other)
        {
            if (Equals(default(Border)))
            {
                if (!other.Equals(default(Border)))
                {
                    return -1;
                }
                return 0;
            }
            if (other.Equals(default(Border)))
            {
                return 1;
            }
            if (StylePriority > other.StylePriority)
            {
                return 1;
            }
            if (StylePriority == other.StylePriority)
            {
                return GetWidth().CompareTo(other.GetWidth());
            }
            return -1;
        }
    }
}

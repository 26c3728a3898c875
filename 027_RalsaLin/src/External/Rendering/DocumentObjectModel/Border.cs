/*
 * Holds one immutable border edge (style, width, color and spacing) and derives from it the width
 * and color used to draw it, plus an ordering that picks the stronger of two competing borders.
 * GetWidth feeds CompareTo. CompareTo ranks borders by drawn width, then by the style priority
 * table, then by color brightness. GetEffectiveWidth, ShouldRender and GetEffectiveColor supply
 * fallbacks when the width or color is unset.
 */
using System;
using System.Globalization;

namespace External.Rendering.DocumentObjectModel
{
    internal struct Border : IEquatable<Border>, IComparable<Border>
    {
        public static readonly Border Empty = default;
        public static readonly Border None = new(BorderStyle.None, width: 0, RalsaLin.Drawing.Color.Empty, space: 0);

        readonly BorderStyle style;
        readonly double width;
        readonly RalsaLin.Drawing.Color color;
        readonly int space;

        public Border(BorderStyle style, double width, RalsaLin.Drawing.Color color, int space)
        {
            this.style = style;
            this.width = width;
            this.color = color;
            this.space = space;
        }

        public BorderStyle Style
            => style;

        public double Width
            => width;

        public RalsaLin.Drawing.Color Color
            => color;

        public int Space
            => space;

        public bool IsEmpty
            => style == BorderStyle.Empty;

        /// <summary>
        /// A non-empty border with width 0 falls back to a thin 0.5 if it still has a color or a
        /// style other than None. For example, Single with width 0 gives 0.5, while None with an
        /// empty color gives 0.
        /// </summary>
        public double GetEffectiveWidth()
        {
            if (!IsEmpty)
            {
                if (width != 0)
                    return width;

                if (!color.IsEmpty || style != BorderStyle.None)
                    return 0.5; // Not none, not width zero and not empty -> Thin.
            }

            return 0;
        }

        /// <summary>
        /// Unlike GetEffectiveWidth, a zero width here stops drawing even when a style is set, so
        /// Single with width 0 is not rendered.
        /// </summary>
        public bool ShouldRender()
            => Style != BorderStyle.Empty && Style != BorderStyle.None && Width != 0;

        /// <summary>
        /// A Double border counts as three times its width, so Double at 1 yields 3 and outranks
        /// Single at 2 in CompareTo.
        /// </summary>
        public double GetWidth()
        {
            switch (style)
            {
                case BorderStyle.Double:
                    return width * 3;

                default:
                    return width;
            }
        }

        public RalsaLin.Drawing.Color GetEffectiveColor()
        {
            // Black is used whenever the border itself or its color is empty.
            return IsEmpty || Color.IsEmpty ? RalsaLin.Drawing.Colors.Black : Color;
        }

        public bool Equals(Border other)
            => style == other.style && width == other.width && color == other.color && space == other.space;

        public override bool Equals(object? obj)
            => obj is Border other && Equals(other);

        public override int GetHashCode()
            => 17 * (31 + style.GetHashCode()) * (31 + width.GetHashCode()) * (31 + color.GetHashCode()) * (31 + space.GetHashCode());

        public override string ToString()
        {
            if (!IsEmpty)
            {
                if (style != BorderStyle.None)
                    return string.Format(CultureInfo.InvariantCulture, "{0} {1} {2}", style, width, color);

                return "None";
            }

            return string.Empty;
        }

        /// <summary>
        /// This rank breaks ties in CompareTo when drawn widths are equal. Any style not listed
        /// throws NotSupportedException, so a new style needs an entry here.
        /// </summary>
        int StylePriority
        {
            get
            {
                return style switch
                {
                    BorderStyle.Empty => -1,
                    BorderStyle.None => 0,
                    BorderStyle.Dot => 1,
                    BorderStyle.DashDotDot => 2,
                    BorderStyle.DashDot => 3,
                    BorderStyle.DashLargeGap => 4,
                    BorderStyle.DashSmallGap => 5,
                    BorderStyle.Single => 6,
                    BorderStyle.Double => 7,
                    _ => throw new NotSupportedException("Not supported border style."),
                };
            }
        }

        /// <summary>
        /// Gets the difference between the current border and the specified border.
        /// </summary>
        /// <returns>
        /// A negative number if the current border should be overridden by the specified border,
        /// 0 if both are equally strong (the one corresponding to the smaller index in the parent collection should be used),
        /// a positive number if the specified border should be kept.
        /// </returns>
        public int CompareTo(Border other)
        {
            var diff = GetWidth() - other.GetWidth();
            if (diff > 0)
                return 1;
            if (diff < 0)
                return -1;

            // This step is reached only when drawn widths are equal; for example, Single 1 against
            // Dot 1 gives 6 minus 1, so the result is 1.
            diff = StylePriority - other.StylePriority;
            if (diff > 0)
                return 1;
            if (diff < 0)
                return -1;

            // When width and style are both equal, the color brightness comparison decides.
            return Color.CompareBrightness(other.Color);
        }
    }
}

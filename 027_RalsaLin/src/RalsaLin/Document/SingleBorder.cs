using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents one single border with specific style, color, thickness and space.
    /// </summary>
    public struct SingleBorder : IEquatable<SingleBorder>
    {
        /// <summary>
        /// No border.
        /// </summary>
        public static readonly SingleBorder None;

        /// <summary>
        /// All fields are readonly, so a SingleBorder never changes after construction. The default
        /// value is None.
        /// </summary>
        private readonly BorderStyle style;
        private readonly Color color;
        private readonly double width;
        private readonly int space;
        private readonly bool shadow;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly string openXmlStyle;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly double? borderLineWidth;

        /// <summary>
        /// Initializes a new instance of the <see cref="SingleBorder"/> structure with specified style, color, width and space.
        /// </summary>
        /// <param name="style">Border style.</param>
        /// <param name="color">Border color.</param>
        /// <param name="width">Border width.</param>
        public SingleBorder(BorderStyle style, Color color, double width)
            : this(style, color, width, 0)
        {
        }

        internal SingleBorder(BorderStyle style, Color color, double width, int space)
            : this(style, color, width, space, false, null, null)
        {
        }

        internal SingleBorder(BorderStyle style, Color color, double width, int space, bool shadow, string openXmlStyle, double? borderLineWidth)
        {
            // Any visible style needs a positive width. None and Nil may have zero width.
            if (style != BorderStyle.None && style != BorderStyle.Nil && width <= 0)
                throw new ArgumentOutOfRangeException("width", width, Messages.ValueNeedsToBeGreater(0));

            this.style = style;
            this.color = color;
            this.width = width;
            this.space = space;
            this.shadow = shadow;
            this.openXmlStyle = openXmlStyle;
            this.borderLineWidth = borderLineWidth;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal BorderStyle StyleOrNone
        {
            // Returns the raw style, including negative values that Style reports as None.
            get { return this.style; }
        }

        /// <summary>
        /// Gets type of the border style.
        /// </summary>
        public BorderStyle Style
        {
            // Negative internal style values are shown publicly as None.
            get { return this.style < 0 ? BorderStyle.None : this.style; }
        }

        /// <summary>
        /// Gets the color of the border.
        /// </summary>
        public Color Color
        {
            get { return this.color; }
        }

        /// <summary>
        /// Gets the thickness of the border in points.
        /// </summary>
        public double Width
        {
            get { return this.width; }
        }

        /// <summary>
        /// Gets the space of the border in points.
        /// </summary>
        public int Space
        {
            get { return this.space; }
        }

        internal bool Shadow
        {
            get { return this.shadow; }
        }

        #region Equality implementation
        /// <summary> Determines whether the specified instance is equal to this instance.</summary>
        /// <param name="other">The object to compare with the current instance.</param>
        /// <returns>True if the specified object is equal to this instance; otherwise, false.</returns>
        public bool Equals(SingleBorder other)
        {
            // borderLineWidth is not part of equality, and GetHashCode leaves it out as well, so
            // the two stay consistent.
            return this.style == other.style && this.color == other.color &&
                   this.width == other.width && this.space == other.space && this.shadow == other.shadow &&
                    this.openXmlStyle == other.openXmlStyle;
        }

        /// <summary>Determines whether the specified object is equal to this instance.</summary>
        /// <param name="obj">The object to compare with the current object.</param>
        /// <returns>True if the specified object is equal to this instance; otherwise, false.</returns>
        public override bool Equals(object obj)
        {
            return obj is SingleBorder && this.Equals((SingleBorder)obj);
        }

        /// <summary>Returns a hash code for this instance.</summary>
        /// <returns>A hash code for this instance.</returns>
        public override int GetHashCode()
        {
            // A null openXmlStyle hashes like an empty string. Equals still treats null and "" as
            // different, which does not break the hash contract.
            return this.style.GetHashCode() ^ this.color.GetHashCode() ^ this.width.GetHashCode() ^ this.space.GetHashCode()
                   ^ this.shadow.GetHashCode() ^ (this.openXmlStyle ?? string.Empty).GetHashCode();
        }
        #endregion

        /// <summary> Returns a System.String that represents this instance. The string includes inforamtion about border type, color, thickness and space. If the border style is None it will return "None" string</summary>
        /// <returns>A System.String that represents this instance.</returns>
        public override string ToString()
        {
            if (this.Style == BorderStyle.None)
                return BorderStyle.None.ToString();

            // Uses the invariant culture, so the output does not depend on the machine's locale.
            return string.Format(CultureInfo.InvariantCulture, "Style: {0}, Color: {1}, Width: {2}, Space: {3}", this.style, this.color, this.width, this.space);
        }

        /// <summary>Determines whether the first specified instance of specifies whether the specified instances is equal to another specified instance</summary>
        /// <param name="first">The first instance to compare.</param>
        /// <param name="second">The second instance to compare.</param>
        /// <returns>True if the instances are equal; otherwise, false.</returns>
        public static bool operator ==(SingleBorder first, SingleBorder second)
        {
            return first.Equals(second);
        }

        /// <summary>Determines whether the first specified instance is equal to another specified instance</summary>
        /// <param name="first">The first instance to compare.</param>
        /// <param name="second">The second instance to compare.</param>
        /// <returns>True if the instances are not equal; otherwise, false.</returns>
        public static bool operator !=(SingleBorder first, SingleBorder second)
        {
            // This goes through object.Equals, which boxes both values and calls the override
            // above.
            return !Equals(first, second);
        }
    }
}

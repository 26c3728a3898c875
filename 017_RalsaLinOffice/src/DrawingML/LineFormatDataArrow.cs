namespace RalsaLin.Office.DrawingML
{
    using System;

    /// <summary>
    /// The data of the arrow for line formatting.
    /// </summary>
    internal struct LineFormatDataArrow : IEquatable<LineFormatDataArrow>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="LineFormatDataArrow"/> structure with the given values.
        /// </summary>
        /// <param name="arrowType">The type of the arrow.</param>
        /// <param name="size">The size of the arrow.</param>
        public LineFormatDataArrow(LineFormatDataArrowType arrowType, LineFormatDataArrowSize size)
        {
            this.ArrowType = arrowType;
            this.Size = size;
        }

        /// <summary>
        /// Gets the type of the arrow.
        /// </summary>
        public LineFormatDataArrowType ArrowType { get; }

        /// <summary>
        /// Gets the size of the arrow.
        /// </summary>
        public LineFormatDataArrowSize Size { get; }

        public bool Equals(LineFormatDataArrow other)
        {
            return this.ArrowType == other.ArrowType
                && this.Size == other.Size;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is LineFormatDataArrow))
            {
                return false;
            }

            return this.Equals((LineFormatDataArrow)obj);
        }

        public override int GetHashCode()
        {
            return HashCode.Combine(this.ArrowType.GetHashCode(), this.Size.GetHashCode());
        }

        public override string ToString()
        {
            return string.Format(null, "ArrowType = {0}, Size = {1}", this.ArrowType, this.Size);
        }

        /// <summary>
        /// Value equality on both fields, matching Equals, so == and Equals always agree.
        /// </summary>
        public static bool operator ==(LineFormatDataArrow first, LineFormatDataArrow second) => first.Equals(second);

        public static bool operator !=(LineFormatDataArrow first, LineFormatDataArrow second) => !(first == second);
    }
}

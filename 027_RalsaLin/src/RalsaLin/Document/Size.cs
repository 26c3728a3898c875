using System;
using System.Globalization;

namespace RalsaLin.Document
{
    /// <summary>Size defines page size in points.
    /// <para>This struct is immutable.</para>
    /// </summary>
    public struct Size : IEquatable<Size>
    {
        /// <summary>Gets the width in points.</summary>
        public double Width { get; private set; }

        /// <summary>Gets the height in points.</summary>
        public double Height { get; private set; }

        /// <summary>Initializes a new instance of the <see cref="Size"/> struct.
        /// </summary>
        /// <param name="width">The width in points.</param>
        /// <param name="height">The height in points.</param>
        public Size(double width, double height) :this()
		{
            // Zero is allowed; a Size of 0 x 0 counts as empty. Negative values are rejected.
            if (width < 0)
                throw new ArgumentOutOfRangeException("width", width, Messages.ValueNeedsToBeGreaterOrEqual(0));
            if (height < 0)
                throw new ArgumentOutOfRangeException("height", height, Messages.ValueNeedsToBeGreaterOrEqual(0));

            Width = width;
            Height = height;
        }

        /// <summary>Initializes a new instance of the <see cref="Size"/> struct.
        /// </summary>
        /// <param name="width">The width in the specified length unit.</param>
        /// <param name="height">The height in the specified length unit.</param>
        /// <param name="unit">The length unit of width and height in parameters.</param>
        public Size(double width, double height, LengthUnit unit) :
            this(LengthUnitConverter.Convert(width, unit, LengthUnit.Point), LengthUnitConverter.Convert(height, unit, LengthUnit.Point))
        {
        }
        
        /// <summary>
        /// True only when both dimensions are zero.
        /// </summary>
        internal bool IsEmpty
        {
            get
            {
                return this.Width == 0 && this.Height == 0;
            }
        }

        /// <summary>
        /// Size is immutable, so each Set and Scale method returns a new value.
        /// </summary>
        internal Size SetWidth(double value)
        {
            return new Size(value, this.Height);
        }

        internal Size SetHeight(double value)
        {
            return new Size(this.Width, value);
        }

        internal Size ScaleWidth(double width)
        {
            // Keeps the aspect ratio. For example, 595 x 842 scaled to width 297.5 gives height
            // 421.
            return new Size(width, width / this.Width * this.Height);
        }

        internal Size ScaleHeight(double height)
        {
            // Keeps the aspect ratio from the height side. For example, 595 x 842 scaled to height
            // 421 gives width 297.5.
            return new Size(height / this.Height * this.Width, height);
        }

        #region Equality

        /// <summary>Determines whether the specified instance is equal to this instance.</summary>
        /// <param name="other">The object to compare with the current instance.</param>
        /// <returns>True if the specified object is equal to this instance; otherwise, false.</returns>
        public bool Equals(Size other)
        {
            // Compares exact doubles, so sizes that were converted between units may not compare
            // equal.
            return this.Width == other.Width && this.Height == other.Height;
        }

        /// <summary>Determines whether the specified object is equal to this instance.</summary>
        /// <param name="obj">The object to compare with the current object.</param>
        /// <returns>True if the specified object is equal to this instance; otherwise, false.</returns>
        public override bool Equals(object obj)
        {
            return obj is Size && Equals((Size)obj);
        }

        /// <summary>
        /// Returns a hash code for this instance.
        /// </summary>
        /// <returns>
        /// A hash code for this instance.
        /// </returns>
        public override int GetHashCode()
        {
            return this.Width.GetHashCode() ^ this.Height.GetHashCode();
        }
        #endregion

        /// <summary>
        /// Returns a string that represents the current size.
        /// </summary>
        /// <returns>
        /// A <see cref="T:System.String"/> with the size in centimeters and points.
        /// </returns>
        public override string ToString()
        {
            // Shows centimetres and points with two decimals in the invariant culture, so the text
            // does not depend on the machine's locale.
            return string.Format(CultureInfo.InvariantCulture, "{0:F2} cm x {1:F2} cm ({2:F2} pt x {3:F2} pt)", 
                LengthUnitConverter.Convert(Width, LengthUnit.Point, LengthUnit.Centimeter), 
                LengthUnitConverter.Convert(Height, LengthUnit.Point, LengthUnit.Centimeter), Width, Height);
        }

        /// <summary>Determines whether the first specified <see cref="Size"/> is equal to another specified <see cref="Size"/>.</summary>
        /// <param name="first">The first <see cref="Size"/> to compare.</param>
        /// <param name="second">The second <see cref="Size"/> to compare.</param>
        /// <returns>true if the two Size values are equal; otherwise, false.</returns>
        public static bool operator ==(Size first, Size second)
        {
            return first.Equals(second);
        }

        /// <summary>Determines whether the first specified <see cref="Size"/> is not equal to another specified <see cref="Size"/>.</summary>
        /// <param name="first">The first <see cref="Size"/> to compare.</param>
        /// <param name="second">The second <see cref="Size"/> to compare.</param>
        /// <returns>true if the two Size values are not equal; otherwise, false.</returns>
        public static bool operator !=(Size first, Size second)
        {
            return !(first == second);
        }
    }
}

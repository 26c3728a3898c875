using System;
using System.Diagnostics;
using System.Windows;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// Describes the weight of a font's appearance.
    /// 'Weight' usually implies the thickness of stems in letterforms.
    /// </summary>
    internal readonly struct FontWeight : IFormattable, IEquatable<FontWeight>
    {
        /// <summary>
        /// Stores the OpenType weight minus 400, so default(FontWeight) reads as weight 400. For
        /// example, weight 700 is stored as 300.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly int value;

        /// <summary>
        /// Initializes a new instance of the <see cref="FontWeight" /> structure.
        /// </summary>
        /// <param name="value">The font weight value.</param>
        internal FontWeight(int value)
        {
            // The remap is applied only here and undone in Value. Code that reads value directly
            // gets the shifted number.
            this.value = value - FontWeight.WeightToValueRemap;
        }

        // Offset between the stored value and the OpenType weight.
        private const int WeightToValueRemap = 400;

        private int Value
        {
            get { return this.value + FontWeight.WeightToValueRemap; }
        }

        /// <summary>
        /// Compares the left and right <see cref="FontWeight" />.
        /// </summary>
        /// <param name="left">The left.</param>
        /// <param name="right">
        /// The right.
        /// </param>
        /// <returns>
        /// A value that indicates whether the left and right value is greater, equal, or less than zero.
        /// </returns>
        public static int Compare(FontWeight left, FontWeight right)
        {
            // The 400 offset cancels in the subtraction, so the result is the difference of the
            // weights. For example, 700 compared with 400 gives 300. The result is positive, zero
            // or negative, not limited to -1, 0 or 1.
            return left.value - right.value;
        }

        /// <summary>
        /// Converts an OpenType weight class to a new FontWeight instance.
        /// </summary>
        /// <param name="weightValue">The weight class to convert.</param>
        /// <returns>The FontWeight that equates to the passed weight class.</returns>
        public static FontWeight FromOpenTypeWeight(int weightValue)
        {
            return new FontWeight(weightValue);
        }

        public bool Equals(FontWeight obj)
        {
            return this.value == obj.value;
        }

        public override bool Equals(object obj)
        {
            return obj is FontWeight && Equals((FontWeight)obj);
        }

        public override int GetHashCode()
        {
            // Hashes the OpenType weight rather than the stored value. Equal weights still give
            // equal hashes.
            return this.Value;
        }

        /// <summary>
        /// Converts the <see cref="FontWeight"/> instance to the a OpenType weight.
        /// </summary>
        /// <returns>The OpenType weight.</returns>
        public int ToOpenTypeWeight()
        {
            return this.Value;
        }

        public override string ToString()
        {
            return this.ToString(null /* format */, null /* provider */);
        }

        #region IFormattable interface

        private string ToString(string format, IFormatProvider provider)
        {
            string s;
            // Weights that FontWeights can name are shown by name. Any other weight is shown as
            // its number.
            if (FontWeights.TryToString(this.Value, out s))
            {
                return s;
            }
            // Only the provider reaches the number; the format string is not used.
            return this.Value.ToString(provider);
        }

        // explicitly implement IFormattable method to enforce strong typing
        string IFormattable.ToString(string format, IFormatProvider formatProvider)
        {
            return this.ToString(format, formatProvider);
        }

        #endregion IFormattable interface

        #region Equality operators

        public static bool operator ==(FontWeight left, FontWeight right)
        {
            return left.value == right.value;
        }

        public static bool operator !=(FontWeight left, FontWeight right)
        {
            return left.value != right.value;
        }

        /// <summary>
        /// The ordering operators compare stored values. Because the offset is the same on both
        /// sides, this orders by OpenType weight.
        /// </summary>
        public static bool operator <(FontWeight left, FontWeight right)
        {
            return left.value < right.value;
        }

        public static bool operator >(FontWeight left, FontWeight right)
        {
            return left.value > right.value;
        }

        public static bool operator <=(FontWeight left, FontWeight right)
        {
            return left.value <= right.value;
        }

        public static bool operator >=(FontWeight left, FontWeight right)
        {
            return left.value >= right.value;
        }

        #endregion Equality operators
        /// <summary>
        /// WPF's FromOpenTypeWeight accepts only weights 1 to 999 and throws
        /// ArgumentOutOfRangeException for anything else, including the 0 that a stored value of
        /// -400 gives.
        /// </summary>
        public static implicit operator System.Windows.FontWeight(FontWeight value) => System.Windows.FontWeight.FromOpenTypeWeight(value.Value);

        public static implicit operator FontWeight(System.Windows.FontWeight value) => new FontWeight(value.ToOpenTypeWeight());
    }
}

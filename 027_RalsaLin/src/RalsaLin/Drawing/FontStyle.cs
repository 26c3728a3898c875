/*
 * Represents a font style as an integer index 0, 1 or 2 into a static table of the WPF Normal,
 * Oblique and Italic styles. It converts implicitly both ways, by indexing that table or by
 * looking the WPF value up in it. Equality, hashing and the operators compare only the index.
 * FontStyles hands out the three values and parses their names, ignoring case.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows;

namespace RalsaLin.Drawing
{
    /// <summary>
    ///     FontStyle defines different possible font styles supported by WPF
    /// </summary>
    internal readonly struct FontStyle : IFormattable, IEquatable<FontStyle>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly int value;

        /// <summary>
        /// Position in this table defines the mapping: 0 is Normal, 1 is Oblique and 2 is Italic.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly System.Windows.FontStyle[] styles =
        {
            System.Windows.FontStyles.Normal,
            System.Windows.FontStyles.Oblique,
            System.Windows.FontStyles.Italic
        };

        internal FontStyle(int value)
        {
            this.value = value;
        }

        public bool Equals(FontStyle obj)
        {
            return this.value == obj.value;
        }

        public override bool Equals(object obj)
        {
            return obj is FontStyle && Equals((FontStyle)obj);
        }

        public override int GetHashCode()
        {
            return this.value;
        }

        public override string ToString()
        {
            return this.ToString(null /* format */, null /* provider */);
        }

        #region IFormattable interface

        private string ToString(string format, IFormatProvider provider)
        {
            // The name comes from the index alone, and format and provider are ignored; any index
            // outside 0..2 throws NotSupportedException.
            switch (this.value)
            {
                case 0: return "Normal";
                case 1: return "Oblique";
                case 2: return "Italic";
                default: throw new NotSupportedException();
            }
        }

        // explicitly implement IFormattable method to enforce strong typing
        string IFormattable.ToString(string format, IFormatProvider formatProvider)
        {
            return this.ToString(format, formatProvider);
        }

        #endregion IFormattable interface

        #region Equality operators

        public static bool operator ==(FontStyle left, FontStyle right)
        {
            return left.value == right.value;
        }

        public static bool operator !=(FontStyle left, FontStyle right)
        {
            return left.value != right.value;
        }

        #endregion Equality operators
        /// <summary>
        /// Indexes styles directly, so a value outside 0..2 throws IndexOutOfRangeException.
        /// </summary>
        public static implicit operator System.Windows.FontStyle(FontStyle value) => styles[value.value];

        /// <summary>
        /// Array.IndexOf gives -1 for a style not in the table, and that -1 then throws both from
        /// ToString and from the conversion back.
        /// </summary>
        public static implicit operator FontStyle(System.Windows.FontStyle value) => new FontStyle(System.Array.IndexOf(styles, value));
    }

    internal static class FontStyles
    {
        public static FontStyle Normal { get { return new FontStyle(0); } }

        public static FontStyle Oblique { get { return new FontStyle(1); } }

        public static FontStyle Italic { get { return new FontStyle(2); } }

        /// <summary>
        /// Lookup ignores case, so "italic" parses to Italic; a null s throws ArgumentNullException
        /// from Dictionary.TryGetValue.
        /// </summary>
        internal static bool TryParse(string s, out FontStyle value)
            => styleMap.TryGetValue(s, out value);

        /// <summary>
        /// Filled from the properties above, so each name maps to the same index those properties
        /// use.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Dictionary<string, FontStyle> styleMap = new Dictionary<string, FontStyle>(System.StringComparer.OrdinalIgnoreCase)
        {
            {"Normal", Normal},
            {"Oblique", Oblique},
            {"Italic", Italic}
        };
    }
}

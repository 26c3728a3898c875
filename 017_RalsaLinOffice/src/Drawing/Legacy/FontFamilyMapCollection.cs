/*
 * Finds fallback font names for a code point from a static table of maps, each pairing hexadecimal
 * Unicode ranges with a list of font names. The table is built once by Load, and each map parses
 * its range and name strings when it is constructed. A lookup walks the maps in table order and
 * yields the fonts of every map whose ranges contain the code point.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace RalsaLin.Office.Drawing.Legacy
{
    internal static partial class FontFamilyMapCollection
    {
        /// <summary>
        /// Lazy iterator: maps are scanned only as the caller enumerates, names are not
        /// de-duplicated across maps, and a code point in no range yields nothing.
        /// </summary>
        public static IEnumerable<string> FindFallbackFontNames(int c)
        {
            foreach (var map in FontFamilyMapCollection.maps)
            {
                if (!map.Contains(c))
                {
                    continue;
                }

                foreach (var fontName in map.FontNames)
                {
                    yield return fontName;
                }
            }
        }

        /// <summary>
        /// Static field initializer, so Load runs once when the type is initialized, and every
        /// lookup shares this array.
        /// </summary>
        private static readonly FontFamilyMap[] maps = FontFamilyMapCollection.Load();

        private struct FontFamilyMap
        {
            private readonly UnicodeRange[] unicodeRanges;
            private readonly string[] fontNames;

            /// <summary>
            /// Parses a comma-separated list such as "0041-005A, 00C0". Each item is trimmed and
            /// split on '-', so "0041-005A" becomes 0x41..0x5A and "00C0" becomes the single point
            /// 0xC0. An empty or non-hex item makes int.Parse throw FormatException.
            /// </summary>
            private static UnicodeRange[] ParseUnicodeRange(string unicode)
            {
                string[] array = unicode.Split(new char[]
                {
                    ','
                });
                var array2 = new UnicodeRange[array.Length];
                for (int i = 0; i < array.Length; i++)
                {
                    string[] array3 = array[i].Trim().Split(new char[]
                    {
                        '-'
                    });
                    int first = int.Parse(array3[0], NumberStyles.HexNumber, CultureInfo.InvariantCulture);
                    // A one-part item becomes a range whose first and last are equal; any parts
                    // after the second are ignored.
                    int last = (array3.Length > 1) ? int.Parse(array3[1], NumberStyles.HexNumber, CultureInfo.InvariantCulture) : first;
                    array2[i] = new UnicodeRange(first, last);
                }

                return array2;
            }

            /// <summary>
            /// Splits on commas and trims each name; empty entries are kept in the result.
            /// </summary>
            private static string[] ParseFontNames(string target)
            {
                string[] array = target.Split(new char[]
                {
                    ','
                });
                for (int i = 0; i < array.Length; i++)
                {
                    array[i] = array[i].Trim();
                }

                return array;
            }

            /// <summary>
            /// Both strings are required, and both are parsed here, so lookups never reparse.
            /// </summary>
            public FontFamilyMap(string unicode, string target)
            {
                if (unicode is null)
                {
                    throw new ArgumentNullException(nameof(unicode));
                }

                if (target is null)
                {
                    throw new ArgumentNullException(nameof(target));
                }

                this.unicodeRanges = FontFamilyMap.ParseUnicodeRange(unicode);
                this.fontNames = FontFamilyMap.ParseFontNames(target);
            }

            public IEnumerable<string> FontNames => this.fontNames;

            /// <summary>
            /// Linear scan that stops at the first range containing c.
            /// </summary>
            public bool Contains(int c)
            {
                var unicodeRanges = this.unicodeRanges;
                foreach (var unicodeRange in unicodeRanges)
                {
                    if (unicodeRange.Contains(c))
                    {
                        return true;
                    }
                }

                return false;
            }

            public override string ToString()
            {
                var stringBuilder = new StringBuilder();
                stringBuilder.Append("Unicode: ");
                var unicodeRanges = this.unicodeRanges;
                foreach (var unicodeRange in unicodeRanges)
                {
                    stringBuilder.Append(unicodeRange);
                    stringBuilder.Append(' ');
                }

                stringBuilder.Append("Target: ");
                foreach (var fontName in this.FontNames)
                {
                    stringBuilder.Append(fontName);
                    stringBuilder.Append(", ");
                }

                // Drops the trailing ", " after the last name; Split always yields at least one
                // name, so those two characters are always present.
                stringBuilder.Length -= 2;
                return stringBuilder.ToString();
            }

            private struct UnicodeRange
            {
                private readonly int first;
                private readonly int last;

                public UnicodeRange(int first, int last)
                {
                    this.first = first;
                    this.last = last;
                }

                public int First => this.first;

                public int Last => this.last;

                /// <summary>
                /// Both bounds are inclusive; a range whose first exceeds its last contains
                /// nothing.
                /// </summary>
                public bool Contains(int c) => c >= this.first && c <= this.last;

                public override string ToString()
                {
                    // Formats as uppercase hex without padding: 0x41..0x5A becomes "41-5A", and a
                    // single point becomes "41".
                    if (this.first != this.last)
                    {
                        return string.Format("{0:X}-{1:X}", this.first, this.last);
                    }

                    return this.first.ToString("X");
                }
            }
        }
    }
}

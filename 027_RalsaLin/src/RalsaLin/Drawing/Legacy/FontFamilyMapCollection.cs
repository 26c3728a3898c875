/*
 * Maps a code point to fallback font names. Each FontFamilyMap holds inclusive hexadecimal code
 * point ranges and a list of font names, both parsed from comma-separated strings. The maps array
 * is filled once by Load when the type initializes. FindFallbackFontNames walks the maps in array
 * order and lazily yields the names of every map whose ranges contain the code point, so a name
 * can be yielded more than once.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace RalsaLin.Drawing.Legacy
{
    internal static partial class FontFamilyMapCollection
    {
        #region FontFamilyMap

        private struct FontFamilyMap
        {
            #region UnicodeRange

            /// <summary>
            /// Inclusive range. A single code point is stored with first equal to last.
            /// </summary>
            private struct UnicodeRange
            {
                private readonly int first;
                private readonly int last;

                public UnicodeRange(int first, int last)
                {
                    this.first = first;
                    this.last = last;
                }

                public int First { get { return first; } }

                public int Last { get { return last; } }

                public bool Contains(int c)
                {
                    return c >= first && c <= last;
                }

                /// <summary>
                /// Prints in hexadecimal: 0x41 to 0x5A gives "41-5A", and a single 0x20AC gives
                /// "20AC".
                /// </summary>
                public override string ToString()
                {
                    if (first != last)
                        return $"{first:X}-{last:X}";
                    else
                        return first.ToString("X");
                }
            }

            #endregion

            private readonly UnicodeRange[] unicodeRanges;
            private readonly string[] fontNames;

            /// <summary>
            /// Parses "0041-005A, 20AC" into (0x41, 0x5A) and (0x20AC, 0x20AC). A missing second
            /// part makes a single-point range. Text after a second '-' is ignored. If first is
            /// greater than last, the range matches nothing. An empty or non-hex part makes
            /// int.Parse throw FormatException.
            /// </summary>
            private static UnicodeRange[] ParseUnicodeRange(string unicode)
            {
                var ranges = unicode.Split(',');
                var unicodeRanges = new UnicodeRange[ranges.Length];
                for (int i = 0; i < ranges.Length; i++)
                {
                    var parts = ranges[i].Trim().Split('-');
                    int first = int.Parse(parts[0], NumberStyles.HexNumber, CultureInfo.InvariantCulture);
                    int last = parts.Length > 1 ? int.Parse(parts[1], NumberStyles.HexNumber, CultureInfo.InvariantCulture) : first;
                    unicodeRanges[i] = new UnicodeRange(first, last);
                }
                return unicodeRanges;
            }

            /// <summary>
            /// Splits on commas and trims each name. Empty entries, such as the middle one in
            /// "A,,B", are kept as empty strings.
            /// </summary>
            private static string[] ParseFontNames(string target)
            {
                var fonts = target.Split(',');
                for (int i = 0; i < fonts.Length; i++)
                    fonts[i] = fonts[i].Trim();

                return fonts;
            }

            public FontFamilyMap(string unicode, string target)
            {
                if (unicode == null)
                    throw new ArgumentNullException(nameof(unicode));

                if (target == null)
                    throw new ArgumentNullException(nameof(target));

                unicodeRanges = ParseUnicodeRange(unicode);
                fontNames = ParseFontNames(target);
            }

            public IEnumerable<string> FontNames { get { return fontNames; } }

            /// <summary>
            /// Linear scan over the ranges that returns true on the first hit.
            /// </summary>
            public bool Contains(int c)
            {
                foreach (var range in unicodeRanges)
                {
                    if (range.Contains(c))
                        return true;
                }

                return false;
            }

            public override string ToString()
            {
                var sb = new StringBuilder();
                sb.Append("Unicode: ");
                foreach (var range in unicodeRanges)
                {
                    sb.Append(range);
                    sb.Append(' ');
                }

                sb.Append("Target: ");
                foreach (var family in FontNames)
                {
                    sb.Append(family);
                    sb.Append(", ");
                }
                // Removes the final ", ". Split always returns at least one name, so at least one
                // separator was appended.
                sb.Length -= 2;

                return sb.ToString();
            }
        }

        #endregion

        private static readonly FontFamilyMap[] maps = Load();

        /// <summary>
        /// Iterator: nothing runs until it is enumerated, and names come map by map in array order.
        /// </summary>
        public static IEnumerable<string> FindFallbackFontNames(int c)
        {
            foreach (var map in maps)
            {
                if (map.Contains(c))
                {
                    foreach (var name in map.FontNames)
                        yield return name;
                }
            }
        }
    }
}

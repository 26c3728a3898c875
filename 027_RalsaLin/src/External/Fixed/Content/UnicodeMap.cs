/*
 * Builds a code-to-Unicode map from the bfchar and bfrange sections of a CMap and uses it to
 * decode text strings. Read scans the stream as ASCII with regexes and fills the dictionary from
 * single entries and ranges. Decode optionally joins byte pairs into 16-bit codes, then replaces
 * each mapped code and keeps unmapped ones unchanged.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace External.Fixed.Content
{
    internal sealed class UnicodeMap
    {
        /// <summary>
        /// Singleline lets a section span lines, and the lazy match ends each section at its
        /// nearest end keyword.
        /// </summary>
        private static readonly Regex RangeOrCharRegex = new Regex(@"(beginbfrange\s*(?<bfrange>.+?)endbfrange)|(beginbfchar\s*(?<bfchar>.+?)endbfchar)", RegexOptions.Singleline);
        /// <summary>
        /// Source codes are two to four hex digits; the destination is one hex string or a
        /// bracketed array, each element landing in its own dststring capture.
        /// </summary>
        private static readonly Regex RangeRegex = new Regex(@"<(?<srccode1>[0-9A-Fa-f]{2,4})>\s*<(?<srccode2>[0-9A-Fa-f]{2,4})>\s*(\[(<(?<dststring>[0-9A-Fa-f]{2,})>\s*)+]|<(?<dststring>[0-9A-Fa-f]{2,})>)");
        private static readonly Regex CharRegex = new Regex(@"<(?<srccode>[0-9A-Fa-f]{2,4})>\s*<(?<dststring>[0-9A-Fa-f]{2,})>");

        /// <summary>
        /// Add throws on a duplicate key, so a code listed twice makes Read fail.
        /// </summary>
        private readonly IDictionary<char, string> map = new Dictionary<char, string>();

        public static UnicodeMap Read(byte[] bytes)
        {
            var unicodeMap = new UnicodeMap();

            Group group = null;
            foreach (Match match in RangeOrCharRegex.Matches(Encoding.ASCII.GetString(bytes)))
            {
                if ((group = match.Groups["bfrange"]).Success)
                {
                    foreach (Match match2 in RangeRegex.Matches(group.Value))
                    {
                        char srccode1 = (char)ushort.Parse(match2.Groups["srccode1"].Value, NumberStyles.HexNumber, CultureInfo.InvariantCulture);
                        char srccode2 = (char)ushort.Parse(match2.Groups["srccode2"].Value, NumberStyles.HexNumber, CultureInfo.InvariantCulture);

                        Group group2 = match2.Groups["dststring"];
                        if (group2.Captures.Count > 1)
                        {
                            // Array form: the nth code of the range gets the nth array element,
                            // stopping at the shorter of the two.
                            int i = 0;
                            for (char c = srccode1; c <= srccode2 && i < group2.Captures.Count; c++, i++)
                            {
                                unicodeMap.map.Add(c, ParseDestinationString(group2.Captures[i].Value));
                            }
                        }
                        else if (group2.Captures.Count == 1)
                        {
                            string destinationString = ParseDestinationString(group2.Captures[0].Value);
                            // A single destination character is incremented across the range:
                            // <0003><0005><0041> maps 3, 4 and 5 to A, B and C. Longer
                            // destinations repeat unchanged, and an inverted range adds nothing.
                            for (int j = 0, l = srccode2 - srccode1; j <= l; j++)
                            {
                                unicodeMap.map.Add((char)(srccode1 + j), destinationString.Length == 1 ? ((char)(destinationString[0] + j)).ToString() : destinationString);
                            }
                        }
                    }
                }
                else if ((group = match.Groups["bfchar"]).Success)
                {
                    foreach (Match match2 in CharRegex.Matches(group.Value))
                    {
                        char srccode = (char)ushort.Parse(match2.Groups["srccode"].Value, NumberStyles.HexNumber, CultureInfo.InvariantCulture);
                        string destinationString = ParseDestinationString(match2.Groups["dststring"].Value);
                        unicodeMap.map.Add(srccode, destinationString);
                    }
                }
            }

            return unicodeMap;
        }

        /// <summary>
        /// Up to four hex digits give one char; longer strings give one UTF-16 unit per four
        /// digits, so "00660069" becomes "fi". A length that is not a multiple of four makes
        /// Substring throw.
        /// </summary>
        private static string ParseDestinationString(string value)
        {
            if (value.Length <= 4)
            {
                return ((char)ushort.Parse(value, NumberStyles.HexNumber, CultureInfo.InvariantCulture)).ToString();
            }

            var result = new StringBuilder();
            for (int i = 0; i < value.Length; i += 4)
            {
                result.Append((char)ushort.Parse(value.Substring(i, 4), NumberStyles.HexNumber, CultureInfo.InvariantCulture));
            }

            return result.ToString();
        }

        public string Decode(string value, bool isCid)
        {
            var result = new StringBuilder();

            // Each char is taken as a byte and pairs are read as big-endian UTF-16, so "\0A"
            // becomes the single code 0x0041.
            if (value.Contains("\0") | isCid)
            {
                value = Encoding.BigEndianUnicode.GetString(
                        Encoding.GetEncoding("iso-8859-1").GetBytes(value));
            }

            foreach (var c in value)
            {
                string unicode;
                if (map.TryGetValue(c, out unicode))
                    result.Append(unicode);
                else
                    result.Append(c);
            }

            return result.ToString();
        }
    }
}

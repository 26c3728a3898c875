using RalsaLin.Office.Binary;
using RalsaLin.Office.Compression;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace RalsaLin.Office.Pdf.Content.Text
{
    // AGLFN (Adobe Glyph List For New Fonts) in Unicode 3.01 to Unicode 3.2 UTF-16.
    // Source: http://sourceforge.net/adobe/aglfn/files/

    // GlyphList in Unicode 1.1 UTF-32 to Unicode 2.0 UTF-16.
    // Source: http://sourceforge.net/adobe/aglfn/files/

    // For all the names that aren't on the above two lists but match following
    // regular expressions (\.[^\.]*)?
    // uniXXXX..XXXX (UTF-16)
    // uXXXX .. uXXXXXX (UTF-32)
    // PostScript-compatible names to Unicode mapping should be applied.
    // Source: http://www.adobe.com/content/dam/Adobe/en/devnet/opentype/afdko/topic_naming_convention.pdf

    internal static class AdobeGlyphList
    {
        private static readonly IDictionary<ByteArraySegment, char> glyphlist = new Dictionary<ByteArraySegment, char>();
        private static readonly IDictionary<ByteArraySegment, char> aglfn = new Dictionary<ByteArraySegment, char>();
        private static readonly IDictionary<ByteArraySegment, char> zapfdingbats = new Dictionary<ByteArraySegment, char>();
        private static readonly IDictionary<ByteArraySegment, String> glyphlist2 = new Dictionary<ByteArraySegment, String>();

        private static IDictionary<char, ByteArraySegment> charToNameMap;

        /// <summary>
        /// Returns the first name found for ch in glyphlist, then in aglfn. Otherwise it builds
        /// "uniXXXX" from four uppercase hex digits, e.g. U+20AC gives "uni20AC". For a surrogate
        /// code unit with no name, the default segment is returned.
        /// </summary>
        public static ByteArraySegment GetName(char ch)
        {
            ByteArraySegment value;

            // The reverse map is built lazily on first use, from the single-character tables only.
            // Names in glyphlist2 map to several characters and so have no reverse entry.
            if (charToNameMap == null)
            {
                // Build namelist ignoring entries with multiple characters in value.
                var map = new Dictionary<char, ByteArraySegment>();
                // glyphlist is added first, so its name wins when both lists name the same
                // character.
                foreach (var item in glyphlist)
                    if (!map.ContainsKey(item.Value))
                        map.Add(item.Value, item.Key);
                foreach (var item in aglfn)
                    if (!map.ContainsKey(item.Value))
                        map.Add(item.Value, item.Key);
                charToNameMap = map;
            }

            if (!charToNameMap.TryGetValue(ch, out value))
            {
                // Generate a name for ranges U+0000 to U+D7FF and U+E000 to U+FFFF.
                if ((ch >= '\u0000' && ch <= '\uD7FF') || (ch >= '\uE000' && ch <= '\uFFFF'))
                {
                    // The bytes 117, 110, 105 are ASCII "uni", followed by the four nibbles from
                    // high to low.
                    return new ByteArraySegment(new byte[] {
						117, 110, 105, ToHex(ch >> 12), ToHex((ch >> 8) & 15), ToHex((ch >> 4) & 15), ToHex(ch & 15) });
                }
            }

            return value;
        }

        /// <summary>
        /// Fills all four tables from the embedded archive before any lookup runs. All name bytes
        /// share one segment builder.
        /// </summary>
        static AdobeGlyphList()
        {
            var encoding = PdfEncoding.ASCII;
            var segments = new ByteArrayRefBuilder(54815);
            foreach (var row in LoadRowsFromResourceStream("glyphlist.txt"))
            {
                var s1 = encoding.GetBytes(segments, row[0]).ToByteArraySegment();

                // The second field holds one or more space-separated hex code points. A single
                // value goes to glyphlist and a sequence goes to glyphlist2 as a string.
                var s2 = row[1].Split(' ').Select(item => Convert.ToChar(Convert.ToUInt32(item, 16))).ToArray();

                if (s2.Length == 1)
                    glyphlist.Add(s1, s2[0]);
                else
                    glyphlist2.Add(s1, new String(s2));
            }

            // In aglfn.txt the code point comes first and the name second, the reverse of the
            // other two files.
            foreach (var row in LoadRowsFromResourceStream("aglfn.txt"))
                aglfn.Add(encoding.GetBytes(segments, row[1]).ToByteArraySegment(), Convert.ToChar(Convert.ToUInt32(row[0], 16)));

            foreach (var row in LoadRowsFromResourceStream("zapfdingbats.txt"))
                zapfdingbats.Add(encoding.GetBytes(segments, row[0]).ToByteArraySegment(), Convert.ToChar(Convert.ToUInt32(row[1], 16)));
        }

        /// <summary>
        /// Appends the text of every underscore-separated component of the base name to value. A
        /// component that matches no rule appends nothing.
        /// </summary>
        public static StringBuilder ToString(PdfName characterName, bool isZapfDingbatsFont, StringBuilder value)
        {
            foreach (var component in SplitToComponents(GetBaseName(characterName.Value)))
                Map(component, isZapfDingbatsFont, value);

            return value;
        }

        internal static StringBuilder ToString(ByteArraySegment characterName, bool isZapfDingbatsFont, StringBuilder value)
        {
            foreach (var component in SplitToComponents(GetBaseName(characterName)))
                Map(component, isZapfDingbatsFont, value);

            return value;
        }

        /// <summary>
        /// For example, "A.swash" gives "A". A leading dot gives an empty base name, which produces
        /// no components.
        /// </summary>
        private static ByteArraySegment GetBaseName(ByteArraySegment characterName)
        {
            // The name is the part of characterName before the first occurrence of U+002E FULL STOP. If there is no U+002E, the entire string is the base name.
            // The suffix is the part of characterName starting with and after the first occurrence of U+002E. If there is no U+002E, then ignore this and the next rule.
            for (var i = characterName.Offset; i < characterName.NextOffset; i++)
            {
                if (characterName.Array[i] == 0x2E)
                    return new ByteArraySegment(characterName.Offset, i, characterName.Array);
            }

            return characterName;
        }

        private static IEnumerable<ByteArraySegment> SplitToComponents(ByteArraySegment baseName)
        {
            // The base name may be composed of multiple components.
            // If so, these components are separated by U+005F LOW LINE.
            var start = baseName.Offset;
            // For example, "f_f_i" yields "f", "f", "i". Consecutive underscores yield an empty
            // segment, which maps to nothing.
            for (var i = baseName.Offset; i < baseName.NextOffset; i++)
            {
                if (baseName.Array[i] == 0x5F)
                {
                    yield return new ByteArraySegment(start, i, baseName.Array);

                    // Ignore characters before U+005F.
                    start = i + 1;
                }
            }

            // A trailing underscore or an empty base name adds no final component.
            if (start < baseName.NextOffset)
                yield return new ByteArraySegment(start, baseName.NextOffset, baseName.Array);
        }

        private static Boolean Map(ByteArraySegment component, Boolean isZapfDingbatsFont, StringBuilder value)
        {
            // The order sets precedence. The ZapfDingbats table is tried first and only for that
            // font, then the glyph lists, then "uni", then "u". The first rule that matches stops
            // the search.
            return TryZapfDingbatsMap(ref component, isZapfDingbatsFont, value) || TryAglMap(ref component, value) ||
                TryInterpretAsUni(ref component, value) || TryInterpretAsU(ref component, value);
        }

        private static Boolean TryZapfDingbatsMap(ref ByteArraySegment component, Boolean isZapfDingbatsFont, StringBuilder value)
        {
            char character;
            if (isZapfDingbatsFont && zapfdingbats.TryGetValue(component, out character))
            {
                value.Append(character);
                return true;
            }
            else
            {
                return false;
            }
        }

        private static Boolean TryAglMap(ref ByteArraySegment component, StringBuilder value)
        {
            char character, aglfnCharacter;
            // A glyphlist hit in the Private Use Area is replaced by the AGLFN value for the same
            // name, when AGLFN has one.
            if (glyphlist.TryGetValue(component, out character))
            {
                // Since the glyphs in the Unicode Private Use Area (UPUA) do not have preassigned names per se, the PostScript font driver cannot derive the corresponding Unicode for the glyph.
                // However, AGLFN has assigned names for these glyphs. In addition, the PostScript font driver will follow the PostScript-compatible names to Unicode mapping algorithm.
                // The algorithm calls for ignoring any glyphs that map to the Unicode Private Use Area (UPUA).

                value.Append((character >= '\uE000' && character <= '\uF8FF') && aglfn.TryGetValue(component, out aglfnCharacter) ? aglfnCharacter : character);
                return true;
            }

            String characters;
            if (glyphlist2.TryGetValue(component, out characters))
            {
                value.Append(characters);
                return true;
            }

            return false;
        }

        private static Boolean TryInterpretAsUni(ref ByteArraySegment component, StringBuilder value)
        {
            // If the component is of the form "uniXXXX" where X is a hexadecimal digit and:
            // XXXX is a hexadecimal number in the range 0000 - D7FF,
            // XXXX is a hexadecimal number in the range E000 - FFFF,
            // then it maps to Unicode character U+XXXX.
            var componentLength = component.Count;
            // The component must be "uni" followed by one or more groups of four hex digits. For
            // example, "uni00410042" appends "AB".
            if (componentLength >= 7 && (componentLength - 3) % 4 == 0 && component[0] == 0x75 && component[1] == 0x6E && component[2] == 0x69)
            {
                // From here componentLength counts the characters appended so far, so that a later
                // bad group can remove them.
                componentLength = 0;

                for (var i = component.Offset + 3; i < component.NextOffset; i += 4)
                {
                    var unicode = 0;

                    for (var j = 0; j < 4; j++)
                    {
                        Int32 hex;
                        // Only the digits 0-9 and uppercase A-F are accepted.
                        if (TryFromHex(component.Array[i + j], out hex))
                        {
                            unicode |= hex << (12 - 4 * j);
                        }
                        else
                        {
                            unicode = -1;
                            break;
                        }
                    }

                    // U+D800 through U+DFFF are reserved for UTF-16 surrogates.
                    if ((unicode >= 0 && unicode <= 0xD7FF) || (unicode >= 0xE000 && unicode <= 0xFFFF))
                    {
                        value.Append((Char)unicode);
                        componentLength++;
                    }
                    else
                    {
                        // Removes the characters this component already appended, so a partly
                        // valid name leaves value unchanged.
                        value.Length -= componentLength;
                        return false;
                    }
                }

                return true;
            }

            return false;
        }

        private static Boolean TryInterpretAsU(ref ByteArraySegment component, StringBuilder value)
        {
            // Otherwise, if the component is of the form "uXXXX" where X is a hexadecimal digit, and:
            // XXXX is in the alternate Unicode range 0000 - D7FF, or
            // XXXX is in the alternate Unicode range E000 - FFFF, then it maps to Unicode character U+XXXX.
            // Similarly for five or six character components.
            var componentLength = component.Count - 1;
            // The component must be "u" followed by 4 to 6 hex digits. h is the shift for the
            // first digit, e.g. 16 for five digits.
            if (componentLength >= 4 && componentLength <= 6 && component[0] == 0x75)
            {
                var unicode = 0;
                var h = 4 * (componentLength - 1);

                for (var i = 0; i < componentLength; i++)
                {
                    int hex;
                    if (TryFromHex(component[i + 1], out hex))
                    {
                        unicode |= hex << (h - 4 * i);
                    }
                    else
                    {
                        unicode = -1;
                        break;
                    }
                }

                // U+D800 through U+DFFF are reserved for UTF-16 surrogates.
                if ((unicode >= 0 && unicode <= 0xD7FF) || (unicode >= 0xE000 && unicode <= 0x10FFFF))
                {
                    // Values above U+FFFF become a surrogate pair. For example, U+1F600 minus
                    // 0x10000 is 0xF600, which gives 0xD83D and 0xDE00.
                    if (unicode < 0x10000)
                        value.Append((Char)unicode);
                    else
                    {
                        // From UTF-32 to UTF-16.
                        unicode -= 0x10000;
                        value.Append((Char)((unicode / 0x400) + 0xD800));
                        value.Append((Char)((unicode % 0x400) + 0xDC00));
                    }

                    return true;
                }

                return false;
            }

            return false;
        }

        private static Boolean TryFromHex(Byte value, out Int32 hex)
        {
            if (value >= 48 && value <= 57) // 0 - 9
            {
                hex = value - 48;
                return true;
            }
            else if (value >= 65 && value <= 70) // A - F
            {
                hex = value - 65 + 10;
                return true;
            }
            else
            {
                hex = 0;
                return false;
            }
        }

        /// <summary>
        /// Produces uppercase digits, matching what TryFromHex accepts.
        /// </summary>
        private static Byte ToHex(Int32 hex)
        {
            if (hex >= 0 && hex <= 9)
                return (Byte)(hex + 48);
            else if (hex >= 10 && hex <= 15)
                return (Byte)(hex - 10 + 65);
            else
                return 0;
        }

        /// <summary>
        /// Reads one text entry from the embedded zip resource. Lines starting with "#" are
        /// comments. Every other line is split on ";" into fields.
        /// </summary>
        private static IEnumerable<String[]> LoadRowsFromResourceStream(String entryName)
        {
            using (var reader = new StreamReader(typeof(AdobeGlyphList).Assembly.GetManifestResourceStream("GemBox.Pdf.Resources.agl-aglf.zip", entryName), Encoding.ASCII))
            {
                String line;
                while ((line = reader.ReadLine()) != null)
                {
                    if (line.StartsWith("#"))
                        continue;
                    yield return line.Split(';');
                }
            }
        }
    }
}

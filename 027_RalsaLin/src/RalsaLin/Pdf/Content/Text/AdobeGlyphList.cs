/*
 * Maps PDF glyph names to Unicode text, and characters back to glyph names, using tables loaded
 * once at type initialization from semicolon-separated lists inside an embedded zip resource. For
 * the forward mapping, a name is cut at its first '.' and then split on '_'. Each component is
 * resolved in turn: by the ZapfDingbats table (only when the caller says the font is
 * ZapfDingbats), then the glyph list tables, then "uniXXXX" sequences, then "uXXXX" to "uXXXXXX"
 * values. A component that none of these resolves adds nothing to the output. The reverse lookup
 * builds a char-to-name map lazily from the glyph list and AGLFN tables, falling back to a
 * generated "uniXXXX" name. A field attribute holding per-PDF-version character collection names
 * sits alongside.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Text;
using RalsaLin.Binary;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;
using RalsaLin.Compression;

namespace RalsaLin.Pdf.Content.Text
{
    // Adobe Glyph List
    internal static class AdobeGlyphList
    {
        #region Fields
        /// <summary>
        /// Glyph list names whose value is a single UTF-16 code unit, keyed by the ASCII bytes of
        /// the name.
        /// </summary>
        private readonly static IDictionary<ByteArraySegment, Char> glyphlist;							// Unicode value
        private readonly static IDictionary<ByteArraySegment, Char> aglfn;								// Unicode value
        private readonly static IDictionary<ByteArraySegment, Char> zapfdingbats;						// Unicode value
        /// <summary>
        /// Glyph list names whose value has several code units, such as ligatures, kept as a whole
        /// string.
        /// </summary>
        private readonly static IDictionary<ByteArraySegment, String> glyphlist2;						// Unicode value
        #endregion

        #region Reverse Lookup
        /// <summary>
        /// Built on the first GetName call and reused by every later call.
        /// </summary>
        private static IDictionary<char, ByteArraySegment> charToNameMap = null;
        public static ByteArraySegment GetName(char ch)
        {
            if (AdobeGlyphList.charToNameMap == null)
            {
                var charToNameMap = new Dictionary<char, ByteArraySegment>();
                // Glyph list entries go in first, and duplicates are skipped, so a char named in
                // both tables keeps a glyph list name. AGLFN only supplies chars that the glyph
                // list lacks.
                foreach (var entry in AdobeGlyphList.glyphlist)
                {
                    if (!charToNameMap.ContainsKey(entry.Value))
                        charToNameMap.Add(entry.Value, entry.Key);
                }
                foreach (var entry in AdobeGlyphList.aglfn)
                {
                    if (!charToNameMap.ContainsKey(entry.Value))
                        charToNameMap.Add(entry.Value, entry.Key);
                }
                AdobeGlyphList.charToNameMap = charToNameMap;
            }

            ByteArraySegment name;
            if (!AdobeGlyphList.charToNameMap.TryGetValue(ch, out name))
            {
                // Any char outside the surrogate range D800–DFFF gets a generated name. A
                // surrogate with no table entry returns the unset name.
                if ((ch >= 0 && ch <= 0xD7FF) || (ch >= 0xE000 && ch <= 0xFFFF))
                {
                    // Builds "uni" plus four uppercase hex digits, most significant nibble first;
                    // for example, 0x4E2D gives "uni4E2D".
                    return new ByteArraySegment(new byte[] { (byte)'u', (byte)'n', (byte)'i', ToHex(ch >> 12), ToHex(ch >> 8 & 0xF), ToHex(ch >> 4 & 0xF), ToHex(ch & 0xF) });
                }
            }

            return name;
        }
        #endregion

        #region Static Constructor
        static AdobeGlyphList()
        {
            glyphlist = new Dictionary<ByteArraySegment, Char>();
            aglfn = new Dictionary<ByteArraySegment, Char>();
            zapfdingbats = new Dictionary<ByteArraySegment, Char>();
            glyphlist2 = new Dictionary<ByteArraySegment, String>();

            // A single builder is shared by all three loads, so every name segment points into the
            // same buffer.
            ByteArrayRefBuilder value = new ByteArrayRefBuilder(54815);

            foreach (var row in LoadRowsFromResourceStream("glyphlist.txt"))
            {
                ByteArraySegment glyphNameBytes = PdfEncoding.ASCII.GetBytes(value, row[0]).ToByteArraySegment();
                // The second column holds space-separated hex code units; "0041" becomes 'A', and
                // a row with more than one value is routed to glyphlist2. Convert.ToChar throws on
                // any value above 0xFFFF.
                Char[] characters = row[1].Split(' ').Select(item => Convert.ToChar(Convert.ToUInt32(item, 16))).ToArray();

                if (characters.Length == 1)
                    glyphlist.Add(glyphNameBytes, characters[0]);
                else
                    glyphlist2.Add(glyphNameBytes, new String(characters));
            }

            foreach (var row in LoadRowsFromResourceStream("aglfn.txt"))
            {
                // AGLFN rows are in the opposite order to the glyph list: code first, then name.
                ByteArraySegment glyphNameBytes = PdfEncoding.ASCII.GetBytes(value, row[1]).ToByteArraySegment();

                aglfn.Add(glyphNameBytes, Convert.ToChar(Convert.ToUInt32(row[0], 16)));
            }

            foreach (var row in LoadRowsFromResourceStream("zapfdingbats.txt"))
            {
                ByteArraySegment glyphNameBytes = PdfEncoding.ASCII.GetBytes(value, row[0]).ToByteArraySegment();

                // Dictionary.Add throws if the same name appears twice in one table.
                zapfdingbats.Add(glyphNameBytes, Convert.ToChar(Convert.ToUInt32(row[1], 16)));
            }
        }
        #endregion

        #region ToString
        /// <summary>
        /// Appends to the caller's builder and returns that same builder, so calls can be chained.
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
        /// "a.sc" gives "a", and a name with no '.' comes back unchanged. A name that starts with
        /// '.' yields an empty segment.
        /// </summary>
        private static ByteArraySegment GetBaseName(ByteArraySegment characterName)
        {
            for (int i = characterName.Offset; i < characterName.NextOffset; i++)
            {
                if (characterName.Array[i] == '.')
                    return new ByteArraySegment(characterName.Offset, i, characterName.Array);
            }
            return characterName;
        }

        /// <summary>
        /// "f_f_i" yields "f", "f", "i". Consecutive underscores yield empty parts, but a trailing
        /// '_' adds no final empty part.
        /// </summary>
        private static IEnumerable<ByteArraySegment> SplitToComponents(ByteArraySegment baseName)
        {
            int start = baseName.Offset;

            for (int i = start; i < baseName.NextOffset; i++)
            {
                if (baseName.Array[i] == '_')
                {
                    yield return new ByteArraySegment(start, i, baseName.Array);

                    start = i + 1;
                }
            }

            if (start < baseName.NextOffset)
                yield return new ByteArraySegment(start, baseName.NextOffset, baseName.Array);
        }

        private static Boolean Map(ByteArraySegment component, Boolean isZapfDingbatsFont, StringBuilder value)
        {
            // Short-circuit evaluation fixes the precedence, and the first strategy that succeeds
            // is the only one that appends.
            return TryZapfDingbatsMap(ref component, isZapfDingbatsFont, value) || TryAglMap(ref component, value) ||
                TryInterpretAsUni(ref component, value) || TryInterpretAsU(ref component, value);
        }

        private static Boolean TryZapfDingbatsMap(ref ByteArraySegment component, Boolean isZapfDingbatsFont, StringBuilder value)
        {
            if (isZapfDingbatsFont)
            {
                Char ch;
                if (zapfdingbats.TryGetValue(component, out ch))
                {
                    value.Append(ch);
                    return true;
                }
            }
            return false;
        }

        private static Boolean TryAglMap(ref ByteArraySegment component, StringBuilder value)
        {
            Char c;
            if (glyphlist.TryGetValue(component, out c))
            {
                Char aglfnChar;
                // For private-use values E000–F8FF, the AGLFN value for the same name is preferred
                // when one exists.
                value.Append(c >= 0xE000 && c <= 0xF8FF && aglfn.TryGetValue(component, out aglfnChar) ? aglfnChar : c);
                return true;
            }

            string s;
            if (glyphlist2.TryGetValue(component, out s))
            {
                value.Append(s);
                return true;
            }

            return false;
        }

        private static Boolean TryInterpretAsUni(ref ByteArraySegment component, StringBuilder value)
        {
            int originalCount = component.Count;

            // The length must be 3 + 4n with n ≥ 1; "uni0041" has 7 bytes, and "uni00410042" has
            // 11.
            if (originalCount >= 7 && (originalCount - 3) % 4 == 0)
            {
                if (component[0] == 'u' && component[1] == 'n' && component[2] == 'i')
                {
                    // From here the variable counts the chars appended so far, so that a later
                    // failure can remove them.
                    originalCount = 0;

                    for (int i = component.Offset + 3; i < component.NextOffset; i += 4)
                    {
                        int ch = 0;

                        for (int k = 0; k < 4; k++)
                        {
                            int hex;
                            // Only digits and uppercase A–F are accepted, so "uni00e9" does not
                            // match here.
                            if (TryFromHex(component.Array[i + k], out hex))
                                ch |= hex << (3 - k) * 4;
                            else
                            {
                                ch = -1;
                                break;
                            }
                        }

                        // A surrogate code unit or an unparsable group rejects the whole
                        // component.
                        if ((ch >= 0 && ch <= 0xD7FF) || (ch >= 0xE000 && ch <= 0xFFFF))
                        {
                            value.Append((char)ch);
                            originalCount++;
                        }
                        else
                        {
                            // This rolls back partial output. For "uni0041D800", 'A' is appended
                            // and then removed when D800 fails, and the method returns false.
                            value.Length -= originalCount;
                            return false;
                        }
                    }
                    return true;
                }
            }
            return false;
        }

        private static Boolean TryInterpretAsU(ref ByteArraySegment component, StringBuilder value)
        {
            const int UnicodeCharacterEncodingMax = 0x10FFFF;

            // This counts the hex digits after 'u', which must be 4 to 6.
            int count = component.Count - 1;

            if (count >= 4 && count <= 6 && component[0] == 'u')
            {
                int ch = 0;
                // Each digit is shifted into place from the most significant end. For "u1F600",
                // count is 5 and shift is 16, giving 1<<16 | F<<12 | 6<<8 = 0x1F600.
                int shift = 4 * (count - 1);

                for (int i = 0; i < count; i++)
                {
                    int hex;
                    if (TryFromHex(component[i + 1], out hex))
                        ch |= hex << shift - 4 * i;
                    else
                    {
                        ch = -1;
                        break;
                    }
                }

                if ((ch >= 0 && ch <= 0xD7FF) || (ch >= 0xE000 && ch <= UnicodeCharacterEncodingMax))
                {
                    if (ch <= 0xFFFF)
                        value.Append((char)ch);
                    else
                    {
                        // Values above 0xFFFF become a surrogate pair. For 0x1F600, subtracting
                        // 0x10000 leaves 0xF600; dividing by 1024 gives 0x3D, so the high unit is
                        // 0xD83D, and the remainder 0x200 makes the low unit 0xDE00.
                        ch -= 0x10000;
                        value.Append((char)(ch / 1024 + 0xD800));
                        value.Append((char)(ch % 1024 + 0xDC00));
                    }
                    return true;
                }
            }
            return false;
        }

        private static Boolean TryFromHex(Byte value, out int hex)
        {
            // The unsigned cast makes bytes below '0' wrap to large values, so a single compare
            // checks both bounds.
            if ((uint)(value - '0') <= 9)
            {
                hex = value - '0';
                return true;
            }
            if ((uint)(value - 'A') <= 5)
            {
                hex = value - 'A' + 0xA;
                return true;
            }
            hex = 0;
            return false;
        }

        private static Byte ToHex(int hex)
        {
            if ((uint)hex <= 9)
                return (Byte)(hex + '0');
            else if ((uint)(hex - 0xA) <= 5)
                return (Byte)(hex - 0xA + 'A');

            // GetName only passes nibbles 0–15, so this fallback is not reached from there.
            return 0;
        }

        private static IEnumerable<string[]> LoadRowsFromResourceStream(string entryName)
        {
            // This reads the named entry of the embedded zip resource as ASCII. Because the method
            // is an iterator, the reader stays open until the caller finishes enumerating.
            using (StreamReader reader = new StreamReader(typeof(AdobeGlyphList).Assembly.GetManifestResourceStream("RalsaLin.Pdf.Resources.agl-aglf.zip", entryName), Encoding.ASCII))
            {
                for (string row; (row = reader.ReadLine()) != null; )
                {
                    // Lines starting with '#' are comments in the data files.
                    if (row.StartsWith("#"))
                        continue;

                    yield return row.Split(';');
                }
            }
        }
        #endregion
    }

    /// <summary>
    /// Tags fields with one character collection name per PDF version.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]
    internal sealed class PdfCharacterCollectionAttribute : Attribute
    {
        private readonly string[] characterCollections;
        public IList<string> CharacterCollections { get { return characterCollections; } }

        public PdfCharacterCollectionAttribute(string pdf_1_2_characterCollection, string pdf_1_3_characterCollection, string pdf_1_4_characterCollection, string pdf_1_5_characterCollection)
        {
            // Names are stored in version order, so index 0 is PDF 1.2 and index 3 is PDF 1.5.
            this.characterCollections = new string[] { pdf_1_2_characterCollection, pdf_1_3_characterCollection, pdf_1_4_characterCollection, pdf_1_5_characterCollection };
        }

        /// <summary>
        /// Used when all four versions share the same collection name.
        /// </summary>
        public PdfCharacterCollectionAttribute(string pdf_1_2_to_1_5_characterCollection) : this(pdf_1_2_to_1_5_characterCollection, pdf_1_2_to_1_5_characterCollection, pdf_1_2_to_1_5_characterCollection, pdf_1_2_to_1_5_characterCollection)
        {
        }
    }
}

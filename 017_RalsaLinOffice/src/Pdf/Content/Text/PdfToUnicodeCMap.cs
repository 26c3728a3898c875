/*
 * A ToUnicode CMap whose keys are character-code bytes and whose values are big-endian UTF-16
 * bytes; it can be chained to a base map. FromCharacterToGlyphMap inverts a font's
 * character-to-glyph table into such a map, using two-byte codes equal to glyph ids. Both Add
 * overloads write a code and its text into a shared byte builder and then store the pair.
 */
using System.Collections.Generic;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Drawing.Text.Fonts;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfToUnicodeCMap : PdfCMap<ByteArraySegment>
    {
        public PdfToUnicodeCMap Base { get; private set; }

        /// <summary>
        /// Lets the generic base class reach the typed Base map.
        /// </summary>
        protected override PdfCMap<ByteArraySegment> BaseCore
        {
            get { return this.Base; }
        }

        public PdfToUnicodeCMap(PdfToUnicodeCMap @base, ByteArraySegmentRange[] codespaceRanges, IDictionary<ByteArraySegment, ByteArraySegment> map)
            : base(codespaceRanges, map)
        {
            this.Base = @base;
        }

        internal static PdfToUnicodeCMap FromCharacterToGlyphMap(ICharacterToGlyphProvider characterToGlyphMap)
        {
            int count = (characterToGlyphMap).Count;
            // An empty table produces no CMap; the result is null.
            if (count == 0)
            {
                return null;
            }

            // Keyed by glyph. When several characters share a glyph, the lowest code point is
            // kept, so a glyph reached from both U+00A0 and U+0020 decodes to U+0020.
            var tempDict = new Dictionary<int, int>(count);
            foreach (var char_glyph in characterToGlyphMap)
            {
                int ucChar = char_glyph.Key;
                int glyph = char_glyph.Value;
                int cachedChar;
                if (!tempDict.TryGetValue(glyph, out cachedChar))
                {
                    tempDict.Add(glyph, ucChar);
                }
                else if (ucChar < cachedChar)
                {
                    tempDict[glyph] = ucChar;
                }
            }

            var toUnicodeCMap = new PdfToUnicodeCMap(null, PdfToUnicodeCMaps.TwoByteCodespaceRanges, new Dictionary<ByteArraySegment, ByteArraySegment>(count));

            var bytesBuilder = new ByteArrayRefBuilder(4 * count);
            // One list is reused for every glyph. Each segment starts at 0, so the list is cleared
            // after Add has copied its chars into the builder.
            var chars = new ArrayList<char>();

            foreach (var keyvalue in tempDict)
            {
                int glyph = keyvalue.Key;
                int ucChar = keyvalue.Value;

                //PDF/A requires that character codes shall be two-byte
                byte characterCodeHigh = (byte)(glyph >> 8);
                // Glyph 0x0123 becomes the code bytes 01 23.
                byte characterCode = (byte)glyph;

                ArrayListSegment<char> charArraySeg;
                // A character outside the BMP is stored as a surrogate pair: U+1F600 becomes D83D
                // DE00, written as the bytes D8 3D DE 00.
                if (UnicodeUtility.IsBmp(ucChar))
                {
                    chars.Add((char)ucChar);
                    charArraySeg = new ArrayListSegment<char>(chars, 0, 1);
                }
                else
                {
                    char utf16_high, utf16_low;
                    UnicodeUtility.GetSurrogates(ucChar, out utf16_high, out utf16_low);
                    chars.Add(utf16_high);
                    chars.Add(utf16_low);
                    charArraySeg = new ArrayListSegment<char>(chars, 0, 2);
                }

                toUnicodeCMap.Add(characterCodeHigh, characterCode, charArraySeg, bytesBuilder);
                chars.Clear();
            }

            return toUnicodeCMap;
        }

        internal void Add(byte characterCode, ArrayListSegment<char> chars, ByteArrayRefBuilder buffer)
        {
            // An empty character sequence stores no entry. Otherwise the one-byte code and the
            // text each become their own segment of the shared buffer, used as key and value.
            if (chars.Count > 0)
            {
                buffer.Add(characterCode);

                var characterCodeBytes = buffer.EndSegment().ToByteArraySegment();

                for (int charIndex = 0, charCount = chars.Count; charIndex < charCount; charIndex++)
                {
                    char ch = chars[charIndex];

                    // High byte first: each char is written big-endian, so 'A' (0x0041) becomes 00
                    // 41.
                    buffer.Add((byte)(ch >> 8));
                    buffer.Add((byte)ch);
                }
                var charBytes = buffer.EndSegment().ToByteArraySegment();

                this.map.Add(characterCodeBytes, charBytes);
            }
        }

        /// <summary>
        /// Two-byte counterpart of the Add above, without its check for an empty character
        /// sequence.
        /// </summary>
        internal void Add(byte characterCodeHigh, byte characterCode, ArrayListSegment<char> chars, ByteArrayRefBuilder buffer)
        {
            //PDF/A requires that character codes shall be two-byte, so we must use same count for both characterCodeHigh and characterCode bytes!
            buffer.Add(characterCodeHigh);
            buffer.Add(characterCode);

            var characterCodeBytes = buffer.EndSegment().ToByteArraySegment();

            for (int charIndex = 0, charCount = chars.Count; charIndex < charCount; charIndex++)
            {
                char ch = chars[charIndex];

                buffer.Add((byte)(ch >> 8));
                buffer.Add((byte)ch);
            }
            var charBytes = buffer.EndSegment().ToByteArraySegment();

            this.map.Add(characterCodeBytes, charBytes);
        }
    }
}

/*
 * Represents a ToUnicode CMap whose keys are character-code bytes and whose values are UTF-16
 * big-endian bytes, with an optional base map handed to the CMap base class through BaseCore.
 * FromCharacterToGlyphMap builds one from a font's character-to-glyph mapping by inverting it, so
 * each glyph id becomes a two-byte code that maps back to a Unicode character. Both Add overloads
 * write the key and then the value into the caller's byte builder, cutting each off as its own
 * segment before storing the pair.
 */
using RalsaLin.Pdf.Content.Text;
namespace RalsaLin.Pdf.Text
{
    using System.Collections.Generic;
    using System.Diagnostics;
    using RalsaLin.Binary;
    using RalsaLin.Collections;
    using RalsaLin.Drawing.Text.Fonts;
    using static RalsaLin.UnicodeUtility;

    internal sealed class PdfToUnicodeCMap : PdfCMap<ByteArraySegment> // CMap from a character code to a Unicode value or a sequence of Unicode values
    {
        public PdfToUnicodeCMap Base { get; }

        public PdfToUnicodeCMap(PdfToUnicodeCMap @base, ByteArraySegmentRange[] codespaceRanges, IDictionary<ByteArraySegment, ByteArraySegment> map)
            : base(codespaceRanges, map)
        {
            this.Base = @base;
        }

        internal static PdfToUnicodeCMap FromCharacterToGlyphMap(ICharacterToGlyphProvider characterToGlyphMap)
        {
            int count = characterToGlyphMap.Count;
            // An empty mapping gives null. A glyph reached from several code points keeps the
            // lowest one: if 0x41 and 0x391 both map to glyph 36, glyph 36 maps to 0x41.
            if (count == 0) return null;

            // NOTE: there may be two or more characters that map to the same glyph, so choose the lowest code point

            var glyphToCode = new Dictionary<int, int>(count);
            foreach (KeyValuePair<int, int> kvp in characterToGlyphMap)
            {
                int code = kvp.Key, glyph = kvp.Value;
                int other;
                if (!glyphToCode.TryGetValue(glyph, out other))
                {
                    glyphToCode.Add(glyph, code);
                }
                else if (code < other)
                {
                    // replace the current code point with the lower code point
                    glyphToCode[glyph] = code;
                }
            }

            // Uses the two-byte codespace ranges, since every key written below is two bytes long.
            var toUnicodeCMap = new PdfToUnicodeCMap(null, PdfToUnicodeCMaps.TwoByteCodespaceRanges, new Dictionary<ByteArraySegment, ByteArraySegment>(count));
            ByteArrayRefBuilder bytesBuilder = new ByteArrayRefBuilder(4 * count);
            ArrayList<char> charsBuilder = new ArrayList<char>();

            // Here the key is the glyph id and the value is the code point. The glyph id is split
            // high byte first, so glyph 0x0123 gives bytes 01 23. A BMP code point becomes one
            // char and any other becomes a surrogate pair, so U+1F600 is stored as D8 3D DE 00.
            foreach (KeyValuePair<int, int> kvp in glyphToCode)
            {
                var code = kvp.Key;
                var codepoint = kvp.Value;
                byte high = (byte)(code >> 8);
                byte low = (byte)code;

                ArrayListSegment<char> chars;
                if (IsBmp(codepoint))
                {
                    charsBuilder.Add((char)codepoint);
                    chars = new ArrayListSegment<char>(charsBuilder, 0, 1);
                }
                else
                {
                    char hsur, lsur;
                    GetSurrogates(codepoint, out hsur, out lsur);
                    charsBuilder.Add(hsur);
                    charsBuilder.Add(lsur);
                    chars = new ArrayListSegment<char>(charsBuilder, 0, 2);
                }

                toUnicodeCMap.Add(high, low, chars, bytesBuilder);
                // Clearing lets the next iteration's segment start at index 0 again.
                charsBuilder.Clear();
            }

            return toUnicodeCMap;
        }

        #region Overrides of PdfCMap<ByteArraySegment>

        protected override PdfCMap<ByteArraySegment> BaseCore => this.Base;

        #endregion Overrides of PdfCMap<ByteArraySegment>

        #region Utility

        /// <summary>
        /// Uses a one-byte key, and an empty chars list adds nothing. Each char is written high
        /// byte first, so 'A' becomes 00 41. The builder must be empty on entry.
        /// </summary>
        internal void Add(byte characterCode, ArrayListSegment<char> chars, ByteArrayRefBuilder buffer)
        {
            Debug.Assert(buffer.ByteCount == 0);

            if (chars.Count == 0) return;

            // write the key (character code)
            buffer.Add(characterCode);
            ByteArraySegment key = buffer.EndSegment().ToByteArraySegment();

            // write the value (UTF-16 bytes)
            for (int i = 0, count = chars.Count; i < count; i++)
            {
                char c = chars[i];
                buffer.Add((byte)(c >> 8));
                buffer.Add((byte)c);
            }
            ByteArraySegment value = buffer.EndSegment().ToByteArraySegment();

            // add
            this.map.Add(key, value);
        }

        /// <summary>
        /// Works like the one-byte form but with a two-byte key, high byte first; unlike that form,
        /// an empty chars list still adds an entry with an empty value.
        /// </summary>
        internal void Add(byte characterCodeHigh, byte characterCode, ArrayListSegment<char> chars, ByteArrayRefBuilder buffer)
        {
            Debug.Assert(buffer.ByteCount == 0);

            // write the key
            buffer.Add(characterCodeHigh);
            buffer.Add(characterCode);
            ByteArraySegment key = buffer.EndSegment().ToByteArraySegment();

            // write the value
            for (int i = 0, count = chars.Count; i < count; i++)
            {
                char c = chars[i];
                buffer.Add((byte)(c >> 8));
                buffer.Add((byte)c);
            }
            ByteArraySegment value = buffer.EndSegment().ToByteArraySegment();

            // add
            this.map.Add(key, value);
        }

        #endregion
    }
}

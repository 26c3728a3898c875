/*
 * Holds a simple-font encoding built from a table of 256 glyph names indexed by byte code. It
 * derives a decode table from the table, with one character per code, and a reverse map from
 * character to code. The decode table turns bytes into text, and U+FFFD marks codes without a
 * known character. Optional extra entries can add to or overwrite individual codes after the table
 * is read. Remove returns a copy with some codes cleared, rather than changing this instance.
 */
using RalsaLin.ObjectModel;
using RalsaLin.Collections.Generic;
using RalsaLin.Pdf.Objects;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Binary;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfPredefinedSimpleFontEncoding : PdfSimpleFontEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfSimpleFontEncodingName name;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly string displayName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ByteArraySegment[] array;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly char[] charArray;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<char, byte> charToByteMap;

        public PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName name, string displayName, ByteArraySegment[] array, bool isZapfDingbats = false, Func<byte, char?> fallbackCharSelector = null, PdfSimpleFontEncodingAdditionalEntry[] additionalEntries = null)
        {
            // Pre-sizes the reverse map; the capacity is only a size hint.
            this.charToByteMap = new Dictionary<char, byte>(11 * 9 + 52 + 6 + 48 + 4 + 14 + 1 + 26 + 10 + 6 + 26 + 6 + 14 + 1 + 26 + 10 + 6 + 26 + 6 + 22 + 26 + 2);
            this.name = name;
            this.displayName = displayName;
            this.array = array;

            var builder = StringBuilderCache.Acquire(256);
            // The builder is filled slot by slot, so character position i corresponds to byte code
            // i.
            for (int i = 0; i < array.Length; i++)
            {
                var nameBytes = array[i];
                if (nameBytes.Array != null)
                {
                    var initialLength = builder.Length;
                    AdobeGlyphList.ToString(nameBytes, isZapfDingbats, builder);
                    // When the glyph list produced text, the last appended character is used for
                    // the reverse map. If several codes produce the same character, the first code
                    // is kept.
                    if (builder.Length - initialLength > 0)
                    {
                        var ch = builder[builder.Length - 1];
                        if (!charToByteMap.ContainsKey(ch))
                            charToByteMap.Add(ch, (byte)i);
                    }
                    else
                    {
                        // A name with no glyph-list match, or an empty slot, falls back to the
                        // selector's character or U+FFFD.
                        builder.Append(fallbackCharSelector?.Invoke((byte)i) ?? '\uFFFD');
                    }
                }
                else
                {
                    builder.Append(fallbackCharSelector?.Invoke((byte)i) ?? '\uFFFD');
                }
            }

            if (additionalEntries != null)
            {
                for (int i = 0; i < additionalEntries.Length; i++)
                {
                    var entry = additionalEntries[i];
                    // A non-negative OriginalIndex copies that slot's glyph name into Index in the
                    // caller's array, which is changed in place. The character at Index is
                    // replaced and added to the reverse map.
                    if (entry.OriginalIndex >= 0)
                        array[entry.Index] = array[entry.OriginalIndex];

                    builder[entry.Index] = entry.Character;
                    charToByteMap.Add(entry.Character, entry.Index);
                }
            }

            this.charArray = StringBuilderCache.ReleaseAndToString(builder).ToCharArray();
        }

        public override bool IsEmbedded => false;

        public override PdfSimpleFontEncodingName Name => name;

        internal override char[] Characters => charArray;

        internal override ByteArraySegment GetNameBytes(byte value)
        {
            return array[value];
        }

        /// <summary>
        /// Returns -1 for a character that has no code in this encoding.
        /// </summary>
        internal override int GetByte(char ch)
        {
            byte index;
            if (!charToByteMap.TryGetValue(ch, out index))
                return -1;
            return index;
        }

        /// <summary>
        /// Fails as soon as any byte in the range maps to U+FFFD.
        /// </summary>
        public override bool CanDecode(byte[] bytes, int index, int count)
        {
            for (int i = 0; i < count; i++)
            {
                if (charArray[bytes[index + i]] == 0xFFFD)
                    return false;
            }
            return true;
        }

        public override string ToString()
        {
            return this.displayName;
        }

        /// <summary>
        /// The copy is built with default options, so the ZapfDingbats flag, fallback selector and
        /// extra entries are not passed on. Cleared slots therefore decode as U+FFFD.
        /// </summary>
        internal PdfPredefinedSimpleFontEncoding Remove(byte[] codes)
        {
            var array = (ByteArraySegment[])this.array.Clone();
            for (int i = 0; i < codes.Length; i++)
                array[codes[i]] = default(ByteArraySegment);

            return new PdfPredefinedSimpleFontEncoding(this.name, this.displayName, array);
        }

        /// <summary>
        /// Each byte yields exactly one character. U+FFFD still goes into the output after
        /// OnDecoderFallback has been notified for that position.
        /// </summary>
        private protected sealed override string GetStringCore(byte[] bytes, int index, int count)
        {
            if (count == 0)
                return string.Empty;
            int endIndex = index + count;
            var builder = new char[count];
            int numChars = 0;
            for (int i = index; i < endIndex; i++)
            {
                var ch = charArray[bytes[i]];
                if (ch == '\uFFFD')
                    this.OnDecoderFallback(bytes, i);
                builder[numChars++] = ch;
            }
            return new string(builder);
        }
    }
}

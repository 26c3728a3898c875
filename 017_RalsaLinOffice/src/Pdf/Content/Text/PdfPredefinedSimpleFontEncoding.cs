/*
 * Simple-font encoding built from a table of glyph names indexed by byte code. The constructor
 * turns each name into a character through AdobeGlyphList. It keeps a code-indexed character array
 * for decoding and a reverse map from character to code for encoding. Codes with no usable name
 * decode to U+FFFD, which CanDecode and GetStringCore treat as undecodable.
 */
#pragma warning disable 1591

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfPredefinedSimpleFontEncoding : PdfSimpleFontEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfSimpleFontEncodingName name;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly String displayName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ByteArraySegment[] array;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Char[] charArray;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<Char, Byte> charToByteMap = new Dictionary<Char, Byte>(239);

        public PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName name, String displayName, ByteArraySegment[] array, Boolean isZapfDingbats = false, Func<Byte, Char?> fallbackCharSelector = null, PdfSimpleFontEncodingAdditionalEntry[] additionalEntries = null)
        {
            this.name = name;
            this.displayName = displayName;
            this.array = array;
            StringBuilder text = StringBuilderCache.Acquire(256);
            for (Int32 j = 0; j < array.Length; ++j)
            {
                ByteArraySegment byteArraySegment = array[j];
                if (byteArraySegment.Array is null)
                {
                    // Empty slots still add one character so that positions in the text keep
                    // matching codes; the fallback selector may supply that character, otherwise
                    // U+FFFD is used.
                    text.Append(fallbackCharSelector?.Invoke((Byte) j) ?? '�');
                }
                else
                {
                    Int32 originalLength = text.Length;
                    AdobeGlyphList.ToString(byteArraySegment, isZapfDingbats, text);
                    // Only the last character appended for the name becomes the reverse-map key,
                    // and when several codes give the same character the lowest code wins, because
                    // later ones are skipped.
                    if (text.Length - originalLength > 0)
                    {
                        Char ch = text[text.Length - 1];
                        if (!charToByteMap.ContainsKey(ch))
                            charToByteMap.Add(ch, (Byte) j);
                    }
                    else
                        text.Append(fallbackCharSelector?.Invoke((Byte) j) ?? '�');
                }
            }
            if (additionalEntries is object)
            {
                for (Int32 j = 0; j < additionalEntries.Length; ++j)
                {
                    PdfSimpleFontEncodingAdditionalEntry item = additionalEntries[j];
                    // A non-negative OriginalIndex copies that code's glyph name to Index; the
                    // array passed to the constructor is stored and changed in place.
                    if (item.OriginalIndex >= 0)
                        array[item.Index] = array[item.OriginalIndex];
                    text[item.Index] = item.Character;
                    // Dictionary.Add throws ArgumentException if the character is already mapped,
                    // so an additional character must not already come from the table.
                    charToByteMap.Add(item.Character, item.Index);
                }
            }
            this.charArray = StringBuilderCache.ReleaseAndToString(text).ToCharArray();
        }

        public override Boolean IsEmbedded => false;

        public override PdfSimpleFontEncodingName Name => name;

        internal override Char[] Characters => charArray;

        internal override ByteArraySegment GetNameBytes(Byte value)
        {
            return array[value];
        }

        internal override Int32 GetByte(Char ch)
        {
            if (!charToByteMap.TryGetValue(ch, out Byte value))
                return -1;
            return value;
        }

        public override Boolean CanDecode(Byte[] bytes, Int32 index, Int32 count)
        {
            for (Int32 j = 0; j < count; ++j)
            {
                // One undecodable byte makes the whole range fail; an empty range returns true.
                if (charArray[bytes[index + j]] == '�')
                    return false;
            }
            return true;
        }

        public override String ToString() => displayName;

        internal PdfPredefinedSimpleFontEncoding Remove(Byte[] codes)
        {
            // The table is cloned so this encoding stays unchanged; removed codes become empty and
            // so decode to U+FFFD in the new encoding, which is built without the fallback
            // selector or additional entries.
            ByteArraySegment[] array = (ByteArraySegment[]) this.array.Clone();
            for (Int32 j = 0; j < codes.Length; ++j)
                array[codes[j]] = default;
            return new PdfPredefinedSimpleFontEncoding(name, displayName, array);
        }

        private protected override String GetStringCore(Byte[] bytes, Int32 index, Int32 count)
        {
            if (count == 0)
                return String.Empty;
            Char[] chars = new Char[count];
            for (Int32 j = 0; j < count; ++j)
            {
                Char ch = charArray[bytes[index + j]];
                // The replacement character is still stored after OnDecoderFallback returns, so
                // the result keeps a length of count.
                if (ch == '�')
                    this.OnDecoderFallback(bytes, index);
                chars[j] = ch;
            }
            return new String(chars);
        }
    }
}

/*
 * Defines the shared behaviour of single-byte font encodings, where each byte code 0 to 255 maps
 * to at most one glyph name and each character to at most one byte. Subclasses supply the
 * code-to-name table through GetNameBytes and the character-to-byte lookup through GetByte. This
 * base turns those into PdfName lookups, an encodability test and the sealed PdfEncoding overrides
 * that write one byte per character. FromNameOrDictionary picks an encoding from a font's Encoding
 * value, which is either a predefined name or an encoding dictionary.
 */
namespace RalsaLin.Pdf.Content.Text
{
    using System;
    using System.Diagnostics;
    using RalsaLin.Binary;
    using RalsaLin.Collections;
    using RalsaLin.Pdf.Objects;
    using RalsaLin.Pdf.Text;

    internal abstract class PdfSimpleFontEncoding : PdfEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const char fallbackChar = '\uFFFD';
        /// <summary>
        /// Byte written in place of any character whose GetByte result is negative.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const byte fallbackByte = (byte)'?';

        private protected PdfSimpleFontEncoding()
        {
        }

        public abstract bool IsEmbedded { get; }

        public abstract PdfSimpleFontEncodingName Name { get; }

        internal abstract char[] Characters { get; }

        /// <param name="value">Byte in the range [0, 255]</param>
        public PdfName this[byte value]
        {
            get
            {
                // A segment with a null Array means the code has no glyph name, so the indexer
                // returns null rather than an empty name.
                ByteArraySegment nameBytes = this.GetNameBytes(value);
                if (nameBytes.Array == null) return null;

                return PdfName.Create(nameBytes);
            }
        }

        /// <summary>
        /// Returns the glyph name bytes for a code, or a segment whose Array is null when the code
        /// is unassigned.
        /// </summary>
        internal abstract ByteArraySegment GetNameBytes(byte value);

        public abstract bool CanDecode(byte[] bytes, int index, int count);

        internal static PdfSimpleFontEncoding FromNameOrDictionary(PdfBasicObject nameOrDictionary)
        {
            if (nameOrDictionary == null) return null;

            // A name is converted to the enum and then to a shared predefined encoding, and an
            // unrecognised name yields null. A dictionary reuses the PdfEncodingDictionary
            // attached to it, so repeated calls on the same dictionary go through the same
            // attached object. Any other object type gives null.
            switch (nameOrDictionary.ObjectType)
            {
                case PdfBasicObjectType.Name:
                    PdfSimpleFontEncodingName? name = ((PdfName)nameOrDictionary).GetEnum<PdfSimpleFontEncodingName>();
                    return name.HasValue ? PdfSimpleFontEncodings.Get(name.GetValueOrDefault()) : null;
                case PdfBasicObjectType.Dictionary:
                    return ((PdfDictionary)nameOrDictionary).GetOrCreateAttachedObject<PdfEncodingDictionary>().Encoding;
                default: return null;
            }
        }

        /// <summary>
        /// Returns the byte for a character, or a negative value when the character has no code in
        /// this encoding.
        /// </summary>
        internal abstract int GetByte(char ch);

        /// <summary>
        /// True only when every character has a code; an empty string gives true.
        /// </summary>
        public bool CanEncode(string s)
        {
            for (int i = 0; i < s.Length; i++)
            {
                if (this.GetByte(s[i]) < 0)
                {
                    return false;
                }
            }
            return true;
        }

        #region Overrides of PdfEncoding

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected sealed override bool IsSingleByte => true;

        /// <summary>
        /// One byte per character, so the byte count always equals the character count.
        /// </summary>
        private protected sealed override int GetMaxByteCountCore(int charCount)
        {
            return charCount;
        }

        private protected sealed override int GetByteCountCore(string s)
        {
            return s.Length;
        }

        /// <summary>
        /// The caller must provide at least s.Length bytes from byteIndex. A character without a
        /// code is reported through OnEncoderFallback with its position and then written as '?', so
        /// the output still has exactly s.Length bytes. For example, a two-character string whose
        /// second character has no code writes the first character's byte followed by 0x3F.
        /// </summary>
        private protected sealed override int GetBytesCore(string s, byte[] bytes, int byteIndex)
        {
            Debug.Assert(s.Length <= bytes.Length - byteIndex);

            int value;
            char character;
            for (int i = 0; i < s.Length; i++)
            {
                character = s[i];
                value = this.GetByte(character);
                if (value < 0)
                {
                    this.OnEncoderFallback('\0', character, i);
                    value = fallbackByte;
                }
                bytes[byteIndex + i] = (byte)value;
            }
            return s.Length;
        }

        #endregion
    }

    internal struct PdfSimpleFontEncodingAdditionalEntry
    {
        public PdfSimpleFontEncodingAdditionalEntry(byte index, char character, int originalIndex)
        {
            this.Index = index;
            this.Character = character;
            this.OriginalIndex = originalIndex;
        }

        public byte Index { get; }
        public char Character { get; }
        public int OriginalIndex { get; }
    }
}

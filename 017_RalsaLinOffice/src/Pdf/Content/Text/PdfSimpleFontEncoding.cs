/*
 * Base for single-byte encodings of simple fonts, in which each character becomes exactly one byte
 * and a byte can be turned back into its glyph name. Subclasses supply GetNameBytes and GetByte.
 * This class builds the indexer, CanEncode and the encoder core on top of them, and
 * FromNameOrDictionary resolves a font's encoding entry to an instance.
 */
using System;
using System.Diagnostics;
using System.Text;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal abstract class PdfSimpleFontEncoding : PdfEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const char fallbackChar = '�';

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const byte fallbackByte = 0x3F;

        public abstract bool IsEmbedded { get; }

        public abstract PdfSimpleFontEncodingName Name { get; }

        //Note: Do not make character array editable!
        internal abstract char[] Characters { get; }

        private protected PdfSimpleFontEncoding()
        {
        }

        public PdfName this[byte value]
        {
            get
            {
                // A slot without a glyph name has a null Array and reads as null rather than as a
                // name.
                ByteArraySegment nameBytes = this.GetNameBytes(value);
                if (nameBytes.Array == null)
                {
                    return null;
                }
                return PdfName.Create(nameBytes);
            }
        }

        internal abstract ByteArraySegment GetNameBytes(byte value);

        internal abstract int GetByte(char ch);

        public abstract bool CanDecode(byte[] bytes, int index, int count);

        internal static PdfSimpleFontEncoding FromNameOrDictionary(PdfBasicObject nameOrDictionary)
        {
            // A name resolves to a predefined encoding through PdfSimpleFontEncodings.Get, and a
            // dictionary to the Encoding of its attached PdfEncodingDictionary. Null, an
            // unrecognised name or any other object type gives null.
            if (nameOrDictionary != null)
            {
                switch (nameOrDictionary.ObjectType)
                {
                    case PdfBasicObjectType.Name:
                        var encodingName = PdfEnum.GetEnum<PdfSimpleFontEncodingName>((PdfName)nameOrDictionary);
                        if (encodingName != null)
                        {
                            return PdfSimpleFontEncodings.Get(encodingName.GetValueOrDefault());
                        }
                        break;

                    case PdfBasicObjectType.Dictionary:
                        return ((PdfDictionary)nameOrDictionary).GetOrCreateAttachedObject<PdfEncodingDictionary>().Encoding;
                }
            }
            return null;
        }

        public bool CanEncode(string s)
        {
            // A negative result from GetByte means the character has no code; an empty string
            // passes.
            for (int sIndex = 0; sIndex < s.Length; sIndex++)
            {
                if (this.GetByte(s[sIndex]) < 0)
                {
                    return false;
                }
            }

            return true;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override sealed bool IsSingleByte
        {
            get { return true; }
        }

        private protected override sealed int GetMaxByteCountCore(int charCount)
        {
            // One byte per character, so the byte counts equal the character counts.
            return charCount;
        }

        private protected override sealed int GetByteCountCore(string s)
        {
            return s.Length;
        }

        private protected override sealed int GetBytesCore(string s, byte[] bytes, int byteIndex)
        {
            for (int sIndex = 0; sIndex < s.Length; sIndex++)
            {
                char ch = s[sIndex];
                int value = this.GetByte(ch);
                if (value < 0)
                {
                    // The fallback hook is told first, and then 0x3F is written, so the output
                    // keeps exactly one byte per character.
                    this.OnEncoderFallback('\0', ch, sIndex);
                    value = fallbackByte;
                }

                bytes[byteIndex + sIndex] = (byte)value;
            }
            return s.Length;
        }
    }
}

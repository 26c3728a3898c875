/*
 * Maps single-byte character codes to glyph names, with a predefined base encoding for codes the
 * map lacks. The public constructor wraps a parsed code-to-name map, and the reverse map from
 * characters to codes is built lazily from it. The internal constructor starts empty for encoding
 * text being written: Add gives each new character the next code and records its glyph name,
 * filling both maps together. Lookups and decoding check this encoding first and then fall back to
 * Base.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Content.Text
{
    // 9.6.6.2 Character Encoding
    internal sealed class PdfEmbeddedSimpleFontEncoding : PdfSimpleFontEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly IDictionary<Byte, ByteArraySegment> dictionary;

        public PdfPredefinedSimpleFontEncoding Base { get; }

        /// <summary>
        /// Leaves charToByteMap null, so CharToByteMap derives it on first use.
        /// </summary>
        public PdfEmbeddedSimpleFontEncoding(
            IDictionary<Byte, ByteArraySegment> dictionary,
            PdfPredefinedSimpleFontEncoding @base)
        {
            this.dictionary = dictionary;
            this.Base = @base;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IDictionary<Char, Byte> charToByteMap;

        internal PdfEmbeddedSimpleFontEncoding()
        {
            this.dictionary = new Dictionary<Byte, ByteArraySegment>();
            this.charToByteMap = new Dictionary<Char, Byte>();
        }

        /// <summary>
        /// Codes are handed out in insertion order: the first character gets 0, the second 1, and
        /// so on. Adding a character already present throws ArgumentException from the first Add,
        /// before the code map changes.
        /// </summary>
        internal Byte Add(Char ch)
        {
            var value = (Byte)this.charToByteMap.Count;
            this.charToByteMap.Add(ch, value);
            this.dictionary.Add(value, AdobeGlyphList.GetName(ch));

            return value;
        }

        private IDictionary<Char, Byte> CharToByteMap
        {
            get
            {
                if (this.charToByteMap == null)
                {
                    var result = new Dictionary<Char, Byte>(this.dictionary.Count);
                    var strBuilder = StringBuilderCache.Acquire(this.dictionary.Count);
                    // The builder is not cleared between entries, so the last character in it is
                    // the one just decoded from this entry's glyph name.
                    foreach (var entry in this.dictionary)
                    {
                        AdobeGlyphList.ToString(entry.Value, false, strBuilder);
                        result.Add(strBuilder[strBuilder.Length - 1], entry.Key);
                    }

                    StringBuilderCache.Release(strBuilder);

                    this.charToByteMap = result;
                }

                return this.charToByteMap;
            }
        }

        public override Boolean IsEmbedded => true;

        public override PdfSimpleFontEncodingName Name => PdfSimpleFontEncodingName.Unknown;

        internal override Char[] Characters
        {
            get
            {
                var keys = this.CharToByteMap.Keys;

                var result = new Char[keys.Count];
                keys.CopyTo(result, 0);

                return result;
            }
        }

        /// <summary>
        /// Returns default, whose Array is null, when neither this map nor Base knows the code.
        /// CanDecode and GetStringCore test for that.
        /// </summary>
        internal override ByteArraySegment GetNameBytes(Byte value)
            => this.dictionary.TryGetValue(value, out var result) ? result : this.Base?.GetNameBytes(value) ?? default;

        /// <summary>
        /// Gives -1 when the character has no code here or in Base.
        /// </summary>
        internal override Int32 GetByte(Char ch)
            => this.CharToByteMap.TryGetValue(ch, out var result) ? result : this.Base?.GetByte(ch) ?? -1;

        /// <summary>
        /// Returns false at the first byte in the range that has no glyph name.
        /// </summary>
        public override Boolean CanDecode(Byte[] bytes, Int32 index, Int32 count)
        {
            for (var i = 0; i < count; i++)
            {
                if (this.GetNameBytes(bytes[index + i]).Array == null)
                {
                    return false;
                }
            }

            return true;
        }

        private protected override String GetStringCore(Byte[] bytes, Int32 index, Int32 count)
        {
            switch (count)
            {
                case 0:
                    return String.Empty;
            }

            var strBuilder = StringBuilderCache.Acquire();
            for (var i = 0; i < count; i++)
            {
                var nameBytes = this.GetNameBytes(bytes[index + i]);
                if (nameBytes.Array != null)
                {
                    AdobeGlyphList.ToString(nameBytes, false, strBuilder);
                }
                else
                {
                    // If OnDecoderFallback returns without throwing, U+FFFD is written for that
                    // byte and decoding carries on.
                    this.OnDecoderFallback(bytes, index);
                    // Rendering as REPLACEMENT CHARACTER if fallback wasn’t thrown
                    strBuilder.Append('�');
                }
            }

            return StringBuilderCache.ReleaseAndToString(strBuilder);
        }
    }
}

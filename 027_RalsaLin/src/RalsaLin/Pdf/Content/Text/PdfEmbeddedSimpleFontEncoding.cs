using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Binary;
using RalsaLin.Collections;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text
{
    /// <summary>
    /// Represents an embedded simple font encoding.
    /// This embedded encoding can be base on a predefined encoding.
    /// </summary>
    /// <seealso cref="PdfSimpleFontEncoding" />
    internal sealed class PdfEmbeddedSimpleFontEncoding : PdfSimpleFontEncoding
    {
        #region Fields

        /// <summary>
        /// Maps a byte to a name bytes, without leading solidus. This mapping only contains mapped entries.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly IDictionary<Byte, ByteArraySegment> dictionary;

        /// <summary>
        /// Built lazily from the names unless the instance was made for adding characters.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IDictionary<Char, Byte> charToByteMap;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfEmbeddedSimpleFontEncoding"/> class.
        /// </summary>
        /// <param name="dictionary">A <see cref="IDictionary{Byte, ByteArraySegment}"/>
        /// contains the mapping of the character code (byte) to the glyphs name (<c>ByteArraySegment</c> name bytes, without leading solidus).</param>
        /// <param name="base">The base encoding.</param>
        public PdfEmbeddedSimpleFontEncoding(IDictionary<Byte, ByteArraySegment> dictionary, PdfPredefinedSimpleFontEncoding @base)
        {
            // The caller's dictionary is kept as given; the char map is derived from it later.
            this.dictionary = dictionary;
            this.Base = @base;
        }

        /// <summary>
        /// Starts empty with no base, for building an encoding by adding characters one by one.
        /// </summary>
        internal PdfEmbeddedSimpleFontEncoding()
        {
            this.dictionary = new Dictionary<Byte, ByteArraySegment>();
            this.charToByteMap = new Dictionary<Char, Byte>();
        }

        /// <summary>
        /// Gets the base encoding.
        /// </summary>
        public PdfPredefinedSimpleFontEncoding Base { get; }

        /// <summary>
        /// Codes are handed out in order, 0, 1, 2, and so on; a 257th character wraps the byte and
        /// collides; a repeated character throws.
        /// </summary>
        internal Byte Add(Char ch)
        {
            // The code is the count of characters already added, e.g. the third Add gives 2.
            Byte code = (Byte)this.charToByteMap.Count;
            this.charToByteMap.Add(ch, code);
            this.dictionary.Add(code, AdobeGlyphList.GetName(ch));
            return code;
        }

        #endregion

        #region Properties

        private IDictionary<Char, Byte> CharToByteMap
        {
            get
            {
                if (this.charToByteMap == null)
                {
                    // The map is keyed by the last character of each decoded name.
                    var map = new Dictionary<Char, Byte>(this.dictionary.Count);
                    var nameStringBuilder = StringBuilderCache.Acquire(this.dictionary.Count);
                    foreach (var item in this.dictionary)
                    {
                        // The builder is cleared for each name, and the last character of its text is taken.
                        nameStringBuilder.Clear();
                        AdobeGlyphList.ToString(item.Value, false, nameStringBuilder);
                        // Names with no text are skipped; the first code for a character is kept.
                        if (nameStringBuilder.Length > 0 && !map.ContainsKey(nameStringBuilder[nameStringBuilder.Length - 1]))
                            map.Add(nameStringBuilder[nameStringBuilder.Length - 1], item.Key);
                    }
                    StringBuilderCache.Release(nameStringBuilder);
                    this.charToByteMap = map;
                }

                return this.charToByteMap;
            }
        }
        #endregion

        public override Boolean IsEmbedded => true;

        public override PdfSimpleFontEncodingName Name => PdfSimpleFontEncodingName.Unknown;

        internal override Char[] Characters
        {
            get
            {
                // Reads the lazy property, so the map is built on first use.
                var keys = this.CharToByteMap.Keys;
                var keysArray = new Char[keys.Count];
                keys.CopyTo(keysArray, 0);
                return keysArray;
            }
        }

        /// <summary>
        /// A code missing here falls back to the base; with no base the result has a null array.
        /// </summary>
        internal override ByteArraySegment GetNameBytes(Byte value)
        {
            return this.dictionary.TryGetValue(value, out var segment)
                        ? segment
                        : this.Base?.GetNameBytes(value) ?? default;
        }

        /// <summary>
        /// -1 means the character is in neither this encoding nor the base.
        /// </summary>
        internal override Int32 GetByte(Char ch)
        {
            return this.CharToByteMap.TryGetValue(ch, out var code)
                        ? code
                        : this.Base?.GetByte(ch) ?? -1;
        }

        /// <summary>
        /// Fails on the first byte that has no glyph name here or in the base.
        /// </summary>
        public override Boolean CanDecode(Byte[] bytes, Int32 index, Int32 count)
        {
            for (var i = 0; i < count; i++)
            {
                var nameBytes = this.GetNameBytes(bytes[index + i]);
                if (nameBytes.Array is null)
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Each byte is decoded to the text of its glyph name, possibly more than one character.
        /// </summary>
        private protected override String GetStringCore(Byte[] bytes, Int32 index, Int32 count)
        {
            // Empty input returns early, without using the builder cache.
            if (count == 0)
                return String.Empty;
            var stringBuilder = StringBuilderCache.Acquire(16);
            for (var i = 0; i < count; i++)
            {
                var nameBytes = this.GetNameBytes(bytes[index + i]);
                if (nameBytes.Array != null)
                {
                    AdobeGlyphList.ToString(nameBytes, false, stringBuilder);
                }
                else
                {
                    // Reports the fallback with the start index of the whole run, not the failing
                    // byte, then inserts U+FFFD.
                    this.OnDecoderFallback(bytes, index);
                    stringBuilder.Append('\uFFFD');
                }
            }
            return StringBuilderCache.ReleaseAndToString(stringBuilder);
        }
    }
}

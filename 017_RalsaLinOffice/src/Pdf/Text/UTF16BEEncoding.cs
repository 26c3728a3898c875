/*
 * Implements UTF-16 big-endian encoding in which each encoded string starts with a byte order
 * mark. Byte counts and encoding add the length of the mark. Decoding skips the mark before
 * passing the rest to the wrapped encoding. Append decodes raw code units without regard to any
 * mark.
 */
namespace RalsaLin.Office.Pdf.Text
{
    using System;
    using System.Diagnostics;
    using System.Text;
    using RalsaLin.Office.Binary;

    internal sealed class UTF16BEEncoding : PdfSystemEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly UTF16BEEncoding Instance = new UTF16BEEncoding();

        /// <summary>
        /// Instance must stay declared above this field: static initializers run in textual order,
        /// and reading Instance.encoding before it is set would throw a NullReferenceException.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly byte[] ByteOrderMark = Instance.encoding.GetPreamble();

        private UTF16BEEncoding()
            : base(new UnicodeEncoding(true, true))
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override bool IsSingleByte => false;

        private protected override int GetMaxByteCountCore(int charCount)
            => this.encoding.GetMaxByteCount(charCount) + ByteOrderMark.Length;

        /// <summary>
        /// Example: "AB" takes 4 bytes as UTF-16 plus the 2-byte mark, giving 6.
        /// </summary>
        private protected override int GetByteCountCore(string s)
            => this.encoding.GetByteCount(s) + ByteOrderMark.Length;

        private protected override int GetBytesCore(string s, byte[] bytes, int byteIndex)
        {
            ByteOrderMark.CopyTo(bytes, byteIndex);

            return this.encoding.GetBytes(s, 0, (s ?? string.Empty).Length, bytes, byteIndex + ByteOrderMark.Length) + ByteOrderMark.Length;
        }

        private protected override string GetStringCore(byte[] bytes, int index, int count)
        {
            // The mark is skipped by position without reading its bytes, and a range holding only
            // the mark yields an empty string.
            count -= ByteOrderMark.Length;

            if (count is 0)
            {
                return string.Empty;
            }

            return this.encoding.GetString(bytes, index + ByteOrderMark.Length, count);
        }

        public override string ToString() => "UTF-16 Big Endian encoding with leading byte order mark";

        internal static int Append(StringBuilder sb, ByteArraySegment bytes)
        {
            for (int i = bytes.Offset; i < bytes.NextOffset; i += 2)
            {
                // Each byte pair forms one char, high byte first: 0x00 then 0x41 gives 'A'. The
                // return value is the number of chars appended, half the byte count.
                sb.Append((char)((bytes.Array[i] << 8) | bytes.Array[i + 1]));
            }

            return bytes.Count >> 1;
        }
    }
}

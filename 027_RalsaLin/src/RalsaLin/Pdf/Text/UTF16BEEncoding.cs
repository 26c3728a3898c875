using System.Text;
using System.Diagnostics;
using RalsaLin.Binary;
#if !NET || WEBINTEROP_BUILD
using System.Runtime.CompilerServices;
#endif

using static System.Math;

namespace RalsaLin.Pdf.Text
{
    /// <summary>
    /// Specifies a text encoder and a decoder.
    /// </summary>
    internal sealed class UTF16BEEncoding : PdfSystemEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly UTF16BEEncoding Instance = new UTF16BEEncoding();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly byte[] ByteOrderMark = Instance.encoding.GetPreamble();

        private UTF16BEEncoding() : base(new UnicodeEncoding(true, true, false)) { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected sealed override bool IsSingleByte
        {
            get { return false; }
        }

        #region PdfEncoding members

        private protected sealed override int GetMaxByteCountCore(int charCount)
        {
            return encoding.GetMaxByteCount(charCount) + ByteOrderMark.Length;
        }

        private protected sealed override int GetByteCountCore(string s)
        {
            return encoding.GetByteCount(s) + ByteOrderMark.Length;
        }

        private protected sealed override int GetBytesCore(string s, byte[] bytes, int byteIndex)
        {
            ByteOrderMark.CopyTo(bytes, byteIndex);

            int bytesCount = encoding.GetBytes(s, 0, (s ?? string.Empty).Length, bytes, byteIndex + ByteOrderMark.Length);

            return bytesCount + ByteOrderMark.Length;
        }

        private protected sealed override string GetStringCore(byte[] bytes, int index, int count)
        {
            // get length after leading byte order mark

            count -= ByteOrderMark.Length;

            if (count == 0)
            {
                return string.Empty;
            }

            return encoding.GetString(bytes, index + ByteOrderMark.Length, count);
        }

        public override string ToString()
        {
            return "UTF-16 Big Endian encoding with leading byte order mark";
        }

        #endregion

        #region Internal methods

        internal static int Append(StringBuilder sb, ByteArraySegment bytes)
        {
            for (int i = bytes.Offset; i < bytes.NextOffset; i += 2)
            {
                sb.Append((char)((bytes.Array[i] << 8) | bytes.Array[i + 1]));
            }

            return bytes.Count >> 1;
        }

        #endregion
    }
}

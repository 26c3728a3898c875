/*
 * Maps characters to single bytes under 7-bit ASCII. Characters and bytes above 0x7F are reported
 * to the fallback hooks and then replaced with '?', so each character always becomes exactly one
 * byte and each byte exactly one character.
 */
using System.Diagnostics;

namespace RalsaLin.Pdf.Text
{
    /// <summary>
    /// 7-bit ASCII encoding.
    /// </summary>
    sealed class ASCIIEncoding : PdfEncoding
    {
        private ASCIIEncoding() { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly ASCIIEncoding Instance = new ASCIIEncoding();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override bool IsSingleByte => true;

        private protected override int GetMaxByteCountCore(int charCount) =>
            charCount;

        private protected override int GetByteCountCore(string s) =>
            s.Length;

        /// <summary>
        /// Writes one byte per character starting at byteIndex, so the array needs s.Length free
        /// bytes from there. For example, 'é' (0xE9) is reported to OnEncoderFallback with its
        /// index and then written as '?'.
        /// </summary>
        private protected override int GetBytesCore(string s, byte[] bytes, int byteIndex)
        {
            for (int i = 0; i < s.Length; i++)
            {
                char c = s[i];
                if (c > 0x7F)
                {
                    this.OnEncoderFallback('\x00', c, i);
                    bytes[byteIndex + i] = (byte)'?';
                }
                else
                    bytes[byteIndex + i] = (byte)c;
            }
            return s.Length;
        }

        /// <summary>
        /// A byte above 0x7F is reported with its absolute position in the array, index plus i, and
        /// decoded as '?'.
        /// </summary>
        private protected override string GetStringCore(byte[] bytes, int index, int count)
        {
            if (count == 0)
                return string.Empty;

            char[] chars = new char[count];
            for (int i = 0; i < chars.Length; i++)
            {
                byte b = bytes[index + i];
                if (b > 0x7F)
                {
                    this.OnDecoderFallback(bytes, i + index);
                    chars[i] = '?';
                }
                else
                    chars[i] = (char)b;
            }

            return new string(chars);
        }

        public override string ToString() =>
            "ASCII encoding";
    }
}

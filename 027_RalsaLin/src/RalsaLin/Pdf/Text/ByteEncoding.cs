/*
 * Maps each character code directly to one byte and back, covering codes 0 to 0xFF. Decoding never
 * fails, and bytes read back as the same codes. Characters above 0xFF are reported to the encoder
 * fallback but still written, truncated to their low byte.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Text
{
    /// <summary>
    /// Represents a one-byte encoding, where each byte position within the string is directly represented by the character code.
    /// </summary>
    sealed class ByteEncoding : PdfEncoding
    {
        private ByteEncoding() { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly ByteEncoding Instance = new ByteEncoding();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override bool IsSingleByte => true;

        private protected override int GetMaxByteCountCore(int charCount) =>
            charCount;

        private protected override int GetByteCountCore(string s) =>
            s.Length;

        private protected override int GetBytesCore(string s, byte[] bytes, int byteIndex)
        {
            for (int i = 0; i < s.Length; i++)
            {
                char c = s[i];
                if (c > 0x00FF)
                    this.OnEncoderFallback('\x00', c, i);
                bytes[byteIndex + i] = (byte)c;
            }
            return s.Length;
        }

        /// <summary>
        /// Every byte value is a valid character code from 0 to 255, so decoding has no fallback
        /// case.
        /// </summary>
        private protected override string GetStringCore(byte[] bytes, int index, int count)
        {
            if (count == 0)
                return string.Empty;

            char[] chars = new char[count];
            for (int i = 0; i < chars.Length; i++)
                chars[i] = (char)bytes[i + index];

            return new string(chars);
        }

        public override string ToString() =>
            "Byte encoding";
    }
}

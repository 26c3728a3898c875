/*
 * Single-byte 7-bit encoding: each char becomes one byte, so byte counts equal string lengths. Any
 * char or byte above 127 is replaced by '?' after the fallback hook is called.
 */
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Text
{
    internal sealed class ASCIIEncoding : PdfEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly ASCIIEncoding Instance = new ASCIIEncoding();

        ASCIIEncoding()
        {
        }

        private protected override bool IsSingleByte
        {
            [DebuggerHidden]
            get
            {
                return true;
            }
        }

        // NOTE: PdfEncodingExtensions.OnEncoderFallback or OnDecoderFallback should be called for each non-one byte char.

        private protected override int GetMaxByteCountCore(int charCount)
        {
            // One byte per char, so the maximum equals the char count.
            return charCount;
        } 

        private protected override int GetByteCountCore(string s)
        {
            return s.Length;
        }

        private protected override int GetBytesCore(string s, byte[] bytes, int byteIndex)
        {
            for (int index = 0; index < s.Length; index++)
            {
                char ch = s[index];
                // For example, 'é' (233) reports a fallback at its index and is written as '?'
                // (63); the output position still advances by one.
                if (ch > 127)
                {
                    const char fallback = '?';
                    this.OnEncoderFallback('\0', ch, index);
                    bytes[byteIndex + index] = (byte)fallback;
                }
                else
                {
                    bytes[byteIndex + index] = (byte)ch; // PDFBUG: Using code-point as encoding.
                }
            }

            // Returns the number of bytes written, which always equals the string length.
            return s.Length;
        }

        private protected override string GetStringCore(byte[] bytes, int index, int count)
        {
            // An empty range returns at once without allocating.
            if (count == 0)
                return string.Empty;

            char[] chars = new char[count];
            for (int i = 0; i < chars.Length; i++)
            {
                byte b = bytes[index + i];
                // Bytes from 128 to 255 report their absolute position, the offset plus the loop
                // index, and decode as '?'.
                if (b > 127)
                {
                    const char fallback = '?';
                    this.OnDecoderFallback(bytes, i + index);
                    chars[i] = fallback;
                }
                else
                {
                    chars[i] = (char)b; // PDFBUG: Using encoding as code-point.
                }
            }

            return new string(chars);
        }

        public override string ToString()
        {
            return "ASCII encoding";
        }
    }
}

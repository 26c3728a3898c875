using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Text
{
    /// <summary>
    /// A Latin-1 style mapping where byte n is char n, with no lookup table.
    /// </summary>
    internal sealed class ByteEncoding : PdfEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly ByteEncoding Instance = new ByteEncoding();

        ByteEncoding()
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
            return charCount; // One byte encoding
        }

        private protected override int GetByteCountCore(String s)
        {
            return s.Length; // One byte encoding
        }

        private protected override int GetBytesCore(String s, Byte[] bytes, int byteIndex)
        {
            for (int index = 0; index < s.Length; index++)
            {
                char ch = s[index]; // PDFBUG: BMP only.
                // A char above 255 calls the fallback hook but is still written as its low byte.
                // For example, U+0141 (321) becomes 0x41 unless the hook throws.
                if (ch > 255)
                {
                    const char fallback = '\0';
                    this.OnEncoderFallback(fallback, ch, index);
                }

                bytes[byteIndex + index] = (byte)ch; // PDFBUG: Using code-point as encoding.
            }

            return s.Length; // One byte encoding
        }

        private protected override String GetStringCore(Byte[] bytes, Int32 index, Int32 count)
        {
            if (count == 0)
                return String.Empty;

            Char[] chars = new Char[count];
            for (int i = 0; i < chars.Length; i++)
            {
                byte b = bytes[i + index];
                // Every byte value from 0 to 255 maps to a char, so decoding never calls the
                // fallback hook.
                char ch = (char)b; // PDFBUG: Using encoding as code-point.
                // NOTE: Generally speaking it's impossible to throw any decoder exceptions.
                // For one thing, there's no table with known non-existing code points.

                chars[i] = ch;
            }

            return new string(chars);
        }

        public override string ToString()
        {
            return "Byte encoding";
        }
    }
}

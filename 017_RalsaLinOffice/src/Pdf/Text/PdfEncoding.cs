/*
 * Defines the base for the PDF text encodings and exposes shared instances of them. Public calls
 * check their arguments and then call a core method that each subclass implements. The
 * IPdfTrustedEncoding members reach the same core methods with no checks, so their callers must
 * pass valid arguments. Static helpers test whether a string or byte range can be handled by the
 * PDFDoc or UTF-8 encodings.
 */
namespace RalsaLin.Office.Pdf.Text
{
    using System;
    using System.Diagnostics;
    using System.Text;
    using RalsaLin.Office.Binary;

    internal abstract class PdfEncoding : IPdfEncoding, IPdfTrustedEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfEncoding PDFDoc => RalsaLin.Office.Pdf.Content.Text.PdfSimpleFontEncodings.PDFDoc;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfEncoding UTF16BE => UTF16BEEncoding.Instance;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfEncoding ASCII => ASCIIEncoding.Instance;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfEncoding Byte => ByteEncoding.Instance;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static PdfEncoding UTF8 => UTF8Encoding.Instance;

        /// <summary>
        /// Single-byte encodings write one byte per char, which lets GetBytes check the target
        /// capacity from the string length before encoding.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract bool IsSingleByte { get; }

        internal static bool CanPdfDocEncode(string value) => RalsaLin.Office.Pdf.Content.Text.PdfSimpleFontEncodings.PDFDoc.CanEncode(value);

        internal static bool CanPdfDocDecode(byte[] bytes, int index, int count)
            => RalsaLin.Office.Pdf.Content.Text.PdfSimpleFontEncodings.PDFDoc.CanDecode(bytes, index, count);

        /// <summary>
        /// The UTF-8 instance replaces invalid input with U+FFFD instead of throwing, so a range
        /// counts as decodable only when the decoded text contains no U+FFFD.
        /// </summary>
        internal static bool CanUTF8Decode(byte[] bytes, int index, int count) => UTF8.GetString(bytes, index, count).IndexOf('�') is -1;

        /// <summary>
        /// The constructor is private protected, so only subclasses in this assembly can derive
        /// from the class.
        /// </summary>
        private protected PdfEncoding()
        {
        }

        public virtual int GetMaxByteCount(int charCount)
        {
            if (charCount < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(charCount), charCount, $"Argument is less than zero.");
            }

            return this.GetMaxByteCountCore(charCount);
        }

        public virtual int GetByteCount(string s)
        {
            if (s is null)
            {
                throw new ArgumentNullException(nameof(s));
            }

            return this.GetByteCountCore(s);
        }

        public virtual int GetBytes(string s, byte[] bytes, int byteIndex)
        {
            if (s is null)
            {
                throw new ArgumentNullException(nameof(s));
            }

            if (bytes is null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            // An index equal to the length is accepted, so an empty string can be written to an
            // empty array.
            if (byteIndex < 0 || byteIndex > bytes.Length)
            {
                throw new ArgumentOutOfRangeException(nameof(byteIndex), byteIndex, Messages.ArgumentOutOfRange(0, bytes.Length));
            }

            // Example: with byteIndex 3, a 5-char string and a 7-byte array, 3 + 5 = 8 exceeds 7,
            // so the call throws before any byte is written. Multi-byte encodings skip this check.
            if (this.IsSingleByte && ((byteIndex + s.Length) > bytes.Length))
            {
                throw new ArgumentException("Argument does not have enough capacity from the associated starting index to the end of the array.", nameof(bytes));
            }

            return this.GetBytesCore(s, bytes, byteIndex);
        }

        public virtual string GetString(byte[] bytes, int index, int count)
        {
            if (bytes is null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (index < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(index), index, $"Argument is less than zero.");
            }

            if (count < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(count), count, $"Argument is less than zero.");
            }

            // Example: for a 10-byte array, index 4 with count 6 ends at 10 and passes, while
            // count 7 ends at 11 and throws.
            if ((index + count) > bytes.Length)
            {
                throw new ArgumentOutOfRangeException($"{nameof(index)} + {nameof(count)}", index + count, Messages.ArgumentOutOfRange(0, bytes.Length));
            }

            return this.GetStringCore(bytes, index, count);
        }

        /// <summary>
        /// These explicit members skip every check above and call the core methods directly.
        /// </summary>
        int IPdfTrustedEncoding.GetMaxByteCount(int charCount) => this.GetMaxByteCountCore(charCount);

        int IPdfTrustedEncoding.GetByteCount(string s) => this.GetByteCountCore(s);

        int IPdfTrustedEncoding.GetBytes(string s, byte[] bytes, int byteIndex) => this.GetBytesCore(s, bytes, byteIndex);

        string IPdfTrustedEncoding.GetString(byte[] bytes, int index, int count) => this.GetStringCore(bytes, index, count);

        private protected abstract int GetMaxByteCountCore(int charCount);

        private protected abstract int GetByteCountCore(string s);

        private protected abstract int GetBytesCore(string s, byte[] bytes, int byteIndex);

        private protected abstract string GetStringCore(byte[] bytes, int index, int count);
    }
}

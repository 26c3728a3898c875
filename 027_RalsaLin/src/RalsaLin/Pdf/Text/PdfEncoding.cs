using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.IO;
#if !NET || WEBINTEROP_BUILD
using System.Runtime.CompilerServices;
#endif

namespace RalsaLin.Pdf.Text
{
    /// <summary>
    /// Specifies a text encoder and a decoder.
    /// </summary>
    internal abstract class PdfEncoding : IPdfEncoding, IPdfTrustedEncoding
    {
        #region Public static members

        /// <summary>
        /// Gets the PDF document encoding (see PDF 32000-1:2008, Appendix D).
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfEncoding PDFDoc
        {
            get { return PdfSimpleFontEncodings.PDFDoc; }
        }

        /// <summary>
        /// Gets the UTF-16BE encoding from Unicode standard.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfEncoding UTF16BE
        {
            get { return UTF16BEEncoding.Instance; }
        }

        /// <summary>
        /// Gets the ASCII encoding.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfEncoding ASCII
        {
            get { return ASCIIEncoding.Instance; }
        }

        /// <summary>
        /// Gets the one-byte character encoding.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfEncoding Byte
        {
            get { return ByteEncoding.Instance; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static PdfEncoding UTF8 => UTF8Encoding.Instance;

        #endregion

        #region Internal members

        internal static bool CanPdfDocEncode(string value) => PdfSimpleFontEncodings.PDFDoc.CanEncode(value);

        internal static bool CanPdfDocDecode(byte[] bytes, int index, int count) => PdfSimpleFontEncodings.PDFDoc.CanDecode(bytes, index, count);

        internal static bool CanUTF8Decode(byte[] bytes, int index, int count) => UTF8.GetString(bytes, index, count).IndexOf('\uFFFD') < 0;

        #endregion

        #region Public members

        private protected PdfEncoding() { }

        #region New members

        /// <summary>
        /// Computes the maximum number of bytes that are needed to encode the characters in a character array, starting at a specified position.
        /// </summary>
        /// <param name="charCount">The number of characters to encode.</param>
        /// <returns>
        ///   <para>
        /// The maximum number of bytes produced by encoding the specified number of characters.
        ///   </para>
        ///   <para>
        /// If fallbacks take place some output bytes couldn't be predicted. Every char number that is not equal to a byte must be considered as a fallback.
        /// The output in this case should be considered as an estimate of the maximum.
        ///   </para>
        ///   <para>
        /// This is a max count, the actual encoded bytes may be smaller but this method is required to fulfill the requirements of a byte buffer.
        ///   </para>
        /// </returns>
        /// <exception cref="System.ArgumentOutOfRangeException">charCount is less than zero.</exception>
        public virtual int GetMaxByteCount(int charCount)
        {
            if (charCount < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(charCount), charCount, "Argument is less than zero.");
            }

            return GetMaxByteCountCore(charCount);
        }

        /// <summary>
        /// Returns the exact number of bytes needed to encode the characters in the specified string.
        /// </summary>
        /// <param name="s">The string containing the set of characters to encode.</param>
        /// <returns>The number of bytes needed to encode the specified set of characters.</returns>
        /// <exception cref="System.ArgumentNullException">s is null.</exception>
        public virtual int GetByteCount(string s)
        {
            if (s == null)
            {
                throw new ArgumentNullException(nameof(s));
            }

            return GetByteCountCore(s);
        }

        /// <summary>
        /// Encodes all the characters in the specified string into a sequence of bytes, writing to the specified byte array at the indicated index.
        /// </summary>
        /// <param name="s">The string containing the set of characters to encode.</param>
        /// <param name="bytes">The byte array to which to write the resulting sequence of bytes.</param>
        /// <param name="byteIndex">The zero-based index in <paramref name="bytes"/> at which to start writing the resulting sequence of bytes.</param>
        /// <returns>The actual number of bytes written into <paramref name="bytes"/>.</returns>
        /// <remarks>
        /// <para>
        /// To calculate the exact array size required by <see cref="GetBytes(string,byte[],int)"/>, use the <see cref="GetByteCount"/> method. To calculate the maximum array size, use the <see cref="GetMaxByteCount"/> method.
        /// </para>
        /// </remarks>
        /// <exception cref="System.ArgumentNullException">s is null.
        /// <para>- or -</para>
        /// bytes is null.</exception>
        /// <exception cref="System.ArgumentOutOfRangeException">
        /// <para>byteIndex is less than zero.</para>
        /// <para>- or -</para>
        /// byteIndex is greater than the length of bytes.
        /// </exception>
        /// <exception cref="System.ArgumentException">The length of s is greater than zero but bytes does not have enough capacity from <paramref name="byteIndex"/> to the end of the array to accommodate the resulting bytes.</exception>
        public virtual int GetBytes(string s, byte[] bytes, int byteIndex)
        {
            if (s == null)
            {
                throw new ArgumentNullException(nameof(s));
            }

            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (byteIndex < 0 || byteIndex > bytes.Length)
            {
                throw new ArgumentOutOfRangeException(nameof(byteIndex), byteIndex, Messages.ArgumentOutOfRange(0, bytes.Length));
            }

            if (IsSingleByte && byteIndex + s.Length > bytes.Length)
            {
                throw new ArgumentException("Argument does not have enough capacity from the associated starting index to the end of the array.", nameof(bytes));
            }

            return GetBytesCore(s, bytes, byteIndex);
        }

        /// <summary>
        /// Decodes all the bytes in the specified byte array into a string.
        /// </summary>
        /// <param name="bytes">The byte array containing the sequence of bytes to decode.</param>
        /// <param name="index">The zero-based index in <paramref name="bytes"/> at which to begin the decoding.</param>
        /// <param name="count">The number of bytes to decode.</param>
        /// <returns>A string that contains the results of decoding the specified sequence of bytes.</returns>
        /// <exception cref="System.ArgumentNullException">bytes is null.</exception>
        /// <exception cref="System.ArgumentOutOfRangeException">
        /// <para>index is less than zero.</para>
        /// <para>- or -</para>
        /// count is less than zero.
        /// <para>- or -</para>
        /// <para>index and count do not denote a valid range in bytes.</para>
        /// </exception>
        public virtual string GetString(byte[] bytes, int index, int count)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (index < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(index), index, "Argument is less than zero.");
            }

            if (count < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(count), count, "Argument is less than zero.");
            }

            if (index + count > bytes.Length)
            {
                throw new ArgumentOutOfRangeException(nameof(index) + " + " + nameof(count), index + count, Messages.ArgumentOutOfRange(0, bytes.Length));
            }

            return GetStringCore(bytes, index, count);
        }

        #endregion

        #region Support for PdfEncodingExtensions

        int IPdfTrustedEncoding.GetMaxByteCount(int charCount)
        {
            return GetMaxByteCountCore(charCount);
        }

        int IPdfTrustedEncoding.GetByteCount(string s)
        {
            return GetByteCountCore(s);
        }

        int IPdfTrustedEncoding.GetBytes(string s, byte[] bytes, int byteIndex)
        {
            return GetBytesCore(s, bytes, byteIndex);
        }

        string IPdfTrustedEncoding.GetString(byte[] bytes, int index, int count)
        {
            return GetStringCore(bytes, index, count);
        }

        #endregion

        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract bool IsSingleByte { get; }

        private protected abstract int GetMaxByteCountCore(int charCount);

        private protected abstract int GetByteCountCore(string s);

        private protected abstract int GetBytesCore(string s, byte[] bytes, int byteIndex);

        private protected abstract string GetStringCore(byte[] bytes, int index, int count);
    }
}

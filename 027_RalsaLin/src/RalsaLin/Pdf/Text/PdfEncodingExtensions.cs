using System;
using RalsaLin.Pdf.Text;
using RalsaLin.Binary;
using RalsaLin.Pdf.Security;
using RalsaLin.Pdf.IO;

namespace RalsaLin.Pdf.Text
{
    /// <summary>
    /// Provides static methods for simplifying some encoding tasks.
    /// </summary>
    internal static class PdfEncodingExtensions
    {
        #region Public methods

        /// <summary>
        /// Computes the exact arrays of bytes produced by encoding all the characters in the specified string.
        /// </summary>
        /// <param name="encoding">The encoding.</param>
        /// <param name="s">The string containing the set of characters to encode.</param>
        /// <returns>A byte array containing the results of encoding the specified set of characters.</returns>
        /// <exception cref="System.ArgumentNullException">encoding is null.</exception>
        /// <exception cref="System.ArgumentNullException">s is null.</exception>
        public static byte[] GetBytes(this IPdfEncoding encoding, string s)
        {
            // Null checks come first so the exception names the argument instead of failing inside
            // GetByteCount.
            if (encoding == null)
            {
                throw new ArgumentNullException(nameof(encoding));
            }

            if (s == null)
            {
                throw new ArgumentNullException(nameof(s));
            }

            // The array is sized by the exact count, so for UTF-16BE it includes the two byte
            // order mark bytes that GetBytes writes first.
            byte[] bytes = new byte[encoding.GetByteCount(s)];

            encoding.GetBytes(s, bytes, 0);

            return bytes;
        }

        /// <summary>
        /// Decodes all the bytes in the specified byte array into a string.
        /// </summary>
        /// <param name="encoding">The encoding.</param>
        /// <param name="bytes">The byte array containing the sequence of bytes to decode.</param>
        /// <returns>A string that contains the results of decoding the specified sequence of bytes.</returns>
        /// <exception cref="System.ArgumentNullException">encoding is null.</exception>
        /// <exception cref="System.ArgumentNullException">bytes is null.</exception>
        public static string GetString(this IPdfEncoding encoding, byte[] bytes)
        {
            if (encoding == null)
            {
                throw new ArgumentNullException(nameof(encoding));
            }

            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            return encoding.GetString(bytes, 0, bytes.Length);
        }

        /// <summary>
        /// Skips argument checks: s must not be null, and the builder must be ready to start a new
        /// segment at its current Offset.
        /// </summary>
        internal static ByteArrayRefSegment GetBytes(this IPdfTrustedEncoding encoding, ByteArrayRefBuilder bytesBuilder, string s)
        {
            // Reserves the worst case, because the exact count would need a second pass over the
            // string; the builder only advances by the bytes actually written.
            bytesBuilder.EnsureCapacity(encoding.GetMaxByteCount(s.Length));

            int count = encoding.GetBytes(s, bytesBuilder.ArrayRef.Array, bytesBuilder.Offset);

            // Advancing NextOffset before EndSegment makes the segment cover exactly the encoded
            // bytes.
            bytesBuilder.NextOffset += count;

            return bytesBuilder.EndSegment();
        }

        internal static string GetString(this IPdfEncoding encoding, ByteArraySegment bytes)
        {
            // Trusted encodings read straight from the shared array without copying; other
            // encodings get a private copy starting at zero.
            if (encoding is IPdfTrustedEncoding trusted)
            {
                return trusted.GetString(bytes.Array, bytes.Offset, bytes.Count);
            }

            return encoding.GetString(bytes.ToArray(), 0, bytes.Count);
        }

        #endregion

        #region Internal methods

        /// <summary>
        /// Called from the fallback buffers before the wrapped fallback runs; charUnknownHigh is
        /// default(char) for a single unknown char.
        /// </summary>
        internal static void OnEncoderFallback(this IPdfEncoding encoding, char charUnknownHigh, char charUnknown, int index)
        {
        }

        internal static void OnDecoderFallback(this IPdfEncoding encoding, byte[] bytesUnknown, int index)
        {
        }

        #endregion
    }
}
